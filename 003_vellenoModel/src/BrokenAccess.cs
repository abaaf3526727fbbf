/*
 * Serializable value for access opened by a password or a validate field, optionally only until a
 * deadline.
 */
using System;

namespace velleno.Model
{
    [System.Serializable]
    public struct BrokenAccess
    {
        public string ValidateField;
        public string Password;
        public Nullable<DateTime> Deadline;

        public bool Enabled
        {
            // True when either string is non-empty and there is no deadline or it is still later
            // than local DateTime.Now.
            get { return (!string.IsNullOrEmpty(Password) || !string.IsNullOrEmpty(ValidateField)) && (!Deadline.HasValue || Deadline.Value > DateTime.Now); }
        }
    }
}
