namespace velleno.Model
{
    /// <summary>
    /// Query condition mode.
    /// </summary>
    public enum QueryConditionMode
    {
        /// <summary>
        /// default value
        /// </summary>
        None = 0,
        /// <summary>
        /// using User Condition
        /// </summary>
        Filter = 1,
        /// <summary>
        /// using special Condition
        /// </summary>
        CustomCondition = 2,
        /// <summary>
        /// using Both
        /// </summary>
        Both = 3
    }
}
