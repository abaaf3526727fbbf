/*
 * Small value types for the model: an app profile with its AppType, a special-text kind with its
 * user range, and an operation result with success flag and message.
 */
namespace velleno.Model
{
    public struct AppProfile
    {
        public AppType AppType { get; set; }
    }

    [System.Serializable]
    public struct SpecialTexts
    {
        public SpecialText Type { get; set; }
        public Executor UserRange { get; set; }

        public SpecialTexts(SpecialText type, Executor exer)
        {
            Type = type;
            UserRange = exer;
        }
    }

    public struct OperaResult
    {
        public bool Success { get; set; }
        public string Message { get; set; }
    }
}
