/*
 * Sets up the TV context as mandatory and adds seven buttons to the inherited button table: ok,
 * canc, up, down, left and right with true, and default_amb with false.
 */
namespace calravia.TiIntMM.IRManagement.Model
{
    public class TvContext : Context
    {
        public TvContext()
        {
            this._contextType = ContextType.tv;
            this._isMandatory = true;
            availaibleButtons.Add(RemoteControlButtonKey.ok, true);
            availaibleButtons.Add(RemoteControlButtonKey.canc, true);
            availaibleButtons.Add(RemoteControlButtonKey.up, true);
            availaibleButtons.Add(RemoteControlButtonKey.down, true);
            availaibleButtons.Add(RemoteControlButtonKey.left, true);
            availaibleButtons.Add(RemoteControlButtonKey.right, true);
            availaibleButtons.Add(RemoteControlButtonKey.default_amb, false);
        }
    }
}
