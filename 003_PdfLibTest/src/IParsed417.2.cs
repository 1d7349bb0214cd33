/*
 * Declares a read-only contract for a parsed record: an integer problem value plus string getters
 * for name, address, license, date, physical-description and other fields. Only getters are
 * declared, so callers read values but cannot set them through this interface.
 */
namespace PdfLibTest {
    using System.Runtime.InteropServices;

    /// <summary>
    /// Marks the interface visible to COM so COM clients can call these getters.
    /// </summary>
    [ComVisible(true)]
    public interface IParsed417 {
        int     problem { get; }
        string  Title { get; }
        string  FirstName { get; }
        string  Mid { get; }
        string  Last { get; }
        string  Addr { get; }
        string  Addr2 { get; }
        string  City { get; }
        string  State { get; }
        string  Zip { get; }
        string  LicenseNumber { get; }
        string  Exp { get; }
        string  DobYear { get; }
        /// <summary>
        /// Birth information is split across DobYear and BirthMonthDay, and both are strings, so no
        /// date format is enforced here.
        /// </summary>
        string  BirthMonthDay { get; }
        string  DocIssDate { get; }
        string  Height { get; }
        string  Weight { get; }
        string  EyeColor { get; }
        string  Sex { get; }
        string  Hair { get; }
        string  DLClass { get; }
        string  Rest { get; }
        string  Endr { get; }
        string  Country { get; }
        string  Race { get; }
        string  SSN { get; }
        string  Rank { get; }
        string  ScanSN { get; }
    }
}
