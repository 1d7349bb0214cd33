/*
 * Decodes a scanned barcode payload into static string fields, which instances expose through
 * read-only properties. Parse417 blanks the fields and drops a 30-byte header when a marker sits
 * at a fixed index. It then copies the bytes into a shared 2000-byte buffer and calls
 * ParseElements only when the text starts with one of nine prefixes. ParseElements finds street,
 * city and state by searching the text for the separator plus a three-letter key. It then copies
 * the bytes that follow from the buffer at the same index and turns them into strings with
 * BytesToString. All state is static, so a call from any instance overwrites the one shared
 * result.
 */
using System;
using System.Text;
namespace PdfLibTest
{
    public class Barcode : IParsed417
    {
		public static string Version;
		
		private static byte nullByte;

		/// <summary>
		/// Bit flags of the latest parse: 0x4, 0x8 and 0x10 mean street, city or state stayed
		/// unread, 1 means element extraction threw, and 0x800 means the text started with none of
		/// the known prefixes.
		/// </summary>
		public static int Problem;	//0 means there was no problem
		public static int KeyResponse;

		public static string State_DL, 
			City_DL, 
			Addr_DL, 
			First_DL, 
			Last_DL, 
			Mid_DL, 
			Title_DL, 
			Dl_DL, 
			Exp_DL, 
			DobYear_DL, 
			DobMMDD_DL, 
			Zip_DL, 
			Height_DL, 
			Eye_DL, 
			Sex_DL, 
			ScannerSN, 
			Class_DL, 
			Hair_DL, 
			Wt_DL, 
			Endr_DL, 
			Rest_DL, 
			SSN_DL, 
			Rank_DL, 
			Country_DL, 
			Race_DL, 
			DocIssDate_DL, 
			Addr2_DL, 
			Crypto1,
			Crypto2,
			Crypto3;
		/// <summary>
		/// Decoded text of the scan. Its character indexes match dataBuffer byte indexes, because
		/// ASCII decoding yields one character per byte.
		/// </summary>
		private static string rawText;

		public static string PDF_String;

		/// <summary>
		/// Reused on every call. Parse417 clears it first, so bytes from a longer earlier scan
		/// never leak past the new data.
		/// </summary>
		private static byte[] dataBuffer;
		private static byte[] fieldBuffer;
		private static byte[] shortBufferA;
		private static byte[] shortBufferB;
		private static byte[] tinyBufferA;
		private static byte[] tinyBufferB;
		/// <summary>
		/// Either 30, when the header marker is found at index 28, or 0. It is the number of
		/// leading bytes dropped before parsing.
		/// </summary>
		private static int headerOffset;
		/// <summary>
		/// Set true before the prefix tests and cleared by any test that matches.
		/// </summary>
		private static bool unrecognized;

		/// <summary>
		/// Construction resets nothing. All parse state is static and is set up once by the static
		/// constructor.
		/// </summary>
		public Barcode()
        {
           Initialize();
        }

        private void Initialize()
        {
        }

        /// <summary>
        /// Each property returns a static field, so every instance reports the values from the
        /// latest Parse417 call made through any instance.
        /// </summary>
        public int problem
        {
            get
            {
                return Problem;
            }
        }

        public string Title
        {
            get
            {
                return Title_DL;
            }
        }

        public string FirstName
        {
            get
            {
                return First_DL;
            }
        }

        public string Mid
        {
            get
            {
                return Mid_DL;
            }
        }

        public string Last
        {
            get
            {
                return Last_DL;
            }
        }

        public string Addr
        {
            get
            {
                return Addr_DL;
            }
        }

        public string Addr2
        {
            get
            {
                return Addr2_DL;
            }
        }

        public string City
        {
            get
            {
                return City_DL;
            }
        }

        public string State
        {
            get
            {
                return State_DL;
            }
        }

        public string Zip
        {
            get
            {
                return Zip_DL;
            }
        }

        public string LicenseNumber
        {
            get
            {
                return Dl_DL;
            }
        }

        public string Exp
        {
            get
            {
                return Exp_DL;
            }
        }

        public string DobYear
        {
            get
            {
                return DobYear_DL;
            }
        }

        public string BirthMonthDay
        {
            get
            {
                return DobMMDD_DL;
            }
        }

        public string DocIssDate
        {
            get
            {
                return DocIssDate_DL;
            }
        }

        public string Height
        {
            get
            {
                return Height_DL;
            }
        }

        public string Weight
        {
            get
            {
                return Wt_DL;
            }
        }

        public string EyeColor
        {
            get
            {
                return Eye_DL;
            }
        }

        public string Sex
        {
            get
            {
                return Sex_DL;
            }
        }

        public string Hair
        {
            get
            {
                return Hair_DL;
            }
        }

        public string DLClass
        {
            get
            {
                return Class_DL;
            }
        }

        public string Rest
        {
            get
            {
                return Rest_DL;
            }
        }

        public string Endr
        {
            get
            {
                return Endr_DL;
            }
        }

        public string Country
        {
            get
            {
                return Country_DL;
            }
        }

        public string Race
        {
            get
            {
                return Race_DL;
            }
        }

        public string SSN
        {
            get
            {
                return SSN_DL;
            }
        }

        public string Rank
        {
            get
            {
                return Rank_DL;
            }
        }

        public string ScanSN
        {
            get
            {
                return ScannerSN;
            }
        }

        /// <summary>
        /// Returns the Problem flags and also leaves them in Problem. A null scan throws at the
        /// first decode, outside any catch, after the fields below have been blanked.
        /// </summary>
        public int Parse417(byte[] scan)
        {
            State_DL = "";
            City_DL = "";
            Addr_DL = "";
            First_DL = "";
            Last_DL = "";
            Mid_DL = "";
            Title_DL = "";
            Dl_DL = "";
            Exp_DL = "";
            DobYear_DL = "";
            DobMMDD_DL = "";
            Zip_DL = "";
            Height_DL = "";
            Eye_DL = "";
            Sex_DL = "";
            Rest_DL = "";
            Endr_DL = "";
            Class_DL = "";
            Hair_DL = "";
            Wt_DL = "";
            Country_DL = "";
            Race_DL = "";
            DocIssDate_DL = "";
            Addr2_DL = "";
            Rank_DL = "";
            SSN_DL = "";
            Crypto1 = "";
            Crypto2 = "";
            Crypto3 = "";
            // This first decode covers the whole scan and is used only to locate the header
            // marker. rawText is decoded again from the stripped bytes further down.
            rawText = new System.Text.ASCIIEncoding().GetString(scan, 0, scan.Length);
            // The marker must start exactly at index 28. Found there, the text is at least 37
            // characters long, so subtracting 30 below can't go negative. Found elsewhere or
            // absent, nothing is dropped.
            if (rawText.IndexOf(@". ~EBR100") == 28)
            {
                headerOffset = 30;
            }
            else
            {
                headerOffset = 0;
            }
            byte[] stripped = new byte[scan.Length - headerOffset];

            System.Array.Copy(scan, headerOffset, stripped, 0, scan.Length - headerOffset);
            System.Array.Clear(dataBuffer, 0, dataBuffer.Length);
            System.Array.Clear(fieldBuffer, 0, fieldBuffer.Length);
            System.Array.Clear(shortBufferA, 0, shortBufferA.Length);
            System.Array.Clear(shortBufferB, 0, shortBufferB.Length);
            System.Array.Clear(tinyBufferB, 0, tinyBufferB.Length);
            System.Array.Clear(tinyBufferA, 0, tinyBufferA.Length);
            int i;

            rawText = "";
            PDF_String = "";
            Problem = 0;
			unrecognized = true;
            rawText = new System.Text.ASCIIEncoding().GetString(stripped, 0, stripped.Length);
            PDF_String = rawText;

            // Text beyond 2000 bytes stays in rawText but not in dataBuffer. A key found past that
            // point makes Array.Copy throw inside ParseElements, which ends in Problem = 1.
            int copyLength = Math.Min(stripped.Length, dataBuffer.Length);
            for (i = 0; i < copyLength; i++)
            {
                dataBuffer[i] = stripped[i];
                // Zero bytes become spaces, so copied values never hold a zero. BytesToString then
                // stops only at the zero fill after the copied bytes.
                if (dataBuffer[i] == nullByte)
                {
                    dataBuffer[i] = 0x20;			//space
                }
            }

            #region all the config's
            // Each prefix test runs independently.
            if (rawText.StartsWith(@"63601101") || rawText.StartsWith(@"60422601"))
            {
                unrecognized = false;
                Problem = ParseElements(dataBuffer, rawText);
				// These two fields are blanked after ParseElements has set them, so for these
				// prefixes they come back empty.
				SSN_DL = "";
				Rank_DL = "";
            }
            if (rawText.StartsWith(@"60623801") || rawText.StartsWith(@"60360101"))
            {
                unrecognized = false;
                Problem = ParseElements(dataBuffer, rawText);
				SSN_DL = "";
				Rank_DL = "";
            }
            if (rawText.StartsWith(@"60008801"))
            {
                unrecognized = false;
                Problem = ParseElements(dataBuffer, rawText);
            }
            if (rawText.StartsWith(@"63600401"))
            {
                unrecognized = false;
                Problem = ParseElements(dataBuffer, rawText);
            }
            if (rawText.StartsWith(@"63259601"))
            {
                unrecognized = false;
                Problem = ParseElements(dataBuffer, rawText);
            }
            if (rawText.StartsWith(@"64560001"))
            {
                unrecognized = false;
                Problem = ParseElements(dataBuffer, rawText);
            }
            if (rawText.StartsWith(@"63748301"))
            {
                unrecognized = false;
                Problem = ParseElements(dataBuffer, rawText);
            }
            // An empty scan lands here too. Its text is empty, so no prefix matches and the result
            // is 0x800.
            if (unrecognized)
            {
                Problem = 0x00000800;
                System.Array.Clear(dataBuffer, 0, dataBuffer.Length);
                rawText = "";
                return Problem;
            }
            #endregion
			// All nine prefixes are distinct and eight characters long, so at most one block above
			// runs and this is its result.
			return Problem;
        }

        /// <summary>
        /// Fills street, city and state, each from a primary element with one fallback element, and
        /// sets one flag bit per field that stays unread. The separator is byte 1 of data.
        /// </summary>
        private static int ParseElements(byte[] data, string text)
        {
            // Starts each extraction from zero. Parse417 assigns the return value to Problem
            // again, so both hold the same flags.
            Problem = 0;

            int i, j, k;
            // data is always the 2000-byte dataBuffer, so index 1 exists.
            char DATAELEMENTSEPARATOR = (char)data[1];	//init it to something so we never get an error

            // Each element follows one pattern. i is the index just past separator plus key, j is
            // the next separator, and k = j - i is the value length.
            try
            {
                byte[] street = new byte[80];
                i = text.IndexOf(DATAELEMENTSEPARATOR + @"DAG");		//compare the whole thing so we don't get a false match
                if (i != -1)
                {
                    // Skips the separator and the three key letters. If the separator were a line
                    // feed, in "\nDAG12 MAIN ST\n" i lands on "1", j on the second line feed, and
                    // k = 10.
                    i += 4;
                    j = text.IndexOf(DATAELEMENTSEPARATOR, i);
                    k = j - i;

                    // Longer values are cut to the 80-byte buffer, for example a 95-byte street
                    // keeps its first 80 bytes.
                    if (k > street.Length)
                    {
                        k = street.Length;
                    }

                    // A missing closing separator leaves j at -1, and an empty value gives k = 0.
                    // Both set the flag instead of copying.
                    if (j != -1 && k != 0)
                    {
                        System.Array.Copy(data, i, street, 0, k);
                        Addr_DL = BytesToString(street);
                    }
                    else
                    {
                        Problem |= 0x000004;
                    }
                }
                else
                {
                    Problem |= 0x000004;
                }
                //try alternate street 1
                if ((Problem & 0x04) == 0x04)
                {
                    i = text.IndexOf(DATAELEMENTSEPARATOR + @"DAH");		//compare the whole thing so we don't get a false match
                    if (i != -1)
                    {
                        i += 4;
                        j = text.IndexOf(DATAELEMENTSEPARATOR, i);
                        k = j - i;

                        if (k > street.Length)
                        {
                            k = street.Length;
                        }

                        // The fallback accepts an empty value. street is still all zeros because the
                        // primary copied nothing, so Addr_DL becomes empty and the flag is
                        // cleared.
                        if (j != -1)
                        {
                            System.Array.Copy(data, i, street, 0, k);
                            Addr_DL = BytesToString(street);
                            // The flag is known to be set here, so XOR clears it.
                            Problem ^= 0x000004;
                        }
                    }
                }

                // City values are cut to 25 bytes. A 30-character city keeps its first 25.
                byte[] city = new byte[25];
                i = text.IndexOf(DATAELEMENTSEPARATOR + @"DAI");
                if (i != -1)
                {
                    i += 4;
                    j = text.IndexOf(DATAELEMENTSEPARATOR, i);
                    k = j - i;

                    if (k > city.Length)
                    {
                        k = city.Length;
                    }

                    // Same test as k != 0, written with j - i.
                    if (j != -1 && j - i != 0)
                    {
                        System.Array.Copy(data, i, city, 0, k);
                        City_DL = BytesToString(city);
                    }
                    else
                    {
                        Problem |= 0x000008;
                    }
                }
                else
                {
                    Problem |= 0x000008;
                }

                //try alternate City 1
                if ((Problem & 0x08) == 0x08)
                {
                    i = text.IndexOf(DATAELEMENTSEPARATOR + @"DAK");
                    if (i != -1)
                    {
                        i += 4;
                        j = text.IndexOf(DATAELEMENTSEPARATOR, i);
                        k = j - i;

                        if (k > city.Length)
                        {
                            k = city.Length;
                        }

                        if (j != -1)
                        {
                            System.Array.Copy(data, i, city, 0, k);
                            City_DL = BytesToString(city);
                            Problem ^= 0x000008;
                        }
                    }
                }

                // State values are cut to 5 bytes.
                byte[] state = new byte[5];
                i = text.IndexOf(DATAELEMENTSEPARATOR + @"DAJ");
                if (i != -1)
                {
                    i += 4;
                    j = text.IndexOf(DATAELEMENTSEPARATOR, i);
                    k = j - i;

                    if (k > state.Length)
                    {
                        k = state.Length;
                    }

                    if (j != -1 && j - i != 0)
                    {
                        System.Array.Copy(data, i, state, 0, k);
                        State_DL = BytesToString(state);
                    }
                    else
                    {
                        Problem |= 0x000010;
                    }
                }
                else
                {
                    Problem |= 0x000010;
                }
                //try alternate State
                if ((Problem & 0x10) == 0x10)
                {
                    i = text.IndexOf(DATAELEMENTSEPARATOR + @"DAL");
                    if (i != -1)
                    {
                        i += 4;
                        j = text.IndexOf(DATAELEMENTSEPARATOR, i);
                        k = j - i;

                        if (k > state.Length)
                        {
                            k = state.Length;
                        }

                        // As with street and city, this fallback accepts an empty value and still
                        // clears the flag.
                        if (j != -1)
                        {
                            System.Array.Copy(data, i, state, 0, k);
                            State_DL = BytesToString(state);
                            Problem ^= 0x000010;
                        }
                    }
                }
            }
            catch
            {
                // Execution continues after the catch. The fields below still get overwritten.
                Problem = 1;
                // These are the values kept for street, city and state after a throw. Problem = 1
                // also drops any bits set before the throw.
                State_DL = "ERR";
                City_DL = "ERR";
                Addr_DL = "ERR";
                Addr2_DL = "DAD";
            }

            #region other elements
            Dl_DL = "DAQ";
            Addr2_DL = "DAD";
            Zip_DL = "DAK";
            Height_DL = "DAU";
            Hair_DL = "DAZ";
            Rest_DL = "DDD";
            Endr_DL = "DDC";
            Class_DL = "DCA";
            Wt_DL = "DAW";
            Eye_DL = "DAY";
            Sex_DL = "DBC";
            Exp_DL = "DBA";
            DobMMDD_DL = "DBB";
            DobYear_DL = "DBB";
            DocIssDate_DL = "DBD";
            First_DL = "DAC";
            Mid_DL = "DAD";
            Last_DL = "DCS";
            Title_DL = "DAR";
            Country_DL = "DCG";
            Race_DL = "DCL";
            Rank_DL = "DCU";
            SSN_DL = "DCZ";
            #endregion

            #region crypto blocks
            Crypto1 = "DF8";
            Crypto2 = "DF9";
            Crypto3 = "DFA";
            #endregion
            // Only when neither state element was read, a match anywhere in the text sets the
            // state and clears the state flag.
            bool stateUnread = (Problem & 0x10) == 0x10;
            // stateUnread is taken once, before either text match, so setting the state from the
            // first match does not stop the second.
            i = text.IndexOf(@"91FL");
            if (i != -1 && stateUnread)
            {
                State_DL = @"FL";
                Problem &= ~0x000010;
            }

            // When both matches occur, this later assignment wins and State_DL ends as NJ.
            i = text.IndexOf(@"PAS");
            if (i != -1 && stateUnread)
            {
                State_DL = @"NJ";
                Problem &= ~0x000010;
            }
            return Problem;
        }

        /// <summary>
        /// Reads bytes up to the first zero and returns them trimmed. Control bytes below 0x20
        /// become spaces, which writes into the source array.
        /// </summary>
        private static string BytesToString(byte[] source)
		{
            string result = "";
            for (int i = 0; i < source.Length; i++)
            {
                if (source[i] == nullByte)
                {
                    break;
                }
                // A trailing carriage return or line feed becomes a space, and Trim then removes
                // it.
                if (source[i] < 0x20)
                {
                    source[i] = 0x20;
                }
                // Bytes from 0x80 up are cast straight to char, unlike the ASCII decoder, which
                // turns them into "?".
                result += (char)source[i];
            }
            return result.Trim();
        }

        /// <summary>
        /// Runs once before first use. It allocates the shared buffers, whose fixed sizes bound
        /// every copy made during parsing.
        /// </summary>
        static Barcode()
        {
            Version = @"Parse417 Ver 3.4.0.1 08May2013";
            nullByte = 0x00;
            Problem = 0;
            rawText = "";
            PDF_String = "";
            dataBuffer = new byte[2000];
            fieldBuffer = new byte[40];
            shortBufferA = new byte[15];
            shortBufferB = new byte[15];
            tinyBufferA = new byte[5];
            tinyBufferB = new byte[5];
            headerOffset = 0;
        }
    }
}
