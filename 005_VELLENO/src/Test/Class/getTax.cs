/*
 * Declares getTax, an internal class with no members.
 */
namespace Test.Class
{
    class getTax
    {
    }
}
