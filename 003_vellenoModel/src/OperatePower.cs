namespace velleno.Model
{
    /// <summary>
    /// All is Read with Write, so All equals 0x03.
    /// </summary>
    public enum OperatePower : byte
    {
        None = 0x00,
        Read = 0x01,
        Write = 0x02,
        All = Read | Write,
    }
}
