/*
 * Splits a card swipe into three tracks, chooses a parsing path from the leading characters of
 * track 2, and exposes the results through IParsedMAG getters. ParseDL passes the raw bytes to
 * MagBuffer.Divider.Divide3 and turns each track into a string with To_ASCII_Str. It then blanks
 * every field and, for a recognised prefix, runs ParseTrack1, ParseTrack2 and ParseTrack3 and
 * writes a fixed region name into stateP_DL. A failing step sets its own bit in Problem, and a
 * separate list of prefixes returns 0x56 instead. All parsed values live in public static fields,
 * so every instance and every caller sees the result of the most recent call. Check_Valid_DL_swipe
 * is an independent prefix test on the whole swipe that writes the same shared Problem field.
 */
using System.Text;

namespace MagLibTest
{
    /// <summary>
    /// Instances carry no state of their own: every IParsedMAG property reads a static field, so
    /// two instances always return the same values.
    /// </summary>
    public class Magstripe : IParsedMAG
    {
        #region Globals

        public static string Version;
        /// <summary>
        /// The zero byte written after each copied run in the fixed buffers; To_ASCII_Str stops at
        /// the first zero, so this marks where the text ends.
        /// </summary>
        static byte terminator;

        /// <summary>
        /// Two meanings share this one static. After ParseDL it holds bit flags: 1 for track 1, 2
        /// for track 2, 4 for track 3, so failures in tracks 1 and 3 give 5. After
        /// Check_Valid_DL_swipe it holds a plain code, and problem_ID returns whichever ran last.
        /// </summary>
        public static int Problem;
        public static int KeyResponse;
        /// <summary>
        /// These fields are rewritten by each ParseDL call and shared by all instances and threads,
        /// so a second call replaces everything the first one left.
        /// </summary>
        public static string stateP_DL;
        public static string cityP_DL;
        public static string addrP_DL;
        public static string firstnameP_DL;
        public static string lastnameP_DL;
        public static string midnameP_DL;
        public static string titleP_DL;
        public static string dlP_DL;
        public static string expP_DL;
        public static string dobyearP_DL;
        public static string dobMMDDP_DL;
        public static string zipP_DL;
        public static string ClassP_DL;
        public static string RestrictionsP_DL;
        public static string EndorsementsP_DL;
        public static string SexP_DL;
        public static string HeightP_DL;
        public static string WeightP_DL;
        public static string HairP_DL;
        public static string EyeP_DL;
        public static string ScannerSN;
        /// <summary>
        /// Set by ParseDL before any prefix test, each holding its track's text up to the first
        /// zero byte, so they are filled even when the prefix is not recognised.
        /// </summary>
        public static string track1;
        public static string track2;
        public static string track3;
        #endregion

        /// <summary>
        /// Runs once, before the first use of any static member or instance, so Version, terminator
        /// and Problem hold these values before ParseDL or Check_Valid_DL_swipe reads them.
        /// </summary>
        static Magstripe()
        {
            Version = "DLLV 3.5.0.0";
            terminator = 0;
            Problem = 0;
        }

        #region ---  Implements IParsedMAG ---

        #region ---  Standard data fields ---

        /// <summary>
        /// Each getter reads its static field at call time, so the value reflects the latest parse
        /// by any caller; problem_ID also reflects a later Check_Valid_DL_swipe.
        /// </summary>
        public int problem_ID { get { return Problem; } }
        public string Title_ID { get { return titleP_DL; } }
        public string FirstName_ID { get { return firstnameP_DL; } }
        public string Mid_ID { get { return midnameP_DL; } }
        public string Last_ID { get { return lastnameP_DL; } }
        public string Addr_ID { get { return addrP_DL; } }
        /// <summary>
        /// Addr2_ID and DocIssDate_ID have no backing field and always return an empty string.
        /// </summary>
        public string Addr2_ID { get { return ""; } }
        public string City_ID { get { return cityP_DL; } }
        public string State_ID { get { return stateP_DL; } }
        public string Zip_ID { get { return zipP_DL; } }
        public string Dl_ID { get { return dlP_DL; } }
        public string Exp_ID { get { return expP_DL; } }
        public string DobYear_ID { get { return dobyearP_DL; } }
        public string DobMMDD_ID { get { return dobMMDDP_DL; } }
        public string DocIssDate_ID { get { return ""; } }
        #endregion


        #region --- Special data fields ---

        public string Height_ID { get { return HeightP_DL; } }
        public string Wt_ID { get { return WeightP_DL; } }
        public string Eye_ID { get { return EyeP_DL; } }
        public string Sex_ID { get { return SexP_DL; } }
        public string Hair_ID { get { return HairP_DL; } }
        public string DLClass_ID { get { return ClassP_DL; } }
        public string Rest_ID { get { return RestrictionsP_DL; } }
        public string Endr_ID { get { return EndorsementsP_DL; } }
        #endregion

        #region ---  MIL Specific data fields ---

        /// <summary>
        /// Apart from ScanSN_ID, which reads ScannerSN, these always return an empty string;
        /// ParseDL does not write ScannerSN.
        /// </summary>
        public string Country_ID { get { return ""; } }
        public string Race_ID { get { return ""; } }
        public string SSN_ID { get { return ""; } }
        public string Rank_ID { get { return ""; } }
        public string ScanSN_ID { get { return ScannerSN; } }
        #endregion

        /// <summary>
        /// Holds the same text as track2; ParseDL runs every prefix test against it.
        /// </summary>
        static string track2Text;
        /// <summary>
        /// These 108-byte arrays are array references, so the assignments in ParseDL replace them
        /// with the arrays Divider exposes rather than filling them.
        /// </summary>
        static byte[] track1Data = new byte[108];
        static byte[] track2Data = new byte[108];
        static byte[] track3Data = new byte[108];

        /// <summary>
        /// Returns -1 when Divide3 does, 2 when track 2 is under ten characters, 0x56 for the
        /// listed prefixes, and otherwise Problem; for example, a track-1 failure alone returns 1.
        /// </summary>
        public int ParseDL(byte[] swipe)
        {
            // Only -1 counts as failure here. The tracks are then read from Divider's properties,
            // so Divide3 must run before those reads.
            int ret = MagBuffer.Divider.Divide3(swipe);
            // This return comes before the fields are blanked, so after a -1 every parsed field
            // still holds the previous swipe's values.
            if (ret == -1)
            {
                return ret;
            }
            track1Data = MagBuffer.Divider.Track1;
            track2Data = MagBuffer.Divider.Track2;
            track3Data = MagBuffer.Divider.Track3;

            track1 = To_ASCII_Str(track1Data);
            track2 = To_ASCII_Str(track2Data);
            track3 = To_ASCII_Str(track3Data);

            // Every field is blanked before parsing, so a prefix that fills only some fields, or
            // none, leaves the rest empty instead of holding stale values.
            stateP_DL = "";
            cityP_DL = "";
            addrP_DL = "";
            firstnameP_DL = "";
            lastnameP_DL = "";
            dlP_DL = "";
            expP_DL = "";
            dobyearP_DL = "";
            dobMMDDP_DL = "";
            zipP_DL = "";
            midnameP_DL = "";
            titleP_DL = "";
            ClassP_DL = "";
            RestrictionsP_DL = "";
            EndorsementsP_DL = "";
            SexP_DL = "";
            HeightP_DL = "";
            WeightP_DL = "";
            HairP_DL = "";
            EyeP_DL = "";



            track2Text = To_ASCII_Str(track2Data);
            Problem = 0;

            // All prefixes below are at least ten characters long, so a shorter track 2 could
            // match none of them. The 2 returned here has the same value as the track-2 failure
            // bit.
            if (track2Text.Length < 10)
            {
                Problem = 2;
                return Problem;
            }

            // These are separate ifs, not else-ifs, but no listed prefix begins another, so at
            // most one block runs. ParseTrack1 writes two state bytes from track 1, or blanks the
            // field on failure; each block's state assignment comes after it and overwrites either
            // result.
            if (track2Text.StartsWith(";63600700012016"))
            {
                // Bits accumulate with |=, so track 1 and track 3 both failing gives 1 | 4 = 5.
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;



                // The two blocks with these prefixes do not call ParseTrack3, so the fields it
                // would blank stay blank from the clearing above.
                stateP_DL = "USAA";
            }

            if (track2Text.StartsWith(";63600711021620"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;



                stateP_DL = "USAA";
            }

            if (track2Text.StartsWith(";636011000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;


                stateP_DL = "Arizona";
            }


            if (track2Text.StartsWith(";636035000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Arkansas";
            }

            if (track2Text.StartsWith(";636021000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "California";
            }

            if (track2Text.StartsWith(";636020000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Colorado";
            }

            if (track2Text.StartsWith(";636028000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Connecticut";
            }

            if (track2Text.StartsWith(";636036000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Delaware";
            }

            if (track2Text.StartsWith(";636022000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Washington D.C.";
            }

            if (track2Text.StartsWith(";636029000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Florida";
            }

            if (track2Text.StartsWith(";636032000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;

                stateP_DL = "Georgia";
            }

            if (track2Text.StartsWith(";636034000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Hawaii";
            }

            if (track2Text.StartsWith(";636024000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;




                stateP_DL = "Idaho";
            }

            if (track2Text.StartsWith(";636004000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Illinois / Lincoln";
            }

            if (track2Text.StartsWith(";636018000"))
            {

                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Iowa";
            }

            if (track2Text.StartsWith(";636030000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Kansas";
            }


            if (track2Text.StartsWith(";636010000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;


                stateP_DL = "Kentucky";
            }

            if (track2Text.StartsWith(";636037000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Louisiana";
            }

            if (track2Text.StartsWith(";636038000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Maine";
            }

            if (track2Text.StartsWith(";636042000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;

                // Substring(1, Length - 1) drops the first character, turning "X123" into "123".
                // The length test keeps an empty value from throwing, since Substring(1, -1) on an
                // empty string is out of range.
                if (dlP_DL.Length > 0)
                    dlP_DL = dlP_DL.Substring(1, dlP_DL.Length - 1);

                stateP_DL = "Montana";
            }

            if (track2Text.StartsWith(";636008000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Nebraska";
            }

            if (track2Text.StartsWith(";636025000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Nevada";
            }

            if (track2Text.StartsWith(";636043000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "New Hampshire";
            }

            if (track2Text.StartsWith(";636012000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "New Jersey";
            }

            if (track2Text.StartsWith(";636044000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "New Mexico";
            }

            if (track2Text.StartsWith(";636045000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "New York";
            }

            if (track2Text.StartsWith(";636046000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "North Carolina";
            }

            if (track2Text.StartsWith(";636047000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "North Dakota";
            }

            if (track2Text.StartsWith(";636048000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Ohio";
            }

            // Only ParseTrack2 runs for this prefix, so bits 1 and 4 cannot be set, and the
            // track-1 and track-3 fields stay blank.
            if (track2Text.StartsWith(";636007700"))
            {
                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;
                stateP_DL = "USAA - 2020";
            }

            if (track2Text.StartsWith(";636049000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Oklahoma";
            }

            if (track2Text.StartsWith(";636026000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Oregon";
            }

            if (track2Text.StartsWith(";636050000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "Pennsylvania";
            }

            if (track2Text.StartsWith(";636054000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "South Carolina";
            }

            // This prefix yields the same name as ;636018000, so stateP_DL alone cannot tell the
            // two apart; the same holds for Georgia, New Mexico, Montana and Idaho below.
            if (track2Text.StartsWith(";636066000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;

                stateP_DL = "Iowa";
            }

            if (track2Text.StartsWith(";636070000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;

                stateP_DL = "Georgia";
            }

            if (track2Text.StartsWith(";636053000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;

                stateP_DL = "New Mexico";
            }

            if (track2Text.StartsWith(";636065000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;

                stateP_DL = "Montana";
            }

            // Only track 1 is parsed for this prefix, so 1 is the only bit it can set.
            if (track2Text.StartsWith(";636052000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;

                stateP_DL = "Idaho";
            }

            if (track2Text.StartsWith(";636055000"))
            {
                if (ParseTrack1(track1Data) == 1)
                    Problem |= 1;


                if (ParseTrack2(track2Data, track2Text) == 1)
                    Problem |= 2;

                if (ParseTrack3(track3Data) == 1)
                    Problem |= 4;



                stateP_DL = "South Dakota";
            }

            // These prefixes return 0x56 at once. The fields are already cleared, and
            // ClearNameFields is not run. None of them matches a block above, so no track was
            // parsed. Check_Valid_DL_swipe still answers 0 for some of them, for example
            // ;636051000.
            if (track2Text.StartsWith(";636051000"))
                return 0x56;
            if (track2Text.StartsWith(";636064000"))
                return 0x56;
            if (track2Text.StartsWith(";636062000"))
                return 0x56;
            if (track2Text.StartsWith(";636061000"))
                return 0x56;
            if (track2Text.StartsWith(";636060000"))
                return 0x56;
            if (track2Text.StartsWith(";636063000"))
                return 0x56;
            if (track2Text.StartsWith(";636023000"))
                return 0x56;
            if (track2Text.StartsWith(";636067000"))
                return 0x56;
            if (track2Text.StartsWith(";636068000"))
                return 0x56;
            if (track2Text.StartsWith(";636069000"))
                return 0x56;
            if (track2Text.StartsWith(";636908700"))
                return 0x56;
            if (track2Text.StartsWith(";636021600"))
                return 0x56;
            if (track2Text.StartsWith(";636806200"))
                return 0x56;
            if (track2Text.StartsWith(";636804200"))
                return 0x56;

            // Reached after a parsed block and also when no prefix matched. A track 2 of ten or
            // more characters that matches nothing returns 0 with all fields blank, the same code
            // as a clean parse.
            ClearNameFields();

            return Problem;

        }

        /// <summary>
        /// Blanks the four name fields; ParseDL calls it on every path that reaches its final
        /// return.
        /// </summary>
        static void ClearNameFields()
        {
            firstnameP_DL = "";
            lastnameP_DL = "";
            midnameP_DL = "";
            titleP_DL = "";
        }

        /// <summary>
        /// Reads track 1 by position: state bytes at 1 and 2, a city of up to 13 bytes from index 3
        /// ending at '^', a second field of up to 35 bytes ending at '^', then an address of up to
        /// 34 bytes. For "%AZPHOENIX^FIELD^12 MAIN ST^" the city is indexes 3 to 9 ('^' at 10), the
        /// field runs 11 to 15 ('^' at 16), and the address starts at 17 as "12 MAIN ST".
        /// </summary>
        static int ParseTrack1(byte[] track)
        {
            int result = 0;



            int fieldStart, addrStart, fieldLength;
            int i = 0;

            // Each buffer is one byte longer than the most its loop copies (13 city, 35 field and
            // 34 address bytes), leaving room for the closing zero.
            byte[] field = new byte[36];
            byte[] street = new byte[35];
            byte[] city = new byte[14];

            byte[] state = new byte[3];
            // track must hold at least 3 bytes. These reads come before the try, so a shorter array
            // throws to the caller instead of yielding 1. Byte 0 is skipped.
            state[0] = track[1];
            state[1] = track[2];
            state[2] = terminator;
            // state[2] is the zero that ends the string, so stateP_DL receives the two bytes at
            // indexes 1 and 2.
            stateP_DL = To_ASCII_Str(state);

            try
            {
                i = 3;
                // Indexes 3 to 15, so city[i - 3] stays within slots 0 to 12.
                for ( ; i < 16; i++)
                {
                    if (track[i] == '^')
                    {
                        city[i - 3] = terminator;
                        break;
                    }
                    city[i - 3] = track[i];
                }

                // i reaches 16 only when no '^' appeared in 13 bytes. city[13] is the last slot
                // of the 14-byte array, so a 13-character city still ends in a zero. Otherwise i++
                // steps past the '^'.
                if (i >= 16)
                {
                    city[i - 3] = terminator;
                }
                else
                {
                    i++;
                }

                cityP_DL = To_ASCII_Str(city);


                // i points at the byte after the city's '^', or at 16 when no '^' was found.
                fieldStart = i;
                fieldLength = 35;
                // A second '^' right after the city means the next field is empty. The caret is
                // skipped and the window shrinks from 35 to 34 bytes, so the field still ends at
                // the same byte: old fieldStart + 35 equals new fieldStart + 34.
                if (track[fieldStart] == '^')
                {
                    fieldStart = fieldStart + 1;
                    fieldLength = fieldLength - 1;
                }

                i = fieldStart;
                for (; i < fieldStart + fieldLength; i++)
                {
                    if (track[i] != '^')
                    {
                        field[i - fieldStart] = track[i];
                    }
                    else
                    {
                        field[i - fieldStart] = terminator;
                        break;
                    }
                }

                // When a '^' broke the loop, i++ steps past it. When 35 bytes were copied with no
                // '^', field[35], the last slot of the 36-byte array, ends the string. A full
                // 34-byte run after a skipped caret also steps one byte, and field[34] is still
                // zero from allocation.
                if (i < fieldStart + 35)
                {
                    i = i + 1;
                }
                else
                {
                    field[i-fieldStart] = terminator;
                }

                // The address begins after the second field's '^', or right after a full 35-byte
                // field.
                addrStart = i;

                // The address takes up to 34 bytes and ends at '^' or '?'. A '$' becomes a space
                // when the next byte is neither '^' nor a space, so "12 MAIN ST$APT 4" reads as
                // "12 MAIN ST APT 4". A '$' followed by '^' or a space ends the address. Reading
                // track[i + 1] can pass the end of the array, and that lands in the catch.
                for (; i < addrStart + 34; i++)
                {
                    if ((track[i] != '^') && (track[i] != '$') && (track[i] != '?'))
                    {
                        street[i-addrStart] = track[i];
                    }
                    else if ((track[i] == '^') || (track[i] == '?'))
                    {
                        street[i-addrStart] = terminator;
                        break;
                    }
                    else if ((track[i] == '$') && (track[i + 1] != '^') && (track[i + 1] != ' ') && (track[i] != '?'))
                    {
                        street[i-addrStart] = (byte)' ';
                    }
                    else
                    {
                        street[i-addrStart] = terminator;
                        break;
                    }
                }

                // i equals addrStart + 34 only when the loop ran out without a break; slot 34, the
                // last of the 35-byte buffer, then gets the zero. A break has already written it.
                if (i == addrStart + 34)
                {
                    street[i-addrStart] = terminator;
                }

                addrP_DL = To_ASCII_Str(street);




            }
            catch
            {
                // The only reads in the try that can fail are those past the end of track. The
                // catch takes any exception and blanks all three values this method writes,
                // including any already set, so a failed read leaves no partial city or address.
                stateP_DL = "";
                cityP_DL = "";
                addrP_DL = "";
                result = 1;
            }

            return result;

        }

        /// <summary>
        /// Neither argument is read: it blanks dlP_DL, expP_DL, dobMMDDP_DL and dobyearP_DL and
        /// returns 0, so ParseDL's result checks leave Problem as it was.
        /// </summary>
        static int ParseTrack2(byte[] track, string trackText)
        {
            dlP_DL = "";
            expP_DL = "";
            dobMMDDP_DL = "";
            dobyearP_DL = "";

            return 0;
        }

        /// <summary>
        /// Does not read track: it blanks the nine fields listed and returns 0.
        /// </summary>
        static int ParseTrack3(byte[] track)
        {
            zipP_DL = "";
            ClassP_DL = "";
            EndorsementsP_DL = "";
            RestrictionsP_DL = "";
            SexP_DL = "";
            HeightP_DL = "";
            WeightP_DL = "";
            HairP_DL = "";
            EyeP_DL = "";

            return 0;
        }


        /// <summary>
        /// Classifies a whole swipe by its leading characters: 0 for accepted prefixes, 2, 3 or 4
        /// for the groups below, 5 when none match, and 1 when shorter than ten characters. It
        /// tests the raw swipe text, not a track from Divide3, and leaves the parsed fields alone,
        /// but it overwrites the shared Problem.
        /// </summary>
        public static int Check_Valid_DL_swipe(byte[] swipe)
        {
            // 5 is the answer for any swipe that matches none of the prefixes, including
            // ;636804200, which ParseDL answers with 0x56.
            Problem = 5;
            string swipeText = To_ASCII_Str(swipe);

            // No prefix in this list begins another, so at most one block matches and their order
            // does not change the result.
            if (swipeText.StartsWith(";63600700012016"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";63600711021620"))
            {
                Problem = 0;
            }

            // ParseDL has no block for this prefix, so a track 2 starting this way gets 0 from
            // ParseDL with every field blank.
            if (swipeText.StartsWith(";600273-001001"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636070000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636066000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636065000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636053000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636052000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636051000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636064000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636062000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636061000"))
            {
                Problem = 0;
            }

            if (swipeText.StartsWith(";636060000"))
            {
                Problem = 0;
            }

            // Each prefix answered 2, 3 or 4 here also makes ParseDL return 0x56.
            if (swipeText.StartsWith(";636023000"))
            {
                Problem = 2;
            }

            if (swipeText.StartsWith(";636067000"))
            {
                Problem = 2;
            }

            if (swipeText.StartsWith(";636063000"))
            {
                Problem = 3;
            }

            if (swipeText.StartsWith(";636068000"))
            {
                Problem = 4;
            }

            if (swipeText.StartsWith(";636069000"))
            {
                Problem = 4;
            }

            if (swipeText.StartsWith(";636908700"))
            {
                Problem = 4;
            }

            if (swipeText.StartsWith(";636021600"))
            {
                Problem = 4;
            }

            if (swipeText.StartsWith(";636806200"))
            {
                Problem = 4;
            }

            // Checked last, so it overrides any other value. Every prefix above has at least ten
            // characters, so a short swipe matched nothing and 1 replaces the default 5. A swipe
            // whose first byte is zero converts to an empty string and lands here too.
            if (swipeText.Length < 10)
            {
                Problem = 1;
            }

            return Problem;
        }

        /// <summary>
        /// Encoding.ASCII writes one byte per ASCII character and replaces any character above 127
        /// with '?'.
        /// </summary>
        public static byte[] StrToByteArray(string str)
        {
            return Encoding.ASCII.GetBytes(str);
        }

        /// <summary>
        /// Casts each byte straight to a char up to the first zero byte, so bytes 128 to 255 become
        /// the chars U+0080 to U+00FF, not '?'. For example, {0x3B, 0x31, 0x00, 0x32} gives ";1".
        /// An array with no zero is read to its end, and a null array throws at bytes.Length.
        /// </summary>
        public static string To_ASCII_Str(byte[] bytes)
        {
            string str = "";
            for (int i = 0; i < bytes.Length; ++i)
            {
                if (bytes[i] == 0) break;
                str += (char)(bytes[i]);

            }
            return str;
        }


        #endregion

    }
}
