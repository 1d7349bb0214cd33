/*
 * Declares a read-only contract that is exposed to COM, made of one integer property and many
 * string properties; with no setters or methods, callers can only read values that an implementing
 * class supplies.
 */
using System.Runtime.InteropServices;

namespace MagLibTest
{
  /// <summary>
  /// Makes this interface visible to COM clients even when the assembly hides its types from COM by
  /// default.
  /// </summary>
  [ComVisible(true)]
  public interface IParsedMAG
  {
    /// <summary>
    /// This is the only integer member; every other property returns a string.
    /// </summary>
    int problem_ID { get; }

    string Title_ID { get; }

    string FirstName_ID { get; }

    string Mid_ID { get; }

    string Last_ID { get; }

    string Addr_ID { get; }

    string Addr2_ID { get; }

    string City_ID { get; }

    string State_ID { get; }

    string Zip_ID { get; }

    string Dl_ID { get; }

    string Exp_ID { get; }

    string DobYear_ID { get; }

    string DobMMDD_ID { get; }

    string DocIssDate_ID { get; }

    string Height_ID { get; }

    string Wt_ID { get; }

    string Eye_ID { get; }

    string Sex_ID { get; }

    string Hair_ID { get; }

    string DLClass_ID { get; }

    string Rest_ID { get; }

    string Endr_ID { get; }

    string Country_ID { get; }

    string Race_ID { get; }

    string SSN_ID { get; }

    string Rank_ID { get; }

    string ScanSN_ID { get; }
  }
}
