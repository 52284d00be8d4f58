// Stand-in for the SolidWorks API interface IModelDocExtension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDocExtension
    {
        bool DeleteAttachment(string FileName);
        bool DeleteSelection2(int Options);
        int GetAttachmentCount();
        object GetAttachments(ref object Attachments);
        object GetCoordinateSystemTransformByName(string NameIn);
        object GetLastFeatureAdded();
        object GetOLEObjects(int Options);
        bool InsertAttachment(string FileName, bool Link);
        TableAnnotation InsertGeneralTableAnnotation(bool UseAnchorPoint, double X, double Y, int AnchorType, string TableTemplate, int Rows, int Columns);
        bool SelectByID2(string Name, string Type, double X, double Y, double Z, bool Append, int Mark, object Callout, int SelectOption);
    }
}
