Option Strict On
Option Explicit On

Imports PWAutoExport.DraveTra.PWAutoExport
Namespace Global.UiResources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class ResourceStrings
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("PWAutoExport.Resources", GetType(ResourceStrings).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Toolbar options.
        '''</summary>
        Friend Shared ReadOnly Property BUTTON_OPTIONS() As String
            Get
                Return ResourceManager.GetString("BUTTON_OPTIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All configs.
        '''</summary>
        Friend Shared ReadOnly Property COL_HEADER_EXPORT_ALLCONFIGS() As String
            Get
                Return ResourceManager.GetString("COL_HEADER_EXPORT_ALLCONFIGS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to All sheets.
        '''</summary>
        Friend Shared ReadOnly Property COL_HEADER_EXPORT_ALLSHEETS() As String
            Get
                Return ResourceManager.GetString("COL_HEADER_EXPORT_ALLSHEETS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to File definition.
        '''</summary>
        Friend Shared ReadOnly Property COL_HEADER_EXPORT_FILEDEF() As String
            Get
                Return ResourceManager.GetString("COL_HEADER_EXPORT_FILEDEF", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Folder.
        '''</summary>
        Friend Shared ReadOnly Property COL_HEADER_EXPORT_FOLDER() As String
            Get
                Return ResourceManager.GetString("COL_HEADER_EXPORT_FOLDER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export format.
        '''</summary>
        Friend Shared ReadOnly Property COL_HEADER_EXPORT_FORMAT() As String
            Get
                Return ResourceManager.GetString("COL_HEADER_EXPORT_FORMAT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please save the document before export, because a new file is created...
        '''</summary>
        Friend Shared ReadOnly Property err_DocumentNotSavedYet() As String
            Get
                Return ResourceManager.GetString("err_DocumentNotSavedYet", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Sheet number &apos;%s&apos; (current sheet) not found..
        '''</summary>
        Friend Shared ReadOnly Property err_ExportCurrentSheetMissing() As String
            Get
                Return ResourceManager.GetString("err_ExportCurrentSheetMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Invalid extension for export filename &apos;%s&apos;..
        '''</summary>
        Friend Shared ReadOnly Property err_ExportExtensionInvalid() As String
            Get
                Return ResourceManager.GetString("err_ExportExtensionInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export file &apos;%s&apos; is read-only !.
        '''</summary>
        Friend Shared ReadOnly Property err_ExportFileIsReadOnly() As String
            Get
                Return ResourceManager.GetString("err_ExportFileIsReadOnly", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export path &apos;%s&apos; is invalid or could not be created !.
        '''</summary>
        Friend Shared ReadOnly Property err_ExportPathInvalid() As String
            Get
                Return ResourceManager.GetString("err_ExportPathInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export path or filename &apos;%s&apos; is invalid !.
        '''</summary>
        Friend Shared ReadOnly Property err_ExportPathOrFilenameInvalid() As String
            Get
                Return ResourceManager.GetString("err_ExportPathOrFilenameInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Saving the new created document failed !.
        '''</summary>
        Friend Shared ReadOnly Property err_ExportSaveFailed() As String
            Get
                Return ResourceManager.GetString("err_ExportSaveFailed", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to ..
        '''</summary>
        Friend Shared ReadOnly Property err_LicenseDemoMode() As String
            Get
                Return ResourceManager.GetString("err_LicenseDemoMode", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export cannot be performed, the referred SolidWorks document could not be accessed....
        '''</summary>
        Friend Shared ReadOnly Property err_ModelDocInvalid() As String
            Get
                Return ResourceManager.GetString("err_ModelDocInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Referred document of drawing &apos;%s&apos; was not exported to DWG !.
        '''</summary>
        Friend Shared ReadOnly Property err_RefDocumentNotExported() As String
            Get
                Return ResourceManager.GetString("err_RefDocumentNotExported", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to To the referred model &apos;%s&apos; the SheetMetal-Feature was not found !.
        '''</summary>
        Friend Shared ReadOnly Property err_SheetMetalfeatureMissing() As String
            Get
                Return ResourceManager.GetString("err_SheetMetalfeatureMissing", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version of installed SolidWorks doesn&apos;t match this version required of %s .
        '''</summary>
        Friend Shared ReadOnly Property err_SolidWorks_Version() As String
            Get
                Return ResourceManager.GetString("err_SolidWorks_Version", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Version of installed SolidWorks doesn&apos;t match this version required of SolidWorks 2008 !.
        '''</summary>
        Friend Shared ReadOnly Property err_SolidWorks2008_Version() As String
            Get
                Return ResourceManager.GetString("err_SolidWorks2008_Version", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select variable data file.
        '''</summary>
        Friend Shared ReadOnly Property FOLDERDIALOG_TITLE() As String
            Get
                Return ResourceManager.GetString("FOLDERDIALOG_TITLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Info about licensing.
        '''</summary>
        Friend Shared ReadOnly Property MENU_HELP_LIC_HINT() As String
            Get
                Return ResourceManager.GetString("MENU_HELP_LIC_HINT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to License.
        '''</summary>
        Friend Shared ReadOnly Property MENU_HELP_LIC_TEXT() As String
            Get
                Return ResourceManager.GetString("MENU_HELP_LIC_TEXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Open SolidDNA reference manual help file.
        '''</summary>
        Friend Shared ReadOnly Property MENU_HELP_PRODUCTHELP_HINT() As String
            Get
                Return ResourceManager.GetString("MENU_HELP_PRODUCTHELP_HINT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Product contents and references.
        '''</summary>
        Friend Shared ReadOnly Property MENU_HELP_PRODUCTHELP_TEXT() As String
            Get
                Return ResourceManager.GetString("MENU_HELP_PRODUCTHELP_TEXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to JSON Files (*.json)|*.json|CSV Files (*.csv)|*.csv.
        '''</summary>
        Friend Shared ReadOnly Property OPENFILEDIALOG1_FILTER() As String
            Get
                Return ResourceManager.GetString("OPENFILEDIALOG1_FILTER", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Select variable data file.
        '''</summary>
        Friend Shared ReadOnly Property OPENFILEDIALOG1_TITLE() As String
            Get
                Return ResourceManager.GetString("OPENFILEDIALOG1_TITLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to _Load options....
        '''</summary>
        Friend Shared ReadOnly Property PMP_BUTTONLOADOPTIONS() As String
            Get
                Return ResourceManager.GetString("PMP_BUTTONLOADOPTIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Loads all options.
        '''</summary>
        Friend Shared ReadOnly Property PMP_BUTTONLOADOPTIONS_TIP() As String
            Get
                Return ResourceManager.GetString("PMP_BUTTONLOADOPTIONS_TIP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save _all options to File....
        '''</summary>
        Friend Shared ReadOnly Property PMP_BUTTONSAVEASOPTIONS() As String
            Get
                Return ResourceManager.GetString("PMP_BUTTONSAVEASOPTIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Saves all current Options to File.
        '''</summary>
        Friend Shared ReadOnly Property PMP_BUTTONSAVEASOPTIONS_TIP() As String
            Get
                Return ResourceManager.GetString("PMP_BUTTONSAVEASOPTIONS_TIP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Save Options.
        '''</summary>
        Friend Shared ReadOnly Property PMP_BUTTONSAVEOPTIONS() As String
            Get
                Return ResourceManager.GetString("PMP_BUTTONSAVEOPTIONS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Saves changed options into an Excel File.
        '''</summary>
        Friend Shared ReadOnly Property PMP_BUTTONSAVEOPTIONS_TIP() As String
            Get
                Return ResourceManager.GetString("PMP_BUTTONSAVEOPTIONS_TIP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Page 0.
        '''</summary>
        Friend Shared ReadOnly Property PMP_GROUP0() As String
            Get
                Return ResourceManager.GetString("PMP_GROUP0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Page 1.
        '''</summary>
        Friend Shared ReadOnly Property PMP_GROUP1() As String
            Get
                Return ResourceManager.GetString("PMP_GROUP1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to PropertyManagerPage Dialog.
        '''</summary>
        Friend Shared ReadOnly Property PMP_MESSAGE_CAPTION() As String
            Get
                Return ResourceManager.GetString("PMP_MESSAGE_CAPTION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This message will be displayed after PMP Dialog is closed..
        '''</summary>
        Friend Shared ReadOnly Property PMP_MESSAGE_TEXT() As String
            Get
                Return ResourceManager.GetString("PMP_MESSAGE_TEXT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Occurred error while loading list: ErrorCode %s ---why so ever.
        '''</summary>
        Friend Shared ReadOnly Property SHEETSELECTIONDIALOG_ERROR() As String
            Get
                Return ResourceManager.GetString("SHEETSELECTIONDIALOG_ERROR", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to %s : Error on attempting the SolidWorks Action &apos;%s&apos; !.
        '''</summary>
        Friend Shared ReadOnly Property STATUS_MSG1() As String
            Get
                Return ResourceManager.GetString("STATUS_MSG1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Export as AutoCAD DWG.
        '''</summary>
        Friend Shared ReadOnly Property TOOLBAR_HINT0() As String
            Get
                Return ResourceManager.GetString("TOOLBAR_HINT0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Execute the &apos;Export to multiple files&apos;-command !.
        '''</summary>
        Friend Shared ReadOnly Property TOOLBAR_HINT1() As String
            Get
                Return ResourceManager.GetString("TOOLBAR_HINT1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Toggle Language.
        '''</summary>
        Friend Shared ReadOnly Property TOOLBAR_HINT2() As String
            Get
                Return ResourceManager.GetString("TOOLBAR_HINT2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to .
        '''</summary>
        Friend Shared ReadOnly Property TOOLBAR_TIP0() As String
            Get
                Return ResourceManager.GetString("TOOLBAR_TIP0", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to .
        '''</summary>
        Friend Shared ReadOnly Property TOOLBAR_TIP1() As String
            Get
                Return ResourceManager.GetString("TOOLBAR_TIP1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to .
        '''</summary>
        Friend Shared ReadOnly Property TOOLBAR_TIP2() As String
            Get
                Return ResourceManager.GetString("TOOLBAR_TIP2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to .
        '''</summary>
        Friend Shared ReadOnly Property TOOLBAR_TITLE() As String
            Get
                Return ResourceManager.GetString("TOOLBAR_TITLE", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancel the active command (using the SldWorks-command available at the menu/toolbar)...
        '''</summary>
        Friend Shared ReadOnly Property war_Options1() As String
            Get
                Return ResourceManager.GetString("war_Options1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Cancel command.
        '''</summary>
        Friend Shared ReadOnly Property war_Options1_Title() As String
            Get
                Return ResourceManager.GetString("war_Options1_Title", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
