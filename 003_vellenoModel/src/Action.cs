/*
 * Serializable pair holding a field name and its value as strings.
 */
using System;

namespace velleno.Model
{
    [Serializable]
    public struct Action
    {
        public string Field;
        public string Value;
    }
}
