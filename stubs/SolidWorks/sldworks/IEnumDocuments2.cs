// Stand-in for the SolidWorks API interface IEnumDocuments2 (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IEnumDocuments2
    {
        void Next(int Celt, out ModelDoc2 Rgelt, ref int PceltFetched);
        void Reset();
    }
}
