/*
 * Lists the project's scenarios as "name (sequence name)". New needs a sequence chosen in the
 * drop-down and opens FormIRScenMananagement to create a scenario, which then gets a fresh id.
 * Edit replaces the selected scenario with the form's result, and Delete removes it. The handlers
 * use the list index as an index into _data.Scenarios, which holds because FillScenarios rebuilds
 * the list in scenario order. CheckStep confirms that each scenario's sequence exists. It also
 * parses the scenario's Open text and passes the WHERE part to AutomationAddressUtility for
 * validation.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using calravia.common.OpenManager;
using calravia.Plugins.AutomationAddress;
using calravia.TiIntMM.IRManagement.Model;

namespace calravia.TiIntMM.IRManagement.GUI
{
    /// <summary>
    /// The IR scenarios step: scenarios (an automation address and button) each firing a
    /// sequence, edited in FormIRScenMananagement.
    /// </summary>
    class IRScenariosComponent : IRStepComponent
    {
        private ListBox _scenarios = new ListBox();
        private ComboBox _sequence = new ComboBox();

        public IRScenariosComponent()
        {
            Place(this, new Label(), 10, 10, 400, 20).Text = S("ir.gui.scenManager.scenarios");
            Place(this, _scenarios, 10, 35, 400, 300);
            Place(this, new Label(), 420, 35, 200, 20).Text = S("ir.gui.scenManager.sequence");
            Place(this, _sequence, 420, 60, 200, 22).DropDownStyle = ComboBoxStyle.DropDownList;
            AddButton(this, "ir.gui.scenManager.new", 420, 95, new EventHandler(New_Click));
            AddButton(this, "ir.gui.scenManager.edit", 420, 125, new EventHandler(Edit_Click));
            AddButton(this, "ir.gui.scenManager.delete", 420, 155, new EventHandler(Delete_Click));
            // The sequence drop-down is filled once, when the step is built.
            foreach (Sequence seq in _data.Sequences)
                _sequence.Items.Add(seq);
            FillScenarios();
        }

        private void FillScenarios()
        {
            _scenarios.Items.Clear();
            foreach (IRScenario scen in _data.Scenarios)
            {
                Sequence seq = _data.GetSequence(scen.IDSeq);
                // FillScenarios also rewrites SeqDesc and ScenDesc on each scenario. A missing
                // sequence shows as "?", so a scenario named Cinema becomes "Cinema (?)".
                scen.SeqDesc = seq == null ? "?" : seq.Name;
                scen.ScenDesc = String.Format("{0} ({1})", scen.Name, scen.SeqDesc);
                _scenarios.Items.Add(scen.ScenDesc);
            }
        }

        private void New_Click(object sender, EventArgs e)
        {
            Sequence seq = _sequence.SelectedItem as Sequence;
            if (seq == null)
            {
                ShowError(S("ir.gui.scenManager.noSequence"));
                return;
            }
            FormIRScenMananagement form = new FormIRScenMananagement(this, FormIRScenMananagement.Action.create, null, seq);
            form.ShowDialog(this);
            // A cancelled form leaves the project untouched.
            if (form.Cancelled)
                return;
            IRScenario scen = form.GetScenario();
            // The id comes from the project data, not from the form, so any id the form set is
            // overwritten.
            scen.Id = _data.NextScenarioId();
            _data.Scenarios.Add(scen);
            FillScenarios();
            OnModified();
        }

        private void Edit_Click(object sender, EventArgs e)
        {
            int index = _scenarios.SelectedIndex;
            if (index < 0)
                return;
            // Editing passes the selected scenario and no sequence, while creating passes the
            // sequence chosen in the drop-down.
            FormIRScenMananagement form = new FormIRScenMananagement(this, FormIRScenMananagement.Action.edit, _data.Scenarios[index], null);
            form.ShowDialog(this);
            if (form.Cancelled)
                return;
            // The form's result takes the old scenario's place at the same position, so the list
            // order is kept.
            _data.Scenarios[index] = form.GetScenario();
            FillScenarios();
            OnModified();
        }

        private void Delete_Click(object sender, EventArgs e)
        {
            int index = _scenarios.SelectedIndex;
            if (index < 0)
                return;
            _data.Scenarios.RemoveAt(index);
            FillScenarios();
            OnModified();
        }

        /// <summary>
        /// Each scenario fires a sequence of the project from an automation address that the
        /// AutomationAddress plug-in accepts.
        /// </summary>
        protected override void CheckStep(List<String> errors)
        {
            // One validator and one parser are built for each check and reused for every scenario.
            AutomationAddressUtility addresses = new AutomationAddressUtility(GenericUtility.Lang, false, 0, AddressType.worldwide, true, false);
            OpenParser parser = new OpenParser();
            foreach (IRScenario scen in _data.Scenarios)
            {
                if (_data.GetSequence(scen.IDSeq) == null)
                    errors.Add(S("ir.gui.scenManager.seqMissing", scen.Name));
                ArrayList where = new ArrayList();
                // An Open text that does not parse is validated as an empty address instead of
                // ending the whole check with an exception.
                try
                {
                    parser.Parse(scen.Open);
                    where.Add(parser.GetWHERE());
                }
                catch (Exception)
                {
                    where.Add(string.Empty);
                }
                // IsValid takes a list of addresses and returns a list of results. Only one
                // address is passed, so its result is element 0.
                if (!(bool)addresses.IsValid(where)[0])
                    errors.Add(S("ir.gui.scenManager.addressNotValid", scen.Name));
            }
        }
    }
}
