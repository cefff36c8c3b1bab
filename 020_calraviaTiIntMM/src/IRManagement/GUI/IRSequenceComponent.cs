/*
 * Edits the project's sequences. The left side holds the sequence list, a name box and the New,
 * Rename and Delete buttons. The right side shows the steps of the selected sequence, with a
 * command drop-down and a delay box for appending a step. Each handler changes both the model in
 * _data and the matching list box, keeping their positions in step, and then calls OnModified.
 * Names are checked with Validator.CheckGenericDescription. Delete looks for uses of the sequence
 * in the project data and in the GUI file of the system folder.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using calravia.common.BTValidator;
using calravia.TiIntMM.IRManagement.Model;
using calravia.TiIntMM.IRManagement.Service;
using calravia.TiIntMM.Managers;
using calravia.TiIntMM.Utility;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// The IR sequences step: named sequences of the project's commands, each sent after its
    /// delay. A sequence that a scenario, the TV context or the GUI uses can't be deleted.
    /// </summary>
    class IRSequenceComponent : IRStepComponent
    {
        private ListBox _sequences = new ListBox();
        private TextBox _name = new TextBox();
        private ListBox _steps = new ListBox();
        private ComboBox _command = new ComboBox();
        private NumericUpDown _delay = new NumericUpDown();

        public IRSequenceComponent()
        {
            Place(this, new Label(), 10, 10, 250, 20).Text = S("ir.gui.seqManager.sequences");
            Place(this, _sequences, 10, 35, 250, 250);
            // Names are limited to 50 characters in the box.
            Place(this, _name, 10, 295, 250, 22).MaxLength = 50;
            AddButton(this, "ir.gui.seqManager.new", 10, 325, new EventHandler(New_Click));
            AddButton(this, "ir.gui.seqManager.rename", 10, 355, new EventHandler(Rename_Click));
            AddButton(this, "ir.gui.seqManager.delete", 10, 385, new EventHandler(Delete_Click));

            Place(this, new Label(), 280, 10, 300, 20).Text = S("ir.gui.seqManager.commands");
            Place(this, _steps, 280, 35, 300, 250);
            Place(this, _command, 280, 295, 200, 22).DropDownStyle = ComboBoxStyle.DropDownList;
            // The delay ranges from 0 to 60000. Values typed above that are held at the maximum.
            Place(this, _delay, 490, 295, 90, 22).Maximum = 60000;
            AddButton(this, "ir.gui.seqManager.addCmd", 280, 325, new EventHandler(AddCommand_Click));
            AddButton(this, "ir.gui.seqManager.removeCmd", 280, 355, new EventHandler(RemoveCommand_Click));

            // The command drop-down is filled once, when the step is built.
            foreach (IRCommandFull cmd in _data.Commands)
                _command.Items.Add(cmd);
            foreach (Sequence seq in _data.Sequences)
                _sequences.Items.Add(seq);
            _sequences.SelectedIndexChanged += new EventHandler(_sequences_SelectedIndexChanged);
        }

        private Sequence Current
        {
            // Current is null while no sequence is selected. Each handler tests it before use.
            get { return _sequences.SelectedItem as Sequence; }
        }

        private void _sequences_SelectedIndexChanged(object sender, EventArgs e)
        {
            // The steps list is cleared first, so it is empty when nothing is selected. The name
            // box keeps its text, so New right after a selection would reuse the selected
            // sequence's name unless it is edited.
            _steps.Items.Clear();
            if (Current == null)
                return;
            _name.Text = Current.Name;
            foreach (IRCommandSequence step in Current.Commands)
                _steps.Items.Add(step);
        }

        private bool CheckName()
        {
            if (Validator.CheckGenericDescription(_name.Text))
                return true;
            ShowError(S("ir.gui.seqManager.nameNotValid"));
            return false;
        }

        private void New_Click(object sender, EventArgs e)
        {
            if (!CheckName())
                return;
            Sequence seq = new Sequence();
            seq.Id = _data.NextSequenceId();
            seq.Name = _name.Text;
            _data.Sequences.Add(seq);
            _sequences.Items.Add(seq);
            // Selecting the new sequence runs _sequences_SelectedIndexChanged, which shows its
            // empty step list.
            _sequences.SelectedItem = seq;
            OnModified();
        }

        private void Rename_Click(object sender, EventArgs e)
        {
            if (Current == null || !CheckName())
                return;
            Current.Name = _name.Text;
            // Putting the same object back into its slot makes the list redraw that entry, so the
            // new name is shown.
            _sequences.Items[_sequences.SelectedIndex] = Current;
            OnModified();
        }

        /// <summary>
        /// Refused while a scenario, a button of the TV context or an item of the GUI fires the
        /// sequence.
        /// </summary>
        private void Delete_Click(object sender, EventArgs e)
        {
            Sequence seq = Current;
            if (seq == null)
                return;
            string gui = Path.Combine(AppFolderManager.GetFolder(FolderType.systemFolder), TiIntMMHelper.GuiFilename);
            // The GUI file is consulted only if it exists. Without it, only the project data
            // decides whether the sequence is in use.
            if (_data.IsSequenceUsed(seq.Id) || (File.Exists(gui) && TiIntMMHelper.BTGUIManager.IsIRSequenceUsed(gui, seq.Id.ToString())))
            {
                ShowError(S("ir.gui.seqManager.seqUsed", seq.Name));
                return;
            }
            _data.Sequences.Remove(seq);
            _sequences.Items.Remove(seq);
            // Removing the selected entry drops the selection, and the steps list is cleared here
            // so it does not keep showing the deleted sequence's steps.
            _steps.Items.Clear();
            OnModified();
        }

        private void AddCommand_Click(object sender, EventArgs e)
        {
            IRCommandFull cmd = _command.SelectedItem as IRCommandFull;
            if (Current == null || cmd == null)
                return;
            IRCommandSequence step = IRCommandConverter.IRCommandFull2IRCommandSequence(cmd);
            // The step takes its delay from the box as an integer, so typing 500 stores Delay =
            // 500.
            step.Delay = (int)_delay.Value;
            Current.Commands.Add(step);
            _steps.Items.Add(step);
            OnModified();
        }

        private void RemoveCommand_Click(object sender, EventArgs e)
        {
            if (Current == null || _steps.SelectedIndex < 0)
                return;
            // The model is changed first, because removing the list item also changes
            // _steps.SelectedIndex, which the next line reads again.
            Current.Commands.RemoveAt(_steps.SelectedIndex);
            _steps.Items.RemoveAt(_steps.SelectedIndex);
            OnModified();
        }

        /// <summary>
        /// Each sequence holds at least one command, and only commands of the project.
        /// </summary>
        protected override void CheckStep(List<String> errors)
        {
            foreach (Sequence seq in _data.Sequences)
            {
                // A sequence with no steps is reported.
                if (seq.Commands.Count == 0)
                    errors.Add(S("ir.gui.seqManager.emptySeq", seq.Name));
                foreach (IRCommandSequence step in seq.Commands)
                {
                    // A step whose ClId matches no command of the project, for example after that
                    // command was deselected in the commands step, is reported with its sequence's
                    // name.
                    if (_data.GetCommand(step.ClId) == null)
                        errors.Add(S("ir.gui.seqManager.cmdMissing", seq.Name, step.Name));
                }
            }
        }
    }
}
