/*
 * Checks that BTGUI reports a project invalid when its second item has a type, or an IR sequence
 * binding, that the project does not accept. Each test instance copies the shipped AppResources
 * and a conf.xml declaring one sequence into a fresh temp folder. It then writes a gui.xml and
 * opens the control on a shown form.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;
using calravia.btgui;
using Xunit;

namespace calravia.btgui.Tests
{
    public class BTGUITests : IDisposable
    {
        /// <summary>
        /// The only IR sequence known to these projects has id 1.
        /// </summary>
        private const string Conf = "<configuratore><setup><ir><IRSeq id=\"1\" name=\"Accendi TV\" /></ir></setup></configuratore>";

        /// <summary>
        /// xUnit builds a new instance for each case, so each case gets its own folder and form.
        /// </summary>
        private readonly string _root = Path.Combine(Path.GetTempPath(), "btgui-" + Guid.NewGuid().ToString("N"));
        private readonly Form _form = new Form();

        public BTGUITests()
        {
            Directory.CreateDirectory(_root);
            string shipped = Path.Combine(Path.GetDirectoryName(typeof(BTGUITests).Assembly.Location), "AppResources");
            foreach (string file in Directory.GetFiles(shipped))
                File.Copy(file, Path.Combine(_root, Path.GetFileName(file)));
            File.WriteAllText(Path.Combine(_root, "conf.xml"), Conf);
        }

        public void Dispose()
        {
            _form.Dispose();
            Directory.Delete(_root, true);
        }

        /// <summary>
        /// Each call clears the form and hosts a new BTGUI; the irPresent key is added only when
        /// true.
        /// </summary>
        private BTGUI Open(bool irPresent)
        {
            BTGUI gui = new BTGUI();
            _form.Controls.Clear();
            _form.Controls.Add(gui);
            _form.Show();
            Hashtable ht = new Hashtable();
            if (irPresent)
                ht.Add("irPresent", true);
            gui.Init(null, Path.Combine(_root, "btgui.config.xml"), Path.Combine(_root, "conf.xml"), Path.Combine(_root, "gui.xml"),
                Path.Combine(_root, "navigation.xml"), _root, _root, "it", -1, true, "default", 0, _root, ht);
            gui.InitProject();
            return gui;
        }

        /// <summary>
        /// Only an irSequence item with seq 1 while IR is present is valid; an unknown or empty
        /// seq, IR absent, or the dimmer type each make the project invalid.
        /// </summary>
        [Theory]
        [InlineData("irSequence", "1", true, true)]
        [InlineData("irSequence", "2", true, false)]
        [InlineData("irSequence", "", true, false)]
        [InlineData("irSequence", "1", false, false)]
        [InlineData("dimmer", "", true, false)]
        public void ItemBoundToMissingSequenceOrTypeMakesProjectInvalid(string type, string seq, bool irPresent, bool valid)
        {
            File.WriteAllText(Path.Combine(_root, "gui.xml"),
                "<gui><page name=\"Home\"><item name=\"Luce\" type=\"light\" /><item name=\"TV\" type=\"" + type + "\" seq=\"" + seq + "\" /></page></gui>");
            BTGUI gui = Open(irPresent);

            List<string> errors;
            Assert.Equal(valid, gui.IsProjectValid(out errors));
            // The light item adds no error, so an invalid case yields exactly one.
            Assert.Equal(valid ? 0 : 1, errors.Count);
        }
    }
}
