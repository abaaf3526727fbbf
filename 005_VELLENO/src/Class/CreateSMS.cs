/*
 * Builds and sends SMS messages to the phone numbers of students or their parents, using one of
 * two modes read from the Configuration table when the object is created. In ServerString mode a
 * URL template has its placeholders replaced with credentials, numbers and text, and SendSMSBulk
 * then requests that URL over HTTP. In GSM mode a serial port is opened through SMSCOMMS and each
 * number is sent the message, with long texts split into parts. Numbers come from StudentReg,
 * either from the columns named in alSendTo or from FMob and MMob. smsString, strMobileNos and ds
 * are overwritten on every call, so each step reads what the previous step left and one instance
 * should not run two sends at once.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Net;
using System.Threading;
using System.Windows.Forms;
using GsmComm.PduConverter;
using GsmComm.GsmCommunication;
using System.Management;
using System.IO.Ports;
using System.Text.RegularExpressions;

namespace VELLENO.Class
{
    class CreateSMS
    {
        private string smsString;
        #region Objects
        private string strUserid;
        private string strPassword;
        private string strSender;
        private string SmsMode;
        /// <summary>
        /// Holds the comma-separated, digits-only numbers from the last contact lookup; each lookup
        /// first resets it to "".
        /// </summary>
        private string strMobileNos = "0";
        private string streMailIds;
        PasswordEncrypt decrypt = new PasswordEncrypt();
        clsGetData GetData = new clsGetData();
        private DataSet ds = new DataSet();
        private string smsMode = "";
        GsmCommMain comm = null;
        SmsSubmitPdu pdu;
        private bool portStatus = false;
        SMSCOMMS oSMSCom = null;
        #endregion
        //To get Sms mode
        public string smsmode
        {
            get { return _smsMode; }
            set { _smsMode = value; }
        }
        int port = 0;
        int baudRate = 0;
        /// <summary>
        /// Lists the StudentReg column names that getContacts selects and reads by position;
        /// callers fill it before sendsms, sendGsmSms, or Insert_SMSDetails in GSM mode.
        /// </summary>
        public System.Collections.ArrayList alSendTo = new System.Collections.ArrayList();
        string studMobNo = null;
        string _smsMode = "";
        /// <summary>
        /// Error is kept between Detect calls, so a call that finds nothing and changes nothing
        /// returns the previous message.
        /// </summary>
        string Error = "";
        /// <summary>
        /// The mode is read only once, so a change in Configuration is seen only by a new instance
        /// or by setting smsmode.
        /// </summary>
        public CreateSMS() { getSmsMode(); }

        #region To sent and save the SMS details
        //This method modify the server String and retrun string .
        public string sendsms(string strStudID, string strMessage, ref int count)
        {
            // GetConfiguration runs first so that smsString holds the unfilled template again; the
            // replacements below change smsString itself, and without the reload a second call
            // would find its placeholders already gone.
            GetConfiguration();
            getContacts(strStudID);
            smsString = smsString.Replace("[userid]", strUserid);
            smsString = smsString.Replace("[password]", decrypt.decrypt(strPassword));
            smsString = smsString.Replace("[Senderid]", strSender);
            smsString = smsString.Replace("[mobile]", strMobileNos);
            // count grows by one for each call that found any number, not for each number: three
            // numbers found still add 1.
            if (strMobileNos != "")
            {
                count = count + 1;
            }
            smsString = smsString.Replace("[message]", strMessage);
            return smsString;
        }
        //To get SMS servering String configuration from Configuration table
        private void GetConfiguration()
        {
            // Only the first Configuration row is used; with no rows the fields keep their earlier
            // values.
            ds = GetData.GetDataAsOut("Configuration");
            if (smsmode == "ServerString")
            {
                if (ds.Tables[0].Rows.Count > 0)
                {
                    smsString = ds.Tables[0].Rows[0]["SmsString"].ToString();
                    strUserid = ds.Tables[0].Rows[0]["SmsUserID"].ToString();
                    strPassword = ds.Tables[0].Rows[0]["SmsPassword"].ToString();
                    strSender = ds.Tables[0].Rows[0]["SmsSender"].ToString();
                }
            }
            else if (smsmode == "GSM")
            {
                if (ds.Tables[0].Rows.Count > 0)
                {
                    port = Convert.ToInt32(ds.Tables[0].Rows[0]["ComPort"].ToString());
                    baudRate = Convert.ToInt32(ds.Tables[0].Rows[0]["BaudRate"].ToString());
                    // The port name is built from the stored number, so a ComPort of 3 gives
                    // "COM3".
                    oSMSCom = new SMSCOMMS("COM" + port);
                }
            }
        }
        //to send SMS to Parents
        public string sendsmsToParents(string strStudID, string strMessage, ref int count)
        {
            // These are the same steps as sendsms, but the numbers are the father's and mother's
            // mobiles from getParentsContacts.
            GetConfiguration();
            getParentsContacts(strStudID);
            smsString = smsString.Replace("[userid]", strUserid);
            smsString = smsString.Replace("[password]", decrypt.decrypt(strPassword));
            smsString = smsString.Replace("[Senderid]", strSender);
            smsString = smsString.Replace("[mobile]", strMobileNos);
            if (strMobileNos != "")
            {
                count = count + 1;
            }
            smsString = smsString.Replace("[message]", strMessage);
            return smsString;
        }
        //to get contact no of the student based on studid
        public string getContacts(string sids)
        {
            // The SELECT lists alSendTo's names in order, so column j of each row matches
            // alSendTo[j]; for {"FMob","MMob"} and sids "3,7" the query is select FMob,MMob from
            // StudentReg where StudID IN (3,7).
            strMobileNos = "";
            string strColNames = "";
            foreach (string ss in this.alSendTo)
            {
                strColNames = strColNames + ss + ",";
            }
            ds = GetData.getInfo("select " + strColNames.TrimEnd(',') + " from StudentReg where StudID IN (" + sids + ")", "StudentReg");
            if (ds.Tables[0].Rows.Count > 0)
            {
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    for (int j = 0; j < this.alSendTo.Count; j++)
                    {
                        if ((!string.IsNullOrEmpty(ds.Tables[0].Rows[i][j].ToString())))
                        {
                            string phone_NO = ds.Tables[0].Rows[i][j].ToString();
                            // Only digits are kept, so "+91 98-765" becomes "9198765"; empty cells
                            // are skipped and the trailing comma is trimmed after the loop.
                            phone_NO = Regex.Replace(phone_NO, @"[^\d]", "");
                            strMobileNos = strMobileNos + phone_NO + ",";
                        }
                    }
                }
                strMobileNos = strMobileNos.TrimEnd(',');
            }
            // Returns "" when no row matches.
            return strMobileNos;
        }
        //to get contact no of the parents based on studid
        private void getParentsContacts(string sids)
        {
            strMobileNos = "";
            ds = GetData.getInfo("select FMob,MMob from StudentReg where StudID IN (" + sids + ")", "StudentReg");
            if (ds.Tables[0].Rows.Count > 0)
            {
                for (int i = 0; i < ds.Tables[0].Rows.Count; i++)
                {
                    // Both columns are appended as "father,mother" whenever either one holds text,
                    // each reduced to digits.
                    if ((!string.IsNullOrEmpty(ds.Tables[0].Rows[i][0].ToString())) | (!string.IsNullOrEmpty(ds.Tables[0].Rows[i][1].ToString())))
                    {
                        string phone_NO = ds.Tables[0].Rows[i][0].ToString();
                        string fphone_NO = Regex.Replace(ds.Tables[0].Rows[i][0].ToString(), @"[^\d]", "") + "," + Regex.Replace(ds.Tables[0].Rows[i][1].ToString(), @"[^\d]", "");
                        strMobileNos = strMobileNos + fphone_NO + ",";

                    }

                }
                strMobileNos = strMobileNos.TrimEnd(',');
            }
        }
        //This method Execute ServerString SMS and return MessageId  
        public string SendSMSBulk(string sURL)
        {
            string semMsgId = "";
            try
            {

                // The response body is returned as the gateway's reply; any failure, from creating
                // the request to reading the reply, yields the literal "ERROR", which is the only
                // signal the caller gets.
                WebRequest urlReq = WebRequest.Create(sURL);
                using (WebResponse resp = urlReq.GetResponse())
                {
                    Stream data = resp.GetResponseStream();
                    StreamReader sr = new StreamReader(data);
                    semMsgId = sr.ReadToEnd();
                    sr.Close();
                }
            }
            catch (Exception ex)
            {
                ex.ToString();
                semMsgId = "ERROR";
            }
            return semMsgId;
        }
        //This method Send SMS by GSM devive support
        public bool sendGsmSms(string msg, string studID)
        {
            bool bReturnVal = true;
            GetConfiguration();
            do
            {
                portStatus = false;
                try
                {
                    // If the port cannot be opened, the method returns false before any number is
                    // looked up; portStatus is set to false before the attempt, so the loop body
                    // runs once.
                    oSMSCom.Open();
                }
                catch (Exception)
                {
                    bReturnVal = false;
                    return bReturnVal;
                }

            } while (portStatus);
            try
            {
                // Numbers come from getContacts, so alSendTo must be set first; empty entries are
                // skipped below.
                studMobNo = Convert.ToString((getContacts(studID)).TrimEnd(','));
                string[] strMobNos;
                strMobNos = studMobNo.Split(',');

                for (int i = 0; i < strMobNos.Length; i++)
                {
                    if (strMobNos[i] != "")
                    {
                        // Texts of up to 160 characters go out as one message, and longer ones are
                        // sent as 150-character pieces tagged " [n/total]". For 320 characters,
                        // total is ceil(320/150) = 3: two 150-character pieces tagged [1/3] and
                        // [2/3], then the last 20 characters with [3/3].
                        if (msg.Length > 160)
                        {
                            decimal dTotalLen;
                            int nSingleMsg, nTotal;
                            string funcMsg;
                            string origMsg = msg;
                            dTotalLen = (decimal)msg.Length / 150;
                            nSingleMsg = 1;
                            nTotal = 0;
                            nTotal = Convert.ToInt32(Math.Ceiling(dTotalLen));
                            while (msg.Length > 0)
                            {
                                funcMsg = "";
                                if (msg.Length > 150)
                                {
                                    funcMsg = msg.Substring(0, 150);
                                    funcMsg = funcMsg + " [" + nSingleMsg + "/" + nTotal + "]";
                                    oSMSCom.SendSMS(strMobNos[i], funcMsg);
                                    // The method waits 10 seconds after each full piece, and 3
                                    // seconds after the last piece or a short message, before
                                    // sending more.
                                    Thread.Sleep(10000);
                                    msg = msg.Substring(150);
                                    nSingleMsg++;
                                }
                                else
                                {
                                    funcMsg = funcMsg + " [" + nSingleMsg + "/" + nTotal + "]";
                                    msg = msg + funcMsg;
                                    oSMSCom.SendSMS(strMobNos[i], msg);
                                    Thread.Sleep(3000);
                                    msg = "";
                                }
                            }
                            // The loop used up msg, so restoring it gives the next number the
                            // whole text.
                            msg = origMsg;
                        }
                        else
                        {
                            oSMSCom.SendSMS(strMobNos[i], msg);
                            Thread.Sleep(3000);
                        }
                    }
                }
                oSMSCom.Close();

            }
            catch (Exception)
            {
                // An error on any number stops the remaining numbers, closes the port and returns
                // false.
                bReturnVal = false;
                oSMSCom.Close();
            }

            return bReturnVal;
        }
        //To fetch SMS mode
        public string getSmsMode()
        {
            // getInfo with only a query returns a single string here; GetConfiguration compares it
            // with "ServerString" and "GSM" exactly, so any other value uses neither branch.
            smsmode = GetData.getInfo("select SmsMode from Configuration");
            return smsmode;
        }
        //Detect Modem/Mobile and return error message
        public string Detect()
        {
            int attachedModems = 0;
            // WMI is asked for POTS modems first; those whose StatusInfo reads "3" are counted,
            // and the AttachedTo port of the last one is kept.
            ManagementObjectSearcher searcher = new ManagementObjectSearcher("SELECT * FROM Win32_POTSModem");
            ManagementObjectCollection ManagementObjList = searcher.Get();

            foreach (ManagementObject moPOTSModem in ManagementObjList)
            {
                if (moPOTSModem["StatusInfo"].ToString() == "3")
                {
                    attachedModems++; Error = "Phone connected on " + moPOTSModem["AttachedTo"].ToString();

                }
            }
            // Only when no such modem is counted, each serial port is opened at 460800 baud with
            // odd parity and read with a 2-second timeout. A timeout means the port opened but
            // sent no line, which is taken as a phone and ends the scan. Any other exception, such
            // as a port in use, records "Phone not connected" and moves on to the next port, and a
            // line that is read changes nothing.
            if (ManagementObjList.Count == 0 || attachedModems == 0)
            {
                foreach (String portname in SerialPort.GetPortNames())
                {
                    SerialPort s = new SerialPort(portname, (int)460800, Parity.Odd, 8, StopBits.One);
                    try
                    {
                        s.ReadTimeout = 2000;
                        s.Open();
                        string signal = s.ReadLine();
                    }

                    catch (TimeoutException)
                    {
                        Error = "Phone connected on " + portname;
                        break;
                    }
                    catch (Exception)
                    {
                        Error = "Phone not connected";
                    }
                    finally
                    {
                        // Each port is closed whether the probe succeeded or not.
                        s.Close();
                    }
                }
            }

            return Error;
        }
        //This method Save the SMS details 
        public bool Insert_SMSDetails(string[] strMsg, string sSmsMode, string sSmsType)
        {
            // Each strMsg entry is an '&'-separated list of name=value parts, and each value is
            // taken as the text after its first '='.
            bool bReturnValue = true;
            string[] bulkArr;
            DataSync sqlSave = new DataSync();
            clsID ID = new clsID();
            string strSMSMode = "GSM";
            // Ids start from MaxID's result and rise by one for each saved row.
            long SmsId = ID.MaxID("SmsLog", "SmsID");
            object[] colName = new object[7] { "SmsID", "StudID", "ContactNo", "Sms", "SmsDateTime", "SmsType", "SmsMode" };
            object[] colValues = new object[7];
            for (int Count = 0; Count < strMsg.Length; Count++)
            {
                bulkArr = Convert.ToString(strMsg[Count]).Split('&');
                colValues[0] = SmsId;
                // In GSM mode part 0 holds the text and part 1 the student ID: "msg=Hi&sid=12"
                // logs StudID 12 and Sms "Hi", and the contact list is looked up again through
                // getContacts.
                if (sSmsMode.ToUpper() == "GSM")
                {
                    if (bulkArr[0] == null | bulkArr[1] == null) return bReturnValue = false;
                    string strStudID = bulkArr[1].Remove(0, bulkArr[1].IndexOf('=') + 1);
                    colValues[1] = strStudID;
                    // Single quotes are doubled for the SQL text, so the quotes added around the
                    // list are stored as pairs too.
                    string strCon = "'" + getContacts(strStudID) + "'"; colValues[2] = strCon.Replace("'", "''");
                    colValues[3] = (bulkArr[0].Remove(0, bulkArr[0].IndexOf('=') + 1)).Replace("'", "''");
                }
                else if (sSmsMode.ToUpper() == "SERVERSTRING")
                {
                    // In ServerString mode part 3 holds the numbers, part 4 the text and the last
                    // part the student ID; these rows are logged with mode BULK.
                    if (bulkArr.Length < 3) return bReturnValue = false;
                    if (bulkArr[4] == null | bulkArr[3] == null) return bReturnValue = false;
                    colValues[1] = bulkArr[bulkArr.GetUpperBound(0)].Remove(0, bulkArr[bulkArr.GetUpperBound(0)].IndexOf('=') + 1);
                    string strCon = "'" + bulkArr[3].Remove(0, bulkArr[3].IndexOf('=') + 1) + "'"; colValues[2] = strCon.Replace("'", "''");
                    colValues[3] = (bulkArr[4].Remove(0, bulkArr[4].IndexOf('=') + 1)).Replace("'", "''");
                    strSMSMode = "BULK";
                }
                colValues[4] = DateTime.Now;
                colValues[5] = sSmsType;
                colValues[6] = strSMSMode;
                sqlSave.SaveData("SmsLog", colName, colValues, 6);
                SmsId = SmsId + 1;
            }
            return bReturnValue;

        }
        //This method count the number of char in SMS and return string
        public static string smsCharCount(string sMsg)
        {
            int nMsgLen = 0;
            nMsgLen = sMsg.Length;

            // The limit of 600 is fixed text and nothing checks the length against it: "Hello"
            // gives "[5] Characters Out Of 600".
            return "[" + Convert.ToString(nMsgLen) + "] Characters Out Of " + Convert.ToString(600);

        }
        #endregion
    }
}
