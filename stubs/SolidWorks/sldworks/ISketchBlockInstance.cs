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
        MathPoint InstancePosition { get; set; }
        bool Select(bool Append, object Data);
        bool SetAttributeValue(string TagName, string Value);
        bool SetLeader(int LeaderType, int ArrowStyle);
    }
}
