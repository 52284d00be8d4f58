Imports System.IO

''' <summary>
''' Names and texts the add-in's files share: file extensions, the settings file and its XML
''' names (as CWorkFolder and CFile read and write them), grid column names and registry values.
''' </summary>
Public Module Constants
    ' File types of the work folders, as the lower-case extensions without the dot.
    Public Const EXTENSION_SWP As String = "swp"
    Public Const EXTENSION_EXE As String = "exe"
    Public Const EXTENSION_BAT As String = "bat"
    Public Const EXTENSION_PDF As String = "pdf"
    Public Const EXTENSION_DOCX As String = "docx"
    Public Const EXTENSION_TXT As String = "txt"
    Public Const EXTENSION_INI As String = "ini"

    ' The settings file in the data folder: a root element holding one "Folder" element per work
    ' folder, whose files are the children of its "ChildNodes" element (CWorkFolder).
    Public Const SUBFOLDER_NAME As String = "PTMacros"
    Public ReadOnly settingsfolder As String = Path.Combine("DraveTra", SUBFOLDER_NAME)
    Public Const FILE_DEFAULTSETTING As String = "AlsaFenSettings.xml"
    Public Const XML_BASE As String = "AlsaFenSettings"
    Public Const XML_PATH As String = "ChildNodes"
    Public Const FILEEXTENSION_XML_BAK As String = ".bak"
    Public Const FILEEXTENSION_XML_BACKUP As String = ".backup"

    ' formOptions: the grid's column names and the names of the folder element's parts.
    Public Const constApplicationName As String = "Active"
    Public Const constWorkFolderName As String = "Name"
    Public Const constSubWorkFolder As String = "UseSubDirectory"
    Public Const constWorkFolderPath As String = "Path"
    Public Const constHideDirectorys As String = "HiddenDirectories"
    Public Const constXMLRootNodeSettings As String = XML_BASE
    Public Const constXMLSUBDIRATTRIBUTE As String = "UseSubDirectory"
    Public Const constXMLACTIVE As String = "Active"
    Public Const CONSTXMLEXCLUDEDIRECTORIES As String = "HiddenDirectories"
    Public Const CONSTXMLINNERTEXTNODE As String = "ArrayElement"

    ' Form1's grid: names of the bound columns.
    Public Const COLUMNS_FILE_NAME As String = "Name"
    Public Const COLUMNS_FILE_EXT As String = "Extension"
    Public Const COLUMNS_FILE_PATH As String = "FullPath"
    Public Const COLUMNS_FILE_MODE As String = "Mode"

    ' File names: "*." & extension finds a type, Name & VARIABLE_CLEAR & EXTENSION_INI is the ini
    ' file beside an entry, command IDs are separated by VARIABLE_SPACE.
    Public Const FILE_FILTERSTRING As String = "*."
    Public Const CHAR_DOT As String = "."
    Public Const VARIABLE_CLEAR As String = "."
    Public Const VARIABLE_SPACE As String = " "
    Public ReadOnly DIRECTORY_CHAR As String = Path.DirectorySeparatorChar.ToString()

    ' Help: the help file beside the add-in and the help picture's two states (embedded bitmaps).
    Public Const FILE_HELPDOC As String = "PT Macros.chm"
    Public Const MESSAGE_MISSING_FILE As String = "Die Datei ist nicht vorhanden: "
    Public Const PICTUREBOX_ENTER_IMAGE As String = "AlsaFen.HelpEnter.bmp"
    Public Const PICTUREBOX_LEAVE_IMAGE As String = "AlsaFen.HelpLeave.bmp"

    ' The host's language name for English (SldWorks.GetCurrentLanguage).
    Public Const LANGUAGE_ENUS As String = "english"

    ' The user's settings in the registry: whether entries run at document events.
    Public Const CONST_MYSOFTWARE_KEY As String = "Software\DraveTra\PTMacros"
    Public Const REG_RUN_AT_EVENTS As String = "RunAtEvents"

    ''' <summary>
    ''' The commands that the unlicensed add-in holds back with the demo form; the value is the
    ''' form's countdown in seconds.
    ''' </summary>
    Public Enum CommandIDs_e
        Run = 20
    End Enum
End Module
