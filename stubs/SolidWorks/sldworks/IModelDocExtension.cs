// Stand-in for the SolidWorks API interface IModelDocExtension (see README.md: stubs/SolidWorks).
namespace SolidWorks.Interop.sldworks
{
    public interface IModelDocExtension
    {
        MassProperty CreateMassProperty();
        NamedProperty<CustomPropertyManager> CustomPropertyManager { get; }
        bool DeleteSelection2(int Options);
        CustomPropertyManager get_CustomPropertyManager(string ConfigName);
        int GetUserPreferenceInteger(int UserPreferenceValue, int UserPreferenceOption);
        bool GetWhatsWrong(out object Features, out object ErrorCodes, out object Warnings);
        int GetWhatsWrongCount();
        bool IsFutureVersion();
    }
}
