/*
 * Builds one row for each button of the TV context: a label and a drop-down list. The list's first
 * item is "no sequence", with an empty value, followed by every sequence of the project, each
 * carrying its Id as text. Picking an item writes that value straight into the button's
 * AssociatedSequenceID, and CheckStep reports values that no longer name a sequence.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.Model;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// The IR contexts step: the TV context, with the IR sequence each of its remote-control
    /// buttons fires.
    /// </summary>
    class IRCtxComponent : IRStepComponent
    {
        public IRCtxComponent()
        {
            Place(this, new Label(), 10, 10, 400, 20).Text = S("ir.gui.ctxManager.tvContext");
            // Rows are 30 pixels apart, so the third button sits at y = 100.
            int y = 40;
            foreach (RemoteControlButtonInst button in _data.TvContext.Buttons)
            {
                Place(this, new Label(), 10, y + 3, 150, 20).Text = button.ToString();
                ComboBox combo = Place(this, new ComboBox(), 170, y, 250, 22);
                combo.DropDownStyle = ComboBoxStyle.DropDownList;
                combo.Items.Add(new ButtonItem(S("ir.gui.ctxManager.noSequence"), String.Empty));
                // If no sequence's Id text matches the stored value, the row shows "no sequence",
                // but the button keeps its old value until the user picks an item.
                combo.SelectedIndex = 0;
                foreach (Sequence seq in _data.Sequences)
                {
                    combo.Items.Add(new ButtonItem(seq.Name, seq.Id.ToString()));
                    if (seq.Id.ToString() == button.AssociatedSequenceID)
                        combo.SelectedIndex = combo.Items.Count - 1;
                }
                // The Tag keeps the button, so one handler serves every row.
                combo.Tag = button;
                // The handler is attached after the preselection, so filling the list does not
                // count as a change.
                combo.SelectedIndexChanged += new EventHandler(combo_SelectedIndexChanged);
                y += 30;
            }
        }

        private void combo_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox combo = (ComboBox)sender;
            ((RemoteControlButtonInst)combo.Tag).AssociatedSequenceID = ((ButtonItem)combo.SelectedItem).GetValue();
            OnModified();
        }

        /// <summary>
        /// A button fires a sequence of the project, or none.
        /// </summary>
        protected override void CheckStep(List<String> errors)
        {
            foreach (RemoteControlButtonInst button in _data.TvContext.Buttons)
            {
                int id;
                // An empty value is accepted. A value that is not a number, or whose number names
                // no sequence, is reported.
                if (!String.IsNullOrEmpty(button.AssociatedSequenceID)
                    && !(int.TryParse(button.AssociatedSequenceID, out id) && _data.GetSequence(id) != null))
                    errors.Add(S("ir.gui.ctxManager.seqMissing", button.ToString()));
            }
        }
    }
}
