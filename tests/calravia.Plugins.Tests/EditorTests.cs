using System;
using System.Collections;
using System.Linq;
using System.Windows.Forms;
using VisualHint.SmartPropertyGrid;
using Xunit;
using calravia.Plugins.DiffAddress;
using calravia.Plugins.IPAddress;
using calravia.Plugins.VCTAddress;

namespace calravia.Plugins.Tests
{
    /// <summary>
    /// The editors driven as a user does (under Xvfb): a value changed in the grid, then the
    /// confirm or cancel button.
    /// </summary>
    public class EditorTests
    {
        [Fact]
        public void CancelKeepsTheOldValue()
        {
            VCTAddressUtility plugin = new VCTAddressUtility("it", false, 0);
            plugin.SetValues(new ArrayList { "17#2" });

            ShowAndDrive(plugin, (form, grid) =>
            {
                Edit(grid, 2, "20");
                Assert.Equal("20#2", grid.FindProperty(1).Property.Value.DisplayString);
                form.uiButtonCancel.PerformClick();
            });

            Assert.Equal(Response.Cancel, plugin.GetResponse());
            Assert.Equal(new object[] { "17#2" }, plugin.GetValues().ToArray());
        }

        [Fact]
        public void ANumberOutOfRangeIsRefusedWithItsMessage()
        {
            IPAddressUtility plugin = new IPAddressUtility("it", false, 0, (int)IPType.classicIP, "192.168.0.1");
            plugin.SetValues(new ArrayList { "192.168.1.10" });

            ShowAndDrive(plugin, (form, grid) =>
            {
                Edit(grid, 6, "255");
                Assert.Equal("Valore non valido", PropertyValidatorBase.Message);
                Assert.Equal("192.168.1.10", grid.FindProperty(2).Property.Value.DisplayString);
                Assert.False(form.uiButtonConfirm.Enabled);
                form.uiButtonCancel.PerformClick();
            });

            Assert.Equal(new object[] { "192.168.1.10" }, plugin.GetValues().ToArray());
        }

        [Fact]
        public void RemoveTakesOutTheEntryOfTheSelectedRow()
        {
            DiffAddressUtility plugin = new DiffAddressUtility("it", false, 0);
            plugin.SetValues(new ArrayList { "37", "52" });

            ShowAndDrive(plugin, (form, grid) =>
            {
                // the header row of the second entry
                grid.SelectProperty(grid.FindProperty(11));
                PluginsUtility.GetItemManager.uiButtonRemove.PerformClick();
                form.uiButtonConfirm.PerformClick();
            });

            Assert.Equal(new object[] { "37" }, plugin.GetValues().ToArray());
        }

        /// <summary>
        /// Opens the plug-in's editor and, once it is on screen, runs drive on it; a failure in
        /// drive closes the editor and is thrown after Show returns.
        /// </summary>
        internal static void ShowAndDrive(PluginsUtility plugin, Action<PluginsForm, BTPropertyGrid> drive)
        {
            ShowAndDrive(plugin.Show, drive);
        }

        /// <summary>
        /// Runs open (which shows an editor modally, also from inside another editor) and drives
        /// the editor form it opens.
        /// </summary>
        internal static void ShowAndDrive(Action open, Action<PluginsForm, BTPropertyGrid> drive)
        {
            Exception failure = null;
            Form[] before = Application.OpenForms.Cast<Form>().ToArray();
            Timer timer = new Timer { Interval = 200 };
            timer.Tick += delegate
            {
                PluginsForm form = Application.OpenForms.OfType<PluginsForm>().LastOrDefault(f => f.Visible && !before.Contains(f));
                if (form == null)
                    return;
                timer.Stop();
                try
                {
                    drive(form, FindGrid(form));
                }
                catch (Exception ex)
                {
                    failure = ex;
                    form.Close();
                }
            };
            timer.Start();
            try
            {
                open();
            }
            finally
            {
                timer.Dispose();
            }
            if (failure != null)
                throw failure;
        }

        private static BTPropertyGrid FindGrid(Control parent)
        {
            foreach (Control child in parent.Controls)
            {
                BTPropertyGrid grid = child as BTPropertyGrid ?? FindGrid(child);
                if (grid != null)
                    return grid;
            }
            return null;
        }

        /// <summary>Types text into the editor of property id (or picks index text of a list) and leaves it.</summary>
        internal static void Edit(BTPropertyGrid grid, int id, string text)
        {
            grid.SelectProperty(grid.FindProperty(id));
            Control editor = grid.FindProperty(id).Property.InPlaceCtrlInAction;
            if (editor is ComboBox)
                ((ComboBox)editor).SelectedIndex = int.Parse(text);
            else
            {
                ((TextBoxBase)editor).Text = text;
                grid.SelectProperty(grid.FindProperty(0));
            }
        }
    }
}
