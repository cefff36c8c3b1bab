/*
 * Checks OpenParser by filling frame templates with BuildOPEN, parsing the result, and reading the
 * frame type and fields back through the getters. Parse asserts success, so each test's getters
 * run on a frame the parser accepted.
 */
using System;
using calravia.common.OpenManager;
using Xunit;

namespace calravia.common.Tests
{
    public class OpenParserTests
    {
        /// <summary>
        /// BuildOPEN fills the {n} placeholders with args in order, and a false result from Parse
        /// fails the test before any getter is read.
        /// </summary>
        private static OpenParser Parse(string template, params string[] args)
        {
            OpenParser p = new OpenParser();
            Assert.True(p.Parse(OpenParser.BuildOPEN(template, args)));
            return p;
        }

        [Fact]
        public void BasicFrameRoundTrip()
        {
            // The frame *1*21*58## reads as WHO 1, which is LIGHTING, with WHAT 21 and WHERE 58.
            OpenParser p = Parse("*{0}*{1}*{2}##", "1", "21", "58");
            Assert.Equal(OpenParser.OpenType.BASIC, p.GetOpenType());
            Assert.Equal(OpenParser.WHO.LIGHTING, p.GetWHO());
            Assert.Equal("21", p.GetWHAT());
            Assert.Equal("58", p.GetWHERE());
        }

        [Fact]
        public void DimensionRequestAndResponse()
        {
            // A # after the first * marks a dimension frame. With three fields it is parsed as a
            // request (TX); with a fourth field it is parsed as a response (RX), and that last
            // value comes back from GetPIAddr.
            OpenParser tx = Parse("*#{0}*{1}*{2}##", "13", "2", "36");
            Assert.Equal(OpenParser.OpenType.DIMENSIONS_REQUEST_TX, tx.GetOpenType());
            Assert.Equal(OpenParser.EXTERNAL_INTERFACE_DEVICES_NRDIMENSIONS.requestIntMMAddress, tx.GetNrOfDimensions());

            OpenParser rx = Parse("*#{0}*{1}*{2}*{3}##", "13", "2", "36", "4321");
            Assert.Equal(OpenParser.OpenType.DIMENSIONS_REQUEST_RX, rx.GetOpenType());
            Assert.Equal("4321", rx.GetPIAddr());
        }

        [Fact]
        public void CallOverIpCarriesKindTypeAndAddresses()
        {
            // The WHAT field packs values separated by #: GetWHAT returns only the first part, 1,
            // and GetPEAddr the last part, 21, not the WHERE value 51.
            OpenParser p = Parse("*{0}*{1}*{2}##", "8", "1#2#4#21", "51");
            Assert.Equal(OpenParser.WHO.VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP, p.GetWHO());
            Assert.Equal("1", p.GetWHAT());
            Assert.Equal(OpenParser.VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_KIND.VideoDoorEntrySystem_Call_with_ringing_n2, p.GetKind());
            Assert.Equal(OpenParser.VIDEO_DOOR_ENTRY_SYSTEM_OVER_IP_MMTYPE.Video_and_Audio, p.GetMMType());
            Assert.Equal("21", p.GetPEAddr());
            Assert.Equal("1", p.GetPIAddr());
        }

        [Fact]
        public void InternalUseFrameLeavesWhereEmpty()
        {
            // For WHO 6, GetWHERE returns an empty string even though 58 was sent.
            OpenParser p = Parse("*{0}*{1}*{2}##", "6", "20", "58");
            Assert.Equal(string.Empty, p.GetWHERE());
        }

        [Fact]
        public void MalformedFramesThrow()
        {
            OpenParser p = new OpenParser();
            // An unknown WHO and a frame with too few fields both make Parse throw instead of
            // returning false; any exception type is accepted.
            Assert.ThrowsAny<Exception>(() => p.Parse("*NOTAWHO*1*2##"));
            Assert.ThrowsAny<Exception>(() => p.Parse("*1*2##"));
            // The template refers to {1} but gets only one argument, so BuildOPEN itself throws
            // FormatException before any parsing.
            Assert.Throws<FormatException>(() => OpenParser.BuildOPEN("*{0}*{1}##", new[] { "1" }));
        }
    }
}
