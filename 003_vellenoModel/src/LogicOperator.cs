namespace velleno.Model
{
    /// <summary>
    /// Values are fixed so stored conditions keep their meaning.
    /// </summary>
    public enum LogicOperator : int
    {
        And = 0,
        Or = 1,
        Not = 2,
        // 调用方使用的其他名称，与上面的成员同值
        与 = And, and = And, AND = And, 并且 = And,
        OR = Or, 或者 = Or,
        NULL = Not,
    }
}
