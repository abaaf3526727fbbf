/*
 * Recipient set for a reminder: user entries keyed by string, plus arrays of mail addresses and
 * mobile numbers. IsEmpty tells whether any target is present.
 */
using System.Collections.Generic;

namespace velleno.Model
{
    public struct RemindTo
    {
        public Dictionary<string, int> Users;
        public string[] Mails;
        public string[] Mobiles;

        public RemindTo(Dictionary<string, int> dictUser, string[] arrMail, string[] arrPhones)
        {
            this.Users = dictUser;
            this.Mails = arrMail;
            this.Mobiles = arrPhones;
        }

        /// <summary>
        /// Only users are given here. Mails and Mobiles stay null, and IsEmpty treats null as
        /// empty.
        /// </summary>
        public RemindTo(Dictionary<string, int> dictUser)
        {
            this.Users = dictUser;
            this.Mails = null;
            this.Mobiles = null;
        }

        public bool IsEmpty
        {
            get
            {
                // Returns true only when all three collections are null or empty, so a
                // default-constructed struct counts as empty.
                if (this.Users == null || this.Users.Count == 0)
                    if (this.Mails == null || this.Mails.Length == 0)
                        if (this.Mobiles == null || this.Mobiles.Length == 0)
                            return true;
                return false;
            }
        }
    }
}
