// Stand-in for the SolidWorks API interface IPartDoc (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of SolidWorks IPartDoc.
    /// </summary>
    public interface IPartDoc
    {
        bool ExportToDWG2(string FilePath, string ModelName, int Action, bool ExportToSingleFile, object Alignment, bool IsXDirFlipped, bool IsYDirFlipped, int SheetMetalOptions, object Views);
        dynamic FeatureByName(string Name);
        dynamic FirstFeature();
        dynamic GetBodies2(int BodyType, bool BVisibleOnly);
        object GetPartBox(bool NoConversion);
        bool IsWeldment();
    }
}
