/*
 * Serializable icon description made of class, color, text and URL strings.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct Icon
    {
        public string Class;
        public string Color;
        public string Text;
        public string Url;
    }
}
