/*
 * Tests Magstripe's driver-license swipe parsing: each test encodes an ASCII swipe, calls ParseDL
 * or Check_Valid_DL_swipe, and reads results back from Magstripe's static fields. Because those
 * fields outlive each call, a test can check what an earlier parse left behind.
 */
using System.Text;
using MagLibTest;
using Xunit;

namespace MagLibTest.Tests
{
    // Magstripe keeps its results in statics, so its tests stay in this one class and run in turn.
    public class MagstripeTests
    {
        const string Track1 = "%NYALBANY^DOE$JOHN^12 MAIN ST$APT 4^?";
        const string Track2 = ";6360450001234567=0702?";
        const string Track3 = ";14201  D?";

        /// <summary>
        /// A new instance per call does not reset state, since the results sit in statics.
        /// </summary>
        static int Parse(string swipe)
        {
            return new Magstripe().ParseDL(Encoding.ASCII.GetBytes(swipe));
        }

        [Fact]
        public void ParseDL_reads_a_listed_swipe()
        {
            // The three tracks are joined with no separator, and the $ inside the street part is
            // expected back as a space.
            Assert.Equal(0, Parse(Track1 + Track2 + Track3));

            Assert.Equal("New York", Magstripe.stateP_DL);
            Assert.Equal("ALBANY", Magstripe.cityP_DL);
            Assert.Equal("12 MAIN ST APT 4", Magstripe.addrP_DL);
            Assert.Equal(Track1, Magstripe.track1);
            Assert.Equal(Track2, Magstripe.track2);
            Assert.Equal(Track3, Magstripe.track3);
        }

        [Fact]
        public void ParseDL_keeps_the_previous_swipe_when_the_markers_are_missing()
        {
            Parse(Track1 + Track2 + Track3);

            Assert.Equal(-1, Parse("NYALBANY^DOE$JOHN^12 MAIN ST"));
            Assert.Equal("ALBANY", Magstripe.cityP_DL);
            Assert.Equal(Track2, Magstripe.track2);
        }

        [Fact]
        public void ParseDL_does_not_answer_an_unlisted_swipe_with_an_earlier_code()
        {
            // An unlisted prefix gives code 5 here, but ParseDL is still expected to return 0 for
            // the same prefix.
            Magstripe.Check_Valid_DL_swipe(Encoding.ASCII.GetBytes(";9990000001234"));

            Assert.Equal(0, Parse(Track1 + ";9990000001234567=0702?" + Track3));
        }

        [Theory]
        [InlineData(";123?", 2)]
        [InlineData(";6360510001234567=0702?", 0x56)]
        public void ParseDL_answers_a_short_or_refused_track2(string track2, int code)
        {
            Assert.Equal(code, Parse(Track1 + track2 + Track3));
        }

        [Theory]
        [InlineData(";6360700001234", 0)]
        [InlineData(";6360230001234", 2)]
        [InlineData(";6360630001234", 3)]
        [InlineData(";6360680001234", 4)]
        [InlineData(";636070", 1)]
        [InlineData(";9990000001234", 5)]
        public void Check_Valid_DL_swipe_codes(string swipe, int code)
        {
            Assert.Equal(code, Magstripe.Check_Valid_DL_swipe(Encoding.ASCII.GetBytes(swipe)));
        }
    }
}
