/*
 * Tests the address, time and source plug-ins without opening their editors. Values go in through
 * SetValues or SetXmlData, come back through GetValues or GetXmlData, are summed up by
 * GetDescription and are checked by IsValid. IsValid given a list returns one result per position
 * of that list, and with no argument it checks the values already set.
 */
using System.Collections;
using Xunit;
using calravia.Plugins.CondTime;
using calravia.Plugins.DiffAddress;
using calravia.Plugins.IPAddress;
using calravia.Plugins.ListOfSources;
using calravia.Plugins.VCTAddress;

namespace calravia.Plugins.Tests
{
    /// <summary>
    /// Each plug-in as the device-configuration editor uses it: values set, read back, described
    /// and checked, good and bad.
    /// </summary>
    public class CondTimeTests
    {
        [Fact]
        public void SecondsComeBackAndAnHourPastTheDayIsRefused()
        {
            CondTimeUtility plugin = new CondTimeUtility("it", false, 0);
            // 3661 seconds is 1 hour, 1 minute and 1 second, hence "01:01:01".
            plugin.SetValues(new ArrayList { "3661" });

            Assert.Equal(new object[] { "3661" }, plugin.GetValues().ToArray());
            Assert.Equal("01:01:01", plugin.GetDescription());
            // 30600 seconds is 08:30:00 and is accepted; 86400 would be 24:00:00, one second past
            // the last of the day, and is refused, as is non-numeric text.
            Assert.Equal(new object[] { true, false, false }, plugin.IsValid(new ArrayList { "30600", "86400", "abc" }).ToArray());
        }
    }

    public class DiffAddressTests
    {
        [Fact]
        public void ValuesSetComeBackAndEachKindOfAddressIsChecked()
        {
            DiffAddressUtility plugin = new DiffAddressUtility("it", false, 0);
            plugin.SetValues(new ArrayList { "37" });

            Assert.Equal(new object[] { "37" }, plugin.GetValues().ToArray());
            Assert.Equal("Diffusione: 37", plugin.GetDescription());
            // general, room 5, value 3 point 7; point 0 and three characters are refused
            Assert.Equal(new object[] { true, true, true, false, false }, plugin.IsValid(new ArrayList { "0", "5", "37", "30", "123" }).ToArray());

            // SetValues keeps the unreadable "x", IsValid flags it in its position, and the
            // description then counts the entries.
            plugin.SetValues(new ArrayList { "37", "x" });
            Assert.Equal(new object[] { true, false }, plugin.IsValid().ToArray());
            Assert.Equal("2 indirizzi di diffusione", plugin.GetDescription());
        }
    }

    public class IPAddressTests
    {
        [Fact]
        public void AddressesAndMasksFollowTheirOwnRanges()
        {
            IPAddressUtility plugin = new IPAddressUtility("it", false, 0, (int)IPType.classicIP, "192.168.0.1");
            plugin.SetValues(new ArrayList { "192.168.1.10" });

            Assert.Equal(new object[] { "192.168.1.10" }, plugin.GetValues().ToArray());
            Assert.Equal(new object[] { true }, plugin.IsValid().ToArray());
            // The host byte 255, an address with only three parts, and a non-numeric part are each
            // refused.
            Assert.Equal(new object[] { true, false, false, false }, plugin.IsValid(new ArrayList { "192.168.1.10", "192.168.1.255", "10.0.0", "10.0.x.1" }).ToArray());

            IPAddressUtility mask = new IPAddressUtility("it", false, 0, (int)IPType.mask, "255.255.255.0");
            Assert.Equal(new object[] { true }, mask.IsValid(new ArrayList { "255.255.255.255" }).ToArray());
        }
    }

    public class VCTAddressTests
    {
        [Fact]
        public void PrivateAndPublicAddressesComeBackAndOutOfRangeIsRefused()
        {
            // With "en" the descriptions come out in English.
            VCTAddressUtility plugin = new VCTAddressUtility("en", false, 0);
            plugin.SetValues(new ArrayList { "17#2" });

            Assert.Equal(new object[] { "17#2" }, plugin.GetValues().ToArray());
            Assert.Equal("Address 17, level Public", plugin.GetDescription());
            // 95 with a level is accepted and 96 without one is refused, and text that is not a
            // number fails.
            Assert.Equal(new object[] { true, true, false, false }, plugin.IsValid(new ArrayList { "17", "95#2", "96", "x" }).ToArray());
        }
    }

    public class ListOfSourcesTests
    {
        private const string Xml = "<item> <id>17</id> <cid>6002</cid> <descr>Radio</descr> <where>1</where></item>"
                                 + "<item> <id>16</id> <cid>6001</cid> <descr>Tuner</descr> <where>2</where></item>";
        /// <summary>
        /// The ampersand and both angle brackets in this description must be written back as
        /// entities, just as they were read.
        /// </summary>
        private const string Escaped = "<item> <id>16</id> <cid>6001</cid> <descr>R&amp;B &lt;CD&gt;</descr> <where>3</where></item>";

        [Fact]
        public void XmlReadIsWrittenBackAndBadSourcesAreFlaggedByField()
        {
            ListOfSourcesUtility plugin = new ListOfSourcesUtility("it", false, 0);
            plugin.SetXmlData(Xml);

            Assert.Equal(Xml, plugin.GetXmlData());
            Assert.Equal("2 sorgenti", plugin.GetDescription());
            // A description holding markup characters is read and written back escaped.
            plugin.SetXmlData(Escaped);
            Assert.Equal(Escaped, plugin.GetXmlData());

            // This entity has a wrong address and a wrong description but a valid type; each field
            // carries its own flag, and the overall result fails.
            ListOfSourcesValidationResult bad = (ListOfSourcesValidationResult)plugin.IsValid(new ArrayList {
                new ListOfSourcesEntity("9", "A description of 21 c", ListOfSourcesType.Aux) })[0];
            Assert.False(bad.IsValid);
            Assert.False(bad.IsAddressValueValid);
            Assert.False(bad.IsDescrValid);
            Assert.True(bad.IsTypeValid);
        }
    }
}
