// Stand-in for the SolidWorks API interface ISelectionMgr (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface ISelectionMgr
    {
        object CreateSelectData();
        int GetSelectByIdSpecification(object SelectionObject, out string SelectByString, out string ObjectTypeStr, out int Type);
        object GetSelectedObject(int AtIndex);
        object GetSelectedObject3(int AtIndex);
        object GetSelectedObject6(int Index, int Mark);
        int GetSelectedObjectCount();
        int GetSelectedObjectCount2(int Mark);
        dynamic GetSelectedObjectsComponent2(int Index);
        Component2 GetSelectedObjectsComponent4(int Index, int Mark);
        View GetSelectedObjectsDrawingView2(int Index, int Mark);
        int GetSelectedObjectType(int AtIndex);
        int GetSelectedObjectType3(int Index, int Mark);
        object GetSelectionPoint2(int Index, int Mark);
    }
}
