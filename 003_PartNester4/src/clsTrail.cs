using System;
using System.Linq;
using System.Text;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace PartNester4
{
    /// <summary>
    /// Keeps the trial state in one registry value under HKEY_CURRENT_USER, at a key path built
    /// from the product name.
    /// </summary>
    public class clsTrail
    {
        public string SubKey;
        // Time is in days because of the original time clock based Code
        // Day Constant = 0
        // Time Constant = 1
        public int DayorTime;

        // max number of days if the day trial is used, max usage count otherwise
        public int MaxTime;

        /// <summary>
        /// Every instance uses a 180-day trial. Callers that want a usage count must change
        /// DayorTime and MaxTime after construction.
        /// </summary>
        public clsTrail() : base()
        {
            // Obtain the application name.
            SubKey = System.Windows.Forms.Application.ProductName;
            // Trial From Code

            // Day Or Time Usage Based Trial . Time based =1, Day Based=0
            DayorTime = 0;
            // Max number of days or max number of usages
            MaxTime = 180;
        }
        // encypt Sub Key,return a string

        private string Encrypt(string value)
        {
            string encrypt;
            // Each UTF-16 byte of SubKey is written out as its decimal value with no separator.
            // For example, the bytes 65,0 become "650", so the key path contains only digits.
            byte[] ch = Encoding.Unicode.GetBytes(SubKey);
            // variable to store encrypted subkey
            string Key = "";
            // Loop through and store value of byte into enkey
            int i;
            var loopTo = default(int);
            loopTo = checked(ch.Count() - 1);
            for (i = 0; i <= loopTo; i++)
                Key = Key + Conversions.ToString(ch[i]);
            encrypt = Key;
            return encrypt;
        }
        /// <summary>
        /// Writes the starting value only when nothing is stored yet, so later calls never reset
        /// the trial.
        /// </summary>
        public void FirstRunDate()
        {
            // value of subkey
            string regpath = Encrypt(SubKey);
            // Add Time trial to initialize i.e check back later to see if it has been used before for time trial
            string dt = Conversions.ToString(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\" + regpath, "Value", "First"));
            // Date/Time values we'll store in the registry.
            string strDate;
            // Convert the Date-Time to a string.
            DateTime Dt1 = DateTime.Now;
            // ToBinary keeps the DateTime kind along with the ticks, so FromBinary in CheckTime
            // can rebuild the same instant from the stored number.
            long ln = Dt1.ToBinary();
            strDate = Conversions.ToString(ln);
            // If the registry key does not exist yet the value is null
            if (dt is null)
            {
                if (DayorTime == 0)
                {
                    My.MyProject.Computer.Registry.CurrentUser.CreateSubKey(regpath);
                    My.MyProject.Computer.Registry.SetValue("HKEY_CURRENT_USER\\" + regpath, "Value", strDate);
                }
                // timer
                else
                {
                    My.MyProject.Computer.Registry.CurrentUser.CreateSubKey(regpath);
                    My.MyProject.Computer.Registry.SetValue("HKEY_CURRENT_USER\\" + regpath, "Value", "0");
                }
            }
        }

        // perform check if trail expired
        public bool CheckTime()
        {
            // Returns true while the trial is still valid. A value equal to MaxTime still counts
            // as valid.
            bool Checktime;
            string dt;
            string regpath = Encrypt(SubKey);

            dt = Conversions.ToString(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\" + regpath, "Value", "First"));

            // use day based trial. it uses a binary number so check on that
            if (DayorTime == 0)

            {
                // Val reads the leading numeric part of the string, and Round makes it a long for
                // FromBinary. The literal "First" makes Val return 0.
                DateTime dt2 = DateTime.FromBinary((long)Math.Round(Conversion.Val(dt)));
                TimeSpan DateDiff = DateTime.Now - dt2;
                double DD = DateDiff.TotalDays;
                if (DD > MaxTime)
                {
                    Checktime = false;
                }
                else
                {
                    Checktime = true;
                }
            }
            // timer mode
            else
            {
                if (Conversions.ToDouble(dt) > MaxTime)
                {
                    Checktime = false;
                }
                else
                {
                    Checktime = true;
                }
            }

            return Checktime;
        }

        /// <summary>
        /// Reads the stored text and adds Newvalue with late-bound VB addition, then writes the
        /// result back. Passing 1 counts one more run.
        /// </summary>
        public void AddUsage(object Newvalue)
        {
            string regpath = Encrypt(SubKey);
            string remtxt = Conversions.ToString(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\" + regpath, "Value", "First"));

            // add 1 run given
            remtxt = Conversions.ToString(Operators.AddObject(remtxt, Newvalue));
            My.MyProject.Computer.Registry.SetValue("HKEY_CURRENT_USER\\" + regpath, "Value", remtxt);
        }

        /// <summary>
        /// Returns days left as a fractional number in day mode, or uses left otherwise. It becomes
        /// negative once the limit has passed.
        /// </summary>
        public string GetRemaining()
        {
            string Remaining;
            string regpath = Encrypt(SubKey);
            string dt = Conversions.ToString(My.MyProject.Computer.Registry.GetValue("HKEY_CURRENT_USER\\" + regpath, "Value", "First"));
            if (DayorTime == 0)
            {
                DateTime dt2 = DateTime.FromBinary((long)Math.Round(Conversion.Val(dt)));
                TimeSpan DateDiff = DateTime.Now - dt2;
                double DD = DateDiff.TotalDays;
                Remaining = Conversions.ToString(MaxTime - DD);
            }
            else
            {
                Remaining = Conversions.ToString(MaxTime - Conversions.ToDouble(dt));
            }

            return Remaining;
        }
    }
}
