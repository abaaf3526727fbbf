/*
 * Validates a premium or trial license stored in registry values read through ModifyRegistry:
 * "CIMS2" holds the premium entry and "CIMS" the trial entry. Each value is decrypted by
 * DecryptKey and split on '@' into an application key, an unlock key and a day/month/year date.
 * chkLicense and chkTrialLicense run validateAppKey for the application key's checksum rules, then
 * an unlock-key validator that ties the key to the four-character code from getMachineCode. The
 * trial path also stores the date in regDate and sets chkExpiry, which licenseIsExpired and
 * funlicenseExpired read later, so chkTrialLicense must run first on the same instance.
 */
using System;
using System.Security.Cryptography;
using System.Data.SqlClient;
using System.Windows.Forms;
using VELLENO;
using VELLENO.Class;
using System.Management;
using Microsoft.VisualBasic;
using Volume;

namespace VELLENO.Class
{
    /// <summary>
    /// State lives in instance fields shared between calls, so the expiry checks only see the trial
    /// date on the instance that ran chkTrialLicense.
    /// </summary>
    class CheckLicenseExpiry
    {
        /// <summary>
        /// Every Read here passes a value name, and an empty result is treated as no license
        /// stored.
        /// </summary>
        ModifyRegistry ModReg = new ModifyRegistry();
        ControlClass cont = new ControlClass();

        #region properties

        /// <summary>
        /// Trial is set by chkTrialLicense and lic_Expired by funlicenseExpired; Premium is not
        /// assigned in this class.
        /// </summary>
        public string _premium = "";
        public string _trial = "";
        public string _licExpired = "";

        public string Premium
        {
            get { return _premium; }
            set { _premium = value; }
        }
        public string Trial
        {
            get { return _trial; }
            set { _trial = value; }
        }
        public string lic_Expired
        {
            get { return _licExpired; }
            set { _licExpired = value; }
        }

        #endregion

        #region global varaiables

        // license dates
        DateTime regDate = new DateTime();
        /// <summary>
        /// Set to true only by chkTrialLicense once a trial entry exists; funlicenseExpired reads
        /// it.
        /// </summary>
        bool chkExpiry = false;

        // Keys
        string app;             // for component key
        string ulk;             // for module key
        /// <summary>
        /// Holds the last baseboard serial read by getMachineCode and keeps it between calls.
        /// </summary>
        string MAC_Address = string.Empty;

        /// <summary>
        /// Hold the decrypted premium and trial entries after chkLicense and chkTrialLicense run.
        /// </summary>
        string strRegister = "";
        string strTrialRegister = "";

        object chkKey = new object();


        /// <summary>
        /// Working state for getMachineCode: the six-character left and right slices of the serial
        /// and the numeric and formatted code.
        /// </summary>
        string strLeftSerial, strRightSerial;
        double MachineCode;
        string MachineCodeStr;
        int count;


        // Invlaid Keys
        string invalidAppKeyMessage = "Invalid Application Key.\nPlease contact Bellaro Solutions Pvt. Ltd.";
        /// <summary>
        /// Passed to getSettings.Message_Error whenever an application key or unlock key rule
        /// fails.
        /// </summary>
        string invalidUnlockKeyMessage = "Invalid Unlock Key.\nPlease contact Bellaro Solutions Pvt. Ltd.";
        #endregion

        // check whether the product is valid or not
        public bool chkLicense()
        {
            // Returns true only when a premium entry exists and both its application key and
            // unlock key validate.
            DateTime issueDate = new DateTime();
            // An empty registry value means no premium license, so the method stops before
            // decrypting.
            strRegister = ModReg.Read("CIMS2");

            if (strRegister == "")
            { 
                return false;
            }

            strRegister = this.DecryptKey(strRegister);

            // The decrypted text needs at least three '@'-separated fields; fewer makes the
            // keyParts indexing throw IndexOutOfRangeException, which is not caught here.
            chkKey = strRegister.Split('@');
            string[] keyParts = (string[])chkKey;
            app = keyParts[0].ToString();
            ulk = keyParts[1].ToString();

            // The date separator is tried as '/', then '-', then '.', keeping the first split that
            // yields three parts.
            string[] dateParts = keyParts[2].Split('/');
            if (dateParts.Length != 3)
            {
                dateParts = keyParts[2].Split('-');
            }
            if (dateParts.Length != 3)
            {
                dateParts = keyParts[2].Split('.');
            }


            try
            {
                // Parts are read as day, month, year; non-numeric text or an impossible date
                // throws, and the handler leaves issueDate at DateTime's default.
                issueDate = Convert.ToDateTime(new System.DateTime(Convert.ToInt16(dateParts[2]), Convert.ToInt16(dateParts[1]), Convert.ToInt16(dateParts[0])));
            }
            catch (Exception)
            {
                ;
            }

            // The application key must be nonempty and pass validateAppKey before the unlock key
            // is examined; a failing validator has already shown its own message.
            if (app == "")
            {
                return false;
            }
            else if (!this.validateAppKey(app))
            {
                return false;
            }


            // validating the unlock key if exists
            if (ulk == "")
            {
                return false;
            }
            else if (!this.validateUnlockKey(ulk))
            {
                return false;
            }
            else
            {
                return true;
            }
        }

        //Check for Trial
        public bool chkTrialLicense()
        {
            // Trial is set before the registry read, so it is set even when no trial entry exists.
            Trial = "TrialVersion";
            strTrialRegister = ModReg.Read("CIMS");
            
            if (strTrialRegister == "")
            {
                return false;
            }

            // chkExpiry is set before decryption and validation, so funlicenseExpired reports
            // expiry for any instance that found a trial entry, even if its keys then fail.
            chkExpiry = true;
            strTrialRegister = this.DecryptKey(strTrialRegister);

            chkKey = strTrialRegister.Split('@');
            string[] keyParts = (string[])chkKey;
            app = keyParts[0].ToString();
            ulk = keyParts[1].ToString();

            string[] dateParts = keyParts[2].Split('/');
            if (dateParts.Length != 3)
            {
                dateParts = keyParts[2].Split('-');
            }
            if (dateParts.Length != 3)
            {
                dateParts = keyParts[2].Split('.');
            }

            try
            {
                // The parsed date goes into regDate, which licenseIsExpired measures the trial
                // window from; on a parse failure regDate keeps its earlier value.
                regDate = Convert.ToDateTime(new System.DateTime(Convert.ToInt16(dateParts[2]), Convert.ToInt16(dateParts[1]), Convert.ToInt16(dateParts[0])));
            }
            catch (Exception)
            {
                ;
            }
            if (app == "")
            {
                return false;
            }
            else if (!this.validateAppKey(app))
            {
                return false;
            }

            // validating the unlock key if exists
            if (ulk == "")
            {
                return false;
            }
            else if (!this.validateTrialUnlockKey(ulk))
            {
                // Trial unlock keys are checked by validateTrialUnlockKey, which compares
                // different key characters than validateUnlockKey.
                return false;
            }
            else
            {
                // Check Expiry
                if (chkExpiry)
                {
                    // licenseIsExpired returns false when today is outside the trial window, so
                    // false here means the trial has run out and the warning is shown.
                    if (!this.licenseIsExpired())
                    {
                        getSettings.Message_Warning("Your trial version has expired. Please contact Bellaro Solutions Pvt. Ltd. for obtaining premium license for unlimited usage.");
                        return false;
                    }
                }
                return true;
            }
        }

        // to decrypt the key
        public string DecryptKey(string str)
        {
            short charAscii;
            string output = "";
            char ch;

            // Each character's code is reduced by 6 and prepended, so the output is the input
            // reversed and shifted: "ih" gives "c", then "b" is prepended, giving "bc". Empty
            // input returns an empty string; a code below 6 makes Convert.ToChar throw on the
            // negative value.
            foreach (char c in str)
            {
                ch = Convert.ToChar(c);
                charAscii = Convert.ToInt16(ch);
                output = Convert.ToChar((charAscii - 6)) + output;
            }
            return output;
        }


        // validate the application key
        private bool validateAppKey(string p_key)
        {
            // Expects five '-'-separated groups of exactly five characters; fewer groups throw
            // IndexOutOfRangeException on the indexing, and extra groups are ignored. Every failed
            // rule shows the invalid application key message and returns false.
            int i = 0;
            string key = "";
            string ppk = "";
            string keyDigits = "";
            string codeDigits = "";
            int sum = 0;

            string[] appKeyParts = p_key.Split('-');
            string key1 = appKeyParts[0];
            string key2 = appKeyParts[1];
            string key3 = appKeyParts[2];
            string key4 = appKeyParts[3];
            string key5 = appKeyParts[4];

            // check if any key part is empty
            if (key1.Trim() == "" || key2.Trim() == "" || key3.Trim() == "" || key4.Trim() == "" || key5.Trim() == "")
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }

            // check the length of each key
            if (key1.Length != 5 || key2.Length != 5 || key3.Length != 5 || key4.Length != 5 || key5.Length != 5)
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }

            // check the first and last match
            if (key1.Substring(0, 1) != key5.Substring(key5.Length - 1, 1))
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }

            // Write the key
            string combined = key1 + key2 + key3 + key4 + key5;

            // Rearrange the key
            key = combined.Substring(0, 3) + combined.Substring(5, 2) + combined.Substring(8, 1) + combined.Substring(13, 3) + combined.Substring(18, 1);
            // From the 25-character string, key takes positions 0-2, 5-6, 8, 13-15 and 18, and ppk
            // takes 3-4, 7, 9-12, 16-17 and 19, ten characters each; positions 20-24 form check.
            ppk = combined.Substring(3, 2) + combined.Substring(7, 1) + combined.Substring(9, 4) + combined.Substring(16, 2) + combined.Substring(19, 1);

            // Check components
            string check = combined.Substring(combined.Length - 5, 5);

            // validate
            if (check.Substring(0, 1) != key.Substring(4, 1))
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }
            // Mapped back to positions, these rules require check's first character to equal
            // combined[6], its second combined[3] and its last combined[0].
            if (check.Substring(1, 1) != ppk.Substring(0, 1))
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }
            if (check.Substring(check.Length - 1, 1) != key.Substring(0, 1))
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }

            // check key
            for (i = 0; i < ppk.Length; i++)
            {
                // Each ppk character maps to the last decimal digit of its code minus 48, so '7'
                // gives 7 and 'A' (65-48=17) also gives 7. Each key character maps to the last
                // digit of its raw code, so 'e' (101) gives 1. The two ten-digit strings must
                // match position by position.
                keyDigits += Convert.ToString((Convert.ToChar(ppk.Substring(i, 1)) - 48)).Substring(Convert.ToString((Convert.ToChar(ppk.Substring(i, 1)) - 48)).Length - 1, 1);
            }
            for (i = 0; i < key.Length; i++)
            {
                codeDigits += Convert.ToString((int)Convert.ToChar(key.Substring(i, 1))).Substring(Convert.ToString((int)Convert.ToChar(key.Substring(i, 1))).Length - 1, 1);
            }
            if (keyDigits != codeDigits)
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }

            int sum1 = 0;
            string digit;
            for (i = 0; i < ppk.Length; i++)
            {
                // The mapped ppk digits are summed, and the sum's decimal text must equal check's
                // third and fourth characters mapped the same way; digits summing to 45 need those
                // two characters to map to "4" and "5".
                sum1 = Convert.ToChar(ppk.Substring(i, 1));
                digit = Convert.ToString((Convert.ToChar(ppk.Substring(i, 1)) - 48)).Substring(Convert.ToString((Convert.ToChar(ppk.Substring(i, 1)) - 48)).Length - 1, 1);
                sum += Convert.ToInt32(digit);
            }
            key = sum.ToString();
            check = check.Substring(2, 2);
            check = Convert.ToString((Convert.ToChar(check.Substring(0, 1)) - 48)).Substring(Convert.ToString((Convert.ToChar(check.Substring(0, 1)) - 48)).Length - 1, 1) + Convert.ToString((Convert.ToChar(check.Substring(1, 1)) - 48)).Substring(Convert.ToString((Convert.ToChar(check.Substring(1, 1)) - 48)).Length - 1, 1);

            if (key != check)
            {
                getSettings.Message_Error(this.invalidAppKeyMessage);
                return false;
            }

            return true;
        }


        // validate the license unlock key
        private bool validateTrialUnlockKey(string u_key)
        {
            // Expects at least five '-'-separated groups, the first four at least six characters
            // long and the fifth at least five, and a nonempty key; otherwise Substring or
            // indexing throws, and nothing here catches it.
            string SSP = "";

            //First Authentication
            string String = "";
            // All characters but the last are summed by code and reduced to one digit by repeated
            // digit sums. A code sum of 1234 becomes 10, then 1, so the key must end in '1'.
            String = u_key.Replace("-", "");
            string strr = String.Substring(0, String.Length - 1);
            int aspv = 0;
            for (int i = 0; i < strr.Length; i++)
            {
                aspv += Convert.ToChar(strr.Substring(i, 1));
            }
            strr = aspv.ToString();
            while (strr.Length > 1)
            {
                aspv = 0;
                for (int i = 0; i < strr.Length; i++)
                {
                    aspv += Convert.ToInt32(strr.Substring(i, 1));
                }
                strr = aspv.ToString();
            }
            // Adding 48 turns the single digit back into its character.
            strr = Convert.ToString((char)(48 + Convert.ToInt32(strr)));
            if (strr != u_key.Substring(u_key.Length - 1, 1))
            {
                getSettings.Message_Error(this.invalidUnlockKeyMessage);
                return false;
            }


            // authenticate for module
            string modGuid;
            string unlockKey = u_key.ToString();
            string[] unLock = new string[5];
            unLock = unlockKey.Split('-');
            string t1 = unLock[0].Substring(4, 1) + unLock[1].Substring(4, 1) + unLock[2].Substring(4, 1) + unLock[3].Substring(4, 1) + unLock[4].Substring(4, 1);//1st
            string t2 = unLock[4].Substring(3, 1) + unLock[3].Substring(3, 1) + unLock[2].Substring(3, 1) + unLock[1].Substring(3, 1) + unLock[0].Substring(3, 1);//3rd
            string t3 = unLock[0].Substring(0, 1) + unLock[1].Substring(0, 1) + unLock[2].Substring(0, 1) + unLock[3].Substring(0, 1) + unLock[4].Substring(0, 1);//2
            string t4 = unLock[0].Substring(2, 1) + unLock[1].Substring(2, 1) + unLock[2].Substring(2, 1) + unLock[3].Substring(2, 1) + unLock[4].Substring(2, 1);//4th
            string t5 = unLock[4].Substring(1, 1) + unLock[3].Substring(1, 1) + unLock[2].Substring(1, 1) + unLock[1].Substring(1, 1) + unLock[0].Substring(1, 1);//5th
            // The code is rebuilt from the sixth character of groups four, three, two and one, in
            // that order, and must equal the four characters from getMachineCode.
            modGuid = (unLock[3].Substring(5, 1) + unLock[2].Substring(5, 1) + unLock[1].Substring(5, 1) + unLock[0].Substring(5, 1)).ToString();

            SSP = getMachineCode();
            if (modGuid != SSP)
            {
                getSettings.Message_Error(this.invalidUnlockKeyMessage);
                return false;
            }
            return true;
        }

        // validate the license unlock key
        private bool validateUnlockKey(string u_key)
        {
            // Uses the same last-character checksum as validateTrialUnlockKey and needs five
            // groups of at least five characters; only the characters compared with the machine
            // code differ.
            string SSP = "";

            //First Authentication
            string String = "";
            String = u_key.Replace("-", "");
            string strr = String.Substring(0, String.Length - 1);
            int aspv = 0;
            for (int i = 0; i < strr.Length; i++)
            {
                aspv += Convert.ToChar(strr.Substring(i, 1));
            }
            strr = aspv.ToString();
            while (strr.Length > 1)
            {
                aspv = 0;
                for (int i = 0; i < strr.Length; i++)
                {
                    aspv += Convert.ToInt32(strr.Substring(i, 1));
                }
                strr = aspv.ToString();
            }
            strr = Convert.ToString((char)(48 + Convert.ToInt32(strr)));
            if (strr != u_key.Substring(u_key.Length - 1, 1))
            {
                getSettings.Message_Error(this.invalidUnlockKeyMessage);
                return false;
            }


            // authenticate for module
            string modGuid;
            string unlockKey = u_key.ToString();
            string[] unLock = new string[5];
            unLock = unlockKey.Split('-');
            string t1 = unLock[0].Substring(4, 1) + unLock[1].Substring(4, 1) + unLock[2].Substring(4, 1) + unLock[3].Substring(4, 1) + unLock[4].Substring(4, 1);//1st
            string t2 = unLock[4].Substring(3, 1) + unLock[3].Substring(3, 1) + unLock[2].Substring(3, 1) + unLock[1].Substring(3, 1) + unLock[0].Substring(3, 1);//3rd
            string t3 = unLock[0].Substring(0, 1) + unLock[1].Substring(0, 1) + unLock[2].Substring(0, 1) + unLock[3].Substring(0, 1) + unLock[4].Substring(0, 1);//2
            string t4 = unLock[0].Substring(2, 1) + unLock[1].Substring(2, 1) + unLock[2].Substring(2, 1) + unLock[3].Substring(2, 1) + unLock[4].Substring(2, 1);//4th
            string t5 = unLock[4].Substring(1, 1) + unLock[3].Substring(1, 1) + unLock[2].Substring(1, 1) + unLock[1].Substring(1, 1) + unLock[0].Substring(1, 1);//5th
            // Here the code is taken from the first characters of groups three, two, one and four,
            // in that order.
            modGuid = (unLock[2].Substring(0, 1) + unLock[1].Substring(0, 1) + unLock[0].Substring(0, 1) + unLock[3].Substring(0, 1)).ToString();


            SSP = getMachineCode();

            if (modGuid != SSP)
            {
                getSettings.Message_Error(this.invalidUnlockKeyMessage);
                return false;
            }
            return true;
        }


        #region For Hard Disk
        /// <summary>
        /// Derives a four-character code from the baseboard serial number queried through WMI, or
        /// from the C: volume serial when the query throws.
        /// </summary>
        private string getMachineCode()
        {
            try
            {
                ManagementObjectSearcher MOS = new ManagementObjectSearcher("Select * From Win32_BaseBoard");

                foreach (ManagementObject mo in MOS.Get())
                {
                    // With several baseboard objects the last serial wins; a null SerialNumber
                    // throws on ToString and takes the fallback path.
                    MAC_Address = mo["SerialNumber"].ToString().Trim();
                }
            }
            catch (System.Exception)
            {
                // The fallback returns the last four characters of the volume serial text directly
                // and skips the arithmetic below; text shorter than four characters makes
                // Substring throw outside any handler.
                string ssds = "";
                Volume.GetVol gvl = new GetVol();
                ssds = gvl.GetVolumeSerial("C");
                ssds = ssds.Substring(ssds.Length - 4, 4);
                return ssds;
            }


            // Left and Right each take up to six characters, so a serial of six or fewer
            // characters gives both slices the same text.
            strLeftSerial = Strings.Left(MAC_Address, 6);
            strRightSerial = Strings.Right(MAC_Address, 6);

            long i;
            long sum = 0, sum1 = 0;
            // Mid is 1-based and the loop stops before Length, so only characters 1 to 5 of a
            // six-character slice are summed by code.
            for (i = 1; i < strLeftSerial.Length; i++)
            {
                var c = Strings.Mid(strLeftSerial, (int)i, 1);
                foreach (var s in c)
                {
                    sum += Convert.ToInt32(s);
                }
            }
            for (i = 1; i < strRightSerial.Length; i++)
            {
                var c = Strings.Mid(strRightSerial, (int)i, 1);
                foreach (var s in c)
                {
                    sum1 += Convert.ToInt32(s);
                }
            }
            // For example, sum 300 and sum1 400 give 400*99 + 300*88 = 66000, formatted "66000";
            // smaller values are zero-padded to five digits.
            MachineCode = (sum1 * 99) + (sum * 88);
            MachineCodeStr = Strings.Format(MachineCode, "00000");
            int totalSum;
            totalSum = Convert.ToInt32(sum + sum1);
            double quotient;
            long remainder;
            // The quotient of (sum + sum1) / 2 picks the slice: zero keeps the last four
            // characters and any other value the first four. The example above (total 700,
            // quotient 350) returns "6600"; an empty serial gives "00000" and quotient zero, so
            // "0000".
            quotient = Math.DivRem(totalSum, 2, out remainder);
            if (quotient == 0)
            {
                MachineCodeStr = Strings.Mid(MachineCodeStr, MachineCodeStr.Length - 4 + 1, 4);
            }
            else
            {
                MachineCodeStr = Strings.Mid(MachineCodeStr, 1, 4);
            }
            return MachineCodeStr;
        }
        #endregion

        #region customString
        public DateTime getIssueDate()
        {
            // Rereads and decrypts the premium entry independently of chkLicense and returns its
            // date; an absent entry or unparsable date returns DateTime's default, while fewer
            // than three fields still throw.
            string strIssueDate = "";
            DateTime issueDate = new DateTime();
            object chkKey1 = new object();
            strIssueDate = ModReg.Read("CIMS2");
            if (strIssueDate != "")
            {
                strIssueDate = this.DecryptKey(strIssueDate);
                chkKey1 = strIssueDate.Split('@');
                string[] keyParts = (string[])chkKey1;
                string[] dateParts = keyParts[2].Split('/');
                if (dateParts.Length != 3)
                {
                    dateParts = keyParts[2].Split('-');
                }
                if (dateParts.Length != 3)
                {
                    dateParts = keyParts[2].Split('.');
                }
                try
                {
                    issueDate = Convert.ToDateTime(new System.DateTime(Convert.ToInt16(dateParts[2]), Convert.ToInt16(dateParts[1]), Convert.ToInt16(dateParts[0])));
                }
                catch (Exception)
                {
                    ;
                }
            }
            return issueDate;
        }
        #endregion



        public string funlicenseExpired()
        {
            // Returns "licenseIsExpired", passed through a new license form's Licence_Expired
            // property, whenever chkExpiry is set on this instance, and an empty string otherwise;
            // it checks no dates itself.
            if (chkExpiry==true)
            {
                lic_Expired = "";
                VELLENO.Forms.license licen = new VELLENO.Forms.license();
                lic_Expired = "licenseIsExpired";
                licen.Licence_Expired = lic_Expired;
                return licen.Licence_Expired;
            }
            else
            {
                return "";
            }
        }


        // Check Expiry for trial version
        public bool licenseIsExpired()
        {
            // Returns true while the trial is usable and false once it is not, measured from the
            // regDate that chkTrialLicense stored on this instance.
            DateTime todayDate = DateTime.Now.Date;
            int lic_limit = 3;   //for 3 days trial
            // The window runs from regDate through regDate plus 3 days: with regDate on day 10,
            // days 10 to 13 return true and day 14 returns false. On a fresh instance regDate is
            // DateTime's default, so the window is long past and the result is false.
            DateTime trialEnd = regDate.AddDays(lic_limit);
            strTrialRegister = ModReg.Read("CIMS");
            
            // A missing trial entry returns true.
            if (strTrialRegister == "")
            { 
                return true;
            }
            // A regDate later than today also returns false.
            if (trialEnd < todayDate || regDate > todayDate)
            {
                return false;
            }
            return true;
        }
    }
}
