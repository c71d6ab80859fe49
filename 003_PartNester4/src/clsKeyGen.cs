/*
 * Builds and checks user registration codes. MakeuserCode turns a name's first five characters,
 * its reversed last five, today's date, a program level and a version into one dash-separated list
 * of numbers. GetUserName and GetProgramElevel split such a code at fixed positions, decode each
 * group and compare the result with the name and version passed in. Both checkers also reject a
 * code whose embedded date is more than 365 days before the date held in the assembly description.
 * Both store the decoded level, version and date in the public fields.
 */
using System;
using System.Security.Cryptography;

using System.Windows.Forms;
using System.Reflection;


using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    public class clsKeyGen
    {
        /// <summary>
        /// Set by GetProgramElevel to the code it was given, once the date check passes.
        /// </summary>
        public string UserCode;       
        public string UserName;
        /// <summary>
        /// Date embedded in the last checked code, parsed from its eight date groups.
        /// </summary>
        public DateTime UserDate;
        /// <summary>
        /// Decoded level text from the code's group at index 18; GetProgramElevel converts it to an
        /// integer.
        /// </summary>
        public string ProgramLevel;
        /// <summary>
        /// Holds the decoded version after a check; GetProgramElevel then overwrites it with the
        /// caller's VerNo.
        /// </summary>
        public string VersionNumber;

        /// <summary>
        /// Multiplies each character's UTF-16 value by RamdomNo and joins the products with dashes,
        /// giving one number per character; for example "ab" with 2 gives 97*2 and 98*2, so
        /// "194-196". The checked multiply throws OverflowException if a product exceeds int range,
        /// and an empty input gives an empty string.
        /// </summary>
        public string Encode(string input, int RamdomNo)
        {
            string functionReturnValue = null;
            string outstr = "";
            string inputstring = input;
            int i = 0;
            for (i = 0; i < inputstring.Length; i++)
            {
                int code = checked(inputstring[i] * RamdomNo);
                outstr = outstr + code + "-";
            }
            // The loop leaves a dash after every number, and only that trailing dash is removed
            // here.
            functionReturnValue = outstr.Trim('-');
            return functionReturnValue;
        }

        /// <summary>
        /// Reverses Encode by dividing each dash-separated number by RamdomNo, rounding it and
        /// turning it back into a character, so "194-196" with 2 gives "ab".
        /// </summary>
        public string Decode(string encodedString, int RamdomNo)
        {
            string functionReturnValue = null;
            int i;
            string encodedstr = "";
            //We need to split the string into array items of the encoded array
            string[] itemarry = encodedString.Split('-');

            foreach (string item in itemarry)
            {
                int temp;
                // Items that are not integers, such as the empty item left by a trailing dash, are
                // skipped rather than failing the decode.
                if (int.TryParse(item, out temp))
                {
                    i = checked((int)Math.Round(temp / (double)RamdomNo));
                    encodedstr = encodedstr + Conversions.ToString(Strings.ChrW(i));
                }
            }
            functionReturnValue = encodedstr;
            return functionReturnValue;
        }

        /// <summary>
        /// Returns a string boxed as object. The date, level and version use multipliers 12, 16 and
        /// 14, and the name parts use 123 and 28. The checkers decode with the same numbers, so
        /// changing one side breaks every existing code.
        /// </summary>
        public object MakeuserCode(string UserName, string ProLevel, string VerNo)
        {
            object functionReturnValue = null;
            int i;
            string Day;
            string DayE;
            string ProLevelE;
            string VerNoE;
            string UserNamestr;
            string at;
            string part1 = null;
            string part2 = null;
            string Code = null;
            DateTime dt = DateTime.Now;
            // Eight digits, so the date always takes eight groups, which the checkers expect at
            // indices 10 to 17.
            Day = dt.ToString("yyyyMMdd");
            DayE = Encode(Day, 12);
            ProLevelE = Encode(ProLevel, 16);
            VerNoE = Encode(VerNo, 14);
            // Spaces are dropped before slicing, so "Jo Smithson" is handled as "JoSmithson".
            UserNamestr = UserName.Replace(" ", "");
            if (UserNamestr.Length < 5)
                MessageBox.Show("Not long Enough");
            // First five characters, e.g. "JoSmi" from "JoSmithson".
            for (i = 0; i <= 4; i++)
                part1 = part1 + Conversions.ToString(UserNamestr[i]);
            // Last five characters in reverse order, e.g. "nosht" from "JoSmithson".
            for (i = UserNamestr.Length - 1; i >= UserNamestr.Length - 5; i -= 1)
                part2 = part2 + Conversions.ToString(UserNamestr[i]);


            at = Encode(part1, 123);
            Code = Encode(part2, 28);
            Console.WriteLine(at.Length);
            Console.WriteLine(Code.Length);
            // Groups run name start (5), reversed name end (5), date (8), level, then version. The
            // checkers find level and version at indices 18 and 19, so each must be a single
            // character.
            functionReturnValue = at + "-" + Code + "-" + DayE + "-" + ProLevelE + "-" + VerNoE;
            return functionReturnValue;
        }

        /// <summary>
        /// Returns a boxed bool. It is true only when the name's first five characters, its
        /// reversed last five and VerNo all match the code, and the code's date is within 365 days
        /// of the assembly date. A null or empty input, fewer than 20 groups or a name shorter than
        /// five characters gives false.
        /// </summary>
        public object GetUserName(string Code, string UserName, string VerNo)
        {
            object functionReturnValue = null;
            int i;
            string[] codearray;
            string DayE = default, VerNoE = default, ProlevelE = default, at = default, ad = default;
            bool KeyOK = false;
            // FirstRunDate is called on every check, before any input is examined.
            clsTrail trail = new clsTrail();
            trail.FirstRunDate();
            if (string.IsNullOrEmpty(Code) | string.IsNullOrEmpty(UserName))
            {
                functionReturnValue = false;
                return functionReturnValue;
            }

            codearray = Code.Split('-');
            // Twenty groups is the least the fixed layout from MakeuserCode needs: 5 + 5 + 8 + 1 +
            // 1.
            if (codearray.Length < 20)
            {
                functionReturnValue = false;
                return functionReturnValue;
            }
            // Indices 10 to 17 hold the date digits despite the variable name, and they are
            // decoded with 12 below.
            for (i = 10; i <= 17; i++)
                ProlevelE = ProlevelE + codearray[i] + "-";
            ProlevelE.Trim('-');

            for (i = 5; i <= 9; i++)
                ad = ad + codearray[i] + "-";
            ad.Trim('-');

            for (i = 0; i <= 4; i++)
                at = at + codearray[i] + "-";
            ad.Trim('-');

            for (i = 19; i <= 19; i++)
                VerNoE = VerNoE + codearray[i] + "-";
            VerNoE.Trim('-');
            for (i = 18; i <= 18; i++)
                DayE = DayE + codearray[i] + "-";
            DayE.Trim('-');


            // Each group is decoded with the multiplier MakeuserCode used for that position: Day
            // is the date, Month the name start and Year the reversed name end.
            var Day = Decode(ProlevelE, 12);
            var Month = Decode(at, 123);
            var Year = Decode(ad, 28);
            ProgramLevel = Decode(DayE, 16);
            VersionNumber = Decode(VerNoE, 14);
            if (UserName.Length < 5)
            {
                functionReturnValue = false;
                return functionReturnValue;
            }

            string start = "";
            string end = "";
            for (i = 0; i <= 4; i++)
                start = start + Conversions.ToString(UserName[i]);
            for (i = UserName.Length - 1; i >= UserName.Length - 5; i -= 1)
                end = end + Conversions.ToString(UserName[i]);
            // The name is compared exactly as given, character for character, with the decoded
            // parts.
            if (start == Month & end == Year & (VerNo ?? "") == VersionNumber)
                KeyOK = true;
            // Throws FormatException if the decoded date is not eight valid yyyyMMdd digits.
            UserDate = DateTime.ParseExact(Day, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
            Assembly assembly = Assembly.GetExecutingAssembly();
            AssemblyDescriptionAttribute assemblyDescriptionAttribute = (AssemblyDescriptionAttribute)Attribute.GetCustomAttribute(assembly, typeof(AssemblyDescriptionAttribute));
            string DT = assemblyDescriptionAttribute == null ? "N/A" : assemblyDescriptionAttribute.Description;
            DateTime ToDay = DateTime.Today;
            // The reference date comes from the assembly description, which must hold a yyyyMMdd
            // date; the current date plays no part in the age check.
            ToDay = DateTime.ParseExact(DT, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
            int Days = (ToDay - UserDate).Days;
            // For example, a key dated 20200101 against an assembly date of 20210315 gives 439
            // days and is rejected.
            if (Days > 365)
            {
                MessageBox.Show("The User codes are for an older version");
                functionReturnValue = false;
                return functionReturnValue;
            }
            // For this one name, the result also depends on clsTrail.CheckTime.
            if (UserName == "GALREDOR Software")
            {
                if (trail.CheckTime() == false)
                    KeyOK = false;
            }

            functionReturnValue = KeyOK;
            return functionReturnValue;
        }

        /// <summary>
        /// Does the same decoding and checks as GetUserName, but returns the decoded program level
        /// as an int when the key matches and 0 otherwise. An empty name stores "Free" as both name
        /// and key under the PN registry key and returns 0.
        /// </summary>
        public int GetProgramElevel(string Code, string UserName, string VerNo)
        {
            int functionReturnValue = 0;
            int i;
            string[] codearray;
            string DayE = default, VerNoE = default, ProlevelE = default, at = default, ad = default;
            bool KeyOK = false;

            if (string.IsNullOrEmpty(UserName))
            {
                My.MyProject.Computer.Registry.SetValue(@"HKEY_CURRENT_USER\Software\PN", "User_Name", "Free");
                My.MyProject.Computer.Registry.SetValue(@"HKEY_CURRENT_USER\Software\PN", "User_Key", "Free");

                functionReturnValue = 0;
                return functionReturnValue;
            }

            codearray = Code.Split('-');
            if ((codearray.Length < 20))
            {
                functionReturnValue = 0;
                return functionReturnValue;
            }
            for (i = 10; i <= 17; i++)
                ProlevelE = ProlevelE + codearray[i] + "-";
            ProlevelE.Trim('-');

            for (i = 5; i <= 9; i++)
                ad = ad + codearray[i] + "-";
            ad.Trim('-');

            for (i = 0; i <= 4; i++)
                at = at + codearray[i] + "-";
            ad.Trim('-');

            for (i = 19; i <= 19; i++)
                VerNoE = VerNoE + codearray[i] + "-";
            VerNoE.Trim('-');
            for (i = 18; i <= 18; i++)
                DayE = DayE + codearray[i] + "-";
            DayE.Trim('-');


            var Day = Decode(ProlevelE, 12);
            var Month = Decode(at, 123);
            var Year = Decode(ad, 28);
            ProgramLevel = Decode(DayE, 16);
            VersionNumber = Decode(VerNoE, 14);


            string start = "";
            string end = "";
            for (i = 0; i <= 4; i++)
                start = start + Conversions.ToString(UserName[i]);
            for (i = UserName.Length - 1; i >= UserName.Length - 5; i -= 1)
                end = end + Conversions.ToString(UserName[i]);
            if (start == Month & end == Year & (VerNo ?? "") == VersionNumber)
                KeyOK = true;
            UserDate = DateTime.ParseExact(Day, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
            Assembly assembly = Assembly.GetExecutingAssembly();
            AssemblyDescriptionAttribute assemblyDescriptionAttribute = (AssemblyDescriptionAttribute)Attribute.GetCustomAttribute(assembly, typeof(AssemblyDescriptionAttribute));
            string DT = assemblyDescriptionAttribute == null ? "N/A" : assemblyDescriptionAttribute.Description;
            DateTime ToDay = DateTime.Today;
            ToDay = DateTime.ParseExact(DT, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
            int Days = (ToDay - UserDate).Days;
            if (Days > 365)
            {
                MessageBox.Show("The User codes are for an older version");
                functionReturnValue = 0;
                return functionReturnValue;
            }

            // Reached only after the age check passes, so the code and the caller's version are
            // kept even when the key does not match.
            UserCode = Code;
            VersionNumber = VerNo;
            if (KeyOK == true)
                functionReturnValue = Conversions.ToInteger(ProgramLevel);
            else
                functionReturnValue = 0;

            return functionReturnValue;
        }



    }

}    
