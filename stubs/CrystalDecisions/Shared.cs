// Stand-in for Crystal Reports (CrystalDecisions.Shared): a plain replacement that lets the programs' code run.
// Crystal is a renderer and is not rebuilt; only the members the apps call are here.
using System.Collections.ObjectModel;

namespace CrystalDecisions.Shared
{
    public interface IParameterField
    {
        string Name { get; }
        ParameterValues CurrentValues { get; }
    }

    public class ParameterField : IParameterField
    {
        public string Name { get; set; }
        public ParameterValues CurrentValues { get; set; } = new ParameterValues();
    }

    public class ParameterFields : Collection<ParameterField> { }

    public abstract class ParameterValue { }

    public class ParameterDiscreteValue : ParameterValue
    {
        public object Value { get; set; }
        public override string ToString() => System.Convert.ToString(Value);
    }

    public class ParameterValues : Collection<ParameterValue> { }

    /// <summary>Named by the typed report classes' toolbox attribute only.</summary>
    public class ExportOptions { }

    /// <summary>Handed to ICachedReport.GetCustomizedCacheKey.</summary>
    public class RequestContext { }
}
