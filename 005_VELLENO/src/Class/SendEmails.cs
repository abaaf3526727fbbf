using System;
using System.Data;
using System.Net;
using System.Net.Mail;

namespace VELLENO.Class
{
    /// <summary>
    /// Sends e-mail to students over the SMTP server of Configuration (EmailServer, EmailPortNo,
    /// EmailUserID, EmailPassword, SSL).
    /// </summary>
    class SendEmails
    {
        clsGetData GetData = new clsGetData();
        PasswordEncrypt decrypt = new PasswordEncrypt();

        /// <summary>
        /// Mails the message to the students (StudIDs separated by commas), with the file as an
        /// attachment when one is named. Returns 1 when sent, 2 when none of the students has an
        /// address, 0 when the server refused it.
        /// </summary>
        public int sendEmail(string studIds, string message, string subject, string attachmentPath)
        {
            string[] ids = studIds.TrimEnd(',').Split(',');
            DataSet ds = GetData.getInfo("SELECT EMailID FROM StudentReg WHERE StudID IN (" + string.Join(",", Array.ConvertAll(ids, id => "?")) + ")", "StudentReg",
                Array.ConvertAll(ids, id => (object)Convert.ToInt32(id)));
            MailMessage mail = new MailMessage();
            foreach (DataRow dr in ds.Tables[0].Rows)
            {
                string address = dr["EMailID"].ToString().Trim();
                if (address != "")
                    mail.Bcc.Add(address);
            }
            if (mail.Bcc.Count == 0)
                return 2;
            try
            {
                DataRow config = GetData.GetDataAsOut("Configuration").Tables[0].Rows[0];
                string user = config["EmailUserID"].ToString();
                mail.From = new MailAddress(user);
                mail.Subject = subject;
                mail.Body = message;
                if (!string.IsNullOrEmpty(attachmentPath))
                    mail.Attachments.Add(new Attachment(attachmentPath));
                SmtpClient smtp = new SmtpClient(config["EmailServer"].ToString(), Convert.ToInt32(config["EmailPortNo"]));
                smtp.EnableSsl = config["SSL"] != DBNull.Value && Convert.ToBoolean(config["SSL"]);
                smtp.Credentials = new NetworkCredential(user, decrypt.decrypt(config["EmailPassword"].ToString()));
                smtp.Send(mail);
                return 1;
            }
            catch (Exception)
            {
                return 0;
            }
            finally
            {
                mail.Dispose();
            }
        }
    }
}
