/*
 * Counts how often each subject, compared without regard to case, has been shown, to decide
 * whether a popup may appear again.
 */
using System.Collections.Generic;

namespace velleno.Model
{
    [System.Serializable]
    public class PopHelper
    {
        public bool Enabled;
        public Dictionary<string, byte> ShownTimes; // byte > 254 = no more show.

        public PopHelper()
        {
            Enabled = true;
            ShownTimes = new Dictionary<string, byte>(System.StringComparer.OrdinalIgnoreCase);
        }

        public void NoLongerShow(string subject)
        {
            ShownTimes[subject] = 255;
        }

        public bool AllowShow(string subject)
        {
            byte b;
            // Allowed while enabled and the subject is unseen or seen fewer than two times, so
            // after two Shown calls this returns false.
            return Enabled && (!ShownTimes.TryGetValue(subject, out b) || b < 2);
        }

        public void Shown(string subject)
        {
            byte b;
            if (ShownTimes.TryGetValue(subject, out b))
            {
                // Counts stop at 255, so repeated calls never wrap to zero; NoLongerShow sets that
                // cap directly.
                if (b < 0xff)
                    ShownTimes[subject] = (byte)(b + 1);
            }
            else
            {
                ShownTimes.Add(subject, 1);
            }
        }

        public void Reset()
        {
            Enabled = true;
            ShownTimes = new Dictionary<string, byte>(System.StringComparer.OrdinalIgnoreCase);
        }
    }
}
