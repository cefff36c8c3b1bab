/*
 * Drives the configurator end to end through its IR steps and checks what ends up in the saved IR
 * data. The first two tests run on the shared UI thread of Ui. They invoke private click handlers
 * of MainForm and of the step components by name through Ui.Do, and the dialogs those handlers
 * open are answered in order by the handler functions passed with each call. Step components are
 * reached through private fields of the managers in TiIntMMHelper, so their controls are set
 * directly instead of clicked. The third test uses the command converters and IRProjectData
 * without any form and checks the bytes of the written IR file.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
using calravia.TiIntMM.IRManagement.GUI;
using calravia.TiIntMM.IRManagement.Model;
using calravia.TiIntMM.IRManagement.Service;
using calravia.TiIntMM.Managers;
using calravia.TiIntMM.Utility;
using Janus.Windows.GridEX;
using Janus.Windows.UI.CommandBars;
using Xunit;

// The tests of the configurator drive the one MainForm of the process: one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace calravia.TiIntMM.Tests
{
    /// <summary>
    /// The IR steps of a with-IR project, driven through MainForm and the steps' components.
    /// </summary>
    public class IRStepsTests
    {
        /// <summary>
        /// Presses a MainForm button by calling its private handler named button + "_Click", with a
        /// null sender, on the UI thread; a handler that shows a modal form returns only once the
        /// queued answers have closed it.
        /// </summary>
        private static void Click(string button, params Func<Form, bool>[] answers)
        {
            // Only non-public instance methods are looked up; a misspelled name gives null here,
            // and the call below then fails inside Ui.Do, which rethrows the error wrapped.
            MethodInfo handler = typeof(MainForm).GetMethod(button + "_Click", BindingFlags.NonPublic | BindingFlags.Instance);
            Ui.Do(() => handler.Invoke(Ui.Form, new object[] { null, EventArgs.Empty }), answers);
        }

        /// <summary>
        /// Each call makes a folder of its own under the temp path, named from a new Guid, so no
        /// two projects created by the tests share a location.
        /// </summary>
        private static string NewFolder()
        {
            string folder = Path.Combine(Path.GetTempPath(), "tiintmm-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        /// <summary>
        /// Reads a private instance field by walking up from the runtime type through its base
        /// types, because GetField with these flags does not return private fields declared on a
        /// base type; a name found nowhere leaves field null, and the cast line throws.
        /// </summary>
        private static T Field<T>(object owner, string name)
        {
            Type type = owner.GetType();
            FieldInfo field = null;
            while (field == null && type != null)
            {
                field = type.GetField(name, BindingFlags.NonPublic | BindingFlags.Instance);
                type = type.BaseType;
            }
            return (T)field.GetValue(owner);
        }

        /// <summary>
        /// The wizard's state is changed on the UI thread by the clicks, so it is read there too.
        /// </summary>
        private static WizardManager.WizardStep Step()
        {
            return Ui.Get(() => TiIntMMHelper.WizardManager.GetCurrentStep());
        }

        /// <summary>
        /// A command as the IR learner gives it: 32 header bytes (12 frequency, 13 duty) and the
        /// frame data.
        /// </summary>
        private static GestIRlib.IRCommand Learned(string name)
        {
            GestIRlib.IRCommand cmd = new GestIRlib.IRCommand();
            cmd.CLID = Guid.NewGuid();
            cmd.Brand = "Acme";
            cmd.Model = "TV1";
            cmd.Name = name;
            cmd.Typology = "TV";
            // Freq and Duty are also written into header bytes 12 and 13 below, so the converter
            // round trip checks both the fields and the raw header.
            cmd.Freq = 38;
            cmd.Duty = 33;
            cmd.Herader[12] = 38;
            cmd.Herader[13] = 33;
            // Only the first and last data bytes are non-zero, marking both ends of the 768-byte
            // frame; the last one is found again as the final byte of the written IR file.
            cmd.Data[0] = 0x5A;
            cmd.Data[767] = 0xA5;
            return cmd;
        }

        /// <summary>
        /// Creates a with-IR project, fills each step through its component, saves, opens another
        /// project, reopens the first and checks the IR data it loads.
        /// </summary>
        [Fact]
        public void WithIRProject_WalksTheIRSteps_AndReopensWithTheSameIRData()
        {
            string folder = NewFolder();
            // Unexpected collects the unanswered message boxes of the whole run, so only its
            // growth during this test is checked at the end.
            int unexpected = Ui.Get(() => Ui.Unexpected.Count);
            Click("btnMenu");
            // Two dialogs follow: the working-mode form, answered with radioButton2, and the
            // new-project form, which names the project ir and puts it in the fresh folder.
            Click("btnNew", Ui.WorkingMode("radioButton2"), Ui.NewProject("ir", folder));
            Assert.Equal(WizardManager.WizardStep.IRGestManagement, Step());

            // IR Gest: new type, brand and remote control, whose key Power the library learns
            // from the simulated learner (device on COM 1), then the command ticked.
            GestIRlib.frmMain lib = IRGestComponent.GestIrForm;
            // Each answer waits at the head of the queue until a form it accepts is on top. The
            // first picks the typology option and types a fresh name, the Press answers walk the
            // wizard pages, three message boxes are confirmed with OK, and the last cancels the
            // prompt for a second command name.
            Ui.Do(() => Handler(lib, "nuovoMarche_Click").Invoke(lib, new object[] { null, new CommandEventArgs(null) }),
                f => { if (f.Name != "frmNew") return false; ((RadioButton)f.Controls.Find("optTypology", true)[0]).Checked = true; return Press("txtNew", "TV " + Guid.NewGuid(), "cmdNext")(f); },
                Press("txtNew", "Acme", "cmdNext"), Press("txtModel", "TV1", "cmdNext"), Press("txtDescription", "Living room", "cmdNext"),
                Press("grpStep2", null, "cmdNext"), Ui.Message(DialogResult.OK), Press("txtCommandName", "Power", "cmdNext"),
                Ui.Message(DialogResult.OK), Ui.Message(DialogResult.OK), Press("txtCommandName", null, "cmdCancel"));
            GridEX grid = Ui.Get(() => (GridEX)lib.Controls.Find("grdCommand", true)[0]);
            // The row that is current after learning holds the new command; its ID_COMMAND is kept
            // to compare with the ClId of the reopened data.
            Guid learned = Ui.Get(() => (Guid)grid.CurrentRow.Cells["ID_COMMAND"].Value);
            // Ticking the row is simulated by calling the check-state handler with a Checked,
            // by-mouse event for that row; the end of the test expects this one command to be
            // selected again.
            Ui.Do(() => Handler(lib, "grdCommand_RowCheckStateChanged").Invoke(lib, new object[] { grid, new RowCheckStateChangeEventArgs(grid.CurrentRow, RowCheckState.Checked, CheckStateChangeType.ByMouse) }));
            Click("uiButtonNextStep");
            Assert.Equal(WizardManager.WizardStep.IRExitsManagement, Step());

            // IR Exits: without an exit the step is invalid; TX2 chosen.
            object exits = Field<object>(TiIntMMHelper.IRExitsManager, "_irExitsComponent");
            List<string> errors = null;
            // Exactly one error is expected, since the single command has no exit yet.
            Ui.Do(() => TiIntMMHelper.IRExitsManager.IsProjectValid(null, out errors));
            Assert.Single(errors);
            Ui.Do(() =>
            {
                // The first and only command is selected before the exit is set.
                Field<ListBox>(exits, "_commands").SelectedIndex = 0;
                Field<ComboBox>(exits, "_exit").SelectedItem = Exits.TX2;
            });
            Click("uiButtonNextStep");
            Assert.Equal(WizardManager.WizardStep.IRSequenceManagement, Step());

            // IR Sequences: "Tv on" with the command after 200 ms.
            object sequences = Field<object>(TiIntMMHelper.IRSequenceManager, "_component");
            // The sequence is built in one UI action, in a user's order: name, create, choose the
            // command and the delay, add.
            Ui.Do(() =>
            {
                Field<TextBox>(sequences, "_name").Text = "Tv on";
                // The sequence takes the name already typed into _name, as the reopened data
                // shows.
                Invoke(sequences, "New_Click");
                Field<ComboBox>(sequences, "_command").SelectedIndex = 0;
                Field<NumericUpDown>(sequences, "_delay").Value = 200;
                Invoke(sequences, "AddCommand_Click");
            });
            Click("uiButtonNextStep");
            Assert.Equal(WizardManager.WizardStep.IRScenarios, Step());
            // IR Scenarios is passed without changes.
            Click("uiButtonNextStep");
            Assert.Equal(WizardManager.WizardStep.IRCtxManagement, Step());

            // IR Contexts: the OK button of the TV context fires "Tv on".
            object contexts = Field<object>(TiIntMMHelper.IRCtxManager, "_component");
            Ui.Do(() =>
            {
                // Only the top-level controls of the context component are scanned; each combo box
                // carries a RemoteControlButtonInst in Tag, whose Key tells which button it
                // serves.
                foreach (Control c in ((Control)contexts).Controls)
                {
                    // The reopened TvContext shows that index 1 binds the OK button to the id of
                    // the one sequence.
                    if (c is ComboBox && ((RemoteControlButtonInst)c.Tag).Key == RemoteControlButtonKey.ok)
                        ((ComboBox)c).SelectedIndex = 1;
                }
            });

            // The sequence is in use: deleting it is refused.
            Click("uiButtonPreviousStep");
            // Two steps back lead from IR Contexts through IR Scenarios to IR Sequences.
            Click("uiButtonPreviousStep");
            Assert.Equal(WizardManager.WizardStep.IRSequenceManagement, Step());
            // The component reference is read again after the navigation instead of reusing the
            // earlier one.
            sequences = Field<object>(TiIntMMHelper.IRSequenceManager, "_component");
            string refused = null;
            // The Message answer confirms the refusal box and passes its caption and text into
            // refused.
            Ui.Do(() =>
            {
                Field<ListBox>(sequences, "_sequences").SelectedIndex = 0;
                Invoke(sequences, "Delete_Click");
            }, Ui.Message(DialogResult.OK, text => refused = text));
            Assert.Contains("Tv on", refused);

            Click("uiButtonSave");
            // The project file lies at folder/ir/ir.mmprj, named after the project; this is the
            // path handed to the open dialog.
            string prjFile = Path.Combine(folder, "ir", "ir.mmprj");
            Click("btnMenu");
            // A second, new project replaces the first in the form, so the checks below can only
            // pass on what opening the saved file restores.
            Click("btnNew", Ui.WorkingMode("radioButton1"), Ui.NewProject("other", folder));
            Click("btnMenu");
            // The file dialog answer waits a few timer ticks before it fills in the name and
            // accepts.
            Click("btnOpen", Ui.FileDialog(prjFile));
            Assert.Equal(WorkingMode.withIR, Ui.Get(() => TiIntMMHelper.Controller.GetWorkingMode()));

            IRProjectData data = Ui.Get(() => IRProjectData.Load(null));
            IRCommandFull cmd = Assert.Single(data.Commands);
            // Id, name and exit are compared as one array, so a mismatch reports all three.
            Assert.Equal(new object[] { learned, "Power", Exits.TX2 }, new object[] { cmd.ClId, cmd.Name, cmd.Exit });
            // At least one byte of the learned frame survived the save and the reopen.
            Assert.Contains(cmd.Data, b => b != 0);
            Sequence seq = Assert.Single(data.Sequences);
            Assert.Equal("Tv on", seq.Name);
            Assert.Equal(200, Assert.Single(seq.Commands).Delay);
            // The context stores the sequence id as a string, so Id is compared through ToString.
            Assert.Equal(seq.Id.ToString(), data.TvContext.Buttons.Find(b => b.Key == RemoteControlButtonKey.ok).AssociatedSequenceID);
            // No message on the way, the catalogue's included.
            Assert.Equal(unexpected, Ui.Unexpected.Count);
            // The commands selected again in the catalogue when the step is shown.
            Assert.Equal(1, Ui.Get(() => IRGestComponent.GestIrForm.GetNumCommandSelected()));
        }

        /// <summary>
        /// Writes IR data directly, walks the wizard to IR Scenarios, round-trips scenarios through
        /// the edit dialog and checks address validation.
        /// </summary>
        [Fact]
        public void Scenarios_EditedAndReadBack_AndABadAutomationAddressRefused()
        {
            Click("btnMenu");
            Click("btnNew", Ui.WorkingMode("radioButton2"), Ui.NewProject("scen", NewFolder()));
            Ui.Do(() =>
            {
                // The data is written before the wizard reaches IR Scenarios, so that step loads
                // these three scenarios and the one sequence they all point to.
                IRProjectData data = IRProjectData.Load(null);
                Sequence seq = new Sequence();
                // Id 4 is the sequence id passed to every IRScenario below and read back as IDSeq.
                seq.Id = 4;
                seq.Name = "Tv on";
                data.Sequences.Add(seq);
                // Read back below: the second argument as Name, the third as Open, the fourth as
                // IDSeq, the fifth as Ctx and the sixth as Diff.
                data.Scenarios.Add(new IRScenario(1, "Film", "*0*5*#2##", 4, "multimedia", "3"));
                data.Scenarios.Add(new IRScenario(2, "Night", "*15*07*37##", 4, "none", "0"));
                // This scenario is never opened in the dialog; its ampersand still has to survive
                // the save.
                data.Scenarios.Add(new IRScenario(3, "Luci & TV", "*0*6*#2##", 4, "none", "0"));
                data.Save();
            });
            // From IR Gest (the first step) to IR Scenarios.
            for (int i = 0; i < 3; i++)
                Ui.Do(() => TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Forward, false));
            // Three forward moves lead from IR Gest through IR Exits and IR Sequences to IR
            // Scenarios.
            Assert.Equal(WizardManager.WizardStep.IRScenarios, Step());

            // Each scenario opened in the dialog and confirmed: a scenario (WHO 0) and a scheduled
            // one (WHO 15) come back as they were.
            object scenarios = Field<object>(TiIntMMHelper.IRScenariosManager, "_component");
            // Ui.Do waits for its action to finish, so the lambda reads i before the loop moves
            // on.
            for (int i = 0; i < 2; i++)
            {
                Ui.Do(() =>
                {
                    Field<ListBox>(scenarios, "_scenarios").SelectedIndex = i;
                    Invoke(scenarios, "Edit_Click");
                }, f =>
                {
                    // The answer waits until the scenario dialog is on top, then confirms it with
                    // OK, unchanged.
                    if (!(f is FormIRScenMananagement)) return false;
                    ((Button)f.Controls.Find("buttonOk", true)[0]).PerformClick();
                    return true;
                });
            }
            // A new scenario's dialog closed with X adds nothing.
            Ui.Do(() =>
            {
                // New_Click is called with the first sequence chosen; closing its dialog with
                // Close rather than OK must leave the list as it was.
                Field<ComboBox>(scenarios, "_sequence").SelectedIndex = 0;
                Invoke(scenarios, "New_Click");
            }, f =>
            {
                if (!(f is FormIRScenMananagement)) return false;
                f.Close();
                return true;
            });
            Assert.Equal(3, Ui.Get(() => Field<ListBox>(scenarios, "_scenarios").Items.Count));
            Click("uiButtonSave");
            IRScenarios read = Ui.Get(() => IRProjectData.Load(null).Scenarios);
            // Confirming the unchanged dialogs kept the WHO 0 and WHO 15 addresses as given.
            Assert.Equal(new[] { "*0*5*#2##", "*15*07*37##" }, new[] { read[0].Open, read[1].Open });
            Assert.Equal(new[] { "Film", "multimedia", "3" }, new[] { read[0].Name, read[0].Ctx, read[0].Diff });
            Assert.Equal(4, read[1].IDSeq);
            Assert.Equal("Luci & TV", read[2].Name);

            // An address the AutomationAddress plug-in does not accept makes the step invalid.
            List<string> errors = null;
            Ui.Do(() => TiIntMMHelper.IRScenariosManager.IsProjectValid(null, out errors));
            Assert.Empty(errors);
            Ui.Do(() =>
            {
                IRProjectData data = IRProjectData.Load(null);
                // Letters are written into the second scenario's address in the saved data, not
                // through the step.
                data.Scenarios[1].Open = "*15*07*A1##";
                data.Save();
                // Init makes the manager read the changed data before it is validated again.
                TiIntMMHelper.IRScenariosManager.Init();
                TiIntMMHelper.IRScenariosManager.IsProjectValid(null, out errors);
            });
            // Exactly one error, naming Night, the scenario whose address was changed.
            Assert.Contains("Night", Assert.Single(errors));
        }

        /// <summary>
        /// Runs without the main form: a learned command is converted both ways, then written with
        /// another command into the zipped IR file, whose bytes are checked.
        /// </summary>
        [Fact]
        public void LearnedCommand_ThroughTheConverters_IntoTheIRFile()
        {
            string folder = NewFolder();
            File.WriteAllText(Path.Combine(folder, "conf.xml"), "<configuratore/>");
            // No MainForm is started in this test, so the resource manager is set here directly,
            // for Italian.
            GenericUtility.RM = calravia.common.ResManager.LanguageManager.InitLanguage("it", typeof(MainForm).Assembly, null);
            GestIRlib.IRCommand learned = Learned("Mute");

            // The second argument becomes the command's Id, as the sequence entry below shows: 2
            // in, Id 2 out.
            IRCommandFull full = IRCommandConverter.GestIRCommandToIRCommand(learned, 2);
            GestIRlib.IRCommand back = IRCommandConverter.IRCommandFull2GestIRCommand(full);
            Assert.Equal(new object[] { learned.CLID, "Acme", "TV1", "Mute", "TV", (byte)38, (byte)33 }, new object[] { back.CLID, back.Brand, back.Model, back.Name, back.Typology, back.Freq, back.Duty });
            Assert.Equal(learned.Herader, back.Herader);
            Assert.Equal(learned.Data, back.Data);
            IRCommandSequence step = IRCommandConverter.IRCommandFull2IRCommandSequence(full);
            // A command turned into a sequence entry starts with Delay 0.
            Assert.Equal(new object[] { 2, learned.CLID, "Mute", 0 }, new object[] { step.Id, step.ClId, step.Name, step.Delay });

            // The IR file: per command its PIC code, exit, header and frame data.
            IRProjectData data = IRProjectData.Load(folder);
            // Power with Id 1 is added first, so Mute, with Id 2 and exit TX1, becomes the second
            // record of the file.
            data.Commands.Add(IRCommandConverter.GestIRCommandToIRCommand(Learned("Power"), 1));
            full.Exit = Exits.TX1;
            data.Commands.Add(full);
            data.Save();
            // Save leaves ir.zip in the folder; it is unpacked into out to read commands.ir.
            calravia.common.utils.BTUtil.UnzipAll(Path.Combine(folder, "ir.zip"), string.Empty, Path.Combine(folder, "out"));
            byte[] ir = File.ReadAllBytes(Path.Combine(folder, "out", "commands.ir"));
            // Record size: 2 bytes of PIC code, 1 of exit, 32 of header and 768 of frame data, 803
            // in all.
            int record = 2 + 1 + 32 + 768;
            // Two commands give 1606 bytes; nothing precedes the records.
            Assert.Equal(2 * record, ir.Length);
            // The second record starts at byte 803: its two PIC code bytes, exit TX1, then header
            // byte 0, which Learned leaves at 0.
            Assert.Equal(new byte[] { 0x11, 0x12, (byte)Exits.TX1, 0 }, new[] { ir[record], ir[record + 1], ir[record + 2], ir[record + 3] });
            // Header byte 12, the frequency, sits at 803 + 3 + 12 = 818.
            Assert.Equal(38, ir[record + 3 + 12]);
            // The last byte of the file is Data[767] of the second record, set to 0xA5 in Learned.
            Assert.Equal(0xA5, ir[2 * record - 1]);

            // No PIC code beyond the 32nd command: the file is refused.
            for (int i = 3; i <= 33; i++)
                data.Commands.Add(IRCommandConverter.GestIRCommandToIRCommand(Learned("C" + i), i));
            // Ids 3 to 33 add 31 commands to the two already present, 33 in all.
            calravia.common.Exceptions.BTException ex = Assert.Throws<calravia.common.Exceptions.BTException>(() => data.Save());
            Assert.Equal((int)ErrorCodes.maxNrOfItemsViolated, ex.ErrorCode);
        }

        /// <summary>
        /// Only the component's own type is searched, so private methods declared on a base type
        /// are not found, unlike in Field; null is returned when nothing matches.
        /// </summary>
        private static MethodInfo Handler(object component, string handler)
        {
            return component.GetType().GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance);
        }

        private static void Invoke(object component, string handler)
        {
            // Runs on the caller's thread, so it is called inside Ui.Do.
            Handler(component, handler).Invoke(component, new object[] { null, EventArgs.Empty });
        }

        /// <summary>
        /// The user in a dialog of the catalogue library, once the control shown is visible and the
        /// button enabled: text typed in the control (when given), then the button pressed after
        /// the answer, so that the messages it shows are answered in turn.
        /// </summary>
        private static Func<Form, bool> Press(string shown, string text, string button)
        {
            // Returning false keeps this answer at the head of the queue, and it is tried again at
            // each timer tick until both controls exist, the shown one visible and the button
            // enabled.
            return f =>
            {
                Control[] c = f.Controls.Find(shown, true), b = f.Controls.Find(button, true);
                if (c.Length == 0 || b.Length == 0 || !c[0].Visible || !b[0].Enabled) return false;
                // A null text leaves the control untouched, for pages where only the button is
                // pressed.
                if (text != null) c[0].Text = text;
                // The click is posted: the tick that returned true dequeues this answer first, and
                // only then does the click run and open its messages.
                f.BeginInvoke((MethodInvoker)((Button)b[0]).PerformClick);
                return true;
            };
        }
    }
}
