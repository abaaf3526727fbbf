/*
 * Runs the license dialog. It shows a four-character code computed from the motherboard serial, or
 * from the C volume serial if that fails, and takes an application key and an unlock key typed
 * into five boxes each. On load it decodes any earlier premium (CIMS2) or trial (CIMS) registry
 * record so the stored application key can be refused if entered again. btnOk_Click runs
 * validateControls, then findingError or findingTrialError, which join the boxes with dashes and
 * call validateAppKey and the matching unlock-key check. Only when every check passes is an
 * application key, unlock key and date record encoded by EncryptKey and written to the registry.
 */
using System;
using System.Text;
using System.Windows.Forms;
using VELLENO.Class;
using Microsoft.Win32;
using Microsoft.VisualBasic;
using System.Security;
using System.Management;
using VELLENO;

namespace VELLENO.Forms
{
    public partial class license : System.Windows.Forms.Form 
    {
        /// <summary>
        /// Holds the baseboard serial read by getMachineCode; it is overwritten on every call and
        /// keeps the last board's serial when the query returns several.
        /// </summary>
        private string MAC_Address;
        /// <summary>
        /// First and last six characters of the serial, taken in getMachineCode before the
        /// character codes are summed.
        /// </summary>
        private string strLeftSerial;
        private string strRightSerial;
        /// <summary>
        /// Weighted sum of the two halves' character codes, formatted into MachineCodeStr as at
        /// least five digits.
        /// </summary>
        private double MachineCode;
        private string MachineCodeStr;
        private int count;
        private string _licenseok;
        private string _trialVersion;
        private string licenceok;
        /// <summary>
        /// Dashed key strings rebuilt from the ten boxes by findingError, findingTrialError and
        /// getkeys; btnOk_Click reads them only after one of the finding methods has run, so that
        /// order must be kept.
        /// </summary>
        private StringBuilder applicationKey;
        private StringBuilder UnlockKey;
        /// <summary>
        /// Reset by each finding method before btnOk_Click appends the record, so repeated OK
        /// clicks never write an accumulated record.
        /// </summary>
        private StringBuilder keyToSave;
        /// <summary>
        /// Result of the premium registry write, reported by funLicenceOk; the trial branch of
        /// btnOk_Click declares a local of the same name, so this field reflects premium writes
        /// only.
        /// </summary>
        private bool isWriteSuccess;
        /// <summary>
        /// Application and unlock keys split from the stored record in license_Load; app is
        /// compared with the entered application key to refuse reuse. Both stay null when neither
        /// registry value holds a record.
        /// </summary>
        private string app;
        private string ulk;

        /// <summary>
        /// Holds "licok" after a successful premium write; otherwise it keeps whatever the caller
        /// set.
        /// </summary>
        public string License_Ok
        {
            get { return _licenseok; }
            set { _licenseok = value; }
        }
     
        /// <summary>
        /// When the caller sets this to "trialversion" before the form loads, license_Load disables
        /// the Trial option and selects Premium.
        /// </summary>
        public string TrialVersion
        {
            get { return _trialVersion; }
            set { _trialVersion = value; }
        }

        public string Upgrade_To_Premium
        {
            get { return _upgradeToPremium; }
            set { _upgradeToPremium = value; }
        }      

        public string Licence_Expired
        {
            get { return _licenceExpired; }
            set { _licenceExpired = value; }
        }
        
        /// <summary>
        /// btnOk_Click sets the backing field to "isnotvalid" at the end of every click, whichever
        /// branch ran.
        /// </summary>
        public string validate_key
        {
            get { return _validateKey; }
            set { _validateKey = value; }
        }

        private string _upgradeToPremium = "";
        public string _licenceExpired = "";
        public string _validateKey = "";

        /// <summary>
        /// Registry helper behind every read and write of the CIMS and CIMS2 values.
        /// </summary>
        ModifyRegistry objReg = new ModifyRegistry();

        String strTrialKeyVal = "";
        string strRegister = "";
        string strRegisterTrial = "";
        /// <summary>
        /// validateAppKey and validateUnlockKey show these messages themselves before returning
        /// false, so their callers add no second warning.
        /// </summary>
        string invalidAppKeyMessage = "Invalid license key. Pl. entered exact license key obtained from Bellaro Solutions Pvt. Ltd.";
        string invalidUnlockKeyMessage = "Invalid unlock key. Pl. entered exact unlock key obtained from Bellaro Solutions Pvt. Ltd.";

        public license()
        {
            InitializeComponent();
        }

        private void license_Load(object sender, EventArgs e)
        {
            
            CheckLicenseExpiry clse = new CheckLicenseExpiry();          

            // Forcing Premium here means a caller that marks the session as trial cannot have
            // another trial key registered through this dialog.
            if (TrialVersion == "trialversion")
            {                
                rdbTrial.Enabled = false;
                rdbPremium.Checked = true;
            }
            lblMachineCode.Text = getMachineCode();
            Object o=new object();
            // CIMS2 carries a premium record and CIMS a trial record; the checks below treat an
            // empty string as no record.
            strRegister = objReg.Read("CIMS2");
            strRegisterTrial = objReg.Read("CIMS");
            string[] strTemp;
            // A premium record wins; the trial record is read only when no premium one exists, so
            // app can come from either.
            if (strRegister != "")
            {
                // The decoded text has the form appKey@unlockKey@date, as built in btnOk_Click, so
                // parts 0 and 1 are the two keys.
                strRegister = DecryptKey(strRegister);
                o = strRegister.Split('@');
                strTemp = (string[])o;
                app = strTemp[0].ToString();
                ulk = strTemp[1].ToString();
               
            }
            else if (strRegisterTrial != "")
            {
                strRegisterTrial = DecryptKey(strRegisterTrial);
                o = strRegisterTrial.Split('@');
                strTemp = (string[])o;
                app = strTemp[0].ToString();
                ulk = strTemp[1].ToString();
            }
            
        }

        private void runmain()
        {
            // Application.Run blocks on a message loop until the new frmMainMDI closes.
            System.Windows.Forms.Application.Run(new frmMainMDI());
        }

        private void btnOk_Click(object sender, EventArgs e)
        {            
            // validateControls runs first because its minimum lengths let the unlock-key checks
            // index into every part without going out of range.
            if (validateControls())
            {
                if (rdbPremium.Checked)
                {
                    if (!findingError())
                    {
                        // Record layout is application key, unlock key and today's date in the
                        // settings date format, joined by '@'; license_Load splits on the same
                        // separator.
                        keyToSave.Append(applicationKey.ToString() + "@" + UnlockKey.ToString() + "@" + System.DateTime.Now.Date.ToString(getSettings.s_sDateFormat));
                        // Premium keys go to CIMS2 and trial keys to CIMS, matching the two values
                        // license_Load reads.
                        isWriteSuccess = objReg.Write("CIMS2", EncryptKey(keyToSave.ToString()));

                        if (isWriteSuccess)
                        {
                            // Marks the premium license as accepted for the caller before the
                            // dialog closes with OK.
                            _licenseok = "licok";

                            funLicenceOk();
                            DialogResult = DialogResult.OK;
                            Close();
                        }
                        else
                        {
                            getSettings.Message_Error("Licensing was not successful. Pls try again.");
                        }
                    }
                }
                else if (rdbTrial.Checked)
                {
                    if (!findingTrialError())
                    {
                        keyToSave.Append(applicationKey.ToString() + "@" + UnlockKey.ToString() + "@" + System.DateTime.Now.Date.ToString(getSettings.s_sDateFormat));
                        bool isWriteSuccess = objReg.Write("CIMS", EncryptKey(keyToSave.ToString()));

                        if (isWriteSuccess)
                        {
                            DialogResult = DialogResult.OK;
                            Close();
                        }
                        else
                        {
                            getSettings.Message_Error("Licensing was not successful. Pls try again.");
                        }
                    }
                }
            }            
            // Runs on every click, also after a successful write and Close.
            _validateKey = "isnotvalid";
        }

        /// <summary>
        /// Adds 6 to each character code and prepends the new character, so the output is both
        /// shifted and reversed: "AB" becomes 'G' then 'H' in front, "HG". DecryptKey undoes both
        /// steps.
        /// </summary>
        string EncryptKey(string enc)
        {
            short CharCode;
            string EncyKey = "";
            char encc;
            string temp = enc.ToString();
            for (int i = 0; i < temp.Length; i++)
            {
                encc = temp[i];
                CharCode = Convert.ToInt16(encc);
                EncyKey = Convert.ToChar(CharCode + 6) + EncyKey;
            }
            return EncyKey;
        }

        /// <summary>
        /// Subtracts 6 from each code while prepending, which restores the order: "HG" gives 'B',
        /// then 'A' in front, "AB". A character with a code below 6 makes Convert.ToChar throw an
        /// OverflowException.
        /// </summary>
        string DecryptKey(string str)
        {
            short CharCode;
            string EncyKey = "";
            string temp = str;
            char encc;
            for (int i = 0; i < temp.Length; i++)
            {
                encc = temp[i];
                CharCode = Convert.ToInt16(encc);
                EncyKey = Convert.ToChar(CharCode - 6) + EncyKey;
            }
            return EncyKey;
        }
     
        /// <summary>
        /// Returns true when the keys must be refused, the opposite sense of the validate methods.
        /// It resets the three builders, joins the five boxes of each key with dashes, then checks
        /// in order: same application key as the stored record, empty key, validateAppKey, empty
        /// unlock key, validateUnlockKey.
        /// </summary>
        bool findingError()
        {            
                      
            applicationKey = new StringBuilder();
            UnlockKey = new StringBuilder();
            keyToSave = new StringBuilder();

            TextBox t,u;            

            for (int i = 1; i <= 5; i++)
            {
                
                    // Boxes are looked up by their Name, so renaming one in the designer makes the
                    // lookup return null and the next Text access throw.
                    t = (TextBox)this.Controls["txtAppKey" + i.ToString()];
                    u = (TextBox)this.Controls["txtUnlockKey" + i.ToString()];
                    
                    if (i == 5)
                    {
                        applicationKey.Append(t.Text);
                        UnlockKey.Append(u.Text);                    
                    }
                    else
                    {
                        applicationKey.Append(t.Text + "-");
                        UnlockKey.Append(u.Text + "-");                        
                    }
            }
            
            // When no record was stored app is null, and this comparison never matches.
            if (applicationKey.ToString() == app)
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return true;
            }
            else if(!(applicationKey.Length > 0))
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return true;
            }
            else if (!validateAppKey(applicationKey.ToString()))
            {
                return true;
            }            
            else if (!(UnlockKey.Length > 0))
            {
                getSettings.Message_Warning(invalidUnlockKeyMessage);
                return true;
            }
            else if(!validateUnlockKey(UnlockKey.ToString()))
            {
                return true;
            }
            
            return false;
        }
        /// <summary>
        /// Builds the same dashed strings into applicationKey and UnlockKey; strings are passed by
        /// value, so the two assignments at the end do not reach the caller, and the fields are the
        /// only output.
        /// </summary>
        private void getkeys(string appkey, string unlockkey)
        {

            applicationKey = new StringBuilder();
            UnlockKey = new StringBuilder();

            TextBox t, u;

            for (int i = 1; i <= 5; i++)
            {

                t = (TextBox)this.Controls["txtAppKey" + i.ToString()];
                u = (TextBox)this.Controls["txtUnlockKey" + i.ToString()];

                if (i == 5)
                {
                    applicationKey.Append(t.Text);
                    UnlockKey.Append(u.Text);
                }
                else
                {
                    applicationKey.Append(t.Text + "-");
                    UnlockKey.Append(u.Text + "-");
                }
            }

            appkey = applicationKey.ToString();
            unlockkey = UnlockKey.ToString();
           
        }       

        /// <summary>
        /// Expects five dash-separated parts; callers always build five, and fewer would make
        /// appstr[4] throw. Each part must be non-blank and exactly five characters, and the first
        /// character of part 1 must match the last of part 5.
        /// </summary>
        bool validateAppKey(string p_key)
        {
                       
            int i;
            string str1, str2, str3, str4;
            string sum1 = "";
            string sum2 = "";
            int wsum2 = 0;
            object o;

            string[] appstr = p_key.Split('-');
            string pn1 = appstr[0];
            string pn2 = appstr[1];
            string pn3 = appstr[2];
            string pn4 = appstr[3];
            string pn5 = appstr[4];

            if (pn1.Trim() == "" || pn2.Trim() == "" || pn3.Trim() == "" || pn4.Trim() == "" || pn5.Trim() == "")
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }
            else if (pn1.Length != 5 || pn2.Length != 5 || pn3.Length != 5 || pn4.Length != 5 || pn5.Length != 5)
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }
            else if (pn1.Substring(0, 1) != pn5.Substring(pn5.Length - 1, 1))
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }

            // Indices below refer to this 25-character string, where the parts occupy 0-4, 5-9,
            // 10-14, 15-19 and 20-24.
            string key = pn1 + pn2 + pn3 + pn4 + pn5;

            // str1 takes positions 0-2, 5-6, 8, 13-15 and 18, and str2 takes 3-4, 7, 9-12, 16-17
            // and 19. Each is ten characters, and with str3 (positions 20-24) they cover the whole
            // key.
            str1 = key.Substring(0, 3) + key.Substring(5, 2) + key.Substring(8, 1) + key.Substring(13, 3) + key.Substring(18, 1);
            str2 = key.Substring(3, 2) + key.Substring(7, 1) + key.Substring(9, 4) + key.Substring(16, 2) + key.Substring(19, 1);
            str3 = key.Substring(key.Length - 5, 5);
            
            // Three position ties: key[20] must equal key[6] (str1[4]), key[21] must equal key[3]
            // (str2[0]), and key[24] must equal key[0] (str1[0]).
            if (str3.Substring(0, 1) != str1.Substring(4, 1))
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }
            else if (str3.Substring(1, 1) != str2.Substring(0, 1))
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }
            else if (str3.Substring(str3.Length - 1, 1) != str1.Substring(0, 1))
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }
                        
            // For a digit, its code minus 48 is the digit itself, and keeping the last character
            // of that text leaves one character, so sum1 is str2's digits as written.
            for (i = 0; i < str2.Length; i++)
            {
                sum1 += Convert.ToString((Convert.ToChar(str2.Substring(i, 1))) - 48).Substring(Convert.ToString((Convert.ToChar(str2.Substring(i, 1))) - 48).Length - 1, 1);
            }

            // sum2 keeps the last decimal digit of each str1 character code, so sum1 == sum2 needs
            // each str2 digit to equal that digit at the same place: '3' has code 51 and needs 1,
            // and '0' (code 48) needs 8.
            for (i = 0; i < str1.Length; i++)
            {
                sum2 += Convert.ToString((int)Convert.ToChar(str1.Substring(i, 1))).Substring(Convert.ToString((int)Convert.ToChar(str1.Substring(i, 1))).Length - 1, 1);
            }            

            if (sum1 != sum2)
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }

            int sum12 = 0;
            string sum13 = "";

            // wsum2 adds str2's ten digits, so for digit input it lies between 0 and 90.
            for (i = 0; i < str2.Length; i++)
            {
                sum12 = Convert.ToChar(str2.Substring(i, 1));
                sum13 = Convert.ToString((Convert.ToChar(str2.Substring(i, 1))) - 48).Substring(Convert.ToString((Convert.ToChar(str2.Substring(i, 1))) - 48).Length - 1, 1);
                wsum2 += Convert.ToInt32(sum13);
            }

            sum1 = wsum2.ToString();
            // key[22] and key[23] are turned into their digits and read as two characters that
            // must equal the text of wsum2. A digit sum of 45 needs "45" there, and a sum below 10
            // gives one character and can never match.
            str3 = str3.Substring(2, 2);
            str3 = Convert.ToString((Convert.ToChar(str3.Substring(0, 1))) - 48).Substring(Convert.ToString((Convert.ToChar(str3.Substring(0, 1))) - 48).Length - 1, 1) + Convert.ToString((Convert.ToChar(str3.Substring(1, 1))) - 48).Substring(Convert.ToString((Convert.ToChar(str3.Substring(1, 1))) - 48).Length - 1, 1);

            if (sum1 != str3)
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return false;
            }

                   

            return true;
        }
       
        /// <summary>
        /// Checks the unlock key in two steps: a check character computed from all the other
        /// characters, then a machine code held inside the key. Either failure shows
        /// invalidUnlockKeyMessage.
        /// </summary>
        bool validateUnlockKey(string u_key)
        {
            
            string str5 = "";
            int intTemp;
            Object o;
            string key = "";

            // With dashes removed, the last character is the check character, and every character
            // before it is summed by its character code.
            key = u_key.Replace("-", "");
            string temp = key.Substring(0, key.Length - 1);

            int sum15 = 0;
            for (intTemp = 0; intTemp < temp.Length; intTemp++)
            {
                sum15 += Convert.ToChar(temp.Substring(intTemp, 1));
            }

            temp = sum15.ToString();

            // Repeated digit summing cuts the total to one digit: 1234 gives 10, then 1. That
            // digit becomes the character '0' + d, here '1', and must equal the key's last
            // character.
            while (temp.Length > 1)
            {
                sum15 = 0;
                for (intTemp = 0; intTemp < temp.Length; intTemp++)
                {
                    sum15 += Convert.ToInt32(temp.Substring(intTemp, 1));
                }
                temp = sum15.ToString();
            }

            temp = Convert.ToString((char)(48 + Convert.ToInt32(temp)));

            if (temp != u_key.Substring(u_key.Length - 1, 1))
            {
                getSettings.Message_Warning(invalidUnlockKeyMessage);
                return false;
            }

            string[] str = u_key.Split('-');
            string str6 = str[0].Substring(4, 1) + str[1].Substring(4, 1) + str[2].Substring(4, 1) + str[3].Substring(4, 1) + str[4].Substring(4, 1);
            string str7 = str[4].Substring(3, 1) + str[3].Substring(3, 1) + str[2].Substring(3, 1) + str[1].Substring(3, 1) + str[0].Substring(3, 1);
            string str8 = str[0].Substring(0, 1) + str[1].Substring(0, 1) + str[2].Substring(0, 1) + str[3].Substring(0, 1) + str[4].Substring(0, 1);
            string str9 = str[0].Substring(2, 1) + str[1].Substring(2, 1) + str[2].Substring(2, 1) + str[3].Substring(2, 1) + str[4].Substring(2, 1);
            string str10 = str[4].Substring(1, 1) + str[3].Substring(1, 1) + str[2].Substring(1, 1) + str[1].Substring(1, 1) + str[0].Substring(1, 1);

            // The machine code is read from the first character of parts 3, 2, 1 and 4, in that
            // order, and must equal getMachineCode's result, so a premium unlock key matches only
            // the code shown on this form.
            string u_code = str[2].Substring(0, 1) + str[1].Substring(0, 1) + str[0].Substring(0, 1) + str[3].Substring(0, 1);

            str5 = getMachineCode();

            if (u_code != str5)
            {
                getSettings.Message_Warning(invalidUnlockKeyMessage);
                return false;
            }
            

            return true;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Queries WMI for the baseboard serial and folds its character codes into a four-character
        /// code. lblMachineCode and both unlock-key checks call it, so any change here changes
        /// which keys are accepted.
        /// </summary>
        private string getMachineCode()
        {
            try
            {
                ManagementObjectSearcher regEdit = new ManagementObjectSearcher("Select * From Win32_BaseBoard");
                foreach (ManagementObject mo in regEdit.Get())
                {
                    MAC_Address = mo["SerialNumber"].ToString().Trim();
                }
            }
            catch (Exception)
            {

                // Any failure of the query, including a null SerialNumber whose ToString throws,
                // lands here and returns the last four characters of the C volume serial, skipping
                // the calculation below.
                string vol="";
                Volume.GetVol gv = new Volume.GetVol();

                vol = gv.GetVolumeSerial("C");

                vol = vol.Substring(vol.Length - 4, 4);

                return vol;
            }

            long QuotientMachineCode = 0, LeftQuotient = 0, RightQuotient = 0;

            // Strings.Left and Strings.Right return the whole string when it has fewer than six
            // characters, so a short serial is summed in both halves.
            strLeftSerial = Strings.Left(MAC_Address, 6);
            strRightSerial = Strings.Right(MAC_Address, 6);

            // Mid is 1-based and the loop stops before Length, so characters 1 to Length-1 are
            // summed: five of the six for a full half, none for a one-character serial.
            for (int i = 1; i < strLeftSerial.Length; i++)
            {

                string a = Strings.Mid(strLeftSerial, i, 1);

                foreach (char step in a)
                {
                    LeftQuotient = LeftQuotient + Convert.ToInt32(step);
                }

            }

            for (int i = 1; i < strRightSerial.Length; i++)
            {
                string a = Strings.Mid(strRightSerial, i, 1);

                foreach (char step in a)
                {
                    RightQuotient = RightQuotient + Convert.ToInt32(step);
                }
            }

            // Left sum 300 and right sum 250 give 250 * 99 + 300 * 88 = 24750 + 26400 = 51150,
            // which the next line formats as "51150".
            MachineCode = RightQuotient * 99 + LeftQuotient * 88;

            MachineCodeStr = Strings.Format(MachineCode, "00000");
            int intMOD = Convert.ToInt32(LeftQuotient + RightQuotient);
            // Math.DivRem returns the quotient and puts the remainder in the out argument, so
            // DivideMod is half the sum, rounded toward zero. It is 0 only when the sum is 0 or 1.
            double DivideMod = Math.DivRem((long)intMOD, 2L, out QuotientMachineCode);

            // With sums 300 and 250, DivideMod is 275, so the else branch returns "5115". An empty
            // serial gives sums of 0 and "00000", so this branch returns "0000".
            if (DivideMod == 0)
            {
                MachineCodeStr = Strings.Mid(MachineCodeStr, MachineCodeStr.Length - 4 + 1, 4);
            }
            else
            {
                MachineCodeStr = Strings.Mid(MachineCodeStr, 1, 4);
            }

            return MachineCodeStr;

        }

        /// <summary>
        /// Requires at least five characters in each application box and at least six in each
        /// unlock box, then no '.' in any of the ten, and stops at the first failure, warning and
        /// focusing that box. The first boxes accept longer pasted text, so an overlong part is
        /// left for validateAppKey's exact-length check.
        /// </summary>
        public bool validateControls()
        {
            if (txtAppKey1.Text.Length < 5)
            {
                getSettings.Message_Warning("Incomplete Application Key.");
                txtAppKey1.Focus();
                return false;
            }
            else if (txtAppKey2.Text.Length < 5)
            {
                getSettings.Message_Warning("Incomplete Application Key.");
                txtAppKey2.Focus();
                return false;
            }
            else if (txtAppKey3.Text.Length < 5)
            {
                getSettings.Message_Warning("Incomplete Application Key.");
                txtAppKey3.Focus();
                return false;
            }
            else if (txtAppKey4.Text.Length < 5)
            {
                getSettings.Message_Warning("Incomplete Application Key.");
                txtAppKey4.Focus();
                return false;
            }
            else if (txtAppKey5.Text.Length < 5)
            {
                getSettings.Message_Warning("Incomplete Application Key.");
                txtAppKey5.Focus();
                return false;
            }
            else if (txtUnlockKey1.Text.Length < 6)
            {
                getSettings.Message_Warning("Incomplete Unlock Key.");
                txtUnlockKey1.Focus();
                return false;
            }
            else if (txtUnlockKey2.Text.Length < 6)
            {
                getSettings.Message_Warning("Incomplete Unlock Key.");
                txtUnlockKey2.Focus();
                return false;
            }
            else if (txtUnlockKey3.Text.Length < 6)
            {
                getSettings.Message_Warning("Incomplete Unlock Key.");
                txtUnlockKey3.Focus();
                return false;
            }
            else if (txtUnlockKey4.Text.Length < 6)
            {
                getSettings.Message_Warning("Incomplete Unlock Key.");
                txtUnlockKey4.Focus();
                return false;
            }
            else if (txtUnlockKey5.Text.Length < 6)
            {
                getSettings.Message_Warning("Incomplete Unlock Key.");
                txtUnlockKey5.Focus();
                return false;
            }


            else if (txtAppKey1.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Application Key.");
                txtAppKey1.Focus();
                return false;
            }
            else if (txtAppKey2.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Application Key.");
                txtAppKey2.Focus();
                return false;
            }
            else if (txtAppKey3.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Application Key.");
                txtAppKey3.Focus();
                return false;
            }
            else if (txtAppKey4.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Application Key.");
                txtAppKey4.Focus();
                return false;
            }
            else if (txtAppKey5.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Application Key.");
                txtAppKey5.Focus();
                return false;
            }
            else if (txtUnlockKey1.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Unlock Key.");
                txtUnlockKey1.Focus();
                return false;
            }
            else if (txtUnlockKey2.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Unlock Key.");
                txtUnlockKey2.Focus();
                return false;
            }
            else if (txtUnlockKey3.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Unlock Key.");
                txtUnlockKey3.Focus();
                return false;
            }
            else if (txtUnlockKey4.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Unlock Key.");
                txtUnlockKey4.Focus();
                return false;
            }
            else if (txtUnlockKey5.Text.Contains("."))
            {
                getSettings.Message_Warning("Invalid Unlock Key.");
                txtUnlockKey5.Focus();
                return false;
            }

            return true;
        }

        /// <summary>
        /// Routes Ctrl+V, Ctrl+C and Ctrl+X to this box's own Paste, Copy and Cut; the other nine
        /// KeyDown handlers do the same for their boxes.
        /// </summary>
        private void txtAppKey1_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtAppKey1.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtAppKey1.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtAppKey1.Cut();
        }

        private void txtAppKey2_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtAppKey2.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtAppKey2.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtAppKey2.Cut();
        }

        private void txtAppKey3_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtAppKey3.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtAppKey3.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtAppKey3.Cut();
        }

        private void txtAppKey4_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtAppKey4.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtAppKey4.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtAppKey4.Cut();
        }

        private void txtAppKey5_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtAppKey5.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtAppKey5.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtAppKey5.Cut();
        }



        /// <summary>
        /// Same shortcut routing for the first unlock-key box, which also takes a whole pasted key.
        /// </summary>
        private void txtUnlockKey1_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtUnlockKey1.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtUnlockKey1.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtUnlockKey1.Cut();
        }

        private void txtUnlockKey2_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtUnlockKey2.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtUnlockKey2.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtUnlockKey2.Cut();
        }

        private void txtUnlockKey3_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtUnlockKey3.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtUnlockKey3.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtUnlockKey3.Cut();
        }

        private void txtUnlockKey4_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtUnlockKey4.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtUnlockKey4.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtUnlockKey4.Cut();
        }

        private void txtUnlockKey5_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.Control && e.KeyCode == Keys.V)
                txtUnlockKey5.Paste();
            else if (e.Control && e.KeyCode == Keys.C)
                txtUnlockKey5.Copy();
            else if (e.Control && e.KeyCode == Keys.X)
                txtUnlockKey5.Cut();
        }

        /// <summary>
        /// Lets a whole dashed key be pasted into the first box, which allows 30 characters, enough
        /// for 5 parts of 5 plus 4 dashes. The first part stays here, the next four fill boxes 2-5,
        /// and any further parts are dropped. Setting Text raises this handler again, and since
        /// that text has no dash the other boxes are left alone.
        /// </summary>
        private void txtAppKey1_TextChanged(object sender, EventArgs e)
        {
            string str = txtAppKey1.Text;
            string[] sArrKey;
            int intArrLen;

            sArrKey = str.Split('-');
            intArrLen = sArrKey.Length;
            txtAppKey1.Text = sArrKey[0];
            if (intArrLen > 1)
                txtAppKey2.Text = sArrKey[1];
            if (intArrLen > 2)
                txtAppKey3.Text = sArrKey[2];
            if (intArrLen > 3)
                txtAppKey4.Text = sArrKey[3];
            if (intArrLen > 4)
                txtAppKey5.Text = sArrKey[4];
        }

        /// <summary>
        /// Same splitting for the unlock key; its first box allows 35 characters, enough for five
        /// six-character parts and four dashes.
        /// </summary>
        private void txtUnlockKey1_TextChanged(object sender, EventArgs e)
        {
            string str = txtUnlockKey1.Text;
            string[] sArrKey;
            int intArrLen;

            sArrKey = str.Split('-');
            intArrLen = sArrKey.Length;
            txtUnlockKey1.Text = sArrKey[0];
            if (intArrLen > 1)
                txtUnlockKey2.Text = sArrKey[1];
            if (intArrLen > 2)
                txtUnlockKey3.Text = sArrKey[2];
            if (intArrLen > 3)
                txtUnlockKey4.Text = sArrKey[3];
            if (intArrLen > 4)
                txtUnlockKey5.Text = sArrKey[4];
        }

        public delegate void SimpleDelegate();
        /// <summary>
        /// Reports the isWriteSuccess field, which only the premium branch of btnOk_Click sets.
        /// </summary>
        public bool funLicenceOk()
        {
            if (isWriteSuccess)
            {
                return true;
            }
            else
            {
                return false;
            }
        }

        //Trial licensing portion

        bool findingTrialError()
        {
            // Trial counterpart of findingError, with the same joining and order of checks. A
            // reused application key gets a message about trial keys instead, and the unlock key
            // goes through validateTrialUnlockKey.
            applicationKey = new StringBuilder();
            UnlockKey = new StringBuilder();
            keyToSave = new StringBuilder();

            TextBox t, u;

            for (int i = 1; i <= 5; i++)
            {

                t = (TextBox)this.Controls["txtAppKey" + i.ToString()];
                u = (TextBox)this.Controls["txtUnlockKey" + i.ToString()];

                if (i == 5)
                {
                    applicationKey.Append(t.Text);
                    UnlockKey.Append(u.Text);
                }
                else
                {
                    applicationKey.Append(t.Text + "-");
                    UnlockKey.Append(u.Text + "-");
                }
            }
                        
                       
            // app may come from a stored premium record too, because license_Load reads CIMS2
            // first.
            if (applicationKey.ToString() == app)
            {
               getSettings.Message_Warning("You have already used this trial license keys. \nPlease contact Bellaro Solutions Pvt. Ltd. for obtaining another trial license.");
               return true;
            }
            else if (!(applicationKey.Length > 0))
            {
                getSettings.Message_Warning(invalidAppKeyMessage);
                return true;
            }
            else if (!validateAppKey(applicationKey.ToString()))
            {
                return true;
            }            
            else if (!(UnlockKey.Length > 0))
            {
                getSettings.Message_Warning(invalidUnlockKeyMessage);
                return true;
            }
            else if (!validateTrialUnlockKey(UnlockKey.ToString()))
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Uses the same check-character rule as validateUnlockKey; only where the machine code
        /// sits in the key differs.
        /// </summary>
        bool validateTrialUnlockKey(string u_key)
        {
            string str5 = "";
            int intTemp;
            Object o;
            string key = "";

            key = u_key.Replace("-", "");
            string temp = key.Substring(0, key.Length - 1);

            int sum15 = 0;
            for (intTemp = 0; intTemp < temp.Length; intTemp++)
            {
                sum15 += Convert.ToChar(temp.Substring(intTemp, 1));
            }

            temp = sum15.ToString();

            while (temp.Length > 1)
            {
                sum15 = 0;
                for (intTemp = 0; intTemp < temp.Length; intTemp++)
                {
                    sum15 += Convert.ToInt32(temp.Substring(intTemp, 1));
                }
                temp = sum15.ToString();
            }

            temp = Convert.ToString((char)(48 + Convert.ToInt32(temp)));

            if (temp != u_key.Substring(u_key.Length - 1, 1))
            {
                getSettings.Message_Warning(invalidUnlockKeyMessage);
                return false;
            }

            string[] str = u_key.Split('-');
            string str6 = str[0].Substring(4, 1) + str[1].Substring(4, 1) + str[2].Substring(4, 1) + str[3].Substring(4, 1) + str[4].Substring(4, 1);
            string str7 = str[4].Substring(3, 1) + str[3].Substring(3, 1) + str[2].Substring(3, 1) + str[1].Substring(3, 1) + str[0].Substring(3, 1);
            string str8 = str[0].Substring(0, 1) + str[1].Substring(0, 1) + str[2].Substring(0, 1) + str[3].Substring(0, 1) + str[4].Substring(0, 1);
            string str9 = str[0].Substring(2, 1) + str[1].Substring(2, 1) + str[2].Substring(2, 1) + str[3].Substring(2, 1) + str[4].Substring(2, 1);
            string str10 = str[4].Substring(1, 1) + str[3].Substring(1, 1) + str[2].Substring(1, 1) + str[1].Substring(1, 1) + str[0].Substring(1, 1);

            // The machine code is read from the sixth character (index 5) of parts 4, 3, 2 and 1,
            // so trial and premium unlock keys carry it in different places. The six-character
            // minimum in validateControls keeps index 5 in range.
            string u_code = str[3].Substring(5, 1) + str[2].Substring(5, 1) + str[1].Substring(5, 1) + str[0].Substring(5, 1);
            
            str5 = getMachineCode();

            if (u_code != str5)
            {
                getSettings.Message_Warning(invalidUnlockKeyMessage);
                return false;
            }


            return true;
        }
          
    }
}
