/*
 * Declares a read-only interface, made visible to COM clients by its attribute, that exposes an
 * integer named problem and string fields of a parsed record, such as name, address, dates and
 * physical descriptors.
 */
using System.Runtime.InteropServices;

namespace MagLibTest
{
    [ComVisible(true)]
    public interface IParsedMAG
    {
        int problem { get; }
        string Title { get; }
        string FirstName { get; }
        string Mid { get; }
        string Last { get; }
        string Addr { get; }
        string Addr2 { get; }
        string City { get; }
        string State { get; }
        string Zip { get; }
        string Dl { get; }
        string Exp { get; }
        /// <summary>
        /// The birth date is split across two strings: the year here and the month and day in
        /// DobMMDD.
        /// </summary>
        string DobYear { get; }
        string DobMMDD { get; }
        string DocIssDate { get; }
        string Height { get; }
        string Wt { get; }
        string Eye { get; }
        string Sex { get; }
        string Hair { get; }
        string DLClass { get; }
        string Rest { get; }
        string Endr { get; }
        string Country { get; }
        string Race { get; }
        string SSN { get; }
        string Rank { get; }
        string ScanSN { get; }
    }
}
