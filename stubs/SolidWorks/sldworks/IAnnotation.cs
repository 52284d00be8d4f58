// Stand-in for the SolidWorks API interface IAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAnnotation
    {
        bool DeSelect();
        object GetAttachedEntities3();
        int GetAttachedEntityCount3();
        object GetAttachedEntityTypes();
        string GetName();
        object GetNext();
        object GetNext3();
        object GetPosition();
        object GetSpecificAnnotation();
        object GetTextFormat(int Index);
        bool IsDangling();
        bool LoadStyle(string StyleName);
        object Owner { get; }
        int OwnerType { get; }
        bool Select2(bool AllowMultiSelect, int Mark);
        bool Select3(bool AllowMultiSelect, object Data);
        object SetLeader3(int LeaderStyle, int LeaderSide, bool SmartArrowHeadStyle, bool Perpendicular, bool AllAttached, bool Bent);
        bool SetName(string NameIn);
        bool SetPosition(double X, double Y, double Z);
        bool SetStyleName(string StyleName);
        bool SetTextFormat(int Index, bool UseDoc, object TextFormat);
    }
}
