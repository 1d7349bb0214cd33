/*
 * Splits a raw card buffer into three shared static 108-byte track arrays. Divide3 clears them,
 * locates one start marker and three end markers in a string copy of the buffer, and then copies
 * the spans between them. It returns 0 on success and -1 on any exception, such as a span longer
 * than 108 bytes.
 */
using System;

namespace MagBuffer
{
  public class Divider
  {
    public static byte[] Track1 = new byte[108];
    public static byte[] Track2 = new byte[108];
    public static byte[] Track3 = new byte[108];

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    private static string BytesToString(byte[] data)
    {
      string result = "";
      for (int i = 0; i < data.Length; i++)
      {
        if (data[i] == 0)
        {
          // This writes into the caller's buffer, so the copied tracks hold spaces rather than
          // zeros.
          data[i] = 32;
        }
        result += (char)data[i];
      }
      return result;
    }

    /// <summary>
    /// This method receives raw data read from the card and splits its information into three tracks.
    /// </summary>
    /// <param name="MagData"> this is the magnetic buffer </param>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
    public static int Divide3(byte[] MagData)
    {
      // Clearing first keeps bytes from an earlier call out of the unused tail of shorter tracks.
      Array.Clear(Track1, 0, Track1.Length);
      Array.Clear(Track2, 0, Track2.Length);
      Array.Clear(Track3, 0, Track3.Length);

      try
      {
        string text = BytesToString(MagData);
        int start1 = text.IndexOf(StringTable.a4Q7U1SDI(1420));
        int end1 = text.IndexOf(StringTable.a4Q7U1SDI(1426));
        int end2 = text.IndexOf(StringTable.a4Q7U1SDI(1426), end1 + 1);
        int end3 = text.IndexOf(StringTable.a4Q7U1SDI(1426), end2 + 1);
        // With start1=0, end1=5 and end2=9, track 1 gets bytes 0..5 (six bytes) and track 2 gets
        // bytes 6..9, ending on its own end marker.
        int length1 = end1 - start1;
        int length2 = end2 - end1;
        int length3 = end3 - end2;

        // Track1
        Array.Copy(MagData, start1, Track1, 0, length1 + 1);
        // Track2
        Array.Copy(MagData, end1 + 1, Track2, 0, length2);
        // Track3 
        Array.Copy(MagData, end2 + 1, Track3, 0, length3);

        return 0;
      }
      catch
      {
        return -1;
      }
    }
  }
}
