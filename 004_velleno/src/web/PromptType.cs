/*
 * Four kinds of message prompt; Error, the first and zero value, is what an unset field holds.
 */
using velleno.Model;

namespace velleno.web
{
    public enum PromptType
    {
        Error,
        Info,
        Success,
        Alert
    }
}
