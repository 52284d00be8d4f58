// Stand-in for the SolidWorks API interface ISelectionMgr (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    /// <summary>
    /// Declares only part of the SolidWorks ISelectionMgr interface and carries no behavior.
    /// </summary>
    public interface ISelectionMgr
    {
        object CreateSelectData();
        bool DeSelect2(object IndexArray, int Mark);
        int GetSelectByIdSpecification(object SelectionObject, out string SelectByString, out string ObjectTypeStr, out int Type);
        object GetSelectedObject(int AtIndex);
        object GetSelectedObject3(int AtIndex);
        dynamic GetSelectedObject6(int Index, int Mark);
        int GetSelectedObjectCount();
        int GetSelectedObjectCount2(int Mark);
        dynamic GetSelectedObjectsComponent2(int Index);
        object GetSelectedObjectsComponent3(int Index, int Mark);
        Component2 GetSelectedObjectsComponent4(int Index, int Mark);
        View GetSelectedObjectsDrawingView2(int Index, int Mark);
        int GetSelectedObjectType(int AtIndex);
        int GetSelectedObjectType3(int Index, int Mark);
        object GetSelectionPoint2(int Index, int Mark);
        object GetSelectionSpecification(int Index, ref string SelectByString, ref string ObjectType, ref int Mark, ref double X, ref double Y, ref double Z);
        bool SetSelectionPoint2(int Index, int Mark, double X, double Y, double Z);
    }
}
