// Stand-in for the SolidWorks API interface ISketchRelationManager (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchRelationManager
    {
        object GetRelations(int Filter);
        int GetRelationsCount(int Filter);
    }
}
