using System;
using System.Collections.Generic;

namespace calravia.TiIntMM.IRManagement.Model
{
    /// <summary>
    /// A context of the remote control: the buttons it offers (true when the user may bind them)
    /// and, for each offered button, the IR sequence it fires.
    /// </summary>
    public abstract class Context
    {
        protected ContextType _contextType;
        protected bool _isMandatory;
        protected Dictionary<RemoteControlButtonKey, bool> availaibleButtons = new Dictionary<RemoteControlButtonKey, bool>();
        private List<RemoteControlButtonInst> _buttons;

        #region Public Properties
        public ContextType ContextType { get { return _contextType; } }

        /// <summary>
        /// One binding per offered button, in the order the context registers them; a button
        /// without a sequence has an empty sequence ID.
        /// </summary>
        internal List<RemoteControlButtonInst> Buttons
        {
            get
            {
                if (_buttons == null)
                {
                    _buttons = new List<RemoteControlButtonInst>();
                    foreach (KeyValuePair<RemoteControlButtonKey, bool> button in availaibleButtons)
                    {
                        if (button.Value)
                            _buttons.Add(new RemoteControlButtonInst(button.Key, String.Empty));
                    }
                }
                return _buttons;
            }
        }
        #endregion
    }
}
