/*
 * Turns a raw magnetic-stripe swipe of a driver's license into static text fields. ParseDL passes
 * the swipe to MagBuffer.Divider.Divide3, which splits it into three track byte arrays. It
 * converts each track to text with To_ASCII_Str, clears every result field, then matches the start
 * of the track 2 text against keys taken from StringTable; each matching key runs the track
 * parsers and sets stateP_DL. Parse3State reads state, city and street out of the track 1 bytes,
 * while Parse3Track2 and Parse3Track3 fill the other fields from StringTable entries. All results
 * and the Problem flags are static, so every instance shares them and each ParseDL call overwrites
 * the previous results. Check_Valid_DL_swipe is a separate prefix check that returns a code from 0
 * to 5.
 */
using System;
using System.Text;


namespace MagLibTest
{
    /// <summary>
    /// All fields are static and the constructor is empty, so two Magstripe instances read and
    /// write the same results; a ParseDL call on one instance replaces what another instance
    /// parsed.
    /// </summary>
    public class Magstripe
    {
        
        // get version info
        public static string Version = StringTable.Get(1408);

        // string terminator
        private static byte RemCnt = (byte)0x00;
        // track 1
        /// <summary>
        /// problem flags where 0 is all ok. ( bit_0 = track 1, bit_1 = track 2, bit_2 = track 3)
        /// </summary>
        public static int Problem = 0;
        /// <summary>
        /// track 1 state parsoced
        /// </summary>
        public static string stateP_DL;
        /// <summary>
        /// track 1 city parsoced
        /// </summary>
        public static string cityP_DL;
        /// <summary>
        /// track 1 street addres parsoced
        /// </summary>
        public static string addrP_DL;
        /// <summary>
        /// track 1 first name parsoced
        /// </summary>
        public static string firstnameP_DL;
        /// <summary>
        /// track 1 last name parsoced
        /// </summary>
        public static string lastnameP_DL;
        /// <summary>
        /// track 1 middle name parsoced
        /// </summary>
        public static string midnameP_DL;
        /// <summary>
        /// track 1 title parsoced
        /// </summary>
        public static string titleP_DL;
        // track 2
        /// <summary>
        /// track 2 driver license number
        /// </summary>
        public static string LicenseNumber;
        /// <summary>
        /// track 2 driver license expiration date
        /// </summary>
        public static string expP_DL;
        /// <summary>
        /// track 2 date of birth - year
        /// </summary>
        public static string dobyearP_DL;
        /// <summary>
        /// track 2 date of birth - month/day
        /// </summary>
        public static string BirthMonthDay;
        // track 3
        /// <summary>
        /// track 3 zip code
        /// </summary>
        public static string zipP_DL;
        /// <summary>
        /// Class, restrictions, endorsements, sex, height, weight, hair and eye color are filled
        /// only by Parse3Track3. ParseDL resets them to "" before matching, so they stay empty when
        /// no matching key calls Parse3Track3.
        /// </summary>
        public static string ClassP_DL;
        public static string RestrictionsP_DL;
        public static string EndorsementsP_DL;
        public static string Sex;
        public static string HeightP_DL;
        public static string WeightP_DL;
        public static string HairP_DL;
        public static string EyeColor;
        /// <summary>
        /// device serial number
        /// </summary>
        public static string ScannerSN;

        // A string to store the track 2 text
        private static string track2Text;

        /// <summary>
        /// These start as 108-byte arrays but ParseDL replaces each one with the array that
        /// MagBuffer.Divider exposes after Divide3, so their length afterwards depends on the
        /// divider.
        /// </summary>
        private static byte[] track1_bytes = new byte[108];
        private static byte[] track2_bytes = new byte[108];
        private static byte[] track3_bytes = new byte[108];

        /// <summary>
        /// Text of each track up to its first 0x00 byte, set on every ParseDL call that gets past
        /// Divide3.
        /// </summary>
        public static string track1;
        public static string track2;
        public static string track3;

        /// <summary>
        /// init a reader
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public Magstripe()
        {
        }

        /// <summary>
        /// read one driver's license that is on the device.
        /// </summary>
        /// <param name="swipe"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public int ParseDL(byte[] swipe)
        {
            
            // Pairs of prefix key and state value: each iStateKeyN is compared with the start of
            // the track 2 text, and the matching iStateStateN is stored in stateP_DL. Several
            // state values reuse one table entry (10, 254, 306, 358, 488, 618), so different keys
            // can yield the same state.
            string iStateKey = StringTable.Get(0);
            string iStateState = StringTable.Get(10);
            string iStateKey2 = StringTable.Get(18);
            string iStateState2 = StringTable.Get(10);
            string iStateKey3 = StringTable.Get(28);
            string iStateState3 = StringTable.Get(46);
            string iStateKey4 = StringTable.Get(54);
            string iStateState4 = StringTable.Get(72);
            string iStateKey5 = StringTable.Get(80);
            string iStateState5 = StringTable.Get(98);
            string iStateKey6 = StringTable.Get(106);
            string iStateState6 = StringTable.Get(124);
            string iStateKey7 = StringTable.Get(132);
            string iStateState7 = StringTable.Get(150);
            string iStateKey8 = StringTable.Get(158);
            string iStateState8 = StringTable.Get(176);
            string iStateKey9 = StringTable.Get(184);
            string iStateState9 = StringTable.Get(202);
            string iStateKey10 = StringTable.Get(210);
            string iStateState10 = StringTable.Get(228);
            string iStateKey11 = StringTable.Get(236);
            string iStateState11 = StringTable.Get(254);
            string iStateKey12 = StringTable.Get(262);
            string iStateState12 = StringTable.Get(280);
            string iStateKey13 = StringTable.Get(288);
            string iStateState13 = StringTable.Get(306);
            string iStateKey14 = StringTable.Get(314);
            string iStateState14 = StringTable.Get(332);
            string iStateKey15 = StringTable.Get(340);
            string iStateState15 = StringTable.Get(358);
            string iStateKey16 = StringTable.Get(366);
            string iStateState16 = StringTable.Get(384);
            string iStateKey17 = StringTable.Get(392);
            string iStateState17 = StringTable.Get(410);
            string iStateKey18 = StringTable.Get(418);
            string iStateState18 = StringTable.Get(436);
            string iStateKey19 = StringTable.Get(444);
            string iStateState19 = StringTable.Get(462);
            string iStateKey20 = StringTable.Get(470);
            string iStateState20 = StringTable.Get(488);
            string iStateKey21 = StringTable.Get(496);
            string iStateState21 = StringTable.Get(514);
            string iStateKey22 = StringTable.Get(522);
            string iStateState22 = StringTable.Get(540);
            string iStateKey23 = StringTable.Get(548);
            string iStateState23 = StringTable.Get(566);
            string iStateKey24 = StringTable.Get(574);
            string iStateState24 = StringTable.Get(592);
            string iStateKey25 = StringTable.Get(600);
            string iStateState25 = StringTable.Get(618);
            string iStateKey26 = StringTable.Get(626);
            string iStateState26 = StringTable.Get(644);
            string iStateKey27 = StringTable.Get(652);
            string iStateState27 = StringTable.Get(670);
            string iStateKey28 = StringTable.Get(678);
            string iStateState28 = StringTable.Get(696);
            string iStateKey29 = StringTable.Get(704);
            string iStateState29 = StringTable.Get(722);
            string iStateKey30 = StringTable.Get(730);
            string iStateState30 = StringTable.Get(748);
            string iStateKey31 = StringTable.Get(756);
            string iStateState31 = StringTable.Get(774);
            string iStateKey32 = StringTable.Get(782);
            string iStateState32 = StringTable.Get(800);
            string iStateKey33 = StringTable.Get(808);
            string iStateState33 = StringTable.Get(826);
            string iStateKey34 = StringTable.Get(834);
            string iStateState34 = StringTable.Get(852);
            string iStateKey35 = StringTable.Get(860);
            string iStateState35 = StringTable.Get(358);
            string iStateKey36 = StringTable.Get(874);
            string iStateState36 = StringTable.Get(254);
            string iStateKey37 = StringTable.Get(884);
            string iStateState37 = StringTable.Get(618);
            string iStateKey38 = StringTable.Get(902);
            string iStateState38 = StringTable.Get(488);
            string iStateKey39 = StringTable.Get(918);
            string iStateState39 = StringTable.Get(306);
            string iStateKey40 = StringTable.Get(936);
            string iStateState40 = StringTable.Get(954);

            // splitter
            int bRetS_b = MagBuffer.Divider.Divide3(swipe);
            // A -1 from the divider returns before any field is cleared, so the results of the
            // previous swipe stay in the static fields.
            if (bRetS_b == -1) { return bRetS_b; }
            // These are reference assignments from the divider's properties; later parsing reads
            // whatever those arrays hold.
            track1_bytes = MagBuffer.Divider.Track1; track2_bytes = MagBuffer.Divider.Track2; track3_bytes = MagBuffer.Divider.Track3;

            // Each conversion stops at the first zero byte, so a track whose first byte is 0x00
            // becomes "".
            track1 = To_ASCII_Str(track1_bytes);
            track2 = To_ASCII_Str(track2_bytes);
            track3 = To_ASCII_Str(track3_bytes);
            // Every result field is cleared before matching, so a field that no matching block
            // sets reads "" instead of keeping a value from an earlier swipe.
            stateP_DL = "";
            cityP_DL = "";
            addrP_DL = "";
            firstnameP_DL = "";
            lastnameP_DL = "";
            LicenseNumber = "";
            expP_DL = "";
            dobyearP_DL = "";
            BirthMonthDay = "";
            zipP_DL = "";
            midnameP_DL = "";
            titleP_DL = "";
            ClassP_DL = "";
            RestrictionsP_DL = "";
            EndorsementsP_DL = "";
            Sex = "";
            HeightP_DL = "";
            WeightP_DL = "";
            HairP_DL = "";
            EyeColor = "";

            // The same conversion as track2; this copy is the text all the prefix checks below
            // use.
            track2Text = To_ASCII_Str(track2_bytes);
            // Problem is a bit set: 0x01 = track 1 parse failed, 0x02 = track 2, 0x04 = track 3;
            // for example, a failure in both track 1 and track 3 leaves 0x05.
            Problem = 0;
            // A track 2 under 10 characters returns 0x02 at once, with the fields still cleared
            // and SetDefaultNames not run.
            if (track2Text.Length < 10) { Problem = 0x02; return Problem; }

            // The key checks are separate if statements, not else-if, so each block whose key is a
            // prefix of track2Text runs. If two keys both match, both sets of parsers run and the
            // later block's state value is the one left in stateP_DL.
            if (track2Text.StartsWith(iStateKey))
            {
                // Parse3State also writes stateP_DL from track 1 bytes 1 and 2, but the assignment
                // two lines below replaces that value whenever this block runs.
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                stateP_DL = iStateState;
            }
            if (track2Text.StartsWith(iStateKey2))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                stateP_DL = iStateState2;
            }
            if (track2Text.StartsWith(iStateKey3))
            {
                // From this key on, most blocks also parse track 3 and map its failure to bit
                // 0x04; the first two keys leave the track 3 fields empty.
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState3;
            }
            if (track2Text.StartsWith(iStateKey4))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState4;
            }
            if (track2Text.StartsWith(iStateKey5))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState5;
            }
            if (track2Text.StartsWith(iStateKey6))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState6;
            }
            if (track2Text.StartsWith(iStateKey7))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState7;
            }
            if (track2Text.StartsWith(iStateKey8))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState8;
            }
            if (track2Text.StartsWith(iStateKey9))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState9;
            }
            if (track2Text.StartsWith(iStateKey10))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState10;
            }
            if (track2Text.StartsWith(iStateKey11))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState11;
            }
            if (track2Text.StartsWith(iStateKey12))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState12;
            }
            if (track2Text.StartsWith(iStateKey13))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState13;
            }
            if (track2Text.StartsWith(iStateKey14))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState14;
            }
            if (track2Text.StartsWith(iStateKey15))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState15;
            }
            if (track2Text.StartsWith(iStateKey16))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState16;
            }
            if (track2Text.StartsWith(iStateKey17))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState17;
            }
            if (track2Text.StartsWith(iStateKey18))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState18;
            }
            if (track2Text.StartsWith(iStateKey19))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState19;
            }
            if (track2Text.StartsWith(iStateKey20))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                // Drops the first character of the license number for this key only, for example
                // "X123" becomes "123". Substring(1, Length - 1) throws on an empty string, so
                // this relies on Parse3Track2 having set a non-empty LicenseNumber.
                LicenseNumber = LicenseNumber.Substring(1, LicenseNumber.Length - 1);
                stateP_DL = iStateState20;
            }
            if (track2Text.StartsWith(iStateKey21))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState21;
            }
            if (track2Text.StartsWith(iStateKey22))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState22;
            }
            if (track2Text.StartsWith(iStateKey23))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState23;
            }
            if (track2Text.StartsWith(iStateKey24))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState24;
            }
            if (track2Text.StartsWith(iStateKey25))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState25;
            }
            if (track2Text.StartsWith(iStateKey26))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState26;
            }
            if (track2Text.StartsWith(iStateKey27))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState27;
            }
            if (track2Text.StartsWith(iStateKey28))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState28;
            }
            if (track2Text.StartsWith(iStateKey29))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState29;
            }
            // This key parses only track 2, so the track 1 and track 3 fields stay "" and only bit
            // 0x02 can be set.
            if (track2Text.StartsWith(iStateKey30))
            {
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                stateP_DL = iStateState30;
            }
            if (track2Text.StartsWith(iStateKey31))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState31;
            }
            if (track2Text.StartsWith(iStateKey32))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState32;

            }
            if (track2Text.StartsWith(iStateKey33))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState33;
            }
            if (track2Text.StartsWith(iStateKey34))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState34;
            }
            if (track2Text.StartsWith(iStateKey35))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState35;
            }
            if (track2Text.StartsWith(iStateKey36))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState36;
            }
            if (track2Text.StartsWith(iStateKey37))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState37;
            }
            if (track2Text.StartsWith(iStateKey38))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState38;
            }
            // This key parses only track 1, so the track 2 and track 3 fields stay "" and only bit
            // 0x01 can be set.
            if (track2Text.StartsWith(iStateKey39))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                stateP_DL = iStateState39;
            }
            if (track2Text.StartsWith(iStateKey40))
            {
                if (Parse3State(track1_bytes) == 1) { Problem |= 0x01; }
                if (Parse3Track2(track2_bytes, track2Text) == 1) { Problem |= 0x02; }
                if (Parse3Track3(track3_bytes) == 1) { Problem |= 0x04; }
                stateP_DL = iStateState40;
            }
            // These prefixes end ParseDL with 0x56, a value outside the 0–7 range the Problem bits
            // can form, so callers can tell it apart. This early return skips SetDefaultNames, and
            // the static Problem field keeps whatever bits were set above.
            if (track2Text.StartsWith(StringTable.Get(962))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(976))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(990))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1004))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1018))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1032))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1040))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1050))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1060))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1070))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1080))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1090))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1100))) { return 0x56; }
            if (track2Text.StartsWith(StringTable.Get(1110))) { return 0x56; }
            // Runs after every match block, so the name fields always end up with the StringTable
            // defaults; Parse3State does not store the name it scans from track 1.
            SetDefaultNames();
            return Problem;
        }

        /// <summary>
        /// fill the name fields with their default values
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static void SetDefaultNames()
        {
            // These overwrite the "" values that ParseDL set during its clear step.
            firstnameP_DL = StringTable.Get(1124);
            lastnameP_DL = StringTable.Get(1138);
            midnameP_DL = StringTable.Get(1154);
            titleP_DL = StringTable.Get(1170);
        }

        /// <summary>
        /// Track 1 splitter
        /// </summary>
        /// <param name="iInputString"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static int Parse3State(byte[] iInputString)
        {
            // Returns 0, or 1 from the catch. ParseDL ORs the result into Problem.
            int iResult = 0;
            // iI2_pos is where the name field starts, iI3_pos where the street field starts, and
            // iI4_pos is the width of the name window. Each buffer holds one more byte than its
            // longest field so a terminator fits: city 13 + 1, street 34 + 1.
            int iI2_pos; int iI3_pos; int iI4_pos;
            int iR; byte[] iBuff = new byte[36]; byte[] iStreet = new byte[35]; byte[] iCity = new byte[14];

            // Bytes 1 and 2 of track 1 become the two-letter state, and the third byte ends the
            // string. These reads are outside the try, so a track 1 array shorter than 3 bytes
            // throws out of ParseDL instead of setting bit 0x01.
            byte[] xState = new byte[3]; xState[0] = iInputString[1]; xState[1] = iInputString[2]; xState[2] = 0x00;
            stateP_DL = To_ASCII_Str(xState);
            // Any exception in the field scans below, such as an index past the end of a short
            // track, is caught and turned into fallback values and a return of 1.
            try
            {
                // Copies bytes 3–15 into the city until a '^'. For example, with "ABC^" at bytes
                // 3–6, iCity gets "ABC", the '^' at index 6 becomes 0x00, and the loop breaks with
                // iR = 6.
                for (iR = 3; iR < 16; iR++)
                {
                    if (iInputString[iR] != '^') { iCity[iR - 3] = iInputString[iR]; }
                    else { iCity[iR - 3] = 0x00; break; }
                }
                // When a '^' was found, iR moves past it (6 → 7 in the example). When no '^'
                // appeared within 13 bytes, iR is 16 and iCity[13] gets the terminator.
                if (iR < 16) { iR++; }
                else { iCity[iR - 3] = RemCnt; }
                cityP_DL = To_ASCII_Str(iCity);
                // The name field starts right after the city delimiter.
                iI2_pos = iR;

                // A second '^' right after the city (an empty field) is skipped, and the name
                // window shrinks from 35 to 34 bytes so it ends at the same position.
                iI4_pos = 35; if (iInputString[iI2_pos] == 0x5E) { iI2_pos++; iI4_pos--; }

                // Copies the name into iBuff up to the next '^'; the buffer is filled but never
                // turned into a field.
                for (iR = iI2_pos; iR < iI2_pos + iI4_pos; iR++)
                {
                    if (iInputString[iR] != '^') { iBuff[iR - iI2_pos] = iInputString[iR]; }
                    else { iBuff[iR - iI2_pos] = RemCnt; break; }
                }
                // Steps past the '^' that ended the name, so iI3_pos points at the first street
                // byte. If 35 bytes passed with no '^', the buffer is terminated instead.
                if (iR < iI2_pos + 35) { iR++; }
                else { iBuff[iR - iI2_pos] = RemCnt; }
                iI3_pos = iR;

                // Copies up to 34 street bytes. '^' or '?' ends the street, and '$' is a line
                // separator that is handled below.
                for (iR = iI3_pos; iR < iI3_pos + 34; iR++)
                {
                    if (iInputString[iR] != '^' && iInputString[iR] != '$' && iInputString[iR] != '?')
                    {
                        iStreet[iR - iI3_pos] = iInputString[iR];
                    }
                    else
                    {
                        if (iInputString[iR] == '^' || iInputString[iR] == '?') { iStreet[iR - iI3_pos] = RemCnt; break; }
                        else {
                            // A '$' followed by anything other than '^' or a space becomes a
                            // space, so "1 MAIN$APT 2" reads "1 MAIN APT 2". A '$' followed by '^'
                            // or a space ends the street there. Reading iR + 1 can run past the
                            // array, which the catch handles.
                            if (iInputString[iR] == '$') { if (iInputString[iR + 1] != '^' && iInputString[iR + 1] != 0x20 && iInputString[iR] != '?') { iStreet[iR - iI3_pos] = (byte)0x20; } else { iStreet[iR - iI3_pos] = RemCnt; break; } }
                        }
                    }
                }
                // When 34 bytes were copied with no terminator, iStreet[34] is set to 0 so the
                // 35-byte buffer still ends in a zero.
                if (iR == iI3_pos + 34) { iStreet[iR - iI3_pos] = RemCnt; }
                addrP_DL = To_ASCII_Str(iStreet);
            }
            catch { stateP_DL = StringTable.Get(644); cityP_DL = StringTable.Get(1178); addrP_DL = StringTable.Get(1196); iResult = 0x01; }

            return iResult;
        }

        /// <summary>
        /// track 2 parsing
        /// </summary>
        /// <param name="iInputString"></param>
        /// <param name="iTrack"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static int Parse3Track2(byte[] iInputString, string iTrack)
        {
            // Assigns license number, expiry and both birth-date parts from fixed StringTable
            // entries and returns 0. As written, ParseDL's 0x02 check on its result is never
            // triggered, so bit 0x02 is set only by the short-track check.
            int iResult = 0;
            LicenseNumber = StringTable.Get(1238);
            expP_DL = StringTable.Get(1262);
            BirthMonthDay = StringTable.Get(1282);
            dobyearP_DL = StringTable.Get(1294);
            return iResult;
        }

        /// <summary>
        /// track 3 parsing
        /// </summary>
        /// <param name="iInputString"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        private static int Parse3Track3(byte[] iInputString)
        {
            // Assigns zip, class, endorsements, restrictions, sex, height, weight, hair and eye
            // color from fixed StringTable entries and returns 0, so ParseDL never sets bit 0x04.
            int iResult = 0;
            zipP_DL = StringTable.Get(1306);
            ClassP_DL = StringTable.Get(1320);
            EndorsementsP_DL = StringTable.Get(1330);
            RestrictionsP_DL = StringTable.Get(1340);
            Sex = StringTable.Get(1350);
            HeightP_DL = StringTable.Get(1356);
            WeightP_DL = StringTable.Get(1364);
            HairP_DL = StringTable.Get(1374);
            EyeColor = StringTable.Get(1384);
            return iResult;
        }

        /// <summary>
        /// Check Valid DL
        /// </summary>
        /// <param name="swipe"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static int Check_Valid_DL_swipe(byte[] swipe)
        {
            // Starts at 5, the code returned when the swipe matches none of the prefixes below.
            // This writes the same static Problem field that ParseDL uses, so it replaces any
            // flags left by an earlier parse.
            Problem = 5;
            // Unlike ParseDL, this checks the whole swipe as one string (up to its first zero
            // byte), without dividing it into tracks.
            string iBufstr = To_ASCII_Str(swipe);

            string iStateKey = StringTable.Get(0);
            string iStateKey2 = StringTable.Get(18);

            string iStateKey3 = StringTable.Get(874);
            string iStateKey4 = StringTable.Get(860);
            string iStateKey5 = StringTable.Get(902);
            string iStateKey6 = StringTable.Get(884);
            string iStateKey7 = StringTable.Get(918);
            string iStateKey8 = StringTable.Get(962);
            string iStateKey9 = StringTable.Get(976);
            string iStateKey10 = StringTable.Get(990);
            string iStateKey11 = StringTable.Get(1004);
            string iStateKey12 = StringTable.Get(1018);

            string iStateKey13 = StringTable.Get(1040);
            string iStateKey14 = StringTable.Get(1032);
            string iStateKey15 = StringTable.Get(1060);
            string iStateKey16 = StringTable.Get(1070);
            string iStateKey17 = StringTable.Get(1080);
            string iStateKey18 = StringTable.Get(1090);
            string iStateKey19 = StringTable.Get(1100);

            // Each check can overwrite the previous one, so the last matching prefix in this order
            // decides the code. Entries that ParseDL uses as state keys map to 0; of the entries
            // ParseDL rejects with 0x56, some map to 0 here and others to 2, 3 or 4.
            if (iBufstr.StartsWith(iStateKey)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey2)) { Problem = 0; }
            if (iBufstr.StartsWith(StringTable.Get(1394))) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey3)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey4)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey5)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey6)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey7)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey8)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey9)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey10)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey11)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey12)) { Problem = 0; }
            if (iBufstr.StartsWith(iStateKey13)) { Problem = 2; }
            if (iBufstr.StartsWith(StringTable.Get(1050))) { Problem = 2; }
            if (iBufstr.StartsWith(iStateKey14)) { Problem = 3; }
            if (iBufstr.StartsWith(iStateKey15)) { Problem = 4; }
            if (iBufstr.StartsWith(iStateKey16)) { Problem = 4; }
            if (iBufstr.StartsWith(iStateKey17)) { Problem = 4; }
            if (iBufstr.StartsWith(iStateKey18)) { Problem = 4; }
            if (iBufstr.StartsWith(iStateKey19)) { Problem = 4; }

            // Checked last, so a swipe shorter than 10 characters returns 1 even when it also
            // starts with one of the prefixes above.
            if (iBufstr.Length < 10)
            {
                Problem = 1; // General problem
            }

            return Problem;
        }

        /// <summary>
        /// convert string to byte array
        /// </summary>
        /// <param name="str"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static byte[] StrToByteArray(string str)
        {
            // ASCIIEncoding replaces any character above 0x7F with '?', so the byte array has one
            // byte per UTF-16 character of the input. A null string throws ArgumentNullException.
            System.Text.ASCIIEncoding encoding = new System.Text.ASCIIEncoding();
            return encoding.GetBytes(str);
        }

        /// <summary>
        /// convert ascii bytes to string
        /// </summary>
        /// <param name="bytes"></param>
        /// <returns></returns>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
        public static string To_ASCII_Str(byte[] bytes)
        {
            // Each byte is cast straight to a char (0x00–0xFF to U+0000–U+00FF) with no encoding
            // lookup; for example, {0x41, 0x42, 0x00, 0x43} gives "AB". A null array throws on
            // bytes.Length.
            string bReds = "";

            for (int bC = 0; bC < bytes.Length; bC++)
            {
                // Stops at the first 0x00, which is why the parsers write RemCnt or 0x00 after
                // each field and why a buffer left with unused zero bytes converts to just its
                // filled part.
                if (bytes[bC] == 0x00) { break; }
                bReds = bReds + ((char)bytes[bC]);
            }

            return bReds;
        }
    }
}
