// Stand-in for the SolidWorks API interface ISketchBlockInstance (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchBlockInstance
    {
        double Angle { get; set; }
        MathTransform BlockToSketchTransform { get; }
        SketchBlockDefinition Definition { get; }
        object GetAttributes();
        string GetAttributeValue(string TagName);
        object GetSketch();
        MathPoint InstancePosition { get; set; }
        string Layer { get; set; }
        bool LockAngle { get; set; }
        string Name { get; set; }
        bool Select(bool Append, object Data);
        bool SetAttributeValue(string TagName, string Value);
        bool SetLeader(int LeaderType, int ArrowStyle);
    }
}
