/*
 * Value pair holding an Incident and an Incidented string.
 */
namespace velleno.Model
{
    public struct RemindOption
    {
        public Incident Incident { get; set; }

        public string Incidented { get; set; }
    }
}
