/*
 * Parses a trimmed copy of the shipped genpars.xml, with a conf.xml written for each test, into
 * the static Entities.model. The tests then check the categories and typed parameters, the
 * validator messages, the refusal of a plugin parameter without a plugins node, and the editor's
 * reading and saving of conf.xml. The constructor resets the static state (Localize.RM, the
 * UniqueConstraintValidator register and Entities) before each test. Files go to a temp folder of
 * the test's own, which Dispose deletes.
 */
using System;
using System.IO;
using System.Linq;
using System.Xml;
using calravia.common.Exceptions;
using calravia.common.GeneralParameters.Gui;
using calravia.common.GeneralParameters.Gui.PropGrid.Validator;
using calravia.common.GeneralParameters.Internationalization;
using calravia.common.GeneralParameters.Model;
using calravia.common.GeneralParameters.Parser;
using calravia.common.GeneralParameters.src.Gui.PropGrid;
using calravia.common.GeneralParameters.Utility;
using calravia.common.ResManager;
using Xunit;

namespace calravia.common.GeneralParameters.Tests
{
    /// <summary>
    /// The shipped genpars.xml through 011's parser, validators, conf.xml reader/writer and editor.
    /// The plug-in parameters whose assembly is not beside the tests are left out of the copy parsed.
    /// </summary>
    [Collection("genpars")]
    public class GeneralParametersTests : IDisposable
    {
        private readonly string _dir = Path.Combine(Path.GetTempPath(), "genpars-" + Guid.NewGuid().ToString("N"));
        /// <summary>
        /// An English resource manager for the assembly of BTGeneralParameters is given to Localize
        /// and to the editor, so the texts asserted are the English ones.
        /// </summary>
        private readonly BTResourceManager _rm = LanguageManager.InitLanguage("en", typeof(BTGeneralParameters).Assembly, null);

        public GeneralParametersTests()
        {
            Directory.CreateDirectory(_dir);
            Localize.RM = _rm;
            // Clearing the register keeps values checked in an earlier test from counting as
            // duplicates.
            UniqueConstraintValidator.Clear();
            Entities.Init();
        }

        public void Dispose()
        {
            Directory.Delete(_dir, true);
        }

        /// <summary>The shipped genpars.xml without the plug-in parameters but the IP address one; edit changes it further.</summary>
        private string Genpars(Action<XmlDocument> edit = null)
        {
            XmlDocument doc = new XmlDocument();
            doc.Load(Path.Combine(Path.GetDirectoryName(typeof(GeneralParametersTests).Assembly.Location), "genpars.xml"));
            // Every parameter of type plugin is removed except the IPAddress one, which
            // PluginParameterCreatedFromItsPluginEntry loads.
            foreach (XmlNode p in doc.SelectNodes("/*/parameters/parameter[@type='plugin' and @plugin!='IPAddress']"))
                p.ParentNode.RemoveChild(p);
            // The edit runs on the already trimmed document, before it is saved.
            edit?.Invoke(doc);
            string path = Path.Combine(_dir, "genpars.xml");
            doc.Save(path);
            return path;
        }

        private string Conf(string setup)
        {
            string path = Path.Combine(_dir, "conf.xml");
            // Only the content of setup changes per test; an empty string gives an empty setup.
            File.WriteAllText(path, "<configuratore><setup>" + setup + "</setup></configuratore>");
            return path;
        }

        private void Parse(string genpars, string conf)
        {
            XMLParametersParser.ParseXMLParametersFile("en", false, 0, Entities.model, genpars, conf);
        }

        [Fact]
        public void GenparsParsedIntoCategoriesAndTypedParameters()
        {
            Parse(Genpars(), Conf("<generale><indirizzo>3</indirizzo></generale>"));
            Entities m = Entities.model;

            Assert.Equal("root", m.RootCat.Id);
            // Child categories keep their order in the file.
            Assert.Equal(new[] { "generale", "rete", "plugin" }, m.RootCat.ChildCategories.Select(c => c.Id));
            Assert.Equal(ParameterType.NumericRange, m.GetParameter("indirizzo").Type);
            Assert.Equal(99, m.GetParameter("indirizzo").Range.Max);
            Assert.Equal(ParameterType.Ip, m.GetParameter("indirizzo_ip").Type);
            Assert.Equal(ParameterType.PwdOpen, m.GetParameter("password").Type);
            // the tag list shows its localized texts, the numeric list leaves out the value denied by conf.xml
            Assert.Equal(new[] { "Italian", "English" }, m.GetParameter("lingua").ListItems.Select(i => i.DisplayText));
            Assert.Equal(new[] { "1", "2", "4", "5", "6", "7", "8" }, m.GetParameter("canale").ListItems.Select(i => i.Value));
            // both values of one leaf, in file order
            Assert.Equal(new[] { "indirizzo_ip", "porta" }, m.GetLeafParamters("/configuratore/setup/rete/server").Select(p => p.Id));
            Assert.Equal(":", m.GetLeafSeparator("/configuratore/setup/rete/server"));
        }

        [Fact]
        public void ValidatorRefusesOutOfRangeBadFormatAndDuplicateValues()
        {
            Parse(Genpars(), Conf(""));
            Entities m = Entities.model;

            // 100 is one past the maximum of 99.
            Assert.False(new BTGenParsValidator(null, null, m.GetParameter("indirizzo")).Check("100", true));
            // Message is static and holds the text of the last failure, so it is read right after
            // each refusal.
            Assert.Equal("The value of 'Address' is not a valid number of the range. Allowed values: 1 to 99.", VisualHint.SmartPropertyGrid.PropertyValidatorBase.Message);

            // Six digits is one more than a port may have.
            Assert.False(new BTGenParsValidator(null, null, m.GetParameter("porta")).Check("123456", true));
            Assert.Equal("'Port' must be a number of at most 5 digits.", VisualHint.SmartPropertyGrid.PropertyValidatorBase.Message);

            Assert.True(new BTGenParsValidator(null, null, m.GetParameter("indirizzo")).Check("5", true));
            // 5 was just accepted for indirizzo, so the same value for indirizzo_backup counts as
            // used.
            Assert.False(new BTGenParsValidator(null, null, m.GetParameter("indirizzo_backup")).Check("5", true));
            Assert.Equal("Value already used by another parameter.", VisualHint.SmartPropertyGrid.PropertyValidatorBase.Message);
        }

        [Fact]
        public void PluginParameterWithoutPluginsNodeIsRefused()
        {
            // The plugins node goes while the IPAddress plugin parameter stays, so parsing must
            // fail.
            string genpars = Genpars(doc => doc.DocumentElement.RemoveChild(doc.SelectSingleNode("/*/plugins")));

            BTException x = Assert.Throws<BTException>(() => Parse(genpars, Conf("")));
            Assert.Contains("Error reading the general parameters file.", x.Message);
            Assert.Contains("Node plugins not found", x.Message);
        }

        [Fact]
        public void PluginParameterCreatedFromItsPluginEntry()
        {
            Parse(Genpars(), Conf(""));

            calravia.Plugins.IPAddress.IPAddressUtility plugin =
                Assert.IsType<calravia.Plugins.IPAddress.IPAddressUtility>(Entities.model.GetParameter("gateway").Plugin);
            // The default comes from the plugin entry in genpars.xml and is read from the
            // plug-in's field.
            Assert.Equal("192.168.1.1", plugin._defaultValue);
        }

        [Fact]
        public void EditorReadsConfAppliesEventsAndSavesAnEdit()
        {
            string conf = Conf("<rete><modalita>0</modalita><server>10.0.0.5:80</server></rete>");
            BTGeneralParameters editor = new BTGeneralParameters();
            // InitComponent fills the same static Entities.model that is read below.
            editor.InitComponent(_rm, Genpars(), conf, "en", false, 0);

            Parameter porta = Entities.model.GetParameter("porta");
            // The port is the part of server after the ":" separator.
            Assert.Equal("80", porta.Value);
            // DHCP disables the address and port
            PGGeneralParameters pg = PGGeneralParameters.pg;
            // The grid is reached through the static pg; GetIdProperty returns the property id as
            // a string, parsed here.
            Assert.False(pg.FindProperty(int.Parse(pg.GetIdProperty("porta"))).Property.Enabled);

            porta.Value = "9090";
            editor.Save();

            XmlDocument saved = new XmlDocument();
            saved.Load(conf);
            // Only the port part of server changes; the address is kept.
            Assert.Equal("10.0.0.5:9090", saved.SelectSingleNode("/configuratore/setup/rete/server").InnerText);
            // descrizione was absent from the conf read and is written on save with the value
            // Impianto.
            Assert.Equal("Impianto", saved.SelectSingleNode("/configuratore/setup/generale/descrizione").InnerText);
            // UnInit runs before Dispose.
            editor.UnInit();
            editor.Dispose();
        }
    }
}
