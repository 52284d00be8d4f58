''' <summary>
''' The texts and registry names of the table layout dialog. The column, width, font and template
''' names are the option names the coordinate tool reads (CoordTool.GetRegValues), so the layout
''' set here is the one the table is drawn with.
''' </summary>
Friend Module MyResources
    ''' <summary>
    ''' A subkey path with no hive in it, so the code that opens it picks the hive; the general
    ''' options are read and written under this key.
    ''' </summary>
    Friend ReadOnly TableLayout_UNKNOWN_REG_FOLDER_PATH As String = "Software\DraveTra\PWCoordTool\General"
    ''' <summary>
    ''' The seven column names are looked up by resource id when the module is first used; as
    ''' ReadOnly fields rather than Const they are fixed from then on and cannot be read at compile
    ''' time.
    ''' </summary>
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNNAME0 As String = StringResources.StringLookup.GetString(1364)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNNAME1 As String = StringResources.StringLookup.GetString(1392)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNNAME2 As String = StringResources.StringLookup.GetString(1442)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNNAME3 As String = StringResources.StringLookup.GetString(1492)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNNAME4 As String = StringResources.StringLookup.GetString(1542)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNNAME5 As String = StringResources.StringLookup.GetString(1598)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNNAME6 As String = StringResources.StringLookup.GetString(1628)
    ''' <summary>
    ''' These ids (1686 up to 1974) are the same ones listed in cGlobal.sKeys_General, so both
    ''' modules name the same registry values; changing an id in one place only would make them
    ''' disagree.
    ''' </summary>
    Friend ReadOnly TableLayout_UNKNOWN_FONT_SIZE As String = StringResources.StringLookup.GetString(1686)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNFLAG1 As String = StringResources.StringLookup.GetString(1722)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNFLAG2 As String = StringResources.StringLookup.GetString(1742)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNFLAG3 As String = StringResources.StringLookup.GetString(1762)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNFLAG4 As String = StringResources.StringLookup.GetString(1782)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNFLAG5 As String = StringResources.StringLookup.GetString(1802)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMNFLAG6 As String = StringResources.StringLookup.GetString(1822)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMN_WIDTH_0 As String = StringResources.StringLookup.GetString(1842)
    ''' <summary>
    ''' The PARAM names run 1 to 5 and then 10, but the ids keep a steady step of 22: 1864, 1886,
    ''' 1908, 1930, 1952, 1974.
    ''' </summary>
    Friend ReadOnly TableLayout_UNKNOWN_COLUMN_PARAM_1 As String = StringResources.StringLookup.GetString(1864)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMN_PARAM_2 As String = StringResources.StringLookup.GetString(1886)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMN_PARAM_3 As String = StringResources.StringLookup.GetString(1908)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMN_PARAM_4 As String = StringResources.StringLookup.GetString(1930)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMN_PARAM_5 As String = StringResources.StringLookup.GetString(1952)
    Friend ReadOnly TableLayout_UNKNOWN_COLUMN_PARAM_10 As String = StringResources.StringLookup.GetString(1974)
    ''' <summary>
    ''' The template path and template name ids, 2486 and 2520, do not appear in sKeys_General.
    ''' </summary>
    Friend ReadOnly TableLayout_UNKNOWN_PATH_TO_TEMPLATE As String = StringResources.StringLookup.GetString(2486)
    Friend ReadOnly TableLayout_UNKNOWN_TEMPLATE As String = StringResources.StringLookup.GetString(2520)
    ''' <summary>
    ''' From here on the names are Const, so their text is compiled into every place that uses them.
    ''' </summary>
    Friend Const TableLayout_UNKNOWN_SHEETTEMPLATE As String = "SheetTemplate"
    Friend Const TableLayout_UNKNOWN_LAYOUTFORCHEK As String = "LayoutForCheck"
    Friend Const TableLayout_UNKNOWN_INDICATESSIGNS As String = "IndicateSigns"
    Friend Const TableLayout_UNKNOWN_DIAMETERSIGNS As String = "DiameterSigns"
    Friend Const TableLayout_UNKNOWN_INSERTLINES As String = "InsertLines"
    Friend Const TableLayout_UNKNOWN_LOADDETAILSIGN As String = "LoadDetailSign"
    Friend Const TableLayout_UNKNOWN_FILLEDDETAILSIGN As String = "FilledDetailSign"
    Friend Const TableLayout_UNKNOWN_HEADER As String = "Header"
    Friend Const TableLayout_UNKNOWN_FOOTER As String = "Footer"
    Friend Const TableLayout_UNKNOWN_SETTING_KEY As String = "Setting"
    Friend Const TableLayout_UNKNOWN_SETTING_VALUE As String = ""
    Friend Const TableLayout_UNKNOWN_NUMERIC_KEY As String = "Numeric"
    ''' <summary>
    ''' Read in order, these seven constants give the header texts No., X, Y, Z, Diameter, Type and
    ''' Comment; code that chooses a header should pick the constant by its value.
    ''' </summary>
    Friend Const TableLayout_UNKNOWN_COLUMNNUMBER As String = "No."
    Friend Const TableLayout_UNKNOWN_COLUMNNUMBER_STRING As String = "X"
    Friend Const TableLayout_UNKNOWN_COMMENT_STRING As String = "Y"
    Friend Const TableLayout_UNKNOWN_X_STRING As String = "Z"
    Friend Const TableLayout_UNKNOWN_Y_STRING As String = "Diameter"
    Friend Const TableLayout_UNKNOWN_INDIVIDUAL_COMMENT_STRING As String = "Type"
    Friend Const TableLayout_UNKNOWN_ADDITIONAL_STRING As String = "Comment"
    ''' <summary>
    ''' These are message texts; FOLDER_MISSING ends in a space so that a folder path appended to it
    ''' reads as one sentence.
    ''' </summary>
    Friend Const TableLayout_UNKNOWN_REGISTRY_REFERENCE_ALTERED As String = "The settings key could not be opened."
    Friend Const TableLayout_UNKNOWN_NOT_ALL_FIELDS_FILLED As String = "Fill in every column name."
    ''' <summary>
    ''' This is the folder name for table templates, and the filter is a file pattern that matches
    ''' names ending in .sldtbt, the SolidWorks table template extension.
    ''' </summary>
    Friend Const TableLayout_UNKNOWN_TABLEFOLDER As String = "PWCoordToolTemplates"
    Friend Const TableLayout_UNKNOWN_FOLDER_MISSING As String = "Folder not found: "
    Friend Const TableLayout_UNKNOWN_XLS_FILTER As String = "*.sldtbt"
End Module
