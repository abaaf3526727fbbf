/*
 * Serializable integer coordinate pair with lowercase x and y fields.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct Point
    {
        public int x;
        public int y;
    }
}
