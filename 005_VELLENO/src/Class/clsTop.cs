/*
 * Declares an empty internal class with no fields or methods.
 */
using System.Windows.Forms;

namespace VELLENO.Class
{
    class clsTop
    {
    }
}
