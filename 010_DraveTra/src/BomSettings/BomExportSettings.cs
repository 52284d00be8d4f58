/*
 * Holds BOM export options as plain public fields with no constructor or logic, so callers read
 * and write them directly. Every string field starts as an empty string rather than null, and
 * every bool starts false.
 */
namespace BomSettings
{
	/// <summary>
	/// Internal, so only code in the same assembly can create or read it.
	/// </summary>
	internal class BomExportSettings
	{
		public bool IncludeHiddenParts;

		public bool ExportOnSave;

		public bool ShowWarnings;

		public string OutputFolder = "";

		public string TemplatePath = "";

		public string FileNameFormat = "";

		public string ItemSeparator = "";

		public string CurrencySymbol = "";

		public string AuthorName = "";

		public bool UseQuantityColumn;

		public string HeaderText = "";

		public string FooterText = "";

		public string SortColumn = "";

		public string GroupByColumn = "";

		public bool MergeDuplicates;

		public string PartNumberPrefix = "";

		public string RevisionLabel = "";

		public string MaterialColumn = "";

		/// <summary>
		/// Starts at 0; this class puts no range on it.
		/// </summary>
		public int DecimalPlaces;

		public bool IncludeSuppressed;

		public bool IncludeReferenceParts;

		public bool SkipVirtualComponents;

		public string DescriptionColumn = "";

		public string QuantityColumn = "";

		public bool CreateBackup;

		public bool KeepExistingFile;

		public bool ExcludeZeroQuantity;

		public string WeightUnit = "";

		public string LengthUnit = "";

		public string SheetTitle = "";

		public string ExtraNotes = "";
	}
}
