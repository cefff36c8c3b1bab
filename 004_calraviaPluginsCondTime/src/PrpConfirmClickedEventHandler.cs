/*
 * Signature for passing the grid's edited item list to the plugin on confirm.
 */
using System.Collections;

namespace calravia.Plugins.CondTime
{
    public delegate void PrpConfirmClickedEventHandler(ArrayList tmpItemList);
}
