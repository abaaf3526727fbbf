using System;
using System.Text;

namespace VELLENO.Class
{
    /// <summary>
    /// Keeps the passwords of the users, of the SMS gateway and of the mail server unreadable in
    /// CIMSDB.mdb: each character moves by the length of the text plus its position, and the
    /// whole is reversed. decrypt gives back the text that encrypt was given.
    /// </summary>
    class PasswordEncrypt
    {
        public string encrypt(string text)
        {
            if (string.IsNullOrEmpty(text))
                return "";
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < text.Length; i++)
                sb.Insert(0, (char)(text[i] + text.Length + i));
            return sb.ToString();
        }

        public string decrypt(string text)
        {
            if (string.IsNullOrEmpty(text))
                return "";
            StringBuilder sb = new StringBuilder();
            for (int i = 0; i < text.Length; i++)
                sb.Insert(0, (char)(text[i] - text.Length - (text.Length - 1 - i)));
            return sb.ToString();
        }
    }
}
