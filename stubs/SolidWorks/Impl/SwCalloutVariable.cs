// Stand-in for a SolidWorks hole-callout variable (a CalloutVariable, and a CalloutLengthVariable
// or CalloutAngleVariable as its stored type says).
using SolidWorks.Interop.Impl.Data;
using SolidWorks.Interop.sldworks;

namespace SolidWorks.Interop.Impl
{
    /// <summary>
    /// Length and Angle read and write one stored value, so a single object serves as either kind,
    /// where SolidWorks gives a length or an angle variable.
    /// </summary>
    public class SwCalloutVariable : CalloutVariable, CalloutLengthVariable, CalloutAngleVariable
    {
        private readonly CalloutVariableData data;

        public SwCalloutVariable(CalloutVariableData data)
        {
            this.data = data;
        }

        public double Angle { get { return data.Value; } set { data.Value = value; } }
        public string HoleFit { get { return data.HoleFit; } set { data.HoleFit = value; } }
        public double Length { get { return data.Value; } set { data.Value = value; } }
        public string ShaftFit { get { return data.ShaftFit; } set { data.ShaftFit = value; } }
        public double ToleranceMax { get { return data.ToleranceMax; } set { data.ToleranceMax = value; } }
        public double ToleranceMin { get { return data.ToleranceMin; } set { data.ToleranceMin = value; } }
        public int ToleranceType { get { return data.ToleranceType; } set { data.ToleranceType = value; } }
        public int Type => data.Type;
        public string VariableName => data.Name;
        public int VariableType => data.VariableType;

        public string UserReadableVariableName { get; set; }
    }
}
