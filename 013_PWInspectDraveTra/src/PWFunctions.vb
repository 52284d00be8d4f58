Namespace PWInspect
    ''' <summary>
    ''' Names shared by the add-in: command callbacks and enable methods, registry keys and value
    ''' names, INI keys, defaults, block and attribute names, select-type strings and the format
    ''' placeholders.
    ''' </summary>
    Public Module PWFunctions
        ' Command callbacks and enable methods (methods of SwAddin, called by name by the host)
        Public Const ICON_AUTOMATICINSERT As String = "insertps"
        ''' <summary>
        ''' Each ICON_ constant and the ICONMASTER_ constant after it belong to one command: the
        ''' first is the callback and the second the enable method passed to AddCommandItem2.
        ''' SOLIDWORKS finds both methods on SwAddin by these strings at run time. Renaming a method
        ''' there without changing its string here still compiles, but leaves the button without a
        ''' working callback or enable state. The _ON and _OFF endings belong to the constant names
        ''' only.
        ''' </summary>
        Public Const ICONMASTER_AUTOMATICINSERT_OFF As String = "insertpsEnable"
        Public Const ICON_PSONLY As String = "insertpsonly"
        Public Const ICONMASTER_PSONLY_OFF As String = "insertpsonlytoggle"
        Public Const ICON_EDITPS As String = "editps"
        Public Const ICONMASTER_EDITPS_OFF As String = "editpstoggle"
        Public Const ICON_SEARCHPS_ON As String = "searchps"
        Public Const ICONMASTER_SEARCHPS_ON As String = "searchpsEnable"
        Public Const ICON_DELETEPS_ON As String = "deleteps"
        Public Const ICONMASTER_DELETEPS_ON As String = "updatedeletepsEnable"
        Public Const ICON_UPDTABLE_OFF As String = "updatetable"
        Public Const ICONMASTER_UPDTABLE_OFF As String = "updatetableEnable"
        Public Const ICON_ALIGNPS_OFF As String = "alignps"
        Public Const ICONMASTER_ALIGNPS_OFF As String = "alignpstoggle"
        Public Const ICON_ALIGNALLPS_OFF As String = "alignallps"
        Public Const ICONMASTER_ALIGNALLPS_OFF As String = "alignallpstoggle"
        ''' <summary>
        ''' KeepNrOption toggles OptKeepNr and saves it. Its enable method returns 3 while the
        ''' option is on, which shows the button pressed in drawings.
        ''' </summary>
        Public Const ICON_NADELSETZEN_ON As String = "KeepNrOption"
        Public Const ICONMASTER_NADELSETZEN_ON As String = "KeepNrOptionEnable"
        Public Const ICON_OPTIONS As String = "ShowPMP"
        Public Const ICONMASTER_OPTIONS As String = "PMPEnable"
        Public Const ICON_AUTOALIGNPS As String = "autoalignallps"
        Public Const ICONMASTER_AUTOALIGNPS_ON As String = "autoalignallpstoggle"
        ''' <summary>
        ''' Help and about are not command-group items. AddCommandMgr registers them for each
        ''' document type with AddMenuItem4, and RemoveCommandMgr removes them with RemoveMenu using
        ''' these same names.
        ''' </summary>
        Public Const CALLBACK_HELP As String = "ShowHelp"
        Public Const CALLBACK_ABOUT As String = "showabout"

        ' Context-menu enable methods (the popup items' callbacks are named at AddMenuPopupItem3)
        Public Const RMBDIMCAPTION As String = "RMB_optionDimActive"
        ''' <summary>
        ''' The RMB*CAPTION values here are enable-method names, not captions. AddMenuPopupItem3
        ''' receives them in its enable-method slot, while RMBCAPTION and its kin supply the menu
        ''' text.
        ''' </summary>
        Public Const RMBGTOLCAPTION As String = "RMB_optionGTOLActive"
        Public Const RMBTEXTCAPTION As String = "RMB_optionTextActive"
        Public Const RMBSFCAPTION As String = "RMB_optionSurfaceFinishActive"
        Public Const RMBDATUMCAPTION As String = "RMB_optionDatumActive"
        Public Const RMBDATUMTARGETCAPTION As String = "RMB_optionDatumTargetActive"
        Public Const RMBWELDCAPTION As String = "RMB_optionWeldActive"
        Public Const RMBOLECAPTION As String = "RMB_optionOLEActive"
        Public Const RMBPS_BLOCK_CAPTION As String = "RMB_optionBlockActive"
        Public Const RMBCAPTIONHOLETABLE As String = "RMB_optionHoleTableActive"
        Public Const RMBVIEWCAPTIONUPDATE As String = "RMB_ViewalignPSsymbolActive"
        Public Const CALLBACK_RMB_ADDSYMBOL As String = "RMB_addsymbol"
        Public Const CALLBACK_RMB_ADDSYMBOL_HOLETABLE As String = "RMB_addsymbol_HoleTable"
        Public Const CALLBACK_RMB_EDITSYMBOL As String = "RMB_EditPSsymbol"
        ''' <summary>
        ''' Two popup entries share the block-instance selection type. This enable method returns 1
        ''' for a balloon block and 4 otherwise, while RMB_optionBlockActive returns 4 for a balloon
        ''' block and 1 or 0 otherwise. Whatever is selected, one of the two entries is hidden.
        ''' </summary>
        Public Const CALLBACK_RMB_EDITSYMBOL_ENABLE As String = "RMB_optionPSBlockActive"
        Public Const CALLBACK_RMB_VIEWALIGN As String = "RMB_ViewalignPSsymbol"

        ' Toolbar bitmaps (embedded resources)
        Public Const ICON_TYPE_PART As String = "PspgMA32ti.ToolbarIcons20.bmp"
        ''' <summary>
        ''' AddCommandMgr copies these six names, in this order, into IconList slots 0 to 5, which
        ''' are the 20, 32, 40, 64, 96 and 128 pixel strips. The number in each file name matches
        ''' its slot's size, so the order of use must not change.
        ''' </summary>
        Public Const ICON_TYPE_ASSEMBLY As String = "PspgMA32ti.ToolbarIcons32.bmp"
        Public Const ICON_TYPE_DRAWING As String = "PspgMA32ti.ToolbarIcons40.bmp"
        Public Const ICON_TYPE_PRESENTATION As String = "PspgMA32ti.ToolbarIcons64.bmp"
        Public Const ICON_TYPE_WELDMENT As String = "PspgMA32ti.ToolbarIcons96.bmp"
        Public Const ICON_TYPE_FAVORITE As String = "PspgMA32ti.ToolbarIcons128.bmp"

        ' Product, files and folders
        Public Const APPNAME As String = "PWInspect"
        ''' <summary>
        ''' Both ends carry a backslash, so the value joins two path parts by plain concatenation.
        ''' Path.Combine would treat the leading backslash as a rooted path and drop the first part.
        ''' </summary>
        Public Const SUBFOLDER_LOCATION As String = "\DraveTra\"
        Public Const HELPFILE As String = "\PWInspect.chm"
        Public Const TXT_CHECKER As String = "data"
        Public Const MAP_FILE As String = "QDAS_Mapping.txt"
        Public Const CHECKERXLS_TEMPLATE_FILE As String = "PWInspect.xlt"
        Public Const CHECKERWORD_TEMPLATE_FILE As String = "PWInspect.dot"
        ''' <summary>
        ''' A dialog Filter string is built from description|pattern pairs. This value supplies only
        ''' the separator and the pattern, so it needs a description in front, as in "Mapping files"
        ''' &amp; MAPPINGFILTER.
        ''' </summary>
        Public Const MAPPINGFILTER As String = "|*.txt"
        Public Const FEXCEL As String = "Excel.Application"

        ' Registry: the drawing options (COptions) under CMN_REG
        Public Const CMN_REG As String = "Software\DraveTra\SolidWorks\PWInspect"
        ''' <summary>
        ''' CMN_REG holds no hive name. Most drawing options come in pairs, a switch and an Ask
        ''' value with the same stem, such as Dim and DimAsk. IgnoreDrivenNotes, InspectionOnly,
        ''' SelectedElements, AllSheets and AllViews have no Ask partner.
        ''' </summary>
        Public Const REG_OPT_DIM As String = "Dim"
        Public Const REG_OPT_DIMASK As String = "DimAsk"
        Public Const REG_OPT_GTOL As String = "GTOL"
        Public Const REG_OPT_GTOLASK As String = "GTOLAsk"
        Public Const REG_OPT_TEXT As String = "Text"
        Public Const REG_OPT_TEXTASK As String = "TextAsk"
        Public Const REG_OPT_IGNOREDRIVENNOTES As String = "IgnoreDrivenNotes"
        Public Const REG_OPT_SF As String = "SurfaceFinish"
        Public Const REG_OPT_SFASK As String = "SurfaceFinishAsk"
        Public Const REG_OPT_DAT As String = "Datum"
        Public Const REG_OPT_DATASK As String = "DatumAsk"
        Public Const REG_OPT_DATTAR As String = "DatumTarget"
        Public Const REG_OPT_DATTARASK As String = "DatumTargetAsk"
        Public Const REG_OPT_WELD As String = "Weld"
        Public Const REG_OPT_WELDASK As String = "WeldAsk"
        Public Const REG_OPT_OLE As String = "OLE"
        Public Const REG_OPT_OLEASK As String = "OLEAsk"
        Public Const REG_OPT_BLOCK As String = "Block"
        Public Const REG_OPT_BLOCKASK As String = "BlockAsk"
        Public Const REG_OPT_HOLETABLE As String = "HoleTable"
        Public Const REG_OPT_HOLETABLEASK As String = "HoleTableAsk"
        Public Const REG_OPT_INSPECTIONONLY As String = "InspectionOnly"
        Public Const REG_OPT_SELECTEDELEMETS As String = "SelectedElements"
        Public Const REG_OPT_ALLSHEETS As String = "AllSheets"
        Public Const REG_OPT_ALLVIEWS As String = "AllViews"
        ''' <summary>
        ''' Each of the three general-tolerance groups stores a table value and a class value:
        ''' linear sizes, radii and chamfers, and angles. CON_TOLC, CON_TOLR and CON_TOLA below hold
        ''' the default table file names for the same groups.
        ''' </summary>
        Public Const REG_USE_GENTOL As String = "UseGenTol"
        Public Const REG_GEN_LIN As String = "GenTolLinear"
        Public Const REG_GEN_LIN_CLASS As String = "GenTolLinClass"
        Public Const REG_GEN_RADCHAM As String = "GenTolRadChamfer"
        Public Const REG_GEN_RADCHAM_CLASS As String = "GenTolRadChamferClass"
        Public Const REG_GEN_ANG As String = "GenTolAngular"
        Public Const REG_GEN_ANG_CLASS As String = "GenTolAngClass"
        Public Const REG_SORT As String = "Sort"
        Public Const REG_KEEP_NR As String = "KeepNr"
        Public Const REG_LAYER_NAME As String = "LayerName"
        Public Const REG_LAYER_COLOR As String = "LayerColor"
        Public Const REG_BLOCKSCALE As String = "BlockScale"
        Public Const REG_EXP_USE_XLS As String = "UseXLS"
        Public Const REG_EXP_XLSTEMP As String = "XLSTemplate"
        Public Const REG_EXP_XLS_FILENAME As String = "ExcelExportFilenameTemplate"
        Public Const REG_EXP_USE_WORD As String = "UseWord"
        Public Const REG_EXP_WORDTEMP As String = "WordTemplate"
        Public Const REG_EXP_WORD_FILENAME As String = "WordExportFilenameTemplate"
        Public Const REG_EXP_QDAS As String = "QDASExport"
        Public Const REG_QDAS_MAP As String = "QDASMappingFile"
        Public Const REG_EXP_QDAS_FILENAME As String = "QDASExportFilenameTemplate"
        Public Const REG_EXP_MAX_OFFICE_WINDOW As String = "MaxExcelWordWindow"
        Public Const REG_EXP_ROWSORT_AZ As String = "RowSortAscending"
        Public Const REG_EXP_ROWSORT_POS As String = "RowSortByPOSCol"
        Public Const REG_BALLOON_TYPE As String = "BalloonType"
        Public Const REG_XOFFSET_MULTIPLIER As String = "XOffset"
        Public Const REG_YOFFSET_MULTIPLIER As String = "YOffset"
        Public Const REG_PSALIGN As String = "Align"
        Public Const REG_PSROTATE As String = "Rotate"
        Public Const REG_VIEWUSEDOCWD As String = "UseDocumentOutputFolder"
        Public Const REG_VIEWOUTPUTFOLDERPATH As String = "OutputFolder"
        Public Const REG_VIEWSHOWBLOCKSINBROKENVIEWS As String = "ShowBlocksInBrokenViews"
        Public Const REG_SEARCHTYPE1 As String = "SearchOnCurrentSheet"
        Public Const REG_SEARCHTYPE2 As String = "SearchZoomToSelection"

        ' Registry: the model options (COptionsModel) under P_PW_KEY & ... & P_REGKEY_INSPECT
        Public Const P_PW_KEY As String = "Software\"
        ''' <summary>
        ''' Joined in order, P_PW_KEY &amp; P_REGKEY_APPLICATION &amp; P_REGKEY_SOLIDWORKS &amp;
        ''' P_REGKEY_INSPECT gives Software\DraveTra\SolidWorks\PWInspectModel, a sibling of
        ''' CMN_REG. Every piece but the last ends with a backslash, so the pieces only join
        ''' correctly in that order. The sub-key constants already begin with PWInspectModel and
        ''' take the place of P_REGKEY_INSPECT: the same prefix plus P_REGKEY_INSPECT_ADVANCED gives
        ''' ...\SolidWorks\PWInspectModel\Advanced.
        ''' </summary>
        Public Const P_REGKEY_APPLICATION As String = "DraveTra\"
        Public Const P_REGKEY_SOLIDWORKS As String = "SolidWorks\"
        Public Const P_REGKEY_INSPECT As String = "PWInspectModel"
        Public Const P_REGKEY_INSPECT_ADVANCED As String = "PWInspectModel\Advanced"
        Public Const P_REGKEY_INSPECT_ASSEMBLY As String = "PWInspectModel\Assembly"
        Public Const P_REGKEY_INSPECT_FOLDER_N_FILES As String = "PWInspectModel\FoldersAndFiles"
        Public Const P_REGKEY_INSPECT_FORMATTING As String = "PWInspectModel\Formatting"
        Public Const P_REGKEY_INSPECT_BALLOONS As String = "PWInspectModel\Balloons"
        Public Const P_REGKEY_INSPECT_OUTPUTFOLDER As String = "PWInspectModel\OutputFolder"
        Public Const P_REGKEY_INSPECT_ANNOTATIONS As String = "PWInspectModel\Annotations"
        ''' <summary>
        ''' The leading backslash lets this value follow a key without a separator:
        ''' P_REGKEY_INSPECT_ANNOTATIONS &amp; CSTRING_KEY_PART_ANNOTATIONS gives
        ''' PWInspectModel\Annotations\Part.
        ''' </summary>
        Public Const CSTRING_KEY_PART_ANNOTATIONS As String = "\Part"
        ''' <summary>
        ''' Several model value names equal drawing ones, such as UseXLS, UseGenTol and the export
        ''' templates, and REG_UseDOF equals REG_VIEWUSEDOCWD. They are kept apart only because they
        ''' sit under different keys.
        ''' </summary>
        Public Const REG_ActiveDim As String = "ActiveDimensions"
        Public Const REG_ActiveTolGTOL As String = "ActiveGTOL"
        Public Const REG_ActiveText As String = "ActiveText"
        Public Const REG_ActiveIgnoreDrivenNotes As String = "ActiveIgnoreDrivenNotes"
        Public Const REG_ActiveSF As String = "ActiveSurfaceFinish"
        Public Const REG_ActiveDatum As String = "ActiveDatum"
        Public Const REG_ActiveDatumTarget As String = "ActiveDatumTarget"
        Public Const REG_ActiveWeld As String = "ActiveWeld"
        Public Const REG_InspectionOnly As String = "InspectionOnly"
        Public Const REG_UseXLS As String = "UseXLS"
        Public Const REG_UseWord As String = "UseWord"
        Public Const REG_GenerateQDAS As String = "GenerateQDAS"
        Public Const REG_UseGenTol As String = "UseGenTol"
        Public Const REG_UseMaxExcelWordWindow As String = "UseMaxExcelWordWindow"
        Public Const REG_XLSRowSortAscending As String = "XLSRowSortAscending"
        Public Const REG_XLSRowSortByPOSCol As String = "XLSRowSortByPOSCol"
        Public Const REG_XLSTemplate As String = "XLSTemplate"
        Public Const REG_WordTemplate As String = "WordTemplate"
        Public Const REG_QDASMappingFile As String = "QDASMappingFile"
        Public Const REG_ExcelExportFilenameTemplate As String = "ExcelExportFilenameTemplate"
        Public Const REG_WordExportFilenameTemplate As String = "WordExportFilenameTemplate"
        Public Const REG_QDASExportFilenameTemplate As String = "QDASExportFilenameTemplate"
        Public Const REG_GenTolLinear As String = "GenTolLinear"
        Public Const REG_GenTolLinClass As String = "GenTolLinClass"
        Public Const REG_GenTolRadChamfer As String = "GenTolRadChamfer"
        Public Const REG_GenTolRadChamferClass As String = "GenTolRadChamferClass"
        Public Const REG_GenTolAngular As String = "GenTolAngular"
        Public Const REG_GenTolAngClass As String = "GenTolAngClass"
        Public Const REG_UseDOF As String = "UseDocumentOutputFolder"
        Public Const REG_OutputFolderFullPath As String = "OutputFolderFullPath"
        Public Const REG_ALLMODELANNOT As String = "AllModelAnnotations"
        Public Const REG_ALLFEATUREDIMENSIONS As String = "AllFeatureDimensions"
        Public Const REG_ANNOTATIONVIEWS As String = "AnnotationViews"
        Public Const REG_LISTANNOTVIEWS As String = "ListAnnotationViews"
        Public Const REG_ASSEM_ALLMODELANNOT As String = "AssemAllModelAnnotations"
        Public Const REG_ASSEM_ANNOTVIEWS As String = "AssemAnnotationViews"
        Public Const REG_ASSEM_LISTANNOTVIEWS As String = "AssemListAnnotationViews"
        Public Const BALLOONSTYLE As String = "BalloonStyle"

        ' Defaults
        Public Const CON_TOLX As String = "0"
        ''' <summary>
        ''' The parentheses and commas are part of these file names. The letters f, m, c and v are
        ''' the four ISO 2768 tolerance classes: fine, medium, coarse and very coarse.
        ''' </summary>
        Public Const CON_TOLC As String = "ISO2768DIM(f,m,c,v).txt"
        Public Const CON_TOLA As String = "ISO2768ANG(f,m,c,v).txt"
        Public Const CON_TOLR As String = "ISO2768RAD(f,m,c,v).txt"
        ''' <summary>
        ''' CStr(False) and Boolean.ToString both give "False", so a Boolean option written as text
        ''' compares equal to this value.
        ''' </summary>
        Public Const CON_FALSE As String = "False"
        Public Const CMN_DOT As String = "."
        Public Const LAYER_NAME As String = "PWInspect"
        Public Const LAYER_COLOR As String = "255"
        Public Const XOFFSET_MULTIPLIER_TXT As String = "0"
        Public Const YOFFSET_MULTIPLIER_TXT As String = "1"
        Public Const PSALIGNDEFAULT_TEXT As String = "45"
        Public Const STRING_NOTSET As String = ""
        ''' <summary>
        ''' Doubled quotes inside a VB string stand for one quote, so the stored template is
        ''' $PRP:"SW-File Name"_Inspection.xls, a property token followed by literal text. The other
        ''' two templates differ only in the extension.
        ''' </summary>
        Public Const XLS_TEXT_EXPORT_FILENAME_TEMPLATE As String = "$PRP:""SW-File Name""_Inspection.xls"
        Public Const Word_TEXT_EXPORT_FILENAME_TEMPLATE As String = "$PRP:""SW-File Name""_Inspection.doc"
        Public Const QDAS_TEXT_EXPORT_FILENAME_TEMPLATE As String = "$PRP:""SW-File Name""_Inspection.dfq"
        Public Const DEFAULTDIMFORMAT As String = "@DIMTEXT@@TOLTEXT@"
        Public Const DEFAULTGTOLFORMAT As String = "@GTOLTEXT@@"
        Public Const DEFAULTTEXTFORMAT As String = "@NOTETEXT@@"
        Public Const DEFAULTSFFORMAT As String = "@SFTEXT@@"
        Public Const DEFAULTDRFFORMAT As String = "@DATUMTEXT@@"
        ''' <summary>
        ''' The § sign, like the ° of m_Degree, lies outside ASCII. The source file must be saved in
        ''' an encoding that keeps it, or the compiled string will differ.
        ''' </summary>
        Public Const DEFAULTDATTARFORMAT As String = "§DATUMTARGETAREASHAPE;@@"
        Public Const DEFAULTWELDFORMAT As String = "@WELDTEXT@@"
        Public Const DEFAULTOLEFORMAT As String = "@OLETEXT@@"
        Public Const DEFAULTBLOCKFORMAT As String = "#TEXT#@@"
        Public Const DEFAULTHOLETABLEFORMAT As String = "<LABEL>^^"

        ' Hole-table format placeholders
        Public Const LMOD_LABEL As String = "<LABEL>"
        ''' <summary>
        ''' LMOD_LABEL, LMOD_POSX, LMOD_POSY and LMOD_TEXTSIZE hold the same texts as
        ''' enumInfo.replHTLabel, replNoteNumPosX, replNoteNumPosY and replNoteNumSize, and
        ''' DEFAULTHOLETABLEFORMAT begins with &lt;LABEL&gt;. Changing one copy alone makes the sets
        ''' name different placeholders.
        ''' </summary>
        Public Const LMOD_TEXTSIZE As String = "<TEXTSIZE>"
        Public Const LMOD_POSX As String = "<POSX>"
        Public Const LMOD_POSY As String = "<POSY>"
        Public Const LMOD_TAB As String = "<TAB>"
        Public Const LMOD_NEWROW As String = "<NEWROW>"
        Public Const LMOD_COLUMNNAME As String = "<COLUMNNAME>"
        Public Const LMOD_VIEWNAME As String = "<VIEWNAME>"

        ' Select-type strings of SelectByID2
        Public Const SELECT_OPTION_DIM As String = "DIMENSION"
        ''' <summary>
        ''' SelectByID2 returns False for a type name it does not know rather than throwing.
        ''' SELECT_OPTION_VIEW, SW_VIEW and SW_VIEW_DESCRIPTION all hold DRAWINGVIEW, and datum
        ''' targets have two type names, DATUMTARGETSYM and DTMTARG.
        ''' </summary>
        Public Const SELECT_OPTION_GTOL As String = "GTOL"
        Public Const SELECT_OPTION_TEXT As String = "NOTE"
        Public Const SELECT_OPTION_SYMBOLTYPE1 As String = "SFSYMBOL"
        Public Const SELECT_OPTION_DATUM As String = "DATUMTAG"
        Public Const SELECT_OPTION_DATUMTARGET As String = "DATUMTARGETSYM"
        Public Const SELECT_OPTION_DATUMTARGET2 As String = "DTMTARG"
        Public Const SELECT_OPTION_BLK As String = "SUBSKETCHINST"
        Public Const SELECT_OPTION_VIEW As String = "DRAWINGVIEW"
        Public Const SELECT_OPTION_SEG As String = "SKETCHSEGMENT"
        Public Const SW_VIEW As String = "DRAWINGVIEW"
        Public Const SW_VIEW_DESCRIPTION As String = "DRAWINGVIEW"
        Public Const OLE_MODELVIEWBYNAME As String = "OLEITEM"

        ' Block, attribute and note names
        Public Const PSBLOCKNAME As String = "PS_B"
        ''' <summary>
        ''' PSBLOCKNAME is four characters long, and SwAddin compares it with the first four
        ''' characters of a block instance name. PS_B12 matches, while a name starting with
        ''' BLOCKPREFIXSECOND (PS_A) does not, so view alignment skips it. A PSBLOCKNAME of any
        ''' other length would match no name.
        ''' </summary>
        Public Const BALLOON_NAME As String = "PS_"
        Public Const BLOCKPREFIX1 As String = "PS_B"
        Public Const BLOCKPREFIXSECOND As String = "PS_A"
        Public Const BLOCKPREFIX3 As String = "PS_"
        Public Const INSP_BLOCKNAME_PREFIX As String = "PS_"
        ''' <summary>
        ''' IsPSBlock tests for a leading @ with a literal, not with this constant or
        ''' DESCRIPTION_MARK, which hold the same text. Changing the value here leaves that test
        ''' unchanged.
        ''' </summary>
        Public Const INSP_PRUEFBEMERKUNGNAME As String = "@"
        Public Const INSP_PRUEFBEMERKUNGNAME_BZ As String = "BZ@"
        ''' <summary>
        ''' INSPNUMMER, BLOCK_DIM_PRUEF_ATTRIBUTE_POSITION, PARAM_X_INDEX and Cnames.Index all hold
        ''' PSNUMMER, and INSPPROPERTYNAME and BLOCK_DIM_PRUEF_ATTRIBUTE_NAME both hold PSNAME. Each
        ''' group names one attribute, so a change must reach every member.
        ''' </summary>
        Public Const INSPNUMMER As String = "PSNUMMER"
        Public Const INSPPROPERTYNAME As String = "PSNAME"
        Public Const BLOCK_DIM_PRUEF_ATTRIBUTE_NAME As String = "PSNAME"
        Public Const BLOCK_DIM_PRUEF_ATTRIBUTE_POSITION As String = "PSNUMMER"
        ''' <summary>
        ''' RMB_alignPSsymbol reads this attribute from each selected balloon block and, once
        ''' normalized, passes it to GetItemPos as the item key.
        ''' </summary>
        Public Const RANDOMNRPROP As String = "PSID"
        Public Const PARAM_X_INDEX As String = "PSNUMMER"
        Public Const PARAM_X_FORMAT As String = "PSFORMAT"
        Public Const PARAM_X_TESTMETHOD As String = "PSTESTMETHOD"
        Public Const PARAM_X_TEXT As String = "PSTEXT"
        Public Const PARAM_X_TOLTEXT As String = "PSTOLTEXT"
        Public Const PARAM_X_TOLTYPE As String = "PSTOLTYPE"
        Public Const PARAM_X_GENTOL As String = "PSGENTOL"
        Public Const PARAM_X_GENTOLTYPE As String = "PSGENTOLCLASS"
        Public Const SYMBOL_DESCRIPTION As String = "PS_"
        Public Const DESCRIPTION_MARK As String = "@"
        Public Const SPACER As String = "|"
        Public Const REVISION_CODE As String = "<REV>"
        Public Const REVISION_DRW As String = "@"
        Public Const VBS As String = "\"
        ''' <summary>
        ''' This is a lone carriage return, not the CR LF of enumInfo.annotationPleaseReplace. The
        ''' key normalization in RMB_alignPSsymbol turns A, CR, B into A___B, but A, CR, LF, B into
        ''' A___, tab, B.
        ''' </summary>
        Public Const VB6_LINEBREAK As String = vbCr
        Public Const LINETEXT_SEPERATOR As String = " "
        Public Const ID_STARTLINE As String = ""
        Public Const ID_ENDASI As String = vbTab
        ''' <summary>
        ''' This is an absolute Excel range reference with a leading = covering the 20 cells Z1 to
        ''' Z20. The dollar signs keep it fixed when a formula is copied.
        ''' </summary>
        Public Const PSTESTMETHODLIST As String = "=$Z$1:$Z$20"
        Public Const m_Degree As String = "°"

        ' Tolerance texts
        Public Const chrNon_convertible_toleran As String = "(n.c.)"
        Public Const chrNon_convertible_toleran2 As String = "(n.c.)"
        Public Const chrReference As String = "MIN"
        Public Const chrMinimum As String = "MAX"

        ' File-name tokens offered for the export file names (CDlgOptionsFileformatDef.ResolveAll)
        Public Const FormatNameQDas As String = "$PRP:""SW-File Name"""
        ''' <summary>
        ''' If these patterns go to DateTime.ToString, MM means months and mm minutes. So yyyyMMdd
        ''' yields eight digits (year, month, day) and HHmmss six digits of 24-hour time.
        ''' FormatNameQDas, FORMATNAMEEXCELFile and FormatNameWordFile hold the same token.
        ''' </summary>
        Public Const FormatDate As String = "$DATE:""yyyyMMdd"""
        Public Const FormatTime As String = "$DATE:""HHmmss"""
        Public Const FORMATNAMEEXCELFileTyp As String = "$PRP:""SW-Sheet Name"""
        Public Const FORMATNAMEEXCELFile As String = "$PRP:""SW-File Name"""
        Public Const FormatNameWordFileTyp As String = "$PRP:""SW-Sheet Name"""
        Public Const FormatNameWordFile As String = "$PRP:""SW-File Name"""

        ' Messages
        Public Const IPS_ERROR As String = "PT Inspect: "
        ''' <summary>
        ''' IPS_ERROR is the prefix insertps puts in front of an exception message.
        ''' RMB_alignPSsymbol shows SC_PLEASE_START_AGAIN when the balloon file name cannot be
        ''' resolved and no error text came back.
        ''' </summary>
        Public Const SC_PLEASE_START_AGAIN As String = "PT Inspect: please start again."
        Public Const SWPWEXCELNOTFOUND As String = "Excel: "
        Public Const SWPWCTEXCELPATH As String = vbLf
    End Module

    ''' <summary>Attribute names of the inspection blocks.</summary>
    Public Class Cnames
        ''' <summary>
        ''' These attribute names on the inspection blocks equal the PARAM_X_ constants. Values
        ''' saved in a drawing under one name are not found under another, so the texts must stay as
        ''' they are for existing drawings.
        ''' </summary>
        Public Const Index As String = "PSNUMMER"
        Public Const BlockFormat As String = "PSFORMAT"
        Public Const BlockTestMethod As String = "PSTESTMETHOD"
        Public Const BlockText As String = "PSTEXT"
        Public Const BlockTolText As String = "PSTOLTEXT"
        Public Const BlockTolType As String = "PSTOLTYPE"
        Public Const BlockGenTol As String = "PSGENTOL"
        Public Const BlockGenTolClass As String = "PSGENTOLCLASS"
    End Class

    ''' <summary>Placeholders of the text and hole-table formats and the marks they stand for.</summary>
    Public Class enumInfo
        Public Const replBalloonText As String = "@BALLOONTEXT"
        Public Const replBalloonTolText As String = "@TOLTEXT"
        Public Const replNoteName As String = "@NOTENAME"
        Public Const replNoteText As String = "@NOTETEXT"
        Public Const replTolNoteText As String = "@TOLNOTETEXT"
        Public Const replPrintNoteinBalloon As String = "@PRINTNOTE"
        Public Const replBalIdent As String = "@IDENT"
        Public Const replNoBalIdent As String = "@NOIDENT"
        Public Const replHoleBalloonText As String = "@HOLETEXT"
        Public Const replHTLabel As String = "<LABEL>"
        Public Const replHTTolText As String = "@HTTOLTEXT"
        Public Const replNoteNumPosX As String = "<POSX>"
        Public Const replNoteNumPosY As String = "<POSY>"
        Public Const replNoteNumSize As String = "<TEXTSIZE>"
        Public Const annotationIdentSign As String = "*"
        Public Const annotationNoIdentSign As String = ""
        Public Const annotationPleaseReplace As String = vbCrLf
        Public Const annotationLineSeparator As String = " "
        Public Const activateExcelExport As String = "[#]"
        Public Const activateCustomInBalloon As String = ""
        Public Const ExcludeBalloonString As String = "[NOPS]"
        Public Const Excl2BalloonString As String = "[NOINSP]"
        Public Const holeBalloonText As String = "<LABEL>"
        Public Const holeIdentSign As String = "*"
        Public Const holeNoIdentSign As String = ""
        Public Const txtholeHoleToBestAnnotationIdentSign As String = "*"
    End Class

    ''' <summary>Texts of the datum-target shapes and weld-symbol parts in the plan.</summary>
    Public Class CRes
        ''' <summary>
        ''' Several values carry leading or trailing spaces so pieces can be joined directly:
        ''' "convex" &amp; WELD_FIELDWELD_C_FIELDWELD gives "convex field weld".
        ''' </summary>
        Public Const DT_SHAPE_C_CIRCLE As String = "Circle"
        Public Const DT_SHAPE_C_RECTANGLE As String = "Rectangle"
        Public Const DT_SHAPE_C_PARALLEL_LINE As String = "Line"
        Public Const WELD_CONTOUR_C_ABOVE As String = " above "
        Public Const WELD_CONTOUR_C_BELOW As String = " below "
        Public Const WELD_CONTOUR_C_NONE As String = ""
        Public Const WELD_CONTOUR_C_FLAT As String = "flat"
        Public Const WELD_CONTOUR_C_CONVEX As String = "convex"
        Public Const WELD_CONTOUR_C_CONCAVE As String = "concave"
        Public Const WELD_CONTOUR_C_UNKNOWN As String = "?"
        Public Const WELD_FIELDWELD_C_FIELDWELD As String = " field weld"
        Public Const WELD_FIELDWELD_C_FLUSH As String = " flush"
        Public Const WELD_PERIPHERAL_C_ As String = " all around"
        Public Const WELD_PROCESS_C_ As String = " process "
        Public Const WELD_PROCESS_C_REFERENCE As String = " reference"
        Public Const WELD_SYMBOL_C_ As String = " symbol "
        Public Const WELD_SYMMETRY_C_NONE As String = ""
        Public Const WELD_SYMMETRY_C_SYMMETRIC As String = " symmetric"
        Public Const WELD_SYMMETRY_C_SYMMETRICALLAROUND As String = " symmetric all around"
    End Class

    ''' <summary>Which text of a surface-finish symbol GetText returns.</summary>
    Public Enum SchenkelNummer
        ''' <summary>
        ''' GetText of a surface-finish symbol takes one of these numbers as its index. The values 0
        ''' to 9 must keep their numbers, or a different text is read.
        ''' </summary>
        MaterialremovalAllowance = 0
        ProductionMethod = 1
        SamplingLength = 2
        OtherRoughnessvalue = 3
        Maximumroughness = 4
        Minimumroughness = 5
        Roughnessspacing = 6
        Roughnessvalue1 = 7
        Roughnessvalue2 = 8
        Roughnessvalue3 = 9
    End Enum
    ''' <summary>
    ''' The same attribute names, select types and texts as reached from the kernel's other
    ''' variant (block attributes = Cnames, select types = SELECT_OPTION_*).
    ''' </summary>
    Public Class Constants
        ''' <summary>
        ''' A Const set from another Const is resolved at compile time, so these members are aliases
        ''' that cannot drift from Cnames and the PWFunctions values. swsweldsymbolforpw is the only
        ''' select type here with its own literal.
        ''' </summary>
        Public Const annattnomindex As String = Cnames.Index
        Public Const annattnomformat As String = Cnames.BlockFormat
        Public Const annattnomtestmethod As String = Cnames.BlockTestMethod
        Public Const annattchartext As String = Cnames.BlockText
        Public Const annattcharttoltext As String = Cnames.BlockTolText
        Public Const annattcharttoltype As String = Cnames.BlockTolType
        Public Const annattgentol As String = Cnames.BlockGenTol
        Public Const annattgentolclass As String = Cnames.BlockGenTolClass
        Public Const swsnoteforpw As String = SELECT_OPTION_TEXT
        Public Const swsgtolforpw As String = SELECT_OPTION_GTOL
        Public Const swsSurfaceFinishSymbolforpw As String = SELECT_OPTION_SYMBOLTYPE1
        Public Const swsdatumtargetforpw As String = SELECT_OPTION_DATUMTARGET
        Public Const swsweldsymbolforpw As String = "WELD"
        Public Const DimPrefix As String = INSP_BLOCKNAME_PREFIX
        Public Const NoteNameSep As String = DESCRIPTION_MARK
        ''' <summary>
        ''' A Const may only be initialized from constant expressions, so CAMdimXpert.REF_AS_CAPTION
        ''' must itself be a Const for this line to compile.
        ''' </summary>
        Public Const txtnonflat As String = Kernel.CAMdimXpert.REF_AS_CAPTION
        ''' <summary>
        ''' Unlike the Const members above, these shared read-only properties are filled once,
        ''' during the type's shared initialization, and then keep that text. A later culture change
        ''' does not alter them.
        ''' </summary>
        Public Shared ReadOnly Property MSGTXTINVALIDINDEX As String = My.Resources.MSGTXTINVALIDINDEX
        Public Shared ReadOnly Property TXTNOM As String = My.Resources.TXTNOM
        Public Shared ReadOnly Property TXTTEXT As String = My.Resources.TXTTEXT
        Public Shared ReadOnly Property TXTTEXT2 As String = My.Resources.TXTTEXT2
        Public Shared ReadOnly Property TXTTOL As String = My.Resources.TXTTOL
        Public Shared ReadOnly Property TXTTOL2 As String = My.Resources.TXTTOL2
    End Class
End Namespace
