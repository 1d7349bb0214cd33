using System.Text;
using PdfLibTest;
using Xunit;

namespace PdfLibTest.Tests
{
    // Barcode keeps its results in statics, so its tests stay in this one class and run in turn.
    // ParseElements takes the text's second character, here '3', as the element separator.
    public class BarcodeTests
    {
        static int Parse(string text)
        {
            return new Barcode().Parse417(Encoding.ASCII.GetBytes(text));
        }

        [Fact]
        public void Parse417_reads_street_city_and_state()
        {
            Assert.Equal(0, Parse("636011013DAG12 MAIN ST3DAIALBANY3DAJNY3DAQ1234"));

            Assert.Equal("12 MAIN ST", Barcode.Addr_DL);
            Assert.Equal("ALBANY", Barcode.City_DL);
            Assert.Equal("NY", Barcode.State_DL);
        }

        [Fact]
        public void Parse417_flags_a_missing_element_unless_its_fallback_is_there()
        {
            // No DAG, but its fallback DAH; no DAI and no DAK; no DAJ, but DAL.
            Assert.Equal(0x08, Parse("636011013DAHPO BOX 93DALNY3"));

            Assert.Equal("PO BOX 9", Barcode.Addr_DL);
            Assert.Equal("", Barcode.City_DL);
            Assert.Equal("NY", Barcode.State_DL);
        }

        [Theory]
        [InlineData("636011013DAG12 PASTURE RD3DAJNY3", 0x08, "NY")]
        [InlineData("636011013DAG12 PASTURE RD3DAIALBANY3", 0, "NJ")]
        public void Parse417_takes_a_state_marker_only_when_no_state_element_was_read(string text, int code, string state)
        {
            Assert.Equal(code, Parse(text));
            Assert.Equal(state, Barcode.State_DL);
        }

        [Fact]
        public void Parse417_leaves_every_field_empty_for_an_unlisted_prefix()
        {
            Parse("636011013DAG12 MAIN ST3DAIALBANY3DAJNY3");

            Assert.Equal(0x800, Parse("999999993DAG12 MAIN ST3DAIALBANY3DAJNY3"));
            Assert.Equal("", Barcode.Addr_DL);
            Assert.Equal("", Barcode.City_DL);
            Assert.Equal("", Barcode.State_DL);
            Assert.Equal("", Barcode.Dl_DL);
        }

        [Fact]
        public void Parse417_drops_the_header_before_the_marker()
        {
            string text = new string('x', 28) + ". ~EBR100 rest";

            Parse(text);

            Assert.Equal(text.Substring(30), Barcode.PDF_String);
        }
    }
}
