/*
 * Serializable choices for automatic handling, stored as int values 0 through 4.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public enum AutoAction : int
    {
        Complete = 0,
        Pass = 1,
        Reject = 2,
        Back_TimeBack = 3,
        Back_MinAffect = 4,
    }
}
