/*
 * Serializable settings: an enabled flag and a price field name.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct Eshop
    {
        public bool Enabled {
            get;
            set;
        }

        public string PriceField {
            get;
            set;
        }
    }
}
