/*
 * Login name entry choice: select from a list (0) or type it (1).
 */
namespace velleno.Model
{
    public enum LoginMode : int
    {
        SelectName = 0,
        InputName = 1,
    }
}
