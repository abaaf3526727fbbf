/*
 * Logical connectives for conditions: And 0, Or 1, Not 2.
 */
namespace velleno.Model
{
    public enum LogicOperator : int
    {
        And = 0,
        Or = 1,
        Not = 2,
    }
}
