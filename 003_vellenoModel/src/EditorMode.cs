/*
 * Byte-backed editor detail levels: Compact 0, Normal 1, Advanced 2.
 */
namespace velleno.Model
{
    public enum EditorMode : byte
    {
        Compact = 0,
        Normal = 1,
        Advanced = 2,

    }
}
