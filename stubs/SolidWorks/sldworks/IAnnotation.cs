// Stand-in for the SolidWorks API interface IAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Only 34 members of the SolidWorks IAnnotation interface are declared, and without the
    /// interop type's COM import and GUID attributes this interface cannot be bound to a SolidWorks
    /// COM object.
    /// </summary>
    public interface IAnnotation
    {
        object AnnotationView { get; }
        bool DeSelect();
        int GetArrowHeadStyleAtIndex(int Index);
        object GetAttachedEntities3();
        int GetAttachedEntityCount3();
        object GetAttachedEntityTypes();
        object GetDisplayData();
        int GetLeaderCount();
        dynamic GetLeaderPointsAtIndex(int Index);
        int GetLeaderStyle();
        string GetName();
        object GetNext();
        object GetNext3();
        object GetPosition();
        object GetSpecificAnnotation();
        dynamic GetTextFormat(int Index);
        int GetTextFormatCount();
        new int GetType();
        bool GetUseDocTextFormat(int Index);
        bool IsDangling();
        string Layer { get; set; }
        bool LoadStyle(string FileName);
        dynamic Owner { get; }
        int OwnerType { get; }
        bool Select(bool AppendFlag);
        bool Select2(bool AppendFlag, int Mark);
        bool Select3(bool AppendFlag, object Data);
        object SetLeader3(int LeaderStyle, int LeaderSide, bool SmartArrowHeadStyle, bool Perpendicular, bool AllAttached, bool Bent);
        bool SetName(string NameIn);
        bool SetPosition(double X, double Y, double Z);
        bool SetPosition2(double X, double Y, double Z);
        bool SetStyleName(string StyleName);
        bool SetTextFormat(int Index, bool UseDoc, object TextFormat);
        int Visible { get; set; }
    }
}
