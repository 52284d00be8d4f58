' Plugs a task pane panel and a menu entry into SolidWorks and keeps event handlers attached to
' every open document. COM registration writes and removes the registry keys that SolidWorks reads
' to list and auto-load the add-in. ConnectToSW runs the DraveTra beta, version and license
' checks, then builds the menus and task pane, creates the document table and attaches events.
' DisconnectFromSW undoes these steps roughly in reverse and releases the SolidWorks COM object.
' Application, file and command events forward to the Form1 hosted in the task pane, and the
' handlers use m_OpenDocumentsTable so no document is wired twice.
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished

Imports SolidWorks.Interop.swcommands
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Imports System.Collections
Imports System.IO

Imports DraveTraLibrary

Imports System.Diagnostics
Imports System.Drawing


''' <summary>
''' Summary description for PTMacros.
''' </summary>
<Guid("3BE404BB-3526-4DFD-AE39-25F02BB1F1F6"), ComVisible(True)>
<SwAddinAttribute(Description:="Integriert eine Reihe zusätzlicher Bearbeitungswerkzeugen in den Task-Fensterbereich von SOLIDWORKS.", Title:="PT Macros", LoadAtStartup:=True)>
Partial Public Class SwAddin
	Inherits DraveTra
	Implements ISwAddin
	#Region "Local Variables"
	''' <summary>
	''' Declared WithEvents so the SldWorks_* and command notifications below can be bound to this
	''' application object; cleared in DisconnectFromSW after the COM reference is released.
	''' </summary>
	Private WithEvents m_SwApp As SldWorks

	Public ReadOnly Property SwApp As SldWorks
		Get
			Return m_SwApp
		End Get
	End Property

	''' <summary>
	''' Maps each ModelDoc2 to its DocumentEventHandler; it is created in ConnectToSW just before
	''' AttachEventHandlers, which reads it, and DetachEventHandlers depends on it as well.
	''' </summary>
	Private m_OpenDocumentsTable As Hashtable

	Public ReadOnly Property OpenDocumentsTable As Hashtable
		Get
			Return m_OpenDocumentsTable
		End Get
	End Property

	''' <summary>
	''' Stays False until ConnectToSW's license check or ShowLicense sets it.
	''' </summary>
	Private m_IsLicensed As Boolean

	Public ReadOnly Property IsLicensed As Boolean
		Get
			Return m_IsLicensed
		End Get
	End Property

	Private m_FileSwApp As SldWorks

	#End Region

	#Region "SolidWorks Registration"

	''' <summary>
	''' Reads the SwAddin attribute to fill the registry keys that list the add-in and set its
	''' load-at-startup flag.
	''' </summary>
	<ComRegisterFunctionAttribute()>
	Public Shared Sub RegisterFunction(ByVal t As Type)

		Dim attributes As Object() = System.Attribute.GetCustomAttributes(GetType(SwAddin), GetType(SwAddinAttribute))
		Dim SwAttr As SwAddinAttribute = Nothing

		' With no attribute SwAttr stays Nothing, and the first SetValue that reads it raises the
		' NullReferenceException handled below.
		If attributes.Length > 0 Then
			SwAttr = CType(attributes(0), SwAddinAttribute)
		End If
		Try
			Dim hklm As RegistryKey = Registry.LocalMachine
			Dim hkcu As RegistryKey = Registry.CurrentUser
			Dim keyname As String = "SOFTWARE\SolidWorks\AddIns\{" + t.GUID.ToString() + "}"

			Dim addinkey As RegistryKey = hklm.CreateSubKey(keyname)
			' The default value of the AddIns key is written as 0; Description and Title are
			' copied from the attribute.
			addinkey.SetValue(Nothing, 0)
			addinkey.SetValue("Description", SwAttr.Description)
			addinkey.SetValue("Title", SwAttr.Title)

			keyname = "Software\SolidWorks\AddInsStartup\{" + t.GUID.ToString() + "}"
			Dim addinkey2 As RegistryKey = hkcu.CreateSubKey(keyname)
			' The LoadAtStartup Boolean is stored as a DWord under the current user's startup key.
			addinkey2.SetValue(Nothing, SwAttr.LoadAtStartup, RegistryValueKind.DWord)
		Catch e As NullReferenceException
			Console.WriteLine("There was a problem registering this dll: SWattr is null. " & vbLf & " " + e.Message)
			MessageBox.Show("There was a problem registering this dll: SWattr is null." & vbCrLf + e.Message)
		Catch e As Exception
			Console.WriteLine("There was a problem registering this dll: " + e.Message)
			MessageBox.Show("There was a problem registering this dll: " + e.Message)
		End Try
	End Sub

	''' <summary>
	''' Deletes the two keys written by RegisterFunction; DeleteSubKey throws when a key is missing,
	''' and the general handler reports that case.
	''' </summary>
	<ComUnregisterFunctionAttribute()>
	Public Shared Sub UnregisterFunction(ByVal t As Type)

		Try
			Dim hklm As RegistryKey = Registry.LocalMachine
			Dim hkcu As RegistryKey = Registry.CurrentUser

			Dim keyname As String = "SOFTWARE\SolidWorks\AddIns\{" + t.GUID.ToString() + "}"
			hklm.DeleteSubKey(keyname)

			keyname = "Software\SolidWorks\AddInsStartup\{" + t.GUID.ToString() + "}"
			hkcu.DeleteSubKey(keyname)
		Catch e As NullReferenceException
			Console.WriteLine("There was a problem unregistering this dll: " + e.Message)
			MessageBox.Show("There was a problem unregistering this dll: " + e.Message)
		Catch e As Exception
			Console.WriteLine("There was a problem unregistering this dll: " + e.Message)
			MessageBox.Show("There was a problem unregistering this dll: " + e.Message)
		End Try
	End Sub

	#End Region

	#Region "ISwAddin Implementation"

	''' <summary>
	''' Points the help file at a .chm beside the add-in assembly and starts unlicensed.
	''' </summary>
	Public Sub New()
		sHelpFile = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) + "\PT Macros.chm"
		bEnglishErrors = True
		m_IsLicensed = False
	End Sub

	''' <summary>
	''' Cookie that SolidWorks hands to ConnectToSW; it identifies this add-in in the callback and
	''' menu calls.
	''' </summary>
	Private swAddInID As Integer
	' Handles the Connection between Solidworks and the Addin
	Public Function ConnectToSW(ThisSW As Object, Cookie As Integer) As Boolean Implements ISwAddin.ConnectToSW

		' Returning False from this function tells SolidWorks the add-in did not connect, which
		' the beta and version checks use to abort early.
		m_SwApp = CType(ThisSW, SldWorks)
		swAddInID = Cookie
		Try
			'Initialize Visual Styles
			Application.EnableVisualStyles()
			Application.SetCompatibleTextRenderingDefault(False)
		Catch generatedExceptionName As Exception
		End Try

		' Registers this object as the callback target, so menu callback names such as
		' btnConvLibFilesClicked are resolved as methods of SwAddin.
		m_SwApp.SetAddinCallbackInfo(0, Me, swAddInID)

		' DraveTra Licencing Check

		PWAddinManagerMarkReload(SwApp)
		Dim attributes() As System.Reflection.AssemblyInformationalVersionAttribute = CType(System.Reflection.Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(System.Reflection.AssemblyInformationalVersionAttribute), False), System.Reflection.AssemblyInformationalVersionAttribute())
		Dim sVer As String = ""
		If attributes.Length > 0 Then
			sVer = attributes(0).InformationalVersion
		End If


		Dim version As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "_Version_" & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.Major.ToString()
		Dim JahresVersion As String = CStr(IIf((sVer.Contains("Jahre")), sVer, System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()))
		Dim addinversion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & "_" & JahresVersion
		' Any UI culture other than de-DE is passed to Init as the beta flag.
		Dim IsBetaSet As Boolean = (My.Application.Culture.Name <> "de-DE")

		Dim AddinPath As String = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & "\"
		Init(IsBetaSet, version, JahresVersion, addinversion, AddinPath, "")

		Dim retValue As Boolean = False
		' A beta build shows the warning and refuses to connect; the version and license checks
		' are skipped in that case.
		If IsBetaVersion(retValue) AndAlso retValue = True Then
			m_SwApp.SendMsgToUser2(addinversion & " ist eine Betaversion für interne Testzwecke. Sie darf in keiner Weise kommerziell vertrieben oder an Kunden weitergegeben werden. Die Software ist ausschliesslich für von WellaRo autorisierte SolidWorks-Benutzer gedacht.", CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
			Return False
		End If
		' Make licensing check only if there is no beta version
		Dim tmpmsg As Object() = Nothing
		If IsValidSWXVersion(SwApp, tmpmsg, "Generic Addins", False, 2) = False Then
			Return False
		End If

		Dim sLicResultMessage As String = ""
		' A failed license does not stop loading; m_IsLicensed stays False and any message is
		' shown to the user.
		m_IsLicensed = CheckForLicense(sLicResultMessage)
		If sLicResultMessage <> "" Then
			m_SwApp.SendMsgToUser2(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name + "_Version " + System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() + vbCrLf + vbCrLf + sLicResultMessage, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
		End If



		' Add Menu
		Dim sMenuTitle As String = m_SwApp.GetLocalizedMenuName(6)
		' The same two menu paths are added once for each first-argument value 0 through 3;
		' DisconnectFromSW removes exactly these paths.
		For i As Integer = 0 To 3
			m_SwApp.AddMenuItem4(i, swAddInID, "E&xtras\" & sMenuTitle, -1, "btnConvLibFilesClicked", "", "", "")
			m_SwApp.AddMenuItem4(i, swAddInID, "&Extras\" & sMenuTitle, 0, "btnConvLibFilesClicked", "", "", "")
		Next
		AddTaskPaneView()
		' Work folders are only reloaded when the task pane view was created and the form exists.
		If TaskPanWinformControl IsNot Nothing Then
			TaskPanWinformControl.ReloadWorkFolders()
		End If

		m_FileSwApp = m_SwApp

		m_OpenDocumentsTable = New Hashtable()
		AttachEventHandlers()
		Return True
	End Function

	''' <summary>
	''' Returns the floating license first, then removes the menus and the pane, detaches events,
	''' and finally releases the COM object and forces two collect-and-finalize passes so no runtime
	''' wrappers keep SolidWorks references.
	''' </summary>
	Public Function DisconnectFromSW() As Boolean Implements ISwAddin.DisconnectFromSW

		PWAddinManagerMarkReload(SwApp)
		ReturnFloatingLicense()

		' Remove Menu
		Dim sMenuTitle As String = m_SwApp.GetLocalizedMenuName(6)
		For i As Integer = 0 To 3
			m_SwApp.RemoveMenu(i, "E&xtras\" & sMenuTitle, "btnConvLibFilesClicked")
			m_SwApp.RemoveMenu(i, "&Extras\" & sMenuTitle, "btnConvLibFilesClicked")
		Next i
		RemoveTaskPaneView()

		' Remove all callbacks
		DetachEventHandlers()

		If Marshal.IsComObject(m_SwApp) Then Marshal.ReleaseComObject(m_SwApp)
		m_SwApp = Nothing
		GC.Collect()
		GC.WaitForPendingFinalizers()
		GC.Collect()
		GC.WaitForPendingFinalizers()

		Return True
	End Function

	''' <summary>
	''' Splits RevisionNumber at the dots, for example "25.1.0" gives Major 25, and 1992 + 25 = 2017
	''' names the registry key "SOLIDWORKS 2017"; it returns that key's StartingAt20Version value,
	''' or 0 when the key or value is missing or not numeric.
	''' </summary>
	Private Function GetSWMinorVersion() As Integer
		Dim sSWRev As String() = SwApp.RevisionNumber().Split("."c)
		Dim Major As Integer = 0
		' TryParse leaves 0 in place when a part does not parse.
		Int32.TryParse(sSWRev(0), Major)
		Dim Minor As Integer = 0
		Int32.TryParse(sSWRev(1), Minor)
		Dim SWRelease As Integer = 1992 + Major
		Using setupKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\SolidWorks\SOLIDWORKS " & SWRelease.ToString() & "\Setup")
		If setupKey IsNot Nothing Then
			Dim configValueObj As Object = setupKey.GetValue("StartingAt20Version")
			If configValueObj Is Nothing = False Then
				Dim configValue As Integer
				If Int32.TryParse(configValueObj.ToString(), configValue) = True Then
					Return configValue
				End If
			End If
		End If
		End Using
		Return 0
	End Function

	''' <summary>
	''' Compares the physical-to-logical height ratio with the DPI ratio to 96 and returns the
	''' smaller one, but only when at least one of them exceeds 1; otherwise it returns 1.
	''' </summary>
	Public Shared Function GetScreenScalingFactor() As Double
		Dim instance As Double = 1
		Using graphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
			Dim desktop As IntPtr = graphics.GetHdc()
			Dim LogicalScreenHeight As Integer = GetDeviceCaps(desktop, CInt(DeviceCap.VERTRES))
			Dim PhysicalScreenHeight As Integer = GetDeviceCaps(desktop, CInt(DeviceCap.DESKTOPVERTRES))
			Dim ScreenScalingFactor As Integer = GetDeviceCaps(desktop, CInt(DeviceCap.LOGPIXELSY))
			' Phisical pixel factor
			Dim pixelfactor As Double = PhysicalScreenHeight / CDbl(LogicalScreenHeight)
			' 4K Screen factor (related to 100% Scaling on 1080p)
			Dim factor4k As Double = ScreenScalingFactor / 96
			If pixelfactor > 1.0 Or factor4k > 1.0 Then
				If pixelfactor < factor4k Then
					instance = pixelfactor
				Else
					instance = factor4k
				End If
			End If
			' The device context taken by GetHdc must be handed back before the Graphics object is
			' disposed.
			graphics.ReleaseHdc(desktop)
		End Using
		Return instance
	End Function

	''' <summary>
	''' The form hosted in the task pane; it is Nothing when no pane exists, which is why the event
	''' handlers check it first.
	''' </summary>
	Public TaskPanWinformControl As Form1
	Private m_TaskpaneView As TaskpaneView

	''' <summary>
	''' Calls RemoveTaskPaneView first so repeated calls replace the pane and never stack views; the
	''' six icon resources are written to files and their paths collected.
	''' </summary>
	Public Sub AddTaskPaneView()
		RemoveTaskPaneView()
		Dim bmHandler As New BitmapHandler()
		Dim ThisAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetAssembly(MyBase.GetType())
		Dim btnImages As String() = New String(5) {}
		btnImages(0) = bmHandler.CreateFileFromResourceBitmap("AlsaFen.btnLaden_048dpi_Magenta.bmp", ThisAssembly)
		btnImages(1) = bmHandler.CreateFileFromResourceBitmap("AlsaFen.btnLaden_096dpi_Magenta.bmp", ThisAssembly)
		btnImages(2) = bmHandler.CreateFileFromResourceBitmap("AlsaFen.btnLaden_120dpi_Magenta.bmp", ThisAssembly)
		btnImages(3) = bmHandler.CreateFileFromResourceBitmap("AlsaFen.btnLaden_144dpi_Magenta.bmp", ThisAssembly)
		btnImages(4) = bmHandler.CreateFileFromResourceBitmap("AlsaFen.btnLaden_192dpi_Magenta.bmp", ThisAssembly)
		btnImages(5) = bmHandler.CreateFileFromResourceBitmap("AlsaFen.btnLaden_288dpi_Magenta.bmp", ThisAssembly)

		' Before 2017 only one icon path can be given, so one is chosen from the registry value,
		' raised by one on high scaling: value 1 at scale 1.5 gives vKZ 2 and the 120 dpi image.
		' This branch only ever picks btnImages(0) to (3).
		If GetSWXVersion(SwApp) < 2017 Then
			Dim vKZ As Integer = GetSWMinorVersion()
			' Check for 4K
			If GetScreenScalingFactor() > 1.25 Then
				vKZ += 1
			End If
			Dim selectedImage As String = String.Empty
			Select Case vKZ
				Case 1
					selectedImage = btnImages(1)
					Exit Select
				Case 2
					selectedImage = btnImages(2)
					Exit Select
				Case 3
					selectedImage = btnImages(3)
					Exit Select
				Case Else
					selectedImage = btnImages(0)
					Exit Select
			End Select
			m_TaskpaneView = m_SwApp.CreateTaskpaneView2(selectedImage, "PT Macros")
		Else
			' Ab SolidWorks 2017 kann eine Liste der Auflösungen übergeben werden
			m_TaskpaneView = m_SwApp.CreateTaskpaneView3(btnImages, "PT Macros")
		End If
		If m_TaskpaneView IsNot Nothing Then
			m_TaskpaneView.ShowView()

			' The form is created only after ShowView, and its window handle is embedded in the
			' pane.
			TaskPanWinformControl = New Form1(m_SwApp, Me)
			m_TaskpaneView.DisplayWindowFromHandle(TaskPanWinformControl.Handle.ToInt32())
		End If
	End Sub

	''' <summary>
	''' Can be called when nothing has been created; it deletes the view, releases its COM object
	''' and disposes the form.
	''' </summary>
	Public Sub RemoveTaskPaneView()
		If m_TaskpaneView IsNot Nothing Then
			m_TaskpaneView.DeleteView()
			If Marshal.IsComObject(m_TaskpaneView) Then Marshal.ReleaseComObject(m_TaskpaneView)
		End If
		m_TaskpaneView = Nothing
		If TaskPanWinformControl IsNot Nothing Then TaskPanWinformControl.Dispose()
		TaskPanWinformControl = Nothing

	End Sub

#End Region

	''' <summary>
	''' Always returns 1.
	''' </summary>
	Public Function LicenseEnable() As Integer
		Return 1
	End Function

	''' <summary>
	''' Shows the DraveTra license form, stores its result in m_IsLicensed and reports any message
	''' before showing the form's panel_ppv2.
	''' </summary>
	Public Sub ShowLicense()
		Dim sLicResultMessage As String = ""
		m_IsLicensed = ShowLicenseForm(sLicResultMessage)
		If sLicResultMessage <> "" Then
			SwApp.SendMsgToUser2(sLicResultMessage, CInt(swMessageBoxIcon_e.swMbInformation), CInt(swMessageBoxBtn_e.swMbOk))
		End If
		TaskPanWinformControl.panel_ppv2.Visible = True
	End Sub


	''' <summary>
	''' Process.Start opens the .chm with the program associated with that file type; a missing file
	''' or any failure is reported through SolidWorks messages.
	''' </summary>
	Public Sub Help()
		Try
			Dim fileName As String = sHelpFile
			If System.IO.File.Exists(fileName) Then
				Process.Start(fileName)
			Else
				m_SwApp.SendMsgToUser("Die Hilfsdatei ist nicht vorhanden " + fileName)
			End If
		Catch e As Exception
			m_SwApp.SendMsgToUser(e.Message)
		End Try
	End Sub

	#Region "UserControl Events"
	' Public event methods for each event type should
	' follow this pattern

	'// 
	'// Event Handler Implementation
	'// 
	Public Sub AttachEventHandlers()
		' Application events come first, then handlers for documents that are already open.
		AttachSWEvents()
		' Attach other events.
		AttachEventsToAllDocuments()
	End Sub

	''' <summary>
	''' Keys are copied to an array before the loop; each handler detaches its own events, but the
	''' table entries are kept.
	''' </summary>
	Public Sub DetachEventHandlers()
		DetachSWEvents()

		' Detach other events.
		Dim i As Integer = OpenDocumentsTable.Count
		If i > 0 Then
			' Active Document Count
			Dim keys(i - 1) As Object
			OpenDocumentsTable.Keys.CopyTo(keys, 0)
			For Each key As ModelDoc2 In keys
				Dim swModelDocHandler As DocumentEventHandler = CType(OpenDocumentsTable(key), DocumentEventHandler)
				swModelDocHandler.DetachEventHandlers()
				key = Nothing
			Next
		End If
	End Sub

	''' <summary>
	''' Walks the document chain from GetFirstDocument through GetNext and wires only documents not
	''' yet in the table, so calling it again after each new or opened file does not attach twice.
	''' </summary>
	Public Sub AttachEventsToAllDocuments()
		Dim modDoc As ModelDoc2 = CType(m_SwApp.GetFirstDocument(), ModelDoc2)
		While modDoc IsNot Nothing
			' open documents
			If Not OpenDocumentsTable.Contains(modDoc) Then
				AttachModelDocEventHandler(modDoc)
			End If
			modDoc = CType(modDoc.GetNext(), ModelDoc2)
		End While
	End Sub

	''' <summary>
	''' Chooses a part, assembly or drawing handler by document type, initialises it with the
	''' application, this add-in and the document, attaches its events and stores it under the
	''' document as key.
	''' </summary>
	Public Function AttachModelDocEventHandler(ByVal modDoc As ModelDoc2) As Boolean

		If modDoc Is Nothing Then
			Return False
		End If

		Dim modDocHandler As DocumentEventHandler = Nothing

		If Not OpenDocumentsTable.Contains(modDoc) Then
			Select Case modDoc.GetType()
				Case CInt(swDocumentTypes_e.swDocPART)
					modDocHandler = New PartEventHandler()
					Exit Select
				Case CInt(swDocumentTypes_e.swDocASSEMBLY)
					modDocHandler = New AssemblyEventHandler()
					Exit Select
				Case CInt(swDocumentTypes_e.swDocDRAWING)
					modDocHandler = New DrawingEventHandler()
					Exit Select
			End Select

			modDocHandler.Init(m_SwApp, Me, modDoc)
			modDocHandler.AttachEventHandlers()
			OpenDocumentsTable.Add(modDoc, modDocHandler)
		End If
	End Function

	''' <summary>
	''' Drops the document's table entry, so a later AttachEventsToAllDocuments would wire that
	''' document again.
	''' </summary>
	Public Sub DetachModelEventHandler(ByVal modDoc As ModelDoc2)
		Dim modDocHandler As DocumentEventHandler = CType(OpenDocumentsTable(modDoc), DocumentEventHandler)
		OpenDocumentsTable.Remove(modDoc)
		modDoc = Nothing
	End Sub
	#End Region

	#Region "SolidWorks Events"


	''' <summary>
	''' Does nothing and returns 0, the value all of these notification handlers return.
	''' </summary>
	Public Function SldWorks_ActiveDocChangeNotify() As Integer
		Return 0
	End Function

	''' <summary>
	''' A new document does not reach the table by itself, so the whole open-document list is
	''' scanned again.
	''' </summary>
	Public Function SldWorks_FileNewNotify2(ByVal newDoc As Object, ByVal doctype As Integer, ByVal templateName As String) As Integer
		AttachEventsToAllDocuments()
		Return 0
	End Function


	''' <summary>
	''' After rescanning documents, the form is told about the open with command ID -1 and an empty
	''' string.
	''' </summary>
	Public Function SldWorks_FileOpenPostNotify(ByVal FileName As String) As Integer
		AttachEventsToAllDocuments()
		If TaskPanWinformControl IsNot Nothing Then
			TaskPanWinformControl.Execute(AlsaFen.CFile.EventTypes_e.OpenPost, -1, "")
		End If
		Return 0
	End Function
	' Command Start Function
	Private Function OnCommandPreNotify(ID As Integer, [TypeOf] As Integer) As Integer
		If TaskPanWinformControl IsNot Nothing Then
			TaskPanWinformControl.Execute(AlsaFen.CFile.EventTypes_e.CommandPre, ID, "")
			TaskPanWinformControl.lb_commandID.Text = "Command pre ID: " + CStr(ID) + " " + [Enum].GetName(GetType(swCommands_e), ID)
		End If
		Return 0
	End Function
	' Command End Function
	Private Function OnCommandPostNotify(ID As Integer, [TypeOf] As Integer) As Integer
		If TaskPanWinformControl IsNot Nothing Then
			TaskPanWinformControl.Execute(AlsaFen.CFile.EventTypes_e.CommandPost, ID, "")
			TaskPanWinformControl.lb_commandID.Text = "Command pre ID: " + CStr(ID) + " " + [Enum].GetName(GetType(swCommands_e), ID)
		End If
		Return 0
	End Function

#End Region


End Class
