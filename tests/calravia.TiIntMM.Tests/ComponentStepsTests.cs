/*
 * Drives the BTGUI and Device configuration steps by invoking MainForm's non-public click handlers
 * through reflection. Each dialog they open is handled by an answer that returns false for forms
 * it does not handle and true once it has acted. A test creates a project in a fresh temporary
 * folder, moves the wizard, edits controls found by name, then saves and reopens. The saved .mmprj
 * archive is unzipped into another fresh folder so that gui.xml or conf.xml can be checked with
 * XPath. Project state sits in the shared TiIntMMHelper managers, so each test starts from its own
 * new project.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using calravia.common.utils;
using calravia.Plugins;
using calravia.TiIntMM.IRManagement.Model;
using calravia.TiIntMM.IRManagement.Service;
using calravia.TiIntMM.Managers;
using calravia.TiIntMM.Utility;
using VisualHint.SmartPropertyGrid;
using Xunit;

namespace calravia.TiIntMM.Tests
{
    /// <summary>
    /// The steps that host a component, BTGUI (calravia.btgui) and Device configuration (011), driven
    /// through MainForm as a user does.
    /// </summary>
    public class ComponentStepsTests
    {
        private static void Click(string button, params Func<Form, bool>[] answers)
        {
            // The handler is found as button + "_Click" among MainForm's non-public instance
            // methods, and it is invoked with a null sender and EventArgs.Empty. A misspelt name
            // gives null, and the call then throws.
            MethodInfo handler = typeof(MainForm).GetMethod(button + "_Click", BindingFlags.NonPublic | BindingFlags.Instance);
            Ui.Do(() => handler.Invoke(Ui.Form, new object[] { null, EventArgs.Empty }), answers);
        }

        private static WizardManager.WizardStep Step()
        {
            return Ui.Get(() => TiIntMMHelper.WizardManager.GetCurrentStep());
        }

        /// <summary>
        /// A new project of the mode given (radio button of WorkingModeForm) in a new folder; its file.
        /// </summary>
        private static string NewProject(string radioButton, string name)
        {
            // Format "N" gives 32 hex digits with no dashes, so every project folder is new.
            string folder = Path.Combine(Path.GetTempPath(), "tiintmm-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            Click("btnMenu");
            // Answers follow the order in which the dialogs appear: the working mode form first,
            // then the new-project form with the name and folder.
            Click("btnNew", Ui.WorkingMode(radioButton), Ui.NewProject(name, folder));
            // The project file is expected at folder\name\name.mmprj, and Saved and Open use this
            // path.
            return Path.Combine(folder, name, name + ".mmprj");
        }

        private static void Open(string prjFile)
        {
            Click("btnMenu");
            Click("btnOpen", Ui.FileDialog(prjFile));
        }

        /// <summary>
        /// A file of the saved project file, unzipped.
        /// </summary>
        private static XmlDocument Saved(string prjFile, string name)
        {
            string dir = Path.Combine(Path.GetTempPath(), "tiintmm-" + Guid.NewGuid().ToString("N"));
            // Each call unzips into its own new folder, so a later save is never read from an
            // earlier extraction.
            BTUtil.UnzipAll(prjFile, string.Empty, dir);
            XmlDocument doc = new XmlDocument();
            doc.Load(Path.Combine(dir, name));
            return doc;
        }

        private static T Find<T>(Control parent, string name) where T : Control
        {
            // With true, Find searches all descendants. No match makes [0] throw, and a control of
            // another type fails the cast.
            return (T)parent.Controls.Find(name, true)[0];
        }

        /// <summary>
        /// A withoutIR project at its BTGUI step, the first page selected and an item added to it.
        /// </summary>
        private static string NewProjectWithAGuiItem(string name)
        {
            // radioButton1 makes a withoutIR project, and one Next after it is created is expected
            // to reach BTGUI.
            string prjFile = NewProject("radioButton1", name);
            Click("uiButtonNextStep");
            Assert.Equal(WizardManager.WizardStep.BTGUI, Step());
            Ui.Do(() =>
            {
                TreeView tree = Find<TreeView>(Ui.Form, "treeViewGui");
                // The first page node is selected before Add is clicked, because the new item goes
                // to the selected page.
                tree.SelectedNode = tree.Nodes[0];
                Find<Button>(Ui.Form, "buttonAddItem").PerformClick();
            });
            return prjFile;
        }

        [Fact]
        public void BTGUI_AnEditMarksTheProjectModified_IsSavedInGuiXml_AndReopened()
        {
            string prjFile = NewProjectWithAGuiItem("gui");
            // Renaming the item is the edit that must raise the project's modified flag.
            Ui.Do(() => Find<TextBox>(Ui.Form, "textBoxName").Text = "Lamp");
            Assert.True(Ui.Get(() => TiIntMMHelper.PrjManager.IsModified()));

            Click("uiButtonSave");
            Assert.False(Ui.Get(() => TiIntMMHelper.PrjManager.IsModified()));
            // The added item is expected under the page named Home, with the new name and type
            // light.
            Assert.NotNull(Saved(prjFile, "gui.xml").SelectSingleNode("/gui/page[@name='Home']/item[@name='Lamp' and @type='light']"));

            Open(prjFile);
            Click("uiButtonNextStep");
            Assert.Equal(WizardManager.WizardStep.BTGUI, Step());
            // After reopening, the first child of the first page node must show the saved name.
            Assert.Equal("Lamp", Ui.Get(() => Find<TreeView>(Ui.Form, "treeViewGui").Nodes[0].Nodes[0].Text));
        }

        [Fact]
        public void IsIRSequenceUsed_TellsWhetherAnItemIsBoundToTheSequence()
        {
            string gui = Path.Combine(Path.GetTempPath(), "tiintmm-gui-" + Guid.NewGuid().ToString("N") + ".xml");
            // Only the item tv carries seq, with value 3, so 3 counts as used and 4 does not.
            File.WriteAllText(gui, "<gui><page name=\"p\"><item name=\"tv\" type=\"irSequence\" seq=\"3\"/><item name=\"l\" type=\"light\"/></page></gui>");
            BTGUIManager manager = Ui.Get(() => TiIntMMHelper.BTGUIManager);

            Assert.True(manager.IsIRSequenceUsed(gui, "3"));
            Assert.False(manager.IsIRSequenceUsed(gui, "4"));
        }

        /// <summary>
        /// Types text into the grid row (or picks the index text of a list) and leaves the row.
        /// </summary>
        private static void Edit(VisualHint.SmartPropertyGrid.PropertyGrid grid, PropertyEnumerator row, string text)
        {
            grid.SelectProperty(row);
            Control editor = row.Property.InPlaceCtrlInAction;
            // A combo box takes the text as an index, so for lists the text must be a whole number
            // or int.Parse throws.
            if (editor is ComboBox)
                ((ComboBox)editor).SelectedIndex = int.Parse(text);
            else
                ((TextBoxBase)editor).Text = text;
            // Selecting row 0 moves off the edited row, which ends the in-place edit so the grid
            // accepts or refuses the text.
            grid.SelectProperty(grid.FindProperty(0));
        }

        /// <summary>
        /// The grid of the Device configuration step.
        /// </summary>
        private static BTPropertyGrid Grid()
        {
            return FindGrid(Find<Panel>(Ui.Form, "panelGenParsPlaceholder"));
        }

        /// <summary>
        /// The grid row shown with the label given.
        /// </summary>
        private static PropertyEnumerator Row(string label)
        {
            PropertyEnumerator row = Grid().FirstProperty;
            // Rows are matched by display name; when MoveNext runs out of rows, the assertion
            // fails with the label as its message.
            while (row.Property.DisplayName != label)
                Assert.True(row.MoveNext(), label);
            return row;
        }

        [Fact]
        public void DeviceConfiguration_ABadValueIsRefused_APlugInEditIsSavedAndReopened()
        {
            string prjFile = NewProject("radioButton3", "pars");
            Assert.Equal(WizardManager.WizardStep.DeviceConfiguration, Step());

            // The grid refuses 123456 as a port, so the row keeps 8080.
            Ui.Do(() => Edit(Grid(), Row("Porta"), "123456"));
            Assert.Equal("8080", Ui.Get(() => Row("Porta").Property.Value.DisplayString));

            // the differentiated address through its plug-in's editor: 37 becomes 57
            Ui.Do(() =>
            {
                Grid().SelectProperty(Row("Indirizzo differenziato"));
                // The in-place editor must hold exactly one button, or Single throws.
                Row("Indirizzo differenziato").Property.InPlaceCtrlInAction.Controls.OfType<Button>().Single().PerformClick();
            }, f =>
            {
                if (!(f is PluginsForm)) return false;
                BTPropertyGrid grid = FindGrid(f);
                // The row FindProperty(3) of the plug-in's grid is set to 5, and Confirm closes
                // the form.
                Edit(grid, grid.FindProperty(3), "5");
                ((PluginsForm)f).uiButtonConfirm.PerformClick();
                return true;
            });
            Assert.True(Ui.Get(() => TiIntMMHelper.PrjManager.IsModified()));

            Click("uiButtonSave");
            XmlDocument conf = Saved(prjFile, "conf.xml");
            // conf.xml keeps the plug-in's address under setup/plugin and the server, with its
            // unchanged port 8080, under setup/rete.
            Assert.Equal("57", conf.SelectSingleNode("/configuratore/setup/plugin/diff_address").InnerText);
            Assert.Equal("192.168.1.10:8080", conf.SelectSingleNode("/configuratore/setup/rete/server").InnerText);

            Open(prjFile);
            Assert.Equal(WizardManager.WizardStep.DeviceConfiguration, Step());
            // Reopened, the mce project opens straight at Device configuration, and the address
            // row reads 57 again.
            Assert.Equal("57", Ui.Get(() => Convert.ToString(Row("Indirizzo differenziato").Property.Value.GetValue())));
        }

        [Fact]
        public void DeviceConfiguration_TheIRSourcesEditorListsTheIRSequences_AndTheChosenOneIsSaved()
        {
            string prjFile = NewProject("radioButton2", "irsources");
            Ui.Do(() =>
            {
                // Two sequences, with Ids 4 and 7, are saved so that the IR sources editor has
                // names to list.
                IRProjectData data = IRProjectData.Load(null);
                data.Sequences.Add(new Sequence { Id = 4, Name = "Tv on" });
                data.Sequences.Add(new Sequence { Id = 7, Name = "Tv off" });
                data.Save();
            });
            // From IR Gest (the first step) to Device configuration.
            for (int i = 0; i < 6; i++)
                Ui.Do(() => TiIntMMHelper.Controller.Navigate(WizardManager.NavigationTarget.Forward, false));
            // Six Forward moves, from IR Gest through the exits, sequences, scenarios, contexts
            // and BTGUI steps, land here.
            Assert.Equal(WizardManager.WizardStep.DeviceConfiguration, Step());

            // A source added in the IR sources' editor and its "on" command chosen in its own editor.
            PluginsForm sources = null;
            // Filled by the nested editor's answer so the offered names can be checked after every
            // form has closed.
            object[] listed = null;
            Ui.Do(() =>
            {
                Grid().SelectProperty(Row("Sorgenti IR"));
                Row("Sorgenti IR").Property.InPlaceCtrlInAction.Controls.OfType<Button>().Single().PerformClick();
            }, f =>
            {
                if (!(f is PluginsForm)) return false;
                sources = (PluginsForm)f;
                sources.uiButtonAdd.PerformClick();
                BTPropertyGrid grid = FindGrid(f);
                // BeginInvoke posts the click to the form's message queue, so the nested editor
                // opens after this answer has returned instead of inside it.
                f.BeginInvoke((MethodInvoker)(() => grid.FindProperty(1).Property.InPlaceCtrlInAction.Controls.OfType<Button>().Single().PerformClick()));
                return true;
            }, f =>
            {
                // The nested editor is also a PluginsForm, and comparing it with sources keeps
                // this answer off the outer form.
                if (!(f is PluginsForm) || f == sources) return false;
                BTPropertyGrid grid = FindGrid(f);
                // The offered values are recorded before the edit, and index 1 then picks the
                // second one, Tv off, whose Id is 7.
                listed = grid.FindProperty(4).Property.Value.DisplayedValues;
                Edit(grid, grid.FindProperty(4), "1");
                ((PluginsForm)f).uiButtonConfirm.PerformClick();
                return true;
            }, f =>
            {
                // The outer sources form is confirmed last, after its nested editor has closed.
                if (f != sources) return false;
                sources.uiButtonConfirm.PerformClick();
                return true;
            });
            Assert.Equal(new object[] { "Tv on", "Tv off" }, listed);

            Click("uiButtonSave");
            string saved = Saved(prjFile, "conf.xml").SelectSingleNode("/configuratore/setup/plugin/ir_sources").InnerText;
            // ir_sources holds markup as text: 4, the first sequence's Id, under irpause, and 7,
            // the chosen one, under iron.
            Assert.Contains("<irpause>4</irpause>", saved);
            Assert.Contains("<iron>7</iron>", saved);
        }

        private static BTPropertyGrid FindGrid(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                // Search is depth first: a child that is a grid wins, otherwise its subtree is
                // searched. The first grid in control order is returned, or null when there is
                // none.
                BTPropertyGrid grid = child as BTPropertyGrid ?? FindGrid(child);
                if (grid != null)
                    return grid;
            }
            return null;
        }
    }
}
