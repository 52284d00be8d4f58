// Stand-in for the SolidWorks API interface IAnnotation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IAnnotation
    {
        object GetAttachedEntities3();
        int GetAttachedEntityCount3();
        object GetAttachedEntityTypes();
        string GetName();
        object GetNext3();
        object GetPosition();
        object GetTextFormat(int Index);
        bool Select(bool AppendFlag);
        bool Select2(bool AppendFlag, int Mark);
        bool Select3(bool AppendFlag, object Data);
        bool SetName(string NameIn);
        bool SetPosition(double X, double Y, double Z);
        bool SetTextFormat(int Index, bool UseDoc, object TextFormat);
        int Visible { get; set; }
    }
}
