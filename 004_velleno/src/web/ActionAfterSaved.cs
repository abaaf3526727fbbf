/*
 * Lists the choices for what happens after a save, stored in one byte, with None (zero) as the
 * default.
 */
using velleno.Model;

namespace velleno.web
{
    public enum ActionAfterSaved : byte
    {
        None=(byte)0,
        New=1,
        Back=2,
        Browse=3,
        DataAdmin=4

    }
}
