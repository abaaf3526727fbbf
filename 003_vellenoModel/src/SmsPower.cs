/*
 * Three independent SMS permission flags, for sending, batch sending and receiving, all false by
 * default.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public class SmsPower
    {
        public bool AllowSend;
        public bool AllowBatchSend;
        public bool AllowReceive;
    }
}
