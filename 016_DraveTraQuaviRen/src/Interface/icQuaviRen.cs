using DraveTra;
using DraveTra.QuaviRen.Kernel;
using System;
using System.Collections;

namespace DraveTra.QuaviRen.Interface
{
	/// <summary>
	/// Summary description for icQuaviRen.
	/// </summary>
	public class icQuaviRen : IQuaviRen
	{
		/// <summary>
		/// Wraps one cQuaviRen engine for automation callers. The engine is created in the
		/// constructor and released only by the finalizer.
		/// </summary>
		cQuaviRen pwt;
		object solidWorksApp;

		/// <summary>
		/// The engine is switched to CONSOLE mode after the start message is logged. Every
		/// translation call passes this Mode on to TranslateDrawing.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public icQuaviRen(object swapp, bool silent_batch_mode)
		{
			// Initialization
			this.pwt = null;

			// Keep a link to SolidWorks App
			this.solidWorksApp = swapp;

			// Instantiate QuaviRen
			this.pwt = new cQuaviRen((SolidWorks.Interop.sldworks.SldWorks)swapp, null);

			// Report engine start
			this.pwt.Log("QuaviRen API interface started.", true, true);

			// Set console view
			this.pwt.Mode = cQuaviRen.VisibilityMode.CONSOLE;
		}

		/// <summary>
		/// The finalizer runs on the garbage collector's thread at an unpredictable time, so the
		/// stop message may be logged long after the last call.
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		~icQuaviRen()
		{
			// Report
			if (this.pwt != null)
				this.pwt.Log("QuaviRen API interface stopped.", true, true);

			// Kill translator engine
			this.pwt = null;
		}
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		bool IQuaviRen.Translate(string INIFilename,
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
							 int TranslateSheets)
		{
			// Check
			if ( (this.pwt == null) || (this.solidWorksApp == null) )
			{
				this.pwt?.Log("ERROR: Handles to SolidWorks or QuaviRen are null! Return", true, true);
				return false;
			}

			// Load settings for current translation operation
			this.pwt.Log("Compose run parameters", true, true);
			// Each per-element flag is passed separately and the source layer is an empty string.
			// Translate2 passes a single filter mask and a caller-supplied layer instead.
			cQuaviRen.cQuaviRenSettings sets = new cQuaviRen.cQuaviRenSettings(source_Language,
				target_Language, bAnnotation_IN, bSheetFormat_IN, bBlock_IN, bBlockAttributes_IN, bTables_IN, 
				bDimensions_IN, bSurfaceSymbols_IN, bFileProperties_IN, (cQuaviRen.cQuaviRenSettings.TranslateElements)TranslateElements,
				(cQuaviRen.cQuaviRenSettings.TranslateSheets)TranslateSheets, new ArrayList(),
				"");

			// Read translator settings from INI file
			this.pwt.getoptions.readsettings(INIFilename);

			// Call main translator function
			ArrayList FailedElements = new ArrayList();
			// INI settings are loaded after the run parameters are built and before
			// TranslateDrawing, so the file's options apply to this run. Failed elements are
			// exported whatever the result.
			bool ret = this.pwt.TranslateDrawing(sets, this.pwt.Mode, out FailedElements, null);

			// Save failed elements to file
			this.pwt.ExportFailedTranslations(FailedElements);

			// Cleanup
			sets = null;

			// Return result
			return ret;
		}

		/// <summary>
		/// New interface function adding a Layer filter flag
		/// </summary>
		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		public bool Translate2(string INIFilename, string sourceLanguage, string targetLanguage, int filterMask,
			int TranslateElements, int TranslateSheets, string sourceLayer)
		{
			// Check
			if ((this.pwt == null) || (this.solidWorksApp == null))
			{
				this.pwt?.Log("ERROR: Handles to SolidWorks or QuaviRen are null! Return", true, true);
				return false;
			}

			// Load settings for current translation operation
			this.pwt.Log("Compose run parameters", true, true);
			// The element and sheet integers are cast straight to the settings enums, so callers
			// must pass values those enums define.
			cQuaviRen.cQuaviRenSettings sets = new cQuaviRen.cQuaviRenSettings(sourceLanguage, targetLanguage, filterMask,
				(cQuaviRen.cQuaviRenSettings.TranslateElements)TranslateElements, (cQuaviRen.cQuaviRenSettings.TranslateSheets)TranslateSheets,
				new ArrayList(), sourceLayer);

			// Read translator settings from INI file
			this.pwt.getoptions.readsettings(INIFilename);

			// Call main translator function
			ArrayList FailedElements = new ArrayList();
			bool ret = this.pwt.TranslateDrawing(sets, this.pwt.Mode, out FailedElements, null);

			// Save failed elements to file
			this.pwt.ExportFailedTranslations(FailedElements);

			// Cleanup
			sets = null;

			// Return result
			return ret;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		bool IQuaviRen.TranslateAndExport(string INIFilename, string exportformats)
		{
			// Check
			if ( (this.pwt == null) || (this.solidWorksApp == null) )
			{
				this.pwt?.Log("ERROR: Handles to SolidWorks or QuaviRen are null! Return", true, true);
				return false;
			}

			this.pwt.Log("PWI::TranslateAndExport called. Parse export formats:", true, true);

			// Anything to export?
			if (exportformats == null || exportformats == "")
			{
				// A null or empty format list counts as success and returns before the INI file is
				// read or anything is exported.
				return true;
			}

			cQuaviRenExport pwtr = new cQuaviRenExport(this.pwt);

			this.pwt.Log("PWI::TranslateAndExport INIFile:" + INIFilename, true, true);
			this.pwt.Log("PWI::TranslateAndExport exportformats:" + exportformats, true, true);

			// Read translator settings from INI file
			this.pwt.getoptions.readsettings(INIFilename);

			// First set all format flags to false
			this.pwt.getoptions.bEPS = false;
			// Every format flag is cleared after the INI file is read, so any formats the INI
			// enabled are overridden and only those listed in exportformats are written.
			this.pwt.getoptions.bPDF = false;
			this.pwt.getoptions.bLeafletEPS = false;
			this.pwt.getoptions.bDXF = false;
			this.pwt.getoptions.bDWG = false;

			// Parse exportformats
			string[] sout = exportformats.Split(',');

			// Anything found?
			if (sout.Length <= 0)
			{
				return false;
			}

			// Enable requested formats
			foreach (string s in sout)
			{
				// Tokens must match exactly and are case-sensitive, with no trimming. "PDF, DXF"
				// enables PDF only, because " DXF" keeps its leading space. Unknown tokens are
				// ignored.
				if (s == "EPS")
				{
					this.pwt.getoptions.bEPS = true;
				}
				else if (s == "PDF")
				{
					this.pwt.getoptions.bPDF = true;
				}
				else if (s == "LEAF_EPS")
				{
					this.pwt.getoptions.bLeafletEPS = true;
				}
				else if (s == "DXF")
				{
					this.pwt.getoptions.bDXF = true;
				}
				else if (s == "DWG")
				{
					this.pwt.getoptions.bDWG = true;
				}
			}

			// Translate & Export
			string errorOut = "";
			pwtr.Export(out errorOut);

			this.pwt.Log("PWI::TranslateAndExport errors:" + errorOut, true, true);

			// Success means Export left its error text empty; any message at all makes this false.
			bool ret = (errorOut == "");

			// Cleanup
			pwtr = null;

			return ret;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)]
		bool IQuaviRen.GetLanguages(out string languages)
		{
			languages = string.Empty;

			if (this.pwt == null)
			{
				this.pwt?.Log("ERROR: Handle to QuaviRen is null! Return", true, true);
				return false;
			}

			this.pwt.Log("PWI::GetLanguages called. Connect to database:", true, true);

			// Open database
			if (this.pwt.ODBC == null)
			{
				// A null ODBC handle means the language database could not be opened. languages
				// stays empty.
				this.pwt.Log("WARNING: Couldn't open database. Return.", true, true);
				return false;
			}

			string[] langs = pwt.ODBC.Languages;

			// Names are joined with commas and no trailing separator, so {"EN","DE"} gives
			// "EN,DE". An empty list gives an empty string and still returns true.
			for (int i = 0; i < langs.Length; ++i)
			{
				languages += langs[i];

				if (i < langs.Length - 1)
					languages += ",";
			}

			return true;
		}
	}
}
