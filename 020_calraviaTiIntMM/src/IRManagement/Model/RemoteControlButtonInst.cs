/*
 * Pairs a remote control button key with the ID of the IR sequence it triggers. It gives the key a
 * localized label for display and uses its enum name for XML.
 */
using System;
using System.Text;

namespace calravia.TiIntMM.IRManagement.Model
{
    public class RemoteControlButtonInst
    {
        /// <summary>
        /// Set at construction and never changed; only the sequence ID can be changed afterwards.
        /// </summary>
        private RemoteControlButtonKey _buttonKey;
        private String _sequenceId;
        private String _desc;

        #region Public Properties
        internal RemoteControlButtonKey Key { get { return this._buttonKey; } }

        internal String AssociatedSequenceID { get { return _sequenceId; } set { _sequenceId = value; } }
        #endregion

        public RemoteControlButtonInst(RemoteControlButtonKey key, String sequenceId)
        {
            this._buttonKey = key;
            this._sequenceId = sequenceId;
            // The label is looked up only once, here, so ToString keeps showing the text of the
            // resource language that was active when the instance was created.
            this._desc = ButtonKeyToString(this._buttonKey);
        }

        /// <summary>
        /// Each of the seven keys has its own resource string, and default_amb uses the btnMusic
        /// entry. Any other value gives an empty string.
        /// </summary>
        public static string ButtonKeyToString(RemoteControlButtonKey key)
        {
            switch (key)
            {
                case RemoteControlButtonKey.up:
                    return GenericUtility.RM.GetString("ir.gui.ctxManager.btnUp");
                case RemoteControlButtonKey.down:
                    return GenericUtility.RM.GetString("ir.gui.ctxManager.btnDown");
                case RemoteControlButtonKey.left:
                    return GenericUtility.RM.GetString("ir.gui.ctxManager.btnLeft");
                case RemoteControlButtonKey.right:
                    return GenericUtility.RM.GetString("ir.gui.ctxManager.btnRight");
                case RemoteControlButtonKey.canc:
                    return GenericUtility.RM.GetString("ir.gui.ctxManager.btnCanc");
                case RemoteControlButtonKey.ok:
                    return GenericUtility.RM.GetString("ir.gui.ctxManager.btnOk");
                case RemoteControlButtonKey.default_amb:
                    return GenericUtility.RM.GetString("ir.gui.ctxManager.btnMusic");

            }
            return "";
        }

        /// <summary>
        /// The tag is the enum member name, for example "default_amb" for that key.
        /// </summary>
        internal string ToXmlTag()
        {
            return _buttonKey.ToString();
        }

        public override string ToString()
        {
            return _desc;
        }

    }
}
