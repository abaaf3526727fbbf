/*
 * Matching strictness: Strict (0) or Fuzzy (1).
 */
namespace velleno.Model
{
    public enum MatchMode : int
    {
        Strict = 0,
        Fuzzy = 1,
    }
}
