// Stand-in for the SolidWorks API interface ISketchBlockInstance (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchBlockInstance
    {
        double Angle { get; set; }
        object Definition { get; }
        string GetAttributeValue(string AttributeName);
        object GetSketch();
        object InstancePosition { get; set; }
        string Layer { get; set; }
        bool LockAngle { get; set; }
        string Name { get; set; }
        bool Select(bool AppendFlag, int Mark);
        bool SetAttributeValue(string AttributeName, string Value);
    }
}
