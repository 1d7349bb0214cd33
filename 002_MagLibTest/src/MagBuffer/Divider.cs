/*
 * Splits a raw magnetic-stripe byte buffer into three fixed 108-byte static track buffers, using
 * the '%' start mark and the next three '?' marks as cut points. Divide3 clears the shared tracks,
 * converts the bytes to a string to find the marks, then copies the segments from the bytes. It
 * returns 0 on success and -1 if any step throws.
 */
using System;
using System.Runtime.CompilerServices;

namespace MagBuffer
{
    public class Divider
    {
        public static byte[] Track1 = new byte[108];
        public static byte[] Track2 = new byte[108];
        public static byte[] Track3 = new byte[108];

        [MethodImpl(MethodImplOptions.NoInlining)]
        private static string ByteArray2Str(byte[] MagData)
        {
            // Zero bytes are overwritten in the caller's array itself, so Divide3 later copies
            // spaces rather than zeros.
            string str="";
            for (int i = 0; i < MagData.Length; i++)
            {
                if (MagData[i] == 0)
                    MagData[i] = 0x20;          //replace 0x00 with space
                str = str+((char)MagData[i]);
            }
            return str;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static int Divide3(byte[] MagData)
        {
            Array.Clear(Track1, 0, Track1.Length);
            Array.Clear(Track2, 0, Track2.Length);
            Array.Clear(Track3, 0, Track3.Length);
            string MagStr;
            try
            {
                MagStr = ByteArray2Str(MagData);
                int FirstCut= MagStr.IndexOf('%');//find start index
                int SecondCut = MagStr.IndexOf('?');//find second index
                int ThirdCut = MagStr.IndexOf('?',SecondCut+1);//find third index
                int LastCut = MagStr.IndexOf('?', ThirdCut + 1);//find fourth index
                // For "%AB?;12?" FirstCut is 0 and SecondCut is 3, so Track1 gets 4 bytes, "%AB?".
                int track1Len = SecondCut - FirstCut ;
                int track2Len = ThirdCut - SecondCut;
                int track3Len = LastCut - ThirdCut;
                
                Array.Copy(MagData, FirstCut, Track1, 0, track1Len+1);
                Array.Copy(MagData, SecondCut + 1, Track2, 0, track2Len );
                Array.Copy(MagData, ThirdCut + 1, Track3, 0, track3Len);
                
            }catch
            {
                return -1;
            }
            return 0;
        }
        
    }           
}
