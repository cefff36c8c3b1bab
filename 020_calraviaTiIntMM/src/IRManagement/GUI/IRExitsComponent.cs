/*
 * Lists every command of the project with its exit in brackets, or "-" when the exit is undefined.
 * Selecting a command enables the exit drop-down and shows that command's exit. Picking TX1 or TX2
 * writes the exit to the command, rebuilds the list and signals the change. Both handlers rely on
 * a list index also being an index into _data.Commands, because FillCommands adds the commands in
 * that order.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.Model;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// The IR exits step: the IR exit (TX1 or TX2) each command of the project is sent from.
    /// </summary>
    class IRExitsComponent : IRStepComponent
    {
        private ListBox _commands = new ListBox();
        private ComboBox _exit = new ComboBox();

        public IRExitsComponent()
        {
            Place(this, new Label(), 10, 10, 400, 20).Text = S("ir.gui.exitsManager.caption");
            Place(this, _commands, 10, 35, 400, 300);
            Place(this, new Label(), 420, 35, 150, 20).Text = S("ir.gui.exitsManager.exit");
            Place(this, _exit, 420, 60, 150, 22);
            _exit.DropDownStyle = ComboBoxStyle.DropDownList;
            _exit.Items.Add(Exits.TX1);
            _exit.Items.Add(Exits.TX2);
            // The drop-down stays disabled until a command is selected.
            _exit.Enabled = false;
            FillCommands();
            _commands.SelectedIndexChanged += new EventHandler(_commands_SelectedIndexChanged);
            _exit.SelectedIndexChanged += new EventHandler(_exit_SelectedIndexChanged);
        }

        private void FillCommands()
        {
            int selected = _commands.SelectedIndex;
            // Clearing resets the selection and fires _commands_SelectedIndexChanged, which
            // disables the drop-down. Restoring the saved index below enables it again.
            _commands.Items.Clear();
            foreach (IRCommandFull cmd in _data.Commands)
                _commands.Items.Add(String.Format("{0} [{1}]", cmd, cmd.Exit == Exits.undefined ? "-" : cmd.Exit.ToString()));
            _commands.SelectedIndex = selected < _commands.Items.Count ? selected : -1;
        }

        private void _commands_SelectedIndexChanged(object sender, EventArgs e)
        {
            _exit.Enabled = _commands.SelectedIndex >= 0;
            if (_exit.Enabled)
            {
                Exits exit = _data.Commands[_commands.SelectedIndex].Exit;
                // An undefined exit clears the drop-down. That null is ignored by
                // _exit_SelectedIndexChanged.
                _exit.SelectedItem = exit == Exits.undefined ? null : (object)exit;
            }
        }

        private void _exit_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (_commands.SelectedIndex < 0 || _exit.SelectedItem == null)
                return;
            IRCommandFull cmd = _data.Commands[_commands.SelectedIndex];
            // The selection restored by FillCommands sets the drop-down again, which calls this
            // handler with the exit just stored. Returning here stops that from looping.
            if (cmd.Exit == (Exits)_exit.SelectedItem)
                return;
            cmd.Exit = (Exits)_exit.SelectedItem;
            FillCommands();
            OnModified();
        }

        /// <summary>
        /// Every command needs its exit.
        /// </summary>
        protected override void CheckStep(List<String> errors)
        {
            foreach (IRCommandFull cmd in _data.Commands)
            {
                // An undefined exit is reported, and so is any value other than the two exits.
                if (cmd.Exit != Exits.TX1 && cmd.Exit != Exits.TX2)
                    errors.Add(S("ir.gui.exitsManager.noExit", cmd.ToString()));
            }
        }
    }
}
