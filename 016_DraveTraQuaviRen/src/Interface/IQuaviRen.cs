namespace DraveTra.QuaviRen.Interface
{
	/// <summary>
	/// The automation interface that other programs use to translate drawings (icQuaviRen).
	/// </summary>
	public interface IQuaviRen
	{
		bool GetLanguages(out string languages);

		bool Translate(string INIFilename,
					   string source_Language,
					   string target_Language,
					   bool bAnnotation_IN,
					   bool bSheetFormat_IN,
					   bool bBlock_IN,
					   bool bBlockAttributes_IN,
					   bool bTables_IN,
					   bool bDimensions_IN,
					   bool bSurfaceSymbols_IN,
					   bool bFileProperties_IN,
					   int TranslateElements,
					   int TranslateSheets);

		bool TranslateAndExport(string INIFilename, string exportformats);
	}
}
