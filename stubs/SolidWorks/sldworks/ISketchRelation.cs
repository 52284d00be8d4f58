// Stand-in for the SolidWorks API interface ISketchRelation (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISketchRelation
    {
        object GetEntities();
        int GetEntitiesCount();
        int GetRelationType();
    }
}
