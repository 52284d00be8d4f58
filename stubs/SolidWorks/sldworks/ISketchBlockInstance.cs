// Stand-in for the SolidWorks API interface ISketchBlockInstance (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchBlockInstance
    {
        SketchBlockDefinition Definition { get; }
        int GetAttributeCount();
        dynamic GetAttributes();
        string GetAttributeValue(string TagName);
        MathPoint InstancePosition { get; set; }
        string Name { get; set; }
        double Scale2 { get; set; }
        bool Select(bool AppendFlag, object Data);
        bool SetAttributeValue(string TagName, string Value);
        bool SetLeader(int LeaderStyle, int ArrowStyle);
    }
}
