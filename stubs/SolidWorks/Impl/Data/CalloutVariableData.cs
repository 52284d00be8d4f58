// Stand-in data: part of the plain XML form in which the SolidWorks stand-in keeps a document
// (see README.md: stubs/SolidWorks). Read and written with XmlSerializer.
namespace SolidWorks.Interop.Impl.Data
{
    public class CalloutVariableData
    {
        public string HoleFit { get; set; } = "";
        public string Name { get; set; } = "";
        public string ShaftFit { get; set; } = "";
        public double ToleranceMax { get; set; }
        public double ToleranceMin { get; set; }
        /// <summary>swTolType_e.</summary>
        public int ToleranceType { get; set; }
        /// <summary>1 length, 2 angle.</summary>
        public int Type { get; set; } = 1;
        /// <summary>Length in metres or angle in radians.</summary>
        public double Value { get; set; }
        /// <summary>swCalloutVariable_e.</summary>
        public int VariableType { get; set; }
    }
}
