' Exports the active SolidWorks part, assembly or drawing into the extra file formats listed in
' the profile options. The constructor builds the library object, checks for a beta build and a
' license, then reads the options. ExportNow maps the active document type to a template extension
' and passes it through PrepareExport and PrepareExportSaveTyp, which walk the configured
' extension entries and call export_document for each one. export_document saves the user
' preferences it may override, applies the profile values, saves per configuration or per sheet,
' and then writes the saved values back. ExportAllRefDocuments collects referenced models, exports
' each one through ExportNow and reactivates the starting document; two Static flags stop nested
' runs.
Imports System.IO
Imports System.Resources
Imports System.Reflection
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports DraveTraLibrary
Imports DraveTraLibrary.Interface
Imports System.Runtime.InteropServices
Imports Core.Utilities


Namespace Kernel
''' <summary>
''' Holds one SolidWorks application reference, the options and the library object for its whole
''' life. Every export path reads m_swApp.ActiveDoc rather than taking a document argument, so
''' callers must make the intended document active before calling ExportNow or PrepareExport.
''' </summary>
Public Class cAutoExport
   ''' <summary>
   ''' Silent flag set from the constructor. When True, every SendMsgToUser2 call in this class is
   ''' skipped, the license form is not offered in export_document, and ModuleActive starts out
   ''' True.
   ''' </summary>
   Private m_BoolApp As Boolean = False
   ''' <summary>
   ''' Permanent-mode flag from the constructor. Its only effect here is that ShowLicense skips the
   ''' license form and returns the cached flag.
   ''' </summary>
   Private m_BoolFastBatchMode As Boolean = False

   ''' <summary>
   ''' Gate read by PrepareExportSaveTyp: while False, that method returns True without exporting.
   ''' ExportNow forces it to True for its own call and then puts the previous value back.
   ''' </summary>
   Private m_BoolModuleActive As Boolean = False
   Private m_swApp As SldWorks
   Private m_Options As cOptions
   ''' <summary>
   ''' Filled by the silent check in init. InitAndCheckValidLicense and ShowLicense can replace it
   ''' later, and export_document reads it through IsLicensed before any file is written.
   ''' </summary>
   Private m_boolLicensed As Boolean = False

   Private m_PWlib As IDraveTraLibrary

   ''' <summary>
   ''' Returns the library instance created in init, which is the same object the options were read
   ''' through.
   ''' </summary>
   Public ReadOnly Property GetDraveTraLibrary() As IDraveTraLibrary
      Get
         Return m_PWlib
      End Get
   End Property


   Public Property ModuleActive() As Boolean
      Get
         Return m_BoolModuleActive
      End Get
      Set(value As Boolean)
         m_BoolModuleActive = value
      End Set
   End Property

   ''' <summary>
   ''' The setter replaces the options object that every pass-through property below and every
   ''' export step reads, so a new object takes effect on the next export without any other call.
   ''' </summary>
   Public Property GetOptions As cOptions
      Get
         Return m_Options
      End Get
      Set(value As cOptions)
         m_Options = value
      End Set
   End Property

   'extends dxfoptions
   Public ReadOnly Property SheetSelection_AllSheets_dxf As Boolean
      Get
         ' Each sheet-selection property reads GetOptions again on every call, so it always
         ' reflects the current m_Options. PrepareExportSaveTyp parses the strings these
         ' properties return into the sheet lists before exporting.
         Return GetOptions.ex_args_dxf.all_sheets
      End Get
   End Property

   Public ReadOnly Property SheetSelection_AllSheets_pdf As Boolean
      Get
         Return GetOptions.ex_args_pdf.all_sheets
      End Get
   End Property

   Public ReadOnly Property SheetSelection_use_exclude_list_dxf As Boolean
      Get
         Return GetOptions.ex_args_dxf.use_exclude_list
      End Get
   End Property

   Public ReadOnly Property SheetSelection_use_exclude_list_pdf As Boolean
      Get
         Return GetOptions.ex_args_pdf.use_exclude_list
      End Get
   End Property

   Public ReadOnly Property SheetSelection_SheetsStr_dxf As String
      Get
         Return GetOptions.ex_args_dxf.sheet_str
      End Get
   End Property

   Public ReadOnly Property SheetSelection_SheetsStr_pdf As String
      Get
         Return GetOptions.ex_args_pdf.sheet_str
      End Get
   End Property

   Public ReadOnly Property SheetSelection_SheetsExcludeStr_dxf As String
      Get
         Return GetOptions.ex_args_dxf.sheet_exclude_str
      End Get
   End Property

   Public ReadOnly Property SheetSelection_SheetsExcludeStr_pdf As String
      Get
         Return GetOptions.ex_args_pdf.sheet_exclude_str
      End Get
   End Property

   ''' <summary>
   ''' PrepareExportSaveTyp passes these five argument objects straight into export_document. There
   ''' they provide the profile values written into the user preferences, and the dxf and pdf
   ''' objects are cloned before sheet export.
   ''' </summary>
   Public ReadOnly Property ExportArguments_dxf As ExportArgumentsDXF
      Get
         Return GetOptions.ex_args_dxf
      End Get
   End Property

   Public ReadOnly Property ExportArguments_pdf As ExportArgumentsPDF
      Get
         Return GetOptions.ex_args_pdf
      End Get
   End Property

   Public ReadOnly Property ExportArguments_sldprt As ExportArgumentSLDPRT
      Get
         Return GetOptions.ex_args_sldprt
      End Get
   End Property

   Public ReadOnly Property ExportArguments_Image As ExportArgumentImage
      Get
         Return GetOptions.ex_args_image
      End Get
   End Property

   Public ReadOnly Property ExportArguments_EDRW As ExportArgumentEDRW
      Get
         Return GetOptions.ex_args_edrw
      End Get
   End Property

   Public ReadOnly Property IsLicensed() As Boolean
      Get
         Return m_boolLicensed
      End Get
   End Property

   ''' <summary>
   ''' Both flags are optional and default to False. An exception raised while creating the library
   ''' or reading the options leaves init and reaches the caller, so no instance is produced in that
   ''' case.
   ''' </summary>
   Sub New(swapp As ISldWorks, Optional silent_batch_mode As Boolean = False, Optional permanent As Boolean = False)
      init(swapp, silent_batch_mode, permanent)
   End Sub


   Private Sub init(sw_app As ISldWorks, silent_mode As Boolean, permanent_mode As Boolean)
      m_swApp = sw_app
      m_BoolApp = silent_mode
      m_BoolFastBatchMode = permanent_mode
      ' ModuleActive starts equal to the silent flag. In interactive mode, PrepareExportSaveTyp
      ' therefore does nothing until ModuleActive is set to True or the export runs through
      ' ExportNow.
      m_BoolModuleActive = m_BoolApp

      Dim attribs As AssemblyInformationalVersionAttribute() = Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(AssemblyInformationalVersionAttribute), False)
      Dim sbetaversion As String = ""
      If (attribs.Length > 0) Then
         sbetaversion = (attribs(0)).InformationalVersion
      End If
      ' The application name joins the assembly name, an underscore and only the major part of the
      ' assembly version.
      Dim strAppName As String = Assembly.GetExecutingAssembly().GetName().Name & "_" & Assembly.GetExecutingAssembly().GetName().Version.Major.ToString
      ' When the informational version contains ".b", the full informational string is used.
      ' Otherwise the four-part assembly version is used. IIf evaluates both branches, which only
      ' reads attributes here.
      Dim strAppVersion As String = IIf(sbetaversion.Contains(".b"), sbetaversion, Assembly.GetExecutingAssembly().GetName().Version.ToString)
      Dim strAppVersion_full As String = Assembly.GetExecutingAssembly().GetName().Name & " " & strAppVersion
      ' The current UserControl state of SolidWorks is passed to the library as its user-settings
      ' flag.
      Dim boolUserSettings As Boolean = m_swApp.UserControl
      ' The directory of the running assembly is given a trailing backslash before it is passed to
      ' the library.
      Dim strDraveTraPath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly.Location) & "\"

      '--------------------------------------------------------------------------------------------------
      ' read settings DraveTra
      '--------------------------------------------------------------------------------------------------
      Try
         m_PWlib = New cDraveTraLibrary(m_swApp, boolUserSettings, strAppName, strAppVersion, strAppVersion_full, strDraveTraPath, "")

         Dim isbeta As Boolean = False
         ' The beta check only counts when IsBetaVersion reports success. A beta result throws,
         ' and the throw aborts construction through the rethrow below.
         If m_PWlib.IsBetaVersion(isbeta) Then
            If isbeta Then
               Throw New Exception(strAppVersion_full & " ist eine Beta-Version! Der Start als AddIn ist leider nicht möglich!")
            End If
         End If

         Dim errMsg As String = ""
         ' A silent license check with no dialog. Its message text is not used here, and the
         ' result is only the starting value of m_boolLicensed.
         m_boolLicensed = m_PWlib.CheckForLicenseSilent(errMsg)

      Catch ex As Exception
         ' A bare Throw rethrows the same exception with its original stack, so callers see the
         ' failure from the library itself.
         Throw
      End Try

      Try
         ' The options are built from the library object and read at once. This order matters
         ' because every GetOptions pass-through and every export step assumes m_Options is
         ' filled.
         m_Options = New cOptions(m_PWlib)
         m_Options.readsettings("")
      Catch ex As Exception
         Throw
      End Try
   End Sub


   ''' <summary>
   ''' err_msg is cleared first. The interactive CheckForLicense runs only while the cached flag is
   ''' False, so a licensed instance returns True at once with an empty message. A successful check
   ''' is cached for all later calls.
   ''' </summary>
   Public Function InitAndCheckValidLicense(ByRef err_msg As String) As Boolean
      Dim m_boolresult As Boolean = False
      err_msg = ""
      If m_boolLicensed = False Then
         m_boolLicensed = m_PWlib.CheckForLicense(err_msg)
      End If
      m_boolresult = m_boolLicensed
      Return m_boolresult
   End Function


   ''' <summary>
   ''' Outside permanent mode, the cached flag is overwritten by whatever ShowLicenseForm returns,
   ''' so this call can also clear it. In permanent mode, nothing is shown and the cached value
   ''' comes back unchanged. err_msg is not cleared here.
   ''' </summary>
   Public Function ShowLicense(ByRef err_msg As String) As Boolean
      Dim m_boolresult As Boolean = False
      If m_BoolFastBatchMode = False Then
         m_boolLicensed = m_PWlib.ShowLicenseForm(err_msg)
      End If
      m_boolresult = m_boolLicensed
      Return m_boolresult
   End Function


   Public Function ExportAllRefDocuments(ByRef ErrorList As List(Of String)) As Boolean
      ' A per-instance Static flag that is False only while the export loop below runs. A nested
      ' call made during that loop returns True at once with an empty ErrorList and exports
      ' nothing.
      Static boolRunning As Boolean = True

      ' The list is created or cleared before the guard and before every early return, so each
      ' outcome hands back either an empty list or only the failures from this run.
      If IsNothing(ErrorList) Then
         ErrorList = New List(Of String)
      Else
         ErrorList.Clear()
      End If

      If boolRunning = False Then
         Return True
      End If

      Dim m_iDocTyp As Integer
      Dim m_swdoc As ModelDoc2
      Dim m_boolResult As Boolean = True

      m_swdoc = m_swApp.ActiveDoc

      ' Having no active document is the only early failure. Parts fall through the next check and
      ' return True without exporting anything, because only assemblies and drawings have
      ' references to walk.
      If IsNothing(m_swdoc) Then
         Return False
      End If

      m_iDocTyp = CType(m_swdoc, IModelDoc2).GetType
      If (m_iDocTyp <> swDocumentTypes_e.swDocASSEMBLY) And (m_iDocTyp <> swDocumentTypes_e.swDocDRAWING) Then
         Return True
      End If


      Dim doc_ref_pathes As List(Of String) = New List(Of String)
      Dim doc_ref_configs As List(Of String) = New List(Of String)

      Dim i As Integer = 0

      ' Assemblies use the AssAllRef options and drawings use the DrwAllRef options. When the
      ' matching master option is off, i stays 0, the loop is skipped and the method returns True.
      If m_iDocTyp = swDocumentTypes_e.swDocASSEMBLY Then
         If GetOptions.AssAllRefComponents = True Then
            i = get_assembly_components_all(m_swdoc, GetOptions.AssAllRefTopLevel, GetOptions.AssAllRefParts, GetOptions.AssAllRefAssems, doc_ref_pathes, doc_ref_configs)
         End If
      Else

         If GetOptions.DrwAllRefModells = True Then
            i = get_drawing_components_all(m_swdoc, GetOptions.DrwAllRefParts, GetOptions.DrwAllRefAssems, doc_ref_pathes, doc_ref_configs)
         End If
      End If

      ' Both collectors return doc_ref_pathes.Count after filling the two lists in step. A count
      ' that disagrees with doc_ref_configs means the lists are not parallel, so the method gives
      ' up before opening anything.
      If i <> doc_ref_configs.Count Then
         Return False
      End If

      ' The guard is dropped just before the loop so that ExportNow calls made inside
      ' open_and_export_docs cannot start a second walk of the references.
      boolRunning = False
      m_boolResult = True

      Try
         If i > 0 Then
            ' Each path and configuration pair is opened and exported in turn. A failure adds a
            ' message and is ANDed into the result, but the loop carries on. For example, results
            ' True, False, True leave m_boolResult False with one message in ErrorList.
            For idx As Integer = 0 To i - 1
               Dim tmp_boolRes As Boolean = open_and_export_docs(doc_ref_pathes(idx), doc_ref_configs(idx))
               If tmp_boolRes = False Then
                  ErrorList.Add("Es konnten nicht alle Dokumente exportiert werden: " & doc_ref_pathes(idx) & " " & doc_ref_configs(idx) & "!")
               End If
               m_boolResult = m_boolResult And tmp_boolRes
            Next

            'invoke activedoc
            Dim lErrors As Integer = 0
            ' The starting document is activated again by file name, or by its title when it has
            ' never been saved, so the user ends on the document they began with.
            Dim sdocname As String = IO.Path.GetFileName(m_swdoc.GetPathName)
            If String.IsNullOrEmpty(sdocname) Then
               sdocname = m_swdoc.GetTitle
            End If
            m_swdoc = m_swApp.ActivateDoc3(sdocname, False, swRebuildOnActivation_e.swDontRebuildActiveDoc, lErrors)
         End If
      Catch ex As Exception

      End Try

      ' The guard is restored after the Try. The empty Catch swallows any exception from the loop,
      ' so the flag is reset even after a failure, and the result keeps whatever it held when the
      ' exception occurred.
      boolRunning = True
      Return m_boolResult
   End Function

   ''' <summary>
   ''' A linear, case-insensitive search of the two parallel lists, where path and configuration
   ''' must match at the same index. For example, with ["C:\a.sldprt"] and ["Default"], the query
   ''' ("c:\A.SLDPRT", "default") gives True but ("C:\a.sldprt", "Other") gives False. Nothing lists
   ''' or lists of unequal length count as "not present".
   ''' </summary>
   Private Function part_exist(ByVal path As String, ByVal config As String, ByVal ref_pathes As List(Of String), ByVal ref_configs As List(Of String)) As Boolean
      If IsNothing(ref_pathes) Then
         Return False
      End If
      If IsNothing(ref_configs) Then
         Return False
      End If
      If ref_pathes.Count <> ref_configs.Count Then
         Return False
      End If

      For idx As Integer = 0 To ref_pathes.Count - 1
         If (ref_pathes(idx).Equals(path, StringComparison.InvariantCultureIgnoreCase)) AndAlso (ref_configs(idx).Equals(config, StringComparison.InvariantCultureIgnoreCase)) Then
            Return True
         End If
      Next

      Return False
   End Function


   ''' <summary>
   ''' Fills the two lists with unique path and configuration pairs across every configuration of
   ''' the assembly and returns their count. rename_top_level is passed unchanged to
   ''' GetComponentCount and GetComponents as their top-level-only flag. The caller's lists are
   ''' cleared first, and 0 is returned for Nothing arguments or a non-assembly.
   ''' </summary>
   Private Function get_assembly_components_all(ByVal active_doc As ModelDoc2, _
                                                ByVal rename_top_level As Boolean, _
                                                     ByVal partsonly As Boolean, _
                                                     ByVal assembliesonly As Boolean, _
                                                     ByRef doc_ref_pathes As List(Of String), _
                                                     ByRef doc_ref_configs As List(Of String)) As Integer

      If IsNothing(active_doc) Then
         Return 0
      End If

      If IsNothing(doc_ref_pathes) Then
         Return 0
      End If
      If IsNothing(doc_ref_configs) Then
         Return 0
      End If
      doc_ref_pathes.Clear()
      doc_ref_configs.Clear()

      If CType(active_doc, IModelDoc2).GetType <> swDocumentTypes_e.swDocASSEMBLY Then
         Return 0
      End If

      Dim components As AssemblyDoc
      components = active_doc

      ' A component count of 0 ends the method early, so an empty assembly never has its
      ' configurations switched.
      Dim iCount As Integer = components.GetComponentCount(rename_top_level)

      If iCount = 0 Then
         Return 0
      End If

      Dim confaslist As Object
      confaslist = active_doc.GetConfigurationNames

      Dim pactiveconf As String = active_doc.GetActiveConfiguration.Name

      ' Each configuration is shown in turn so that suppression states and referenced
      ' configurations match that configuration. A part used in "Default" in one assembly
      ' configuration and in "Long" in another is therefore collected twice. The original active
      ' configuration is shown again after the loop.
      For Each confas As String In confaslist
         active_doc.ShowConfiguration2(confas)
         Dim vComponents As Object
         vComponents = components.GetComponents(rename_top_level)

         For Each swComp As Component2 In vComponents
            If swComp.IsSuppressed = False Then
               Dim sPathName As String
               sPathName = swComp.GetPathName
               Dim sRefConfig As String = swComp.ReferencedConfiguration
               Dim strext As String = Path.GetExtension(sPathName)
               ' Template extensions count as parts or assemblies too. The comparison uses the
               ' file extension, not the component type.
               Dim is_part As Boolean = strext.Equals(".sldprt", StringComparison.InvariantCultureIgnoreCase) Or strext.Equals(".prtdot", StringComparison.InvariantCultureIgnoreCase)
               Dim is_assem As Boolean = strext.Equals(".sldasm", StringComparison.InvariantCultureIgnoreCase) Or strext.Equals(".asmdot", StringComparison.InvariantCultureIgnoreCase)

               ' partsonly and assembliesonly are independent include flags. Both True collects
               ' parts and subassemblies, both False collects nothing, and a ".SLDASM" component
               ' with only partsonly set is skipped.
               If (partsonly = True And is_part = True) Or (assembliesonly = True And is_assem = True) Then
                  ' Only unseen path and configuration pairs are added, so the two lists grow in
                  ' step and the count check in ExportAllRefDocuments holds.
                  If Not part_exist(sPathName, sRefConfig, doc_ref_pathes, doc_ref_configs) Then
                     doc_ref_pathes.Add(sPathName)
                     doc_ref_configs.Add(sRefConfig)
                  End If
               End If
            End If
         Next
      Next

      active_doc.ShowConfiguration2(pactiveconf)

      Return doc_ref_pathes.Count
   End Function

   ''' <summary>
   ''' Looks only at the views on the drawing's current sheet and collects the model each view
   ''' references together with its configuration. Filtering and duplicate handling match the
   ''' assembly collector. The lists are cleared first, and 0 is returned for Nothing input, a
   ''' non-drawing, no current sheet or no views.
   ''' </summary>
   Private Function get_drawing_components_all(ByVal active_doc As ModelDoc2, _
                                                ByVal partsonly As Boolean, _
                                                     ByVal assembliesonly As Boolean, _
                                                     ByRef doc_ref_pathes As List(Of String), _
                                                     ByRef doc_ref_configs As List(Of String)) As Integer

      If IsNothing(active_doc) Then
         Return 0
      End If
      If IsNothing(doc_ref_pathes) Then
         Return 0
      End If
      If IsNothing(doc_ref_configs) Then
         Return 0
      End If
      doc_ref_pathes.Clear()
      doc_ref_configs.Clear()

      If CType(active_doc, IModelDoc2).GetType <> swDocumentTypes_e.swDocDRAWING Then
         Return 0
      End If

      Dim swSheet As Sheet
      Dim vViews As Object

      swSheet = CType(active_doc, DrawingDoc).GetCurrentSheet
      If IsNothing(swSheet) Then
         Return 0
      End If

      vViews = swSheet.GetViews
      If IsNothing(vViews) Then
         Return 0
      End If

      For Each swView As View In vViews
         ' A section view is replaced by its base view, and the referenced document and
         ' configuration are then read from that base view.
         If swView.Type = swDrawingViewTypes_e.swDrawingSectionView Then 'Section View
            swView = swView.GetBaseView
         End If


         Dim sPathName As String
         sPathName = swView.ReferencedDocument.GetPathName
         Dim sRefConfig As String = swView.ReferencedConfiguration
         Dim strext As String = Path.GetExtension(sPathName)
         Dim is_part As Boolean = strext.Equals(".sldprt", StringComparison.InvariantCultureIgnoreCase) Or strext.Equals(".prtdot", StringComparison.InvariantCultureIgnoreCase)
         Dim is_assem As Boolean = strext.Equals(".sldasm", StringComparison.InvariantCultureIgnoreCase) Or strext.Equals(".asmdot", StringComparison.InvariantCultureIgnoreCase)

         If (partsonly = True And is_part = True) Or (assembliesonly = True And is_assem = True) Then
            If Not part_exist(sPathName, sRefConfig, doc_ref_pathes, doc_ref_configs) Then
               doc_ref_pathes.Add(sPathName)
               doc_ref_configs.Add(sRefConfig)
            End If
         End If
      Next

      Return doc_ref_pathes.Count
   End Function

   Private Function open_and_export_docs(ByVal filepath As String, ByVal config As String) As Boolean
      If String.IsNullOrEmpty(filepath) Then
         Return False
      End If

      ' readonly_state holds is_document_visible's answer, which is whether the file is already
      ' open and visible. Only documents for which it was False are closed after the export, so
      ' windows the user already had open stay open.
      Dim readonly_state As Boolean = is_document_visible(filepath)

      Dim lErrors As Integer = 0
      Dim sDocName As String = Path.GetFileName(filepath)
      ' Activation by file name first covers documents that are already open. Only when it returns
      ' Nothing is the file opened from disk.
      Dim swModel As ModelDoc2 = m_swApp.ActivateDoc3(sDocName, False, swRebuildOnActivation_e.swDontRebuildActiveDoc, lErrors)
      Dim boolResult As Boolean = False

      If IsNothing(swModel) Then

         Dim strExtension As String = Path.GetExtension(filepath)

         Dim boolextPart As Boolean = strExtension.Equals(".sldprt", StringComparison.InvariantCultureIgnoreCase) Or strExtension.Equals(".prtdot", StringComparison.InvariantCultureIgnoreCase)
         Dim boolextAssem As Boolean = strExtension.Equals(".sldasm", StringComparison.InvariantCultureIgnoreCase) Or strExtension.Equals(".asmdot", StringComparison.InvariantCultureIgnoreCase)
         Dim boolextDraw As Boolean = strExtension.Equals(".slddrw", StringComparison.InvariantCultureIgnoreCase) Or strExtension.Equals(".drwdot", StringComparison.InvariantCultureIgnoreCase)

         ' A type of 0 is passed to OpenDoc6 when the extension is none of the listed part,
         ' assembly or drawing extensions.
         Dim intExtensionTyp As Integer = 0 ' swDocumentTypes_e.swDocNONE

         If boolextPart = True Then : intExtensionTyp = swDocumentTypes_e.swDocPART
         ElseIf boolextAssem = True Then : intExtensionTyp = swDocumentTypes_e.swDocASSEMBLY
         ElseIf boolextDraw = True Then : intExtensionTyp = swDocumentTypes_e.swDocDRAWING
         End If

         Dim nWarnings As Integer = 0
         ' The file is opened silently in the requested configuration and then activated by name,
         ' because ExportNow reads m_swApp.ActiveDoc rather than taking a document.
         swModel = m_swApp.OpenDoc6(filepath, intExtensionTyp, CInt(swOpenDocOptions_e.swOpenDocOptions_Silent), config, lErrors, nWarnings)

         If Not IsNothing(swModel) Then
            swModel = m_swApp.ActivateDoc3(sDocName, False, swRebuildOnActivation_e.swDontRebuildActiveDoc, lErrors)
         End If
      End If

      If Not IsNothing(swModel) Then
         ' The configuration is shown again on the activated model so the export sees the
         ' referenced configuration, including when the document was already open in a different
         ' one.
         swModel.ShowConfiguration2(config)

         boolResult = ExportNow()

         If readonly_state = False Then
            ' Closing uses the full path. It runs only when the document was not open and visible
            ' beforehand.
            m_swApp.CloseDoc(filepath)
         End If
      End If
      Return boolResult
   End Function

   ''' <summary>
   ''' Maps the active document type to the template extension that PrepareExport expects. It
   ''' returns False for no document, an unsaved document (empty path) or another type. Once
   ''' PrepareExport has been called it returns True, whatever PrepareExport reports.
   ''' </summary>
   Public Function ExportNow() As Boolean
      Dim boolresult As Boolean = False
      Dim m_iDocTyp As Integer
      Dim m_swdoc As ModelDoc2
      Dim m_strFilename As String


      m_swdoc = m_swApp.ActiveDoc

      If IsNothing(m_swdoc) = False Then
         m_strFilename = m_swdoc.GetPathName
         m_iDocTyp = CType(m_swdoc, IModelDoc2).GetType
         Dim m_strRegnameTemplateExt As String
         If String.IsNullOrEmpty(m_strFilename) = False Then

            Select Case m_iDocTyp
               Case (swDocumentTypes_e.swDocPART)
                  m_strRegnameTemplateExt = ".sldprt"
               Case (swDocumentTypes_e.swDocASSEMBLY)
                  m_strRegnameTemplateExt = ".sldasm"
               Case (swDocumentTypes_e.swDocDRAWING)
                  m_strRegnameTemplateExt = ".slddrw"
               Case Else
                  Return False
            End Select

            ' ModuleActive is forced to True so the gate in PrepareExportSaveTyp passes for this
            ' explicit call. The caller's previous setting is then put back.
            Dim currentmodulestate As Boolean = ModuleActive
            ModuleActive = True
            PrepareExport(1, m_strFilename, m_strRegnameTemplateExt, m_iDocTyp)
            ModuleActive = currentmodulestate

            boolresult = True
         End If
      End If
      Return boolresult
   End Function

   ''' <summary>
   ''' Parts and drawings go straight to PrepareExportSaveTyp. For ".sldasm", a FileName with
   ''' another extension is replaced by a path built from the active document. For example, an
   ''' active "C:\w\box.sldprt" gives "C:\w\box.sldasm". Template strings other than the three exact
   ''' lowercase values return False.
   ''' </summary>
   Public Function PrepareExport(ByVal saveType As Integer, ByVal FileName As String, _
                                 ByVal regname_template_ext As String, _
                                 swtype As Integer) As Boolean

      Dim boolResult As Boolean = False
      If regname_template_ext = ".sldprt" OrElse regname_template_ext = ".slddrw" Then
         boolResult = PrepareExportSaveTyp(saveType, FileName, regname_template_ext, swtype)
         Return boolResult
      End If

      If regname_template_ext = ".sldasm" Then
         If Path.GetExtension(FileName).Equals(".sldasm", StringComparison.InvariantCultureIgnoreCase) Then
            boolResult = PrepareExportSaveTyp(saveType, FileName, regname_template_ext, swtype)
         Else
            Dim m_swdoc As ModelDoc2
            Dim m_strFilename As String


            m_swdoc = m_swApp.ActiveDoc

            If IsNothing(m_swdoc) = False Then
               m_strFilename = m_swdoc.GetPathName
               If String.IsNullOrEmpty(m_strFilename) = False Then
                  Dim strAssemblyatt As String
                  strAssemblyatt = Path.GetDirectoryName(m_strFilename) & "\" & Path.GetFileNameWithoutExtension(m_strFilename) & ".sldasm"

                  boolResult = PrepareExportSaveTyp(saveType, strAssemblyatt, regname_template_ext, swtype)
               End If
            End If
         End If
         Return boolResult
      End If

      Return boolResult
   End Function

   ''' <summary>
   ''' Runs every configured export entry for one document type. It returns False when FileName does
   ''' not contain the template extension (case-insensitive), when the document is not open and
   ''' visible, or when no extensions remain. It returns True when the module or profile is
   ''' inactive, when a run is already in progress, and after a completed run.
   ''' </summary>
   Private Function PrepareExportSaveTyp(ByVal saveType As Integer, ByVal FileName As String, _
                                 ByVal regname_template_ext As String, _
                                 swtype As Integer) As Boolean
      ' A per-instance Static flag that is False while the export loop runs, so a nested call
      ' returns True without exporting. It is set to False only after all validation returns, so
      ' those returns cannot leave it stuck.
      Static boolrunning As Boolean = True
      Dim ActivateExportProfile As Boolean = False

      ActivateExportProfile = False
      ' A substring test, not an extension test. "C:\w\BOX.SLDPRT" with ".sldprt" passes, and
      ' "C:\w\box.step" with ".sldprt" returns False.
      If FileName.IndexOf(regname_template_ext, StringComparison.InvariantCultureIgnoreCase) < 0 Then
         Return False
      End If

      Select Case swtype
         Case swDocumentTypes_e.swDocPART
            ActivateExportProfile = GetOptions.PartActive
         Case swDocumentTypes_e.swDocASSEMBLY
            ActivateExportProfile = GetOptions.AssActive
         Case swDocumentTypes_e.swDocDRAWING
            ActivateExportProfile = GetOptions.DrwActive
      End Select

      If (ModuleActive = True) Then
         If ActivateExportProfile = True Then
            If boolrunning = True Then
               'activate document
               If is_document_visible(FileName) = False Then
                  Return False
               End If

               Dim sArrExtension() As String = Nothing
               Dim sArrPath() As String = Nothing
               Dim sArrDef() As String = Nothing
               Dim sArrConfig() As String = Nothing
               Dim sArrSheets() As String = Nothing

               ' Parts and assemblies provide a configurations array and leave sArrSheets as
               ' Nothing. Drawings provide a sheets array and leave sArrConfig as Nothing. The
               ' defaults in the loop below depend on which array is missing.
               Select Case swtype
                  Case swDocumentTypes_e.swDocPART
                     sArrExtension = GetOptions.part_extarr.ToArray
                     sArrPath = GetOptions.part_pathes_arr.ToArray
                     sArrDef = GetOptions.PartExportFileDefArr.ToArray
                     sArrConfig = GetOptions.part_allconfigs_arr.ToArray
                  Case swDocumentTypes_e.swDocASSEMBLY
                     sArrExtension = GetOptions.ass_extarr.ToArray
                     sArrPath = GetOptions.ass_pathes_arr.ToArray
                     sArrDef = GetOptions.AssExportFileDefArr.ToArray
                     sArrConfig = GetOptions.ass_allconfigs_arr.ToArray
                  Case swDocumentTypes_e.swDocDRAWING
                     sArrExtension = GetOptions.drw_extarr.ToArray
                     sArrPath = GetOptions.drw_pathes_arr.ToArray
                     sArrDef = GetOptions.DrwExportFileDefArr.ToArray
                     sArrSheets = GetOptions.drw_allsheets_arr.ToArray
               End Select

               ' Entries are filtered by the SolidWorks revision before the empty check, so a list
               ' that holds only removed entries ends with the False return below.
               change_save_as_dialog(swtype, sArrExtension)

               If IsNothing(sArrExtension) Then
                  Return False
               End If

               If sArrExtension.GetLength(0) = 0 Then
                  Return False
               End If

               boolrunning = False

               Try
                  Dim error_list As New List(Of String)

                  Dim sheetnumbers As Integer = 0

                  Dim sheet_activation_list As New List(Of Integer)
                  Dim sheet_activation_listnames As New List(Of String)
                  Dim sheet_exclude_list As New List(Of Integer)
                  Dim sheet_exclude_listnames As New List(Of String)
                  ' When all sheets are selected, sheetnumbers stays 0, which the sheet exporters
                  ' read as "no activation filter". Otherwise the selection string is parsed with
                  ' the bounds 1 and 100 into 1-based sheet numbers and sheet names.
                  If SheetSelection_AllSheets_dxf = False Then
                     sheetnumbers = DIALOG_SHEETSELECTION.parsePageNumbers(1, 100, SheetSelection_SheetsStr_dxf, _
                                                               sheet_activation_list, sheet_activation_listnames)
                  End If
                  ' Exclude lists are parsed only when enabled. Otherwise they stay empty but not
                  ' Nothing, which collect_pdf_sheets and export_drawing_sheets_separate need
                  ' because they call Contains on them directly.
                  If SheetSelection_use_exclude_list_dxf Then
                     DIALOG_SHEETSELECTION.parsePageNumbers(1, 100, SheetSelection_SheetsExcludeStr_dxf, sheet_exclude_list, sheet_exclude_listnames)
                  End If


                  Dim sheetnumbers_pdf As Integer = 0
                  Dim sheet_activation_list_pdf As New List(Of Integer)
                  Dim sheet_activation_listnames_pdf As New List(Of String)
                  Dim sheet_exclude_list_pdf As New List(Of Integer)
                  Dim sheet_exclude_listnames_pdf As New List(Of String)
                  If SheetSelection_AllSheets_pdf = False Then
                     sheetnumbers_pdf = DIALOG_SHEETSELECTION.parsePageNumbers(1, 100, SheetSelection_SheetsStr_pdf, _
                                                               sheet_activation_list_pdf, sheet_activation_listnames_pdf)
                  End If
                  If SheetSelection_use_exclude_list_pdf Then
                     DIALOG_SHEETSELECTION.parsePageNumbers(1, 100, SheetSelection_SheetsExcludeStr_pdf, sheet_exclude_list_pdf, sheet_exclude_listnames_pdf)
                  End If


                  ' export_document works on m_swApp.ActiveDoc, so FileName is activated when it
                  ' is not already the active document. The path comparison lowercases both sides.
                  Dim activedoc_is_export_document As Boolean = False
                  Dim swModel As ModelDoc2 = m_swApp.ActiveDoc
                  If (Not IsNothing(swModel)) Then
                     Dim activeFilename As String = swModel.GetPathName
                     If (Not String.IsNullOrEmpty(activeFilename)) Then
                        If activeFilename.ToLower = FileName.ToLower Then
                           activedoc_is_export_document = True
                        End If
                     End If
                  End If

                  If activedoc_is_export_document = False Then
                     Dim lErrors As Integer = 0
                     m_swApp.ActivateDoc2(FileName, True, lErrors)
                  End If

                  Dim swFrame As Frame = m_swApp.Frame
                  Dim resmgr As New ResourceManager("PWAutoExport.locales.lng", GetType(SwAddin).Assembly)

                  ' GetExtension rewrites its local copy strext into the bare extension and
                  ' reports whether the entry parsed. Entries that fail to parse are gathered in
                  ' error_list and reported together after the loop.
                  For idx As Integer = 0 To sArrExtension.GetLength(0) - 1
                     Dim keyExtStep As String = ""
                     Dim keyExtIfc As String = ""
                     Dim strext As String = sArrExtension(idx)
                     If String.IsNullOrEmpty(strext) = False Then
                        Dim is_alias As Boolean = GetExtension(strext, keyExtStep, keyExtIfc)

                        If is_alias Then
                           Dim statusbartxt As String = Assembly.GetExecutingAssembly.GetName.Name & resmgr.GetString("str34") & strext & "..."
                           swFrame.SetStatusBarText(statusbartxt)
                           ' The lookups use the original entry sArrExtension(idx) as the key, not
                           ' the stripped strext. get_file_pathes matches keys by substring.
                           Dim pathes As String = get_file_pathes(sArrExtension(idx), sArrPath)
                           Dim defstr As String = get_file_pathes(sArrExtension(idx), sArrDef)
                           Dim configuration As Boolean = False
                           Try
                              ' Convert.ToBoolean accepts "True" or "False" in any case. A missing
                              ' value gives "" and throws, which is swallowed. Parts and
                              ' assemblies therefore keep sheets = True, and drawings keep
                              ' configuration = False.
                              configuration = Convert.ToBoolean(get_file_pathes(sArrExtension(idx), sArrConfig))
                           Catch
                           End Try

                           Dim sheets As Boolean = True
                           Try
                              sheets = Convert.ToBoolean(get_file_pathes(sArrExtension(idx), sArrSheets))
                           Catch

                           End Try

                           export_document(FileName, strext, pathes, defstr, configuration, sheets, _
                                           keyExtStep, keyExtIfc, sheetnumbers, _
                                           sheet_activation_list, sheet_activation_listnames, sheet_exclude_list, sheet_exclude_listnames, _
                                           sheetnumbers_pdf, _
                                           sheet_activation_list_pdf, sheet_activation_listnames_pdf, sheet_exclude_list_pdf, sheet_exclude_listnames_pdf, _
                                           ExportArguments_dxf, ExportArguments_pdf, ExportArguments_sldprt, _
                                           ExportArguments_Image, ExportArguments_EDRW)

                           ' The status bar text set for this extension is cleared after each
                           ' format, whether or not export_document wrote a file.
                           swFrame.SetStatusBarText("")
                        Else
                           error_list.Add(strext)
                        End If


                     End If
                  Next

                  ' Entries that failed to parse are joined with ", " after the localized header.
                  ' For example, ["abc", "x"] gives "abc, x". The message is shown only when not
                  ' in silent mode.
                  If error_list.Count > 0 Then
                     Dim err_msg As String = resmgr.GetString("str467") & vbLf

                     For idxerr As Integer = 0 To error_list.Count - 1
                        err_msg = err_msg & error_list(idxerr)
                        If idxerr < error_list.Count - 1 Then
                           err_msg = err_msg & ", "
                        End If
                     Next

                     If m_BoolApp = False Then
                        m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & err_msg, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                     End If
                  End If
                  sheet_activation_list = Nothing
                  sheet_activation_list_pdf = Nothing
                  sheet_activation_listnames = Nothing
                  sheet_activation_listnames_pdf = Nothing
                  sheet_exclude_list = Nothing
                  sheet_exclude_listnames = Nothing
                  sheet_exclude_list_pdf = Nothing
                  sheet_exclude_listnames_pdf = Nothing

               Catch ex As Exception

               End Try

               ' Reset after the Try, whose empty Catch swallows exceptions from the loop. The
               ' method then returns True even when single formats failed.
               boolrunning = True

            End If
         Else
            Return True
         End If
      End If

      Return True
   End Function

   ''' <summary>
   ''' The revision is the major part of RevisionNumber plus 1992. For example, "32.1.0" gives 32 +
   ''' 1992 = 2024, and because that is above 2023, part and assembly entries containing ".sldasm"
   ''' (case-sensitive) are removed. Drawing entries are never removed. The ByRef array is replaced
   ''' with the filtered copy.
   ''' </summary>
   Private Sub change_save_as_dialog(ByVal type As Integer, ByRef sArrExtension() As String)
      Dim revision As Integer = CInt(m_swApp.RevisionNumber.Split("."c)(0)) + 1992
      Dim parts_delete_list As New List(Of Integer)
      Dim parts_create_list As New List(Of String)
      For idx_ext As Integer = 0 To sArrExtension.GetLength(0) - 1

         Select Case type
            Case swDocumentTypes_e.swDocDRAWING
               Continue For
            Case swDocumentTypes_e.swDocPART
               If (revision > 2023) And (sArrExtension(idx_ext).Contains(".sldasm")) Then
                  parts_delete_list.Add(idx_ext)
               End If
            Case swDocumentTypes_e.swDocASSEMBLY
               If (revision > 2023) And (sArrExtension(idx_ext).Contains(".sldasm")) Then
                  parts_delete_list.Add(idx_ext)
               End If
         End Select
      Next

      For idx_ext As Integer = 0 To sArrExtension.GetLength(0) - 1
         If parts_delete_list.Contains(idx_ext) = False Then
            parts_create_list.Add(sArrExtension(idx_ext))
         End If
      Next

      sArrExtension = parts_create_list.ToArray
   End Sub


   ''' <summary>
   ''' Treats sArr as alternating key and value elements and returns the value after the first key
   ''' element that contains key. For example, ["a.step{x}", "C:\out", "b.pdf", "D:\pdf"] with key
   ''' "b.pdf" gives "D:\pdf". It returns "" for Nothing or empty arrays, for no match, or when the
   ''' match is the last element.
   ''' </summary>
   Private Function get_file_pathes(ByVal key As String, ByRef sArr() As String) As String
      Dim pathes As String = ""
      If IsNothing(sArr) = True Then
         Return pathes
      End If

      Dim len As Integer = sArr.GetLength(0)
      If len = 0 Then
         Return pathes
      End If

      For idx As Integer = 0 To len - 1 Step 2
         If sArr(idx).IndexOf(key) <> -1 Then
            If (idx + 1) >= len Then
               Exit For
            End If
            pathes = sArr(idx + 1)
            Exit For
         End If
      Next

      Return pathes
   End Function

   ''' <summary>
   ''' A file that does not exist yet counts as writable. Only an existing file with the read-only
   ''' attribute stops a save, and the callers then warn instead.
   ''' </summary>
   Private Function file_readonly(filepath As String) As Boolean
      If File.Exists(filepath) = False Then
         Return False
      End If

      Dim fi As New FileInfo(filepath)
      Return fi.IsReadOnly
   End Function

   ''' <summary>
   ''' Exports the active document into one format. The steps run in this order: version and license
   ''' gates, resolving the target folder and name template, classifying strext, saving the current
   ''' preferences, applying profile values, exporting by document type, and writing the saved
   ''' preferences back. filename only supplies the default folder and base name; the document saved
   ''' is always ActiveDoc.
   ''' </summary>
   Private Sub export_document(ByVal filename As String, ByVal strext As String, ByVal pathes As String, ByVal def As String, _
                               ByVal sConfiguration As Boolean, _
                               ByVal sSheets As Boolean, _
                               xtStepExtVersion As String, ByVal xtIfcExtVersion As String, _
                               ByVal sheetnumbers As Integer, _
                                ByRef sheet_activation_list As System.Collections.Generic.List(Of Integer), _
                                ByRef sheet_activation_listnames As System.Collections.Generic.List(Of String), _
                                ByRef sheet_exclude_list As System.Collections.Generic.List(Of Integer), _
                                ByRef sheet_exclude_listnames As System.Collections.Generic.List(Of String), _
                                ByVal sheetnumbers_pdf As Integer, _
                                ByRef sheet_activation_list_pdf As System.Collections.Generic.List(Of Integer), _
                                ByRef sheet_activation_listnames_pdf As System.Collections.Generic.List(Of String), _
                                ByRef sheet_exclude_list_pdf As System.Collections.Generic.List(Of Integer), _
                                ByRef sheet_exclude_listnames_pdf As System.Collections.Generic.List(Of String), _
                               ByRef ExportArguments_dxf As ExportArgumentsDXF, _
                               ByRef ExportArguments_pdf As ExportArgumentsPDF, _
                               ByRef ExportArguments_sldprt As ExportArgumentSLDPRT, _
                               ByRef ExportArguments_Image As ExportArgumentImage, _
                               ByRef ExportArguments_EDRW As ExportArgumentEDRW)

      Dim resmgr As New ResourceManager("PWAutoExport.locales.lng", GetType(SwAddin).Assembly)
      Dim errors As Integer = 0
      Dim warnings As Integer = 0

      'current solidworks settings
      Dim ao As New ExportArgumentsDXF
      ' The ao objects are filled below from the live user preferences, not from the profile, and
      ' are written back at the end so SolidWorks keeps the user's own settings.
      Dim ao_pdf As New ExportArgumentsPDF
      Dim ao_sldprt As New ExportArgumentSLDPRT
      Dim ao_image As New ExportArgumentImage
      Dim ao_EDRW As New ExportArgumentEDRW

      Dim save_as_dxf_dwg As Boolean
      Dim save_as_pdf_printsetup As Boolean
      Dim save_as_jpg_tiff_png As Boolean
      Dim save_as_edrw As Boolean
      Dim is_dxf_dwg As Boolean
      Dim is_pdf As Boolean
      Dim is_sldprt As Boolean
      Dim is_img As Boolean
      Dim is_edrw As Boolean
      Dim Preference_includeEmbeddedComponentsEDRW As Integer
      Dim Preference_shadedEDRW As Integer

      ' get revision
      Dim revision As Integer = CInt(m_swApp.RevisionNumber.Split("."c)(0)) + 1992

      ' The revision is computed the same way as in change_save_as_dialog. For example, "15.0"
      ' gives 15 + 1992 = 2007, which is below 2008, so the method stops (with a message unless
      ' silent) before any preference is touched.
      If revision < 2008 Then
         If m_BoolApp = False Then
            m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str28"), swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
         End If
         Exit Sub
      End If

      ' An unlicensed interactive run is offered the license form first, and any message it
      ' returns is shown.
      If IsLicensed = False AndAlso m_BoolApp = False Then
         Dim license_msg As String = ""
         ShowLicense(license_msg)
         If license_msg <> "" Then
            m_swApp.SendMsgToUser2(license_msg, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
         End If
      End If

      ' When still unlicensed, DemoForm is shown modally, and only an OK result lets the export
      ' continue. This check does not look at m_BoolApp.
      If Not (IsLicensed OrElse (New DemoForm(20)).ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
         Exit Sub
      End If

      Dim swModel As ModelDoc2 = m_swApp.ActiveDoc
      If swModel Is Nothing Then
         If m_BoolApp = False Then
            m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString(NativeHelper.DecodeEmbeddedString(772)), swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
         End If
         Exit Sub
      End If

      ' use_doc_dir picks between the document's folder and the per-type path below. A drawing
      ' opened view-only is exported only for the one extension compared here, and returns early
      ' for every other format.
      Dim use_doc_dir As Boolean = True
      Dim doctype As Integer = CType(swModel, IModelDoc2).GetType
      Select Case doctype
         Case swDocumentTypes_e.swDocPART
            use_doc_dir = GetOptions.PartUseDocDir
         Case swDocumentTypes_e.swDocASSEMBLY
            use_doc_dir = GetOptions.AssUseDocDir
         Case swDocumentTypes_e.swDocDRAWING
            use_doc_dir = GetOptions.DrwUseDocDir
            If swModel.IsOpenedViewOnly() AndAlso strext <> NativeHelper.DecodeEmbeddedString(2636) Then
               Exit Sub
            End If
      End Select

      ' The path from the profile entry wins. When it is empty, use_doc_dir decides. For example,
      ' "C:\w\a.slddrw" gives "C:\w". Otherwise the per-type path is used, and an empty per-type
      ' path ends the export with a message.
      Dim export_path As String = ""
      If String.IsNullOrEmpty(pathes) Then
         If use_doc_dir Then
            export_path = Path.GetDirectoryName(filename)
         Else
            Select Case doctype
               Case swDocumentTypes_e.swDocPART
                  export_path = GetOptions.PartPath
               Case swDocumentTypes_e.swDocASSEMBLY
                  export_path = GetOptions.AssPath
               Case swDocumentTypes_e.swDocDRAWING
                  export_path = GetOptions.DrwPath
            End Select
            If export_path = "" Then
               If m_BoolApp = False Then
                  m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString(NativeHelper.DecodeEmbeddedString(574)), swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
               End If
               Exit Sub
            End If
         End If
      Else
         export_path = pathes
      End If

      ' Only invalid path characters are checked here. Whether the folder exists is not tested, so
      ' a SaveAs to a missing folder shows up later as a save error.
      If IsValidFileNameOrPath(export_path) = False Then
         If m_BoolApp = False Then
            m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString(NativeHelper.DecodeEmbeddedString(620)) & NativeHelper.DecodeEmbeddedString(2646) & export_path & "!", swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
         End If
         Exit Sub
      End If

      ' The entry's name template wins, then the per-type template, and a blank template falls
      ' back to the document base name. For example, "C:\w\a.slddrw" gives "a".
      Dim file_def As String = ""
      If String.IsNullOrEmpty(def) Then
         Select Case doctype
            Case swDocumentTypes_e.swDocPART
               file_def = GetOptions.PartExportFileDef
            Case swDocumentTypes_e.swDocASSEMBLY
               file_def = GetOptions.AssExportFileDef
            Case swDocumentTypes_e.swDocDRAWING
               file_def = GetOptions.DrwExportFileDef
         End Select
         If file_def.Trim = "" Then
            file_def = Path.GetFileNameWithoutExtension(filename)
         End If
      Else
         file_def = def
      End If

      ' Each format is recognised by a case-insensitive comparison with the bare extension that
      ' GetExtension produced. A save_as flag is True only when the format matches and its
      ' useSWsettings option is off. is_sldprt has no such option, so its preference is always
      ' overridden.
      is_dxf_dwg = String.Compare(strext, NativeHelper.DecodeEmbeddedString(2660), True) = 0 OrElse String.Compare(strext, NativeHelper.DecodeEmbeddedString(2670), True) = 0
      save_as_dxf_dwg = is_dxf_dwg And Not ExportArguments_dxf.dxfuseSWsettings
      is_pdf = String.Compare(strext, "pdf", True) = 0
      save_as_pdf_printsetup = is_pdf And Not ExportArguments_pdf.useSWsettings
      is_sldprt = String.Compare(strext, NativeHelper.DecodeEmbeddedString(2690), True) = 0
      is_img = String.Compare(strext, NativeHelper.DecodeEmbeddedString(2706), True) = 0 OrElse String.Compare(strext, NativeHelper.DecodeEmbeddedString(2716), True) = 0 OrElse String.Compare(strext, NativeHelper.DecodeEmbeddedString(2726), True) = 0 OrElse String.Compare(strext, NativeHelper.DecodeEmbeddedString(2736), True) = 0
      save_as_jpg_tiff_png = is_img And Not ExportArguments_Image.useSWsettings
      is_edrw = String.Compare(strext, NativeHelper.DecodeEmbeddedString(2746), True) = 0 OrElse String.Compare(strext, NativeHelper.DecodeEmbeddedString(2758), True) = 0 OrElse String.Compare(strext, NativeHelper.DecodeEmbeddedString(2770), True) = 0
      save_as_edrw = is_edrw And Not ExportArguments_EDRW.useSWsettings

      'save userpreferences
      ao_pdf.ExportInColor = m_swApp.GetUserPreferenceToggle(323)
      ' Every preference that any branch might change is read for every format, whichever one
      ' matched, so the restore at the end has values. The two extra PDF values are read, set and
      ' restored only from revision 2017 on.
      ao_pdf.EmbedFonts = m_swApp.GetUserPreferenceToggle(324)
      ao_pdf.HighQuality = m_swApp.GetUserPreferenceToggle(325)
      ao_pdf.PrintHeaderFooter = m_swApp.GetUserPreferenceToggle(326)
      ao_pdf.UseCurrentPrintLineWeights = m_swApp.GetUserPreferenceToggle(327)
      ao_pdf.PDFExportShadedDraftDPI = m_swApp.GetUserPreferenceIntegerValue(534)
      ao_pdf.PDFExportOleDPI = m_swApp.GetUserPreferenceIntegerValue(535)
      ao_pdf.PDFExportIncludeLayersNotToPrint = m_swApp.GetUserPreferenceToggle(581)
      ao_pdf.PDFShadedEdgesWithHighQuality = m_swApp.GetUserPreferenceToggle(720)
      ao_pdf.PDFExportIncludeDrawingsPaperColor = m_swApp.GetUserPreferenceToggle(773)
      ao_pdf.PDFIncludeBookmarks = m_swApp.GetUserPreferenceToggle(673)
      If revision >= 2017 Then
         ao_pdf.PDF3DAccuracy = m_swApp.GetUserPreferenceIntegerValue(556)
         ao_pdf.PDF3DLossyCompression = m_swApp.GetUserPreferenceToggle(661)
      End If

      ao.dxfversion = m_swApp.GetUserPreferenceIntegerValue(0)
      ao.dxfoutputfonts = m_swApp.GetUserPreferenceIntegerValue(1)
      ao.dxfoutputlinestyles = m_swApp.GetUserPreferenceIntegerValue(135)
      ao.dxfmapping = m_swApp.GetUserPreferenceToggle(8)
      ao.dxfdontshowmap = m_swApp.GetUserPreferenceToggle(21)
      ao.dxfmappingfiles = m_swApp.GetUserPreferenceStringListValue(0)
      ao.dxfoutputnoscale = m_swApp.GetUserPreferenceIntegerValue(136)

      ' The integer sheet preference is mapped to a sheet choice and a file choice: 0 gives active
      ' sheet and single file, 1 gives all sheets and multiple files, 2 gives all sheets and a
      ' single file. Any other value leaves ao at its defaults.
      Select Case m_swApp.GetUserPreferenceIntegerValue(253)
         Case 0
            ao.whichsheets = sheets_e.sheets_active_only
            ao.whichfiles = sheets_files_e.file_single
         Case 1
            ao.whichsheets = sheets_e.sheets_all
            ao.whichfiles = sheets_files_e.file_multiple
         Case 2
            ao.whichsheets = sheets_e.sheets_all
            ao.whichfiles = sheets_files_e.file_single
      End Select

      ao.dxfendpointmerging = m_swApp.GetUserPreferenceToggle(316)
      ao.dxftolerancegap = m_swApp.GetUserPreferenceDoubleValue(85)
      ao.dxfhighqualitydwgexport = m_swApp.GetUserPreferenceToggle(400)
      ao.dxfexportsplinesassplines = m_swApp.GetUserPreferenceToggle(358)

      ao_sldprt.SaveAsmAsPartOptions = m_swApp.GetUserPreferenceIntegerValue(201)

      ao_image.ImageType = m_swApp.GetUserPreferenceIntegerValue(7)
      ao_image.TiffCompressionScheme = m_swApp.GetUserPreferenceIntegerValue(8)
      ao_image.JpgCompression = m_swApp.GetUserPreferenceIntegerValue(385)

      ao_EDRW.EDrawingsOkayToMeasure = m_swApp.GetUserPreferenceToggle(212)
      ao_EDRW.EDrawingsExportSTLOkay = m_swApp.GetUserPreferenceToggle(221)
      ao_EDRW.EDrawingsSaveShadedDataInDrawings = m_swApp.GetUserPreferenceToggle(218)
      ao_EDRW.EDrawingsSaveBOM = m_swApp.GetUserPreferenceToggle(385)
      ao_EDRW.EDrawingsSaveAnimationOkay = m_swApp.GetUserPreferenceToggle(224)
      ao_EDRW.EDrawingsSaveAnimationToAllConfigs = m_swApp.GetUserPreferenceToggle(366)
      ao_EDRW.EDrawingsSaveAnimationRecalculate = m_swApp.GetUserPreferenceToggle(367)
      ao_EDRW.EDrawingsSaveFileProperties = m_swApp.GetUserPreferenceToggle(774)
      ao_EDRW.EDrawingsSaveFilePropertiesForEachAssComp = m_swApp.GetUserPreferenceToggle(775)
      ao_EDRW.EDrawingsIncludeLayersNotToPrint = m_swApp.GetUserPreferenceToggle(582)

      ' These two integers are kept in plain locals instead of the EDRW object and are written
      ' back in the EDRW restore branch.
      Preference_shadedEDRW = m_swApp.GetUserPreferenceIntegerValue(233)
      Preference_includeEmbeddedComponentsEDRW = m_swApp.GetUserPreferenceIntegerValue(237)

      'set profile settings
      If save_as_pdf_printsetup Then
         ' Only one override block runs, because the ElseIf chain tests pdf, dxf/dwg, sldprt,
         ' image and edrw in that order. Each block writes the profile values into the same
         ' preference ids that were saved above.
         m_swApp.SetUserPreferenceToggle(323, ExportArguments_pdf.ExportInColor)
         m_swApp.SetUserPreferenceToggle(324, ExportArguments_pdf.EmbedFonts)
         m_swApp.SetUserPreferenceToggle(325, ExportArguments_pdf.HighQuality)
         m_swApp.SetUserPreferenceToggle(326, ExportArguments_pdf.PrintHeaderFooter)
         m_swApp.SetUserPreferenceToggle(327, ExportArguments_pdf.UseCurrentPrintLineWeights)
         m_swApp.SetUserPreferenceIntegerValue(534, ExportArguments_pdf.PDFExportShadedDraftDPI)
         m_swApp.SetUserPreferenceIntegerValue(535, ExportArguments_pdf.PDFExportOleDPI)
         m_swApp.SetUserPreferenceToggle(581, ExportArguments_pdf.PDFExportIncludeLayersNotToPrint)
         m_swApp.SetUserPreferenceToggle(720, ExportArguments_pdf.PDFShadedEdgesWithHighQuality)
         m_swApp.SetUserPreferenceToggle(773, ExportArguments_pdf.PDFExportIncludeDrawingsPaperColor)
         m_swApp.SetUserPreferenceToggle(673, ExportArguments_pdf.PDFIncludeBookmarks)
         If revision >= 2017 Then
            m_swApp.SetUserPreferenceIntegerValue(556, ExportArguments_pdf.PDF3DAccuracy)
            m_swApp.SetUserPreferenceToggle(661, ExportArguments_pdf.PDF3DLossyCompression)
         End If
      ElseIf save_as_dxf_dwg Then
         m_swApp.SetUserPreferenceIntegerValue(0, ExportArguments_dxf.dxfversion)
         m_swApp.SetUserPreferenceIntegerValue(1, ExportArguments_dxf.dxfoutputfonts)
         m_swApp.SetUserPreferenceIntegerValue(135, ExportArguments_dxf.dxfoutputlinestyles)
         m_swApp.SetUserPreferenceToggle(8, ExportArguments_dxf.dxfmapping)
         m_swApp.SetUserPreferenceToggle(21, ExportArguments_dxf.dxfdontshowmap)
         m_swApp.SetUserPreferenceIntegerValue(136, ExportArguments_dxf.dxfoutputnoscale)
         m_swApp.SetUserPreferenceStringListValue(0, ExportArguments_dxf.dxfmappingfiles)
         ' The reverse of the mapping read above, except that multiple files is written as 0
         ' (active sheet only) rather than 1. Per-sheet files then come from this class's own
         ' sheet loop in export_drawing_dxf instead of from one SaveAs.
         If ExportArguments_dxf.whichfiles = sheets_files_e.file_single Then
            If ExportArguments_dxf.whichsheets = sheets_e.sheets_active_only Then
               m_swApp.SetUserPreferenceIntegerValue(253, 0)
            Else
               m_swApp.SetUserPreferenceIntegerValue(253, 2)
            End If
         Else
            m_swApp.SetUserPreferenceIntegerValue(253, 0)
         End If
         m_swApp.SetUserPreferenceToggle(316, ExportArguments_dxf.dxfendpointmerging)
         m_swApp.SetUserPreferenceDoubleValue(85, ExportArguments_dxf.dxftolerancegap)
         m_swApp.SetUserPreferenceToggle(400, ExportArguments_dxf.dxfhighqualitydwgexport)
         m_swApp.SetUserPreferenceToggle(358, ExportArguments_dxf.dxfexportsplinesassplines)
      ElseIf is_sldprt Then
         m_swApp.SetUserPreferenceIntegerValue(201, ExportArguments_sldprt.SaveAsmAsPartOptions)
      ElseIf save_as_jpg_tiff_png Then
         m_swApp.SetUserPreferenceIntegerValue(7, ExportArguments_Image.ImageType)
         m_swApp.SetUserPreferenceIntegerValue(8, ExportArguments_Image.TiffCompressionScheme)
         m_swApp.SetUserPreferenceIntegerValue(385, ExportArguments_Image.JpgCompression)
      ElseIf save_as_edrw Then
         m_swApp.SetUserPreferenceToggle(212, ExportArguments_EDRW.EDrawingsOkayToMeasure)
         m_swApp.SetUserPreferenceToggle(221, ExportArguments_EDRW.EDrawingsExportSTLOkay)
         m_swApp.SetUserPreferenceToggle(218, ExportArguments_EDRW.EDrawingsSaveShadedDataInDrawings)
         m_swApp.SetUserPreferenceToggle(385, ExportArguments_EDRW.EDrawingsSaveBOM)
         m_swApp.SetUserPreferenceToggle(224, ExportArguments_EDRW.EDrawingsSaveAnimationOkay)
         m_swApp.SetUserPreferenceToggle(366, ExportArguments_EDRW.EDrawingsSaveAnimationToAllConfigs)
         m_swApp.SetUserPreferenceToggle(367, ExportArguments_EDRW.EDrawingsSaveAnimationRecalculate)
         m_swApp.SetUserPreferenceToggle(774, ExportArguments_EDRW.EDrawingsSaveFileProperties)
         m_swApp.SetUserPreferenceToggle(775, ExportArguments_EDRW.EDrawingsSaveFilePropertiesForEachAssComp)
         m_swApp.SetUserPreferenceToggle(582, ExportArguments_EDRW.EDrawingsIncludeLayersNotToPrint)
         ' IIf chooses between the save-all and save-active options from the profile's all_sheets
         ' flag. The restore writes back the saved integer in place of this value.
         m_swApp.SetUserPreferenceIntegerValue(237, CInt(IIf(ExportArguments_EDRW.all_sheets, swEdrawingSaveAsOption_e.swEdrawingSaveAll, swEdrawingSaveAsOption_e.swEdrawingSaveActive)))
      End If

      ' The current sheet name is saved before any sheet export because the exporters page through
      ' sheets. It is activated again afterwards so the user sees the sheet they started on.
      If doctype = swDocumentTypes_e.swDocDRAWING Then
         Dim swDraw As DrawingDoc = CType(swModel, DrawingDoc)
         Dim swSheet As Sheet = CType(swDraw.GetCurrentSheet, Sheet)
         Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, file_def, True)
         Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & strext
         If Not IsNothing(swSheet) Then
            Dim sheet_name As String = swSheet.GetName
            If is_dxf_dwg Then
               Dim dxf_args As ExportArgumentsDXF
               ' The profile arguments are used when overriding and the saved live values
               ' otherwise. Both are cloned, so the sheet exporters get their own copy. With live
               ' settings, multiple files still forces the sheet preference to 0 so each SaveAs in
               ' the per-sheet loop writes one sheet.
               If save_as_dxf_dwg Then
                  dxf_args = ExportArguments_dxf.Clone
               Else
                  dxf_args = ao.Clone
                  If dxf_args.whichfiles = sheets_files_e.file_multiple Then
                     m_swApp.SetUserPreferenceIntegerValue(253, 0)
                  End If
               End If
               export_drawing_dxf(swModel, swDraw, export_path, file_def, strext, sheetnumbers, sheet_activation_list, sheet_activation_listnames, sheet_exclude_list, sheet_exclude_listnames, dxf_args)
            ElseIf is_pdf Then
               Dim pdf_args As ExportArgumentsPDF
               If save_as_pdf_printsetup Then
                  pdf_args = ExportArguments_pdf.Clone
               Else
                  pdf_args = ao_pdf.Clone
               End If
               export_drawing_pdf(swModel, swDraw, export_path, file_def, strext, sheetnumbers_pdf, sheet_activation_list_pdf, sheet_activation_listnames_pdf, sheet_exclude_list_pdf, sheet_exclude_listnames_pdf, pdf_args)
            ElseIf save_as_edrw AndAlso ExportArguments_EDRW.all_sheets Then
               If file_readonly(export_file) = False Then
                  If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, Nothing, errors, warnings) = False Then
                     Dim errstring As String = get_errors(errors)
                     If m_BoolApp = False Then
                        m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                     End If
                  End If
               ElseIf m_BoolApp = False Then
                  m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
               End If
            Else
               ' Other drawing formats go through export_drawing_sheets with no sheet list. With
               ' sSheets, export starts at the first sheet and every sheet is saved. Without it,
               ' only the current sheet is saved.
               If sSheets Then
                  goto_first_sheet(swDraw)
               End If
               Dim sheet_list As List(Of Integer) = Nothing
               export_drawing_sheets(swModel, swDraw, export_path, file_def, strext, sSheets, sheet_list)
            End If
            swDraw.ActivateSheet(sheet_name)
         ElseIf m_BoolApp = False Then
            m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString(NativeHelper.DecodeEmbeddedString(404)), swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
         End If
      Else
         ' Part exports to the two formats compared here use ExportToDWG2 instead of SaveAs. Every
         ' other part or assembly format goes through SaveAs.
         Dim is_part_dxf As Boolean = doctype = swDocumentTypes_e.swDocPART And (String.Compare(strext, NativeHelper.DecodeEmbeddedString(2660), True) = 0 OrElse String.Compare(strext, NativeHelper.DecodeEmbeddedString(2670), True) = 0)
         Dim config_names As String()
         Dim active_config As String = CType(swModel.GetActiveConfiguration, Configuration).Name
         ' Every configuration is exported when the entry's configuration flag is set. Otherwise
         ' only the active one is, in a one-element array.
         If sConfiguration Then
            config_names = CType(swModel.GetConfigurationNames, String())
         Else
            config_names = New String(0) {}
            config_names(0) = active_config
         End If

         For Each config_name As String In config_names
            ' With the configuration flag off, this is always True. With it on, the active
            ' configuration is exported directly, and another one only when ShowConfiguration2
            ' succeeds. Configurations that cannot be shown are skipped without a message.
            If Not sConfiguration OrElse CType(swModel.GetActiveConfiguration, Configuration).Name = config_name OrElse swModel.ShowConfiguration2(config_name) Then
               ' The name is resolved inside the loop after the configuration is shown, so each
               ' configuration gets its own resolve of the same template.
               Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, file_def, True)
               Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & strext
               If Not is_part_dxf Then
                  ' A 3D PDF takes its own path. ExportAs3D is set on the ExportPdfData object,
                  ' which is then passed to SaveAs, and the STEP, IFC and image handling below is
                  ' skipped.
                  If save_as_pdf_printsetup AndAlso ExportArguments_pdf.ExportAs3D Then
                     Dim swParam As ExportPdfData = CType(m_swApp.GetExportFileData(CInt(swExportDataFileType_e.swExportPdfData)), ExportPdfData)
                     swParam.ExportAs3D = True
                     If file_readonly(export_file) = False Then
                        If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, swParam, errors, warnings) = False Then
                           Dim errstring As String = get_errors(errors)
                           If m_BoolApp = False Then
                              m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                           End If
                        End If
                     ElseIf m_BoolApp = False Then
                        m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                     End If
                  Else
                     ' GetExtension supplied a STEP or IFC variant only for those formats. The
                     ' related preference is saved and set to one of two values depending on
                     ' whether the variant is ".stp" or ".ifc", then restored after the save. STEP
                     ' is checked before IFC.
                     Dim boolStepVersion As Boolean = Not String.IsNullOrEmpty(xtStepExtVersion)
                     Dim boolIfcVersion As Boolean = Not String.IsNullOrEmpty(xtIfcExtVersion)
                     Dim valStepVersion As Integer = 0
                     Dim valIfcVersion As Integer = 0

                     If boolStepVersion Then
                        valStepVersion = m_swApp.GetUserPreferenceIntegerValue(75)
                        If String.Compare(xtStepExtVersion, ".stp", True) = 0 Then
                           m_swApp.SetUserPreferenceIntegerValue(75, 203)
                        Else
                           m_swApp.SetUserPreferenceIntegerValue(75, 214)
                        End If
                     ElseIf boolIfcVersion Then
                        valIfcVersion = m_swApp.GetUserPreferenceIntegerValue(543)
                        If String.Compare(xtIfcExtVersion, ".ifc", True) = 0 Then
                           m_swApp.SetUserPreferenceIntegerValue(543, 23)
                        Else
                           m_swApp.SetUserPreferenceIntegerValue(543, 4)
                        End If
                     End If

                     ' For images with an orientation, the current view is stored under a named
                     ' view and the chosen orientation is shown and zoomed to fit. The double
                     ' preference is zero during these view calls and is put back straight after.
                     If save_as_jpg_tiff_png AndAlso ExportArguments_Image.Orientation > 0 Then
                        Dim scale As Double = m_swApp.GetUserPreferenceDoubleValue(38)
                        m_swApp.SetUserPreferenceDoubleValue(38, 0)

                        swModel.NameView(NativeHelper.DecodeEmbeddedString(2822))
                        swModel.ShowNamedView2("", ExportArguments_Image.Orientation)
                        swModel.ViewZoomtofit2()

                        m_swApp.SetUserPreferenceDoubleValue(38, scale)
                     End If

                     If file_readonly(export_file) = False Then
                        If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, Nothing, errors, warnings) = False Then
                           Dim errstring As String = get_errors(errors)
                           If m_BoolApp = False Then
                              m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                           End If
                        End If
                     ElseIf m_BoolApp = False Then
                        m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                     End If

                     ' After the image save, the stored named view is shown again and deleted, so
                     ' the model goes back to the view it had before the export.
                     If save_as_jpg_tiff_png AndAlso ExportArguments_Image.Orientation > 0 Then
                        swModel.ShowNamedView2(NativeHelper.DecodeEmbeddedString(2822), -1)
                        swModel.DeleteNamedView(NativeHelper.DecodeEmbeddedString(2822))
                     End If

                     'set back
                     If boolStepVersion Then
                        m_swApp.SetUserPreferenceIntegerValue(75, valStepVersion)
                     ElseIf boolIfcVersion Then
                        m_swApp.SetUserPreferenceIntegerValue(543, valIfcVersion)
                     End If
                  End If
               ElseIf file_readonly(export_file) = False Then
                  Dim swPart As PartDoc = CType(swModel, PartDoc)
                  Dim bend_state As Integer = swModel.GetBendState
                  Dim dataAlignment(11) As Double
                  Dim export_action As Integer
                  Dim varAlignment As Object = Nothing
                  Dim views As String() = Nothing
                  Dim sheetmetal_options As Integer = 0
                  ' Sheet-metal export is used when the part has a bend state and the option to
                  ' export annotation views from sheet-metal parts is off. Otherwise annotation
                  ' views are exported.
                  Dim export_sheetmetal As Boolean = Not GetOptions.ex_args_dxf.dxfexpannotationviewfromsheetmetalparts AndAlso bend_state <> swSMBendState_e.swSMBendStateNone

                  dataAlignment(0) = 0
                  dataAlignment(1) = 0
                  dataAlignment(2) = 0
                  dataAlignment(3) = 0
                  dataAlignment(4) = 0
                  dataAlignment(5) = 0
                  dataAlignment(6) = 0
                  dataAlignment(7) = 0
                  dataAlignment(8) = 0
                  dataAlignment(9) = 0
                  dataAlignment(10) = 0
                  dataAlignment(11) = 0
                  ' An all-zero alignment array is passed to ExportToDWG2 as the alignment
                  ' argument.
                  varAlignment = dataAlignment

                  ' The sheet-metal options are a sum of bit values. For example, geometry, hidden
                  ' edges and sketches give 1 + 2 + 8 = 11. The bend-line bit 4 is added when
                  ' dxfremovebendlines is 0.
                  If export_sheetmetal Then
                     export_action = swExportToDWG_e.swExportToDWG_ExportSheetMetal
                     If ExportArguments_dxf.dxfexpgeometry Then
                        sheetmetal_options = sheetmetal_options + 1
                     End If
                     If ExportArguments_dxf.dxfexphiddenedges Then
                        sheetmetal_options = sheetmetal_options + 2
                     End If
                     If ExportArguments_dxf.dxfremovebendlines = 0 Then
                        sheetmetal_options = sheetmetal_options + 4
                     End If
                     If ExportArguments_dxf.dxfexpsketches Then
                        sheetmetal_options = sheetmetal_options + 8
                     End If
                     If ExportArguments_dxf.dxfexplibfeatures Then
                        sheetmetal_options = sheetmetal_options + 32
                     End If
                     If ExportArguments_dxf.dxfexpformingtools Then
                        sheetmetal_options = sheetmetal_options + 64
                     End If
                     If ExportArguments_dxf.dxfexpboundingbox Then
                        sheetmetal_options = sheetmetal_options + 2048
                     End If
                  Else
                     ' Each configured view name found in AnnotationViewNames_us is replaced by
                     ' the entry at the same index in the _ger list when is_german is set, or kept
                     ' from the _us list otherwise. Names not in the list pass through unchanged.
                     ' If nothing is added, views stays Nothing.
                     Dim annotation_views As New List(Of String)
                     export_action = swExportToDWG_e.swExportToDWG_ExportAnnotationViews
                     If ExportArguments_dxf.dxfexpannotationviewnames.Count > 0 Then
                        ' The first two characters of the uppercased current culture name are
                        ' compared with an embedded string to set is_german.
                        Dim is_german As Boolean = System.Globalization.CultureInfo.CurrentCulture.ToString.ToUpper.Substring(0, 2) = NativeHelper.DecodeEmbeddedString(2870)
                        Dim us_names As New List(Of String)
                        us_names.AddRange(ExportArguments_dxf.AnnotationViewNames_us)
                        For Each view_name As String In ExportArguments_dxf.dxfexpannotationviewnames
                           Dim name_idx As Integer = us_names.IndexOf(view_name)
                           If name_idx > -1 Then
                              If is_german Then
                                 annotation_views.Add(ExportArguments_dxf.AnnotationViewNames_ger(name_idx))
                              Else
                                 annotation_views.Add(ExportArguments_dxf.AnnotationViewNames_us(name_idx))
                              End If
                           Else
                              annotation_views.Add(view_name)
                           End If
                        Next
                        If annotation_views.Count > 0 Then
                           views = annotation_views.ToArray
                        End If
                     End If
                  End If

                  ' The return value of ExportToDWG2 is not checked, so a failed part export
                  ' produces no message.
                  swPart.ExportToDWG2(export_file, swModel.GetPathName, export_action, ExportArguments_dxf.dxfsaveassinglefile, varAlignment, False, False, sheetmetal_options, views)
               ElseIf m_BoolApp = False Then
                  m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
               End If
            End If
         Next

         ' Showing the configuration remembered before the loop leaves the model in the
         ' configuration the user had active.
         If sConfiguration Then
            swModel.ShowConfiguration2(active_config)
         End If
      End If

      'set back userpreferences
      If save_as_pdf_printsetup Then
         ' The restore follows the override chain, but the image and edrw branches test is_img and
         ' is_edrw rather than the save_as flags. With live settings, they write back the same
         ' values that were read, so there is no net change.
         m_swApp.SetUserPreferenceToggle(323, ao_pdf.ExportInColor)
         m_swApp.SetUserPreferenceToggle(324, ao_pdf.EmbedFonts)
         m_swApp.SetUserPreferenceToggle(325, ao_pdf.HighQuality)
         m_swApp.SetUserPreferenceToggle(326, ao_pdf.PrintHeaderFooter)
         m_swApp.SetUserPreferenceToggle(327, ao_pdf.UseCurrentPrintLineWeights)
         m_swApp.SetUserPreferenceIntegerValue(534, ao_pdf.PDFExportShadedDraftDPI)
         m_swApp.SetUserPreferenceIntegerValue(535, ao_pdf.PDFExportOleDPI)
         m_swApp.SetUserPreferenceToggle(581, ao_pdf.PDFExportIncludeLayersNotToPrint)
         m_swApp.SetUserPreferenceToggle(720, ao_pdf.PDFShadedEdgesWithHighQuality)
         m_swApp.SetUserPreferenceToggle(773, ao_pdf.PDFExportIncludeDrawingsPaperColor)
         m_swApp.SetUserPreferenceToggle(673, ao_pdf.PDFIncludeBookmarks)
         If revision >= 2017 Then
            m_swApp.SetUserPreferenceIntegerValue(556, ao_pdf.PDF3DAccuracy)
            m_swApp.SetUserPreferenceToggle(661, ao_pdf.PDF3DLossyCompression)
         End If
      ElseIf save_as_dxf_dwg Then
         m_swApp.SetUserPreferenceIntegerValue(0, ao.dxfversion)
         m_swApp.SetUserPreferenceIntegerValue(1, ao.dxfoutputfonts)
         m_swApp.SetUserPreferenceIntegerValue(135, ao.dxfoutputlinestyles)
         m_swApp.SetUserPreferenceToggle(8, ao.dxfmapping)
         m_swApp.SetUserPreferenceToggle(21, ao.dxfdontshowmap)
         m_swApp.SetUserPreferenceIntegerValue(136, ao.dxfoutputnoscale)
         m_swApp.SetUserPreferenceStringListValue(0, ao.dxfmappingfiles)
         m_swApp.SetUserPreferenceToggle(316, ao.dxfendpointmerging)
         m_swApp.SetUserPreferenceDoubleValue(85, ao.dxftolerancegap)
         m_swApp.SetUserPreferenceToggle(400, ao.dxfhighqualitydwgexport)
         m_swApp.SetUserPreferenceToggle(358, ao.dxfexportsplinesassplines)
      ElseIf is_sldprt Then
         m_swApp.SetUserPreferenceIntegerValue(201, ao_sldprt.SaveAsmAsPartOptions)
      ElseIf is_img Then
         m_swApp.SetUserPreferenceIntegerValue(7, ao_image.ImageType)
         m_swApp.SetUserPreferenceIntegerValue(8, ao_image.TiffCompressionScheme)
         m_swApp.SetUserPreferenceIntegerValue(385, ao_image.JpgCompression)
      ElseIf is_edrw Then
         m_swApp.SetUserPreferenceToggle(212, ao_EDRW.EDrawingsOkayToMeasure)
         m_swApp.SetUserPreferenceToggle(221, ao_EDRW.EDrawingsExportSTLOkay)
         m_swApp.SetUserPreferenceToggle(218, ao_EDRW.EDrawingsSaveShadedDataInDrawings)
         m_swApp.SetUserPreferenceToggle(385, ao_EDRW.EDrawingsSaveBOM)
         m_swApp.SetUserPreferenceToggle(224, ao_EDRW.EDrawingsSaveAnimationOkay)
         m_swApp.SetUserPreferenceToggle(366, ao_EDRW.EDrawingsSaveAnimationToAllConfigs)
         m_swApp.SetUserPreferenceToggle(367, ao_EDRW.EDrawingsSaveAnimationRecalculate)
         m_swApp.SetUserPreferenceToggle(774, ao_EDRW.EDrawingsSaveFileProperties)
         m_swApp.SetUserPreferenceToggle(775, ao_EDRW.EDrawingsSaveFilePropertiesForEachAssComp)
         m_swApp.SetUserPreferenceToggle(582, ao_EDRW.EDrawingsIncludeLayersNotToPrint)
         m_swApp.SetUserPreferenceIntegerValue(237, Preference_includeEmbeddedComponentsEDRW)
         m_swApp.SetUserPreferenceIntegerValue(233, Preference_shadedEDRW)
      End If

      ' The sheet preference is written back from the saved values for every format, and multiple
      ' files now maps back to 1. Read values 0, 1 and 2 therefore come back unchanged, undoing
      ' the 0 forced for per-sheet dxf export.
      If ao.whichfiles = sheets_files_e.file_single Then
         If ao.whichsheets = sheets_e.sheets_active_only Then
            m_swApp.SetUserPreferenceIntegerValue(253, 0)
         Else
            m_swApp.SetUserPreferenceIntegerValue(253, 2)
         End If
      Else
         m_swApp.SetUserPreferenceIntegerValue(253, 1)
      End If
   End Sub


   ''' <summary>
   ''' Tests each save-error bit and appends one line per set bit. For example, the generic-error
   ''' and empty-name bits give two lines. When lErrors is non-zero but no known bit matched, a
   ''' generic unknown-cause text is returned instead, and 0 gives "".
   ''' </summary>
   Private Function get_errors(ByVal lErrors As Integer) As String
      Dim errmsg As String = ""
      If ((lErrors And CInt(swFileSaveError_e.swGenericSaveError)) <> 0) Then
         errmsg = errmsg & "Speicher Fehler" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swReadOnlySaveError)) <> 0) Then
         errmsg = errmsg & "Von Schreibschutz in Normteile zu speichern" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileNameEmpty)) <> 0) Then
         errmsg = errmsg & "Name leer" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileNameContainsAtSign)) <> 0) Then
         errmsg = errmsg & "Dateiname enthält @ Zeichen" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileLockError)) <> 0) Then
         errmsg = errmsg & "DateiSchutz Fehler" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveFormatNotAvailable)) <> 0) Then
         errmsg = errmsg & "Speicherformat nicht verfügbar" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveAsDoNotOverwrite)) <> 0) Then
         errmsg = errmsg & NativeHelper.DecodeEmbeddedString(3144)
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveAsInvalidFileExtension)) <> 0) Then
         errmsg = errmsg & NativeHelper.DecodeEmbeddedString(3244)
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveAsNoSelection)) <> 0) Then
         errmsg = errmsg & NativeHelper.DecodeEmbeddedString(3376)
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveAsBadEDrawingsVersion)) <> 0) Then
         errmsg = errmsg & NativeHelper.DecodeEmbeddedString(3430)
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveAsNameExceedsMaxPathLength)) <> 0) Then
         errmsg = errmsg & "Dateiname zu lang" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveAsNotSupported)) <> 0) Then
         errmsg = errmsg & "Unbekannte Ursache" & vbLf
      End If
      If ((lErrors And CInt(swFileSaveError_e.swFileSaveRequiresSavingReferences)) <> 0) Then
         errmsg = errmsg & NativeHelper.DecodeEmbeddedString(3644)
      End If
      If lErrors <> 0 Then
         If String.Compare(errmsg, "") = 0 Then
            errmsg = " Unbekannte Ursache (IModeldocument2.Saveas3): " & errmsg
         End If
      End If

      Return errmsg
   End Function


   ''' <summary>
   ''' Steps back with SheetPrevious until the sheet name stops changing. For example, starting on
   ''' S3 of S1..S3: S2 differs, S1 differs, and S1 again ends the loop with S1 active. The
   ''' exporters that count sheets from 1 are called after this.
   ''' </summary>
   Private Sub goto_first_sheet(ByRef swDraw As DrawingDoc)
      Dim current_name As String
      Dim previous_name As String = ""
      Dim swSheet As Sheet = CType(swDraw.GetCurrentSheet, Sheet)
      current_name = swSheet.GetName
      swSheet = Nothing
      swDraw.SheetPrevious()
      swSheet = CType(swDraw.GetCurrentSheet, Sheet)
      If swSheet IsNot Nothing Then
         previous_name = swSheet.GetName
         swSheet = Nothing
      End If

      Do While current_name <> previous_name
         current_name = previous_name
         previous_name = ""
         swDraw.SheetPrevious()
         swSheet = CType(swDraw.GetCurrentSheet, Sheet)
         If swSheet IsNot Nothing Then
            previous_name = swSheet.GetName
            swSheet = Nothing
         End If
      Loop
   End Sub


   ''' <summary>
   ''' Saves the current sheet and, when all_sheets is set, walks forward with SheetNext. The walk
   ''' ends when the sheet name no longer changes, that is, on the last sheet. The name is resolved
   ''' while each sheet is active. sheet_list filters by the 1-based visit index, and Nothing means
   ''' every visited sheet is saved.
   ''' </summary>
   Private Sub export_drawing_sheets(ByRef swModel As ModelDoc2, ByRef swDraw As DrawingDoc, ByVal export_path As String, ByVal def As String, ByVal ext As String, ByVal all_sheets As Boolean, ByRef sheet_list As List(Of Integer))
      Dim sheet_index As Integer = 0
      Dim current_name As String = ""
      Dim previous_name As String = ""
      Dim errors As Integer = 0
      Dim warnings As Integer = 0
      Dim resmgr As New ResourceManager("PWAutoExport.locales.lng", GetType(SwAddin).Assembly)
      Dim swSheet As Sheet = CType(swDraw.GetCurrentSheet, Sheet)
      current_name = swSheet.GetName
      swDraw.ActivateSheet(current_name)
      swSheet = Nothing

      Do While current_name <> previous_name
         Dim export_sheet As Boolean
         Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, def, True)
         Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & ext
         sheet_index = sheet_index + 1
         If all_sheets Then
            export_sheet = True
         ElseIf IsNothing(sheet_list) Then
            export_sheet = True
         Else
            export_sheet = sheet_list.Contains(sheet_index)
         End If

         If export_sheet Then
            If file_readonly(export_file) = False Then
               If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, Nothing, errors, warnings) = False Then
                  Dim errstring As String = get_errors(errors)
                  If m_BoolApp = False Then
                     m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                  End If
               End If
            ElseIf m_BoolApp = False Then
               m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If
         End If

         ' Without all_sheets, the loop leaves after the first pass, so only the sheet that was
         ' active is exported.
         If Not all_sheets Then
            Exit Do
         End If

         previous_name = current_name
         current_name = ""
         swDraw.SheetNext()
         swSheet = CType(swDraw.GetCurrentSheet, Sheet)
         If swSheet IsNot Nothing Then
            current_name = swSheet.GetName
            swDraw.ActivateSheet(current_name)
            swSheet = Nothing
         End If
      Loop
   End Sub


   ''' <summary>
   ''' Chooses the dxf or dwg sheet strategy. Active-only gives one SaveAs. Separate works only when
   ''' the file choice is not single, walking from the first sheet with the activation and exclude
   ''' filters. All sheets gives one SaveAs for a single file, otherwise a per-sheet walk with only
   ''' the exclude filter (sheetnumbers 0).
   ''' </summary>
   Private Sub export_drawing_dxf(ByRef swModel As ModelDoc2, ByRef swDraw As DrawingDoc, ByVal export_path As String, ByVal def As String, ByVal ext As String, _
                                  ByVal sheetnumbers As Integer, _
                                  ByRef sheet_activation_list As List(Of Integer), _
                                  ByRef sheet_activation_listnames As List(Of String), _
                                  ByRef sheet_exclude_list As List(Of Integer), _
                                  ByRef sheet_exclude_listnames As List(Of String), _
                                  ByRef dxf_args As ExportArgumentsDXF)
      Dim errors As Integer = 0
      Dim warnings As Integer = 0
      Dim resmgr As New ResourceManager("PWAutoExport.locales.lng", GetType(SwAddin).Assembly)
      Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, def, True)
      Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & ext

      Select Case dxf_args.whichsheets
         Case sheets_e.sheets_active_only
            If file_readonly(export_file) = False Then
               If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, Nothing, errors, warnings) = False Then
                  Dim errstring As String = get_errors(errors)
                  If m_BoolApp = False Then
                     m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                  End If
               End If
            ElseIf m_BoolApp = False Then
               m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If

         Case sheets_e.sheets_separate
            If dxf_args.whichfiles <> sheets_files_e.file_single Then
               goto_first_sheet(swDraw)
               export_drawing_sheets_separate(swModel, swDraw, export_path, def, ext, sheetnumbers, sheet_activation_list, sheet_activation_listnames, sheet_exclude_list, sheet_exclude_listnames)
            End If

         Case sheets_e.sheets_all
            If dxf_args.whichfiles = sheets_files_e.file_single Then
               If file_readonly(export_file) = False Then
                  If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, Nothing, errors, warnings) = False Then
                     Dim errstring As String = get_errors(errors)
                     If m_BoolApp = False Then
                        m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                     End If
                  End If
               ElseIf m_BoolApp = False Then
                  m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
               End If
            Else
               goto_first_sheet(swDraw)
               Dim no_sheet_list As List(Of Integer) = Nothing
               Dim no_sheet_listnames As List(Of String) = Nothing
               export_drawing_sheets_separate(swModel, swDraw, export_path, def, ext, 0, no_sheet_list, no_sheet_listnames, sheet_exclude_list, sheet_exclude_listnames)
            End If
      End Select
   End Sub


   ''' <summary>
   ''' Exports PDF through ExportPdfData.SetSheets. Active-only saves the current sheet. Separate
   ''' with a single file puts the selected sheets into one file; with multiple files it saves one
   ''' file per selected sheet. All sheets with a single file uses the all-sheets mode; with
   ''' multiple files it saves each sheet that is not excluded.
   ''' </summary>
   Private Sub export_drawing_pdf(ByRef swModel As ModelDoc2, ByRef swDraw As DrawingDoc, ByVal export_path As String, ByVal def As String, ByVal ext As String, _
                                  ByVal sheetnumbers As Integer, _
                                  ByRef sheet_activation_list As List(Of Integer), _
                                  ByRef sheet_activation_listnames As List(Of String), _
                                  ByRef sheet_exclude_list As List(Of Integer), _
                                  ByRef sheet_exclude_listnames As List(Of String), _
                                  ByRef pdf_args As ExportArgumentsPDF)
      Dim errors As Integer = 0
      Dim warnings As Integer = 0
      Dim dispWrappers As DispatchWrapper()
      Dim sheet_names As New List(Of String)
      Dim sheet_files As New List(Of String)
      Dim swExportPDFData As ExportPdfData = CType(m_swApp.GetExportFileData(CInt(swExportDataFileType_e.swExportPdfData)), ExportPdfData)
      Dim sheet_objects As Object()
      Dim sheet_numbers As New List(Of String)
      Dim resmgr As New ResourceManager("PWAutoExport.locales.lng", GetType(SwAddin).Assembly)

      Select Case pdf_args.whichsheets
         Case sheets_e.sheets_active_only
            Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, def, True)
            Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & ext
            ' The current-sheet and all-sheets modes still get an array, made of one element that
            ' is Nothing wrapped for COM.
            sheet_objects = New Object(0) {}
            dispWrappers = ObjectArrayToDispatchWrapperArray(sheet_objects)
            swExportPDFData.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportCurrentSheet, dispWrappers)
            If file_readonly(export_file) = False Then
               If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, swExportPDFData, errors, warnings) = False Then
                  Dim errstring As String = get_errors(errors)
                  If m_BoolApp = False Then
                     m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                  End If
               End If
            ElseIf m_BoolApp = False Then
               m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If

         Case sheets_e.sheets_separate
            If pdf_args.whichfiles = sheets_files_e.file_single Then
               Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, def, True)
               Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & ext
               collect_pdf_sheets(swDraw, export_path, def, ext, sheetnumbers, sheet_activation_list, sheet_activation_listnames, sheet_exclude_list, sheet_exclude_listnames, sheet_numbers, sheet_names, sheet_files)
               ' The array is sized from the collected names. When no sheet is selected, New
               ' Object(-1) gives an empty array, and the wrapper conversion then returns an empty
               ' wrapper array.
               sheet_objects = New Object(sheet_names.Count - 1) {}
               For idx As Integer = 0 To sheet_names.Count - 1
                  sheet_objects(idx) = swDraw.Sheet(sheet_names(idx))
               Next
               dispWrappers = ObjectArrayToDispatchWrapperArray(sheet_objects)
               swExportPDFData.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportSpecifiedSheets, dispWrappers)
               If file_readonly(export_file) = False Then
                  If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, swExportPDFData, errors, warnings) = False Then
                     Dim errstring As String = get_errors(errors)
                     If m_BoolApp = False Then
                        m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                     End If
                  End If
               ElseIf m_BoolApp = False Then
                  m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
               End If
            Else
               collect_pdf_sheets(swDraw, export_path, def, ext, sheetnumbers, sheet_activation_list, sheet_activation_listnames, sheet_exclude_list, sheet_exclude_listnames, sheet_numbers, sheet_names, sheet_files)
               ' One one-element array is reused: each pass refills it with the next sheet and
               ' rewraps it, so every SaveAs writes exactly one sheet to that sheet's own file
               ' name.
               sheet_objects = New Object(0) {}
               For idx As Integer = 0 To sheet_names.Count - 1
                  sheet_objects(0) = swDraw.Sheet(sheet_names(idx))
                  dispWrappers = ObjectArrayToDispatchWrapperArray(sheet_objects)
                  swExportPDFData.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportSpecifiedSheets, dispWrappers)
                  If file_readonly(sheet_files(idx)) = False Then
                     If swModel.Extension.SaveAs(sheet_files(idx), get_save_as_version(sheet_files(idx)), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, swExportPDFData, errors, warnings) = False Then
                        Dim errstring As String = get_errors(errors)
                        If m_BoolApp = False Then
                           m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & sheet_files(idx), swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                        End If
                     End If
                  ElseIf m_BoolApp = False Then
                     m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & sheet_files(idx), swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                  End If
               Next
            End If

         Case sheets_e.sheets_all
            If pdf_args.whichfiles = sheets_files_e.file_single Then
               Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, def, True)
               Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & ext
               sheet_objects = New Object(0) {}
               dispWrappers = ObjectArrayToDispatchWrapperArray(sheet_objects)
               swExportPDFData.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportAllSheets, dispWrappers)
               If file_readonly(export_file) = False Then
                  If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, swExportPDFData, errors, warnings) = False Then
                     Dim errstring As String = get_errors(errors)
                     If m_BoolApp = False Then
                        m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                     End If
                  End If
               ElseIf m_BoolApp = False Then
                  m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
               End If
            Else
               Dim no_sheet_list As List(Of Integer) = Nothing
               Dim no_sheet_listnames As List(Of String) = Nothing
               collect_pdf_sheets(swDraw, export_path, def, ext, 0, no_sheet_list, no_sheet_listnames, sheet_exclude_list, sheet_exclude_listnames, sheet_numbers, sheet_names, sheet_files)
               sheet_objects = New Object(0) {}
               For idx As Integer = 0 To sheet_names.Count - 1
                  sheet_objects(0) = swDraw.Sheet(sheet_names(idx))
                  dispWrappers = ObjectArrayToDispatchWrapperArray(sheet_objects)
                  swExportPDFData.SetSheets(swExportDataSheetsToExport_e.swExportData_ExportSpecifiedSheets, dispWrappers)
                  If file_readonly(sheet_files(idx)) = False Then
                     If swModel.Extension.SaveAs(sheet_files(idx), get_save_as_version(sheet_files(idx)), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, swExportPDFData, errors, warnings) = False Then
                        Dim errstring As String = get_errors(errors)
                        If m_BoolApp = False Then
                           m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & sheet_files(idx), swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                        End If
                     End If
                  ElseIf m_BoolApp = False Then
                     m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & sheet_files(idx), swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                  End If
               Next
            End If
      End Select
   End Sub


   ''' <summary>
   ''' Fills three parallel lists with the 1-based number, original name and target file of each
   ''' selected sheet. Exclusion always wins. Numbers match by index and names match lowercased. For
   ''' example, activation [1, 3] with "sheet3" excluded selects only Sheet1. The exclude lists and,
   ''' when sheetnumbers is non-zero, the activation lists must not be Nothing.
   ''' </summary>
   Private Sub collect_pdf_sheets(ByRef swDraw As DrawingDoc, ByVal export_path As String, ByVal def As String, ByVal ext As String, _
                                  ByVal sheetnumbers As Integer, _
                                  ByRef sheet_activation_list As List(Of Integer), _
                                  ByRef sheet_activation_listnames As List(Of String), _
                                  ByRef sheet_exclude_list As List(Of Integer), _
                                  ByRef sheet_exclude_listnames As List(Of String), _
                                  ByRef sheet_numbers As List(Of String), _
                                  ByRef sheet_names As List(Of String), _
                                  ByRef sheet_files As List(Of String))
      sheet_numbers.Clear()
      sheet_names.Clear()
      sheet_files.Clear()
      Dim sheet_count As Integer = swDraw.GetSheetCount
      Dim all_sheet_names As Object = swDraw.GetSheetNames
      Dim export_sheet As Boolean

      For idx As Integer = 0 To sheet_count - 1
         Dim sheet_name As String = CStr(all_sheet_names(idx)).ToLower
         Dim excluded As Boolean = sheet_exclude_list.Contains(idx + 1) OrElse sheet_exclude_listnames.Contains(sheet_name)
         If sheetnumbers = 0 Then
            export_sheet = Not excluded
         Else
            export_sheet = (sheet_activation_list.Contains(idx + 1) OrElse sheet_activation_listnames.Contains(sheet_name)) And Not excluded
         End If

         If export_sheet Then
            Dim swModel As ModelDoc2 = CType(swDraw, ModelDoc2)
            ' Two embedded substrings in the name template are replaced by the sheet's
            ' original-case name before resolving, so each sheet gets its own file without being
            ' activated.
            Dim file_def As String = def.Replace(NativeHelper.DecodeEmbeddedString(3838), CStr(all_sheet_names(idx)))
            file_def = file_def.Replace(NativeHelper.DecodeEmbeddedString(3882), CStr(all_sheet_names(idx)))
            Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, file_def, True)
            Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & ext
            sheet_numbers.Add((idx + 1).ToString)
            sheet_names.Add(CStr(all_sheet_names(idx)))
            sheet_files.Add(export_file)
         End If
      Next
   End Sub


   ''' <summary>
   ''' Wraps each element in DispatchWrapper so COM marshals it as IDispatch. The size comes from
   ''' GetUpperBound, so an upper bound of 0 gives one wrapper and -1 gives none.
   ''' </summary>
   Private Function ObjectArrayToDispatchWrapperArray(ByVal objects As Object()) As DispatchWrapper()
      Dim upper_bound As Integer = objects.GetUpperBound(0)
      Dim wrappers(upper_bound) As DispatchWrapper
      For idx As Integer = 0 To upper_bound
         wrappers(idx) = New DispatchWrapper(objects(idx))
      Next
      Return wrappers
   End Function


   ''' <summary>
   ''' Walks forward from the current sheet with SheetNext, activating each one and saving it when
   ''' it passes the filters. The walk stops when the name no longer changes. The index counts
   ''' visits from 1, so it matches sheet numbers only because the callers call goto_first_sheet
   ''' first.
   ''' </summary>
   Private Sub export_drawing_sheets_separate(ByRef swModel As ModelDoc2, ByRef swDraw As DrawingDoc, ByVal export_path As String, ByVal def As String, ByVal ext As String, _
                                              ByVal sheetnumbers As Integer, _
                                              ByRef sheet_activation_list As List(Of Integer), _
                                              ByRef sheet_activation_listnames As List(Of String), _
                                              ByRef sheet_exclude_list As List(Of Integer), _
                                              ByRef sheet_exclude_listnames As List(Of String))
      Dim sheet_index As Integer = 0
      Dim current_name As String = ""
      Dim previous_name As String = ""
      Dim errors As Integer = 0
      Dim warnings As Integer = 0
      Dim resmgr As New ResourceManager("PWAutoExport.locales.lng", GetType(SwAddin).Assembly)
      Dim swSheet As Sheet = CType(swDraw.GetCurrentSheet, Sheet)
      current_name = swSheet.GetName
      swDraw.ActivateSheet(current_name)
      swSheet = Nothing

      Do While current_name <> previous_name
         Dim export_sheet As Boolean
         Dim resolved_name As String = DraveTraLibrary.CDlgOptionsFileformatDef.ResolveAll(swModel, def, True)
         Dim export_file As String = export_path & "\" & resolved_name & NativeHelper.DecodeEmbeddedString(2782) & ext
         sheet_index = sheet_index + 1
         ' Exclusion is checked against both the 1-based visit index and the lowercased sheet
         ' name, and it overrides any activation match.
         Dim excluded As Boolean = sheet_exclude_list.Contains(sheet_index) OrElse sheet_exclude_listnames.Contains(current_name.ToLower)
         If sheetnumbers = 0 Then
            export_sheet = Not excluded
         Else
            export_sheet = (sheet_activation_list.Contains(sheet_index) OrElse sheet_activation_listnames.Contains(current_name.ToLower)) And Not excluded
         End If

         If export_sheet Then
            If file_readonly(export_file) = False Then
               If swModel.Extension.SaveAs(export_file, get_save_as_version(export_file), swSaveAsOptions_e.swSaveAsOptions_Silent Or swSaveAsOptions_e.swSaveAsOptions_AvoidRebuildOnSave, Nothing, errors, warnings) = False Then
                  Dim errstring As String = get_errors(errors)
                  If m_BoolApp = False Then
                     m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str10") & vbLf & errstring & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                  End If
               End If
            ElseIf m_BoolApp = False Then
               m_swApp.SendMsgToUser2(Assembly.GetExecutingAssembly.GetName.Name & vbLf & resmgr.GetString("str9") & vbLf & export_file, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If
         End If

         previous_name = current_name
         current_name = ""
         swDraw.SheetNext()
         swSheet = CType(swDraw.GetCurrentSheet, Sheet)
         If swSheet IsNot Nothing Then
            current_name = swSheet.GetName
            swDraw.ActivateSheet(current_name)
            swSheet = Nothing
         End If
      Loop
   End Sub


   ''' <summary>
   ''' Names shorter than four characters and ordinary extensions use the current-version code. Only
   ''' the two template extensions get a different SaveAs version code.
   ''' </summary>
   Private Function get_save_as_version(ByVal filename As String) As Integer
      If filename.Length < 4 Then
         Return swSaveAsVersion_e.swSaveAsCurrentVersion
      End If

      Dim ext As String = Path.GetExtension(filename)
      If String.Compare(ext, ".prtdot", True) = 0 OrElse String.Compare(ext, ".asmdot", True) = 0 Then
         Return swSaveAsVersion_e.swSaveAsFormatProE
      End If

      Return swSaveAsVersion_e.swSaveAsCurrentVersion
   End Function


    ''' <summary>
    ''' Parses a profile extension entry. The first "." must be past position 0, and the text is cut
    ''' before the last "{" when one exists past position 0. The result starts right after that
    ''' first "." and is written back through extension without the dot. Example: "ab.cdef{g}"
    ''' gives a point at index 2, a brace at index 7 and Substring(3, 4) = "cdef".
    ''' </summary>
    Public Shared Function GetExtension(ByRef extension As String, ByRef step_version As String, ByRef ifc_version As String) As Boolean
        ' step_version is always cleared, but ifc_version is written only on an ifc match.
        ' PrepareExportSaveTyp declares a fresh empty one for each entry.
        Dim ext As String = extension.Trim
        step_version = ""

        Dim indexpoint As Integer = ext.IndexOf(".", StringComparison.InvariantCultureIgnoreCase)
        If indexpoint <= 0 Then
            Return False
        End If

        Dim lastindexbracket As Integer = ext.LastIndexOf("{", StringComparison.InvariantCultureIgnoreCase)
        If lastindexbracket <= 0 Then
            lastindexbracket = ext.Length
        End If

        ' A brace that comes before the dot rejects the entry. For example, "a{b.c" has a point at
        ' index 3 and a brace at index 1, so the result is False.
        If lastindexbracket < indexpoint Then
            Return False
        End If

        extension = ext.Substring(indexpoint + 1, lastindexbracket - indexpoint - 1)

        ' For example, "x.step{.stp}" gives "step", and ".stp" found at index 7 gives step_version
        ' ".stp". Plain "x.step" has no ".stp", so it gets "AP214". export_document then chooses
        ' the STEP preference value from step_version.
        If String.Compare(extension, "step", True) = 0 Then
            If ext.IndexOf(".stp", StringComparison.InvariantCultureIgnoreCase) > 0 Then
                step_version = ".stp"
            Else
                step_version = "AP214"
            End If
        ElseIf String.Compare(extension, "ifc", True) = 0 Then
            If ext.IndexOf(".ifc", StringComparison.InvariantCultureIgnoreCase) > 0 Then
                ifc_version = ".ifc"
            Else
                ifc_version = "IFC4"
            End If
        End If

        Return True
    End Function


   ''' <summary>
   ''' Walks the open document list from the start and returns the Visible flag of the first
   ''' document whose path matches case-insensitively. A file that is not open returns False. The
   ''' loop ends when Next returns Nothing.
   ''' </summary>
   Private Function is_document_visible(ByVal FileName As String) As Boolean
      Dim color_visible_state As Boolean = False
      Dim eventDocs As EnumDocuments2

      eventDocs = m_swApp.EnumDocuments2

      If Not (eventDocs Is Nothing) Then
         Dim lF As Integer = 0
         Dim SwModel As ModelDoc2 = Nothing
         eventDocs.Reset()
         Do
            eventDocs.Next(1, SwModel, lF)
            If SwModel IsNot Nothing Then
               ' The comparison is on the full path, so the same file name in another folder does
               ' not match.
               If FileName.Equals(SwModel.GetPathName, StringComparison.InvariantCultureIgnoreCase) Then
                  color_visible_state = SwModel.Visible
                  Exit Do
               End If
            End If
         Loop While SwModel IsNot Nothing
      End If


      Return color_visible_state
   End Function

   ''' <summary>
   ''' Fails only for Nothing or a name containing an invalid path character. InStr returns a
   ''' 1-based position, or 0 when the character is absent. File-name characters such as ":" are not
   ''' in this set, and the folder is not required to exist.
   ''' </summary>
   Public Function IsValidFileNameOrPath(ByVal name As String) As Boolean
      ' Determines if the name is Nothing.  
      If name Is Nothing Then
         Return False
      End If

      ' Determines if there are bad characters in the name.  
      For Each badChar As Char In System.IO.Path.GetInvalidPathChars
         If InStr(name, badChar) > 0 Then
            Return False
         End If
      Next

      ' The name does not contain any bad characters.  
      Return True
   End Function

   ''' <summary>
   ''' Each invalid file-name character is replaced by replace_to_char, and the method then returns
   ''' False. For example, "a:b" gives new_filename "a_b". new_filename is written only when
   ''' something was replaced, so a valid name leaves the caller's value unchanged.
   ''' </summary>
   Public Function IsValidFileName(ByVal name As String, Optional ByRef new_filename As String = "", Optional replace_to_char As String = "_") As Boolean
      ' Determines if the name is Nothing.  
      If name Is Nothing Then
         Return False
      End If

      Dim strConvert As String = name
      Dim boolRes As Boolean = True

      ' Determines if there are bad characters in the name.  
      For Each badChar As Char In System.IO.Path.GetInvalidFileNameChars
         If InStr(strConvert, badChar) > 0 Then
            strConvert = Replace(strConvert, badChar, replace_to_char)
            boolRes = False
         End If
      Next

      If boolRes = False Then
         new_filename = strConvert
      End If

      Return boolRes
   End Function


End Class
End Namespace
