/*
 * Tests four list and address plug-ins from end to end. AutomationAddress checks which addresses
 * each address type accepts, and ScheduleScenario and ListOfIRSources check their per-field
 * validation results. The list plug-ins read XML with SetXmlData and must give back the same text
 * from GetXmlData. Editor tests use ShowAndDrive and Edit from EditorTests, which run the
 * plug-in's form on this thread, wait for it with a timer and drive its grid. Nested calls drive
 * an editor opened from inside another editor. After the form closes, GetResponse and GetValues
 * show whether the edit was kept.
 */
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Xunit;
using calravia.Plugins.AutomationAddress;
using calravia.Plugins.ListOfIRSources;
using calravia.Plugins.ListOfMultimediaSources;
using calravia.Plugins.ListOfSources;
using calravia.Plugins.ScheduleScenario;
using static calravia.Plugins.Tests.EditorTests;

// The editors run on the test thread's message loop: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace calravia.Plugins.Tests
{
    /// <summary>
    /// AutomationAddress, ListOfIRSources, ListOfMultimediaSources and ScheduleScenario: values
    /// checked, XML read and written back, and each editor (under Xvfb) confirming an edit.
    /// </summary>
    public class AutomationAddressTests
    {
        [Fact]
        public void EachAddressTypeAcceptsItsAddressesAndRefusesTheOthers()
        {
            // Both address types below check these seven candidates in order, and each expected
            // result array lines up with these positions.
            ArrayList values = new ArrayList { "37", "0", "5", "#3", "30", "#0", "123" };

            AutomationAddressUtility unicast = new AutomationAddressUtility("it", false, 0, AddressType.Unicast, true, false);
            // Unicast accepts only the first candidate, "37", and refuses every other form,
            // including the single digits and the "#" ones.
            Assert.Equal(new object[] { true, false, false, false, false, false, false }, unicast.IsValid(values).ToArray());

            AutomationAddressUtility worldwide = new AutomationAddressUtility("it", false, 0, AddressType.worldwide, true, false);
            // Worldwide accepts the first four candidates ("37", "0", "5", "#3") but still refuses
            // "30", "#0" and "123", so the wider type does not relax those refusals.
            Assert.Equal(new object[] { true, true, true, true, false, false, false }, worldwide.IsValid(values).ToArray());
            worldwide.SetValues(new ArrayList { "#3" });
            // Once a "#" value is set, the description names it as a group with its number, in the
            // "it" texts.
            Assert.Equal("Gruppo 3", worldwide.GetDescription());
        }

        [Fact]
        public void TheEditorReturnsTheAddressOfAnotherKind()
        {
            AutomationAddressUtility plugin = new AutomationAddressUtility("it", false, 0, AddressType.worldwide, true, false);
            plugin.SetValues(new ArrayList { "37" });

            ShowAndDrive(plugin, (form, grid) =>
            {
                // Edit on a combo box picks list index 2; property 2 then shows "#3", so choosing
                // that kind of address rewrites the value that was "37".
                Edit(grid, 3, "2"); // group
                Assert.Equal("#3", grid.FindProperty(2).Property.Value.DisplayString);
                form.uiButtonConfirm.PerformClick();
            });

            // RESP_OK comes from the confirm button, and GetValues now holds the address of the
            // other kind.
            Assert.Equal(Response.RESP_OK, plugin.GetResponse());
            Assert.Equal(new object[] { "#3" }, plugin.GetValues().ToArray());
        }
    }

    public class ScheduleScenarioTests
    {
        /// <summary>
        /// Only the first argument changes between tests; the other fields are fixed, and the
        /// DefinedConditions flags are combined with bitwise or.
        /// </summary>
        private static ScheduleScenarioEntity Entity(string startWhere)
        {
            return new ScheduleScenarioEntity(startWhere, "01", "Sveglia", "12", "02", "Fine", "13", "03", "On", "14", "04", "Off",
                DefinedConditions.Start | DefinedConditions.Stop | DefinedConditions.ActivateAndDeactivate);
        }

        [Fact]
        public void AStartWithoutAPointToPointAddressIsRefused()
        {
            ScheduleScenarioUtility plugin = new ScheduleScenarioUtility("it", false, 0);
            // IsValid returns one result per entity, and for this plug-in that result is a
            // ScheduleScenarioValidationResult, cast here to read its per-part flags.
            ScheduleScenarioValidationResult result = (ScheduleScenarioValidationResult)plugin.IsValid(new ArrayList { Entity("0") })[0];

            // With start "0" the whole result fails through its start part alone, while the stop
            // part stays valid.
            Assert.False(result.IsValid);
            Assert.False(result.IsStartValid);
            Assert.True(result.IsStopValid);
        }

        [Fact]
        public void AnEditedDescriptionIsConfirmed()
        {
            ScheduleScenarioUtility plugin = new ScheduleScenarioUtility("it", false, 0);
            plugin.SetValues(new ArrayList { Entity("11") });

            ShowAndDrive(plugin, (form, grid) =>
            {
                // The new text contains "&", so the XML round trip below must keep that character
                // intact.
                Edit(grid, 6, "Luci & TV");
                form.uiButtonConfirm.PerformClick();
            });

            Assert.Equal(Response.RESP_OK, plugin.GetResponse());
            Assert.Equal("Luci & TV", ((ScheduleScenarioEntity)plugin.GetValues()[0]).StartDescr);
            // Saved as the project stores it and read back.
            ScheduleScenarioUtility saved = new ScheduleScenarioUtility("it", false, 0);
            // A fresh plug-in fed the XML of the edited one must return the same description, so
            // GetXmlData and SetXmlData must agree on how "&" is stored.
            saved.SetXmlData(plugin.GetXmlData());
            Assert.Equal("Luci & TV", ((ScheduleScenarioEntity)saved.GetValues()[0]).StartDescr);
        }

        [Fact]
        public void TheAddressEditorOpenedFromTheGridShowsItsTexts()
        {
            ScheduleScenarioUtility plugin = new ScheduleScenarioUtility("it", false, 0);
            plugin.SetValues(new ArrayList { Entity("11") });

            ShowAndDrive(plugin, (form, grid) =>
            {
                // The inner ShowAndDrive starts from inside the outer drive. ClickButton opens a
                // second editor, and because the outer form is already in the inner call's before
                // list, the timer picks only the new form.
                ShowAndDrive(() => ClickButton(grid, 3), (inner, innerGrid) =>
                {
                    Assert.Equal("Conferma", inner.uiButtonConfirm.Text);
                    // The nested editor must carry the "it" texts for its own button and rows.
                    Assert.Equal("Valore codificato", innerGrid.FindProperty(2).Property.DisplayName);
                    inner.uiButtonCancel.PerformClick();
                });
                // The outer form is closed only after the inner ShowAndDrive has returned, that
                // is, after the inner editor is gone.
                form.uiButtonCancel.PerformClick();
            });
        }

        /// <summary>Presses the "..." button of the row id.</summary>
        internal static void ClickButton(BTPropertyGrid grid, int id)
        {
            // The in-place control is read after the row is selected, and Single throws unless
            // that control holds exactly one Button.
            grid.SelectProperty(grid.FindProperty(id));
            grid.FindProperty(id).Property.InPlaceCtrlInAction.Controls.OfType<Button>().Single().PerformClick();
        }
    }

    public class ListOfIRSourcesTests
    {
        /// <summary>
        /// These are two items with the same cid and id that differ in descr and the four ir
        /// values. The spacing matters because the test compares GetXmlData with this string
        /// exactly.
        /// </summary>
        private const string Xml = "<item> <cid>6003</cid> <id>18</id> <descr>TV</descr> <irpause>1</irpause> <irplay>2</irplay> <iron>3</iron> <iroff>4</iroff></item>"
                                 + "<item> <cid>6003</cid> <id>18</id> <descr>DVD</descr> <irpause>5</irpause> <irplay>6</irplay> <iron>7</iron> <iroff>8</iroff></item>";

        [Fact]
        public void XmlReadIsWrittenBackAndALongDescriptionIsRefused()
        {
            ListOfIRSourcesUtility plugin = new ListOfIRSourcesUtility("it", false, 0);
            plugin.SetXmlData(Xml);

            // Reading and then writing must reproduce the input character for character, spaces
            // included.
            Assert.Equal(Xml, plugin.GetXmlData());
            Assert.Equal("2 sorgenti IR", plugin.GetDescription());
            // "A description of 21 c" is 21 characters long and is refused through the description
            // flag.
            ListOfIRSourcesValidationResult bad = (ListOfIRSourcesValidationResult)plugin.IsValid(new ArrayList {
                new ListOfIRSourcesEntity("A description of 21 c", 1, 2, 3, 4) })[0];
            Assert.False(bad.IsDescrValid);
        }

        [Fact]
        public void ASourceChangedInItsOwnEditorIsConfirmed()
        {
            ListOfIRSourcesUtility plugin = new ListOfIRSourcesUtility("it", false, 0);
            // SetRange supplies the command numbers and their names before the XML is read; the
            // combo box index used below picks from this list.
            plugin.SetRange(new List<int> { 1, 2, 3 }, new List<string> { "Pausa TV", "Play TV", "Accendi TV" });
            plugin.SetXmlData(Xml);

            ShowAndDrive(plugin, (form, grid) =>
            {
                // The button on row 2 opens the editor of the second source, which is the one
                // asserted below.
                ShowAndDrive(() => ScheduleScenarioTests.ClickButton(grid, 2), (inner, innerGrid) =>
                {
                    Edit(innerGrid, 1, "Lettore DVD");
                    // Index 2 of the range set above is command 3, so Iron becomes 3 while Irplay
                    // keeps 6 from the XML.
                    Edit(innerGrid, 4, "2"); // on: "Accendi TV", command 3
                    inner.uiButtonConfirm.PerformClick();
                });
                // The outer confirm is what makes the inner change reach GetValues, as the second
                // half of this test shows.
                form.uiButtonConfirm.PerformClick();
            });

            ListOfIRSourcesEntity dvd = (ListOfIRSourcesEntity)plugin.GetValues()[1];
            Assert.Equal(Response.RESP_OK, plugin.GetResponse());
            Assert.Equal("Lettore DVD", dvd.Descr);
            Assert.Equal(3, dvd.Iron);
            Assert.Equal(6, dvd.Irplay);

            // the same change confirmed inside an editor closed with X: not confirmed
            ShowAndDrive(plugin, (form, grid) =>
            {
                ShowAndDrive(() => ScheduleScenarioTests.ClickButton(grid, 2), (inner, innerGrid) =>
                {
                    Edit(innerGrid, 1, "Lettore CD");
                    inner.uiButtonConfirm.PerformClick();
                });
                // Closing the outer form without a button drops the edit confirmed in the inner
                // editor: the response is None and the description stays "Lettore DVD".
                form.Close();
            });
            Assert.Equal(Response.None, plugin.GetResponse());
            Assert.Equal("Lettore DVD", ((ListOfIRSourcesEntity)plugin.GetValues()[1]).Descr);
        }
    }

    public class ListOfMultimediaSourcesTests
    {
        private const string Audio = "<item> <id>17</id> <cid>6002</cid> <descr>Radio</descr> <where>2</where></item>";
        private const string IR = "<item> <cid>6003</cid> <id>18</id> <descr>TV</descr> <irpause>1</irpause> <irplay>2</irplay> <iron>3</iron> <iroff>4</iroff></item>";

        [Fact]
        public void AnIRSourceAndAudioSourcesAreReadAndWrittenBack()
        {
            ListOfMultimediaSourcesUtility plugin = new ListOfMultimediaSourcesUtility("it", false, 0);
            // The type element, one IR item and one audio item all go into a single entity.
            plugin.SetXmlData("<type>1</type>" + IR + Audio, true, 1);

            ListOfMultimediaSourcesEntity entity = (ListOfMultimediaSourcesEntity)plugin.GetValues()[0];
            // Type 1 is read as Multicanal.
            Assert.Equal(MultimediaSourcesTypes.Multicanal, entity.MultimediaSourcesType);
            Assert.Equal("TV", entity.IRSource.Descr);
            Assert.Equal("Radio", entity.ListOfSourcesArray.Single().Descr);
            string xml = plugin.GetXmlData();
            // GetXmlData writes each part on its own line, so once split on line breaks the parts
            // must equal the inputs exactly.
            Assert.Equal(new[] { "<type>1</type>", IR, Audio }, xml.Split(new[] { '\r', '\n' }, System.StringSplitOptions.RemoveEmptyEntries));

            // Descriptions holding markup characters are written back escaped, as they were read.
            string escaped = "<type>1</type>" + IR.Replace(">TV<", ">TV &amp; DVD<") + Audio.Replace(">Radio<", ">R&amp;B<");
            // "&amp;" in both descriptions must come back as "&amp;", neither bare nor escaped
            // twice; line breaks are stripped before the strings are compared.
            plugin.SetXmlData(escaped, true, 1);
            Assert.Equal(escaped, plugin.GetXmlData().Replace("\r", "").Replace("\n", ""));
        }

        [Fact]
        public void TheEditedTypeIsConfirmedWithTheSources()
        {
            ListOfMultimediaSourcesUtility plugin = new ListOfMultimediaSourcesUtility("it", false, 0);
            plugin.SetXmlData("<type>0</type>" + IR + Audio, true, 1);

            ShowAndDrive(plugin, (form, grid) =>
            {
                // Row 3 shows the IR source's description before any edit.
                Assert.Equal("TV", grid.FindProperty(3).Property.Value.DisplayString);
                // Index 1 of the type list must produce the "<type>1</type>" expected after
                // confirm.
                Edit(grid, 1, "1"); // multichannel
                form.uiButtonConfirm.PerformClick();
            });

            Assert.Equal(Response.RESP_OK, plugin.GetResponse());
            Assert.StartsWith("<type>1</type>", plugin.GetXmlData());
            // Changing the type keeps the audio source that was read from the XML.
            Assert.Equal("Radio", ((ListOfMultimediaSourcesEntity)plugin.GetValues()[0]).ListOfSourcesArray.Single().Descr);
        }
    }
}
