' Copies custom properties from parent parts into the cut-list items of the active SolidWorks
' weldment part when the form's button is clicked. main checks the active document and reads an
' Option value from a control ini file in the add-in's data path. That value, or the
' Form_UpdateCutList dialog, decides whether the parent's document-level properties or those of
' its referenced configuration are used. main then walks every top-level feature's sub-features
' and passes each CutListFolder to UpdateCutListItems. For each body, UpdateCutListItems finds the
' parent part through GetParentInfoCutListItem and passes it to GetCustProp to copy the
' properties, with the change count carried ByRef through these calls and reported at the end.
Option Explicit On 

Imports System
Imports System.Runtime.InteropServices

Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished

Imports System.IO

Public Class Form_MainUpdateCutList

    Dim swApp As SldWorks
    Dim swModel As AssemblyDoc
    Dim swConf As Configuration
    Dim swComp As Component2
    Dim consCount As Integer
    Dim MainForm As Form1
    Dim swModeldocX As ModelDoc2
    Dim swPartx As PartDoc
    Dim swModelDoc As ModelDoc2
    ''' <summary>
    ''' Written by GetParentInfoCutListItem through its ByRef argument and then read by
    ''' UpdateCutListItems; it is cleared to an empty string when defaults are chosen.
    ''' </summary>
    Dim parentConfigName As String
    Declare Function GetPrivateProfileInt& Lib "kernel32" Alias "GetPrivateProfileIntA" (ByVal lpApplicationName$, ByVal lpKeyName$, ByVal nDefault&, ByVal lpFileName$)
    ''' <summary>
    ''' PathRemoveFileSpec and PathRemoveExtension shorten a path in place by writing a null
    ''' character into it, so GetPath and GetFileNameWithoutExtension pass the result through
    ''' TrimNull to cut it at that point.
    ''' </summary>
    Declare Function PathRemoveFileSpec& Lib "shlwapi" Alias "PathRemoveFileSpecA" (ByVal pPath$)
    Declare Function PathRemoveExtension& Lib "shlwapi" Alias "PathRemoveExtensionA" (ByVal pPath$)

    <DllImport("user32.dll")>
    Private Shared Function SetWindowLong(ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dsNewLong As UInteger) As Integer
    End Function

    Public Sub New(ByVal oSWApp_IN As SldWorks, ByVal MainForm_IN As Form1)

        ' This call is required by the designer.
        InitializeComponent()

        swApp = oSWApp_IN
        MainForm = MainForm_IN
        ' The SolidWorks main frame becomes this form's owner, so the dialog stays above the
        ' SolidWorks window and is minimized along with it.
        Dim m_Owner As Int64 = swApp.Frame.GetHWnd()
        Me.SetOwner(Me.Handle, m_Owner)

        Me.DialogResult = DialogResult.None

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' With GWL_HWNDPARENT, SetWindowLong changes the owner of a top-level window rather than its
    ''' parent. A zero owner handle leaves the window unchanged and returns 0; otherwise the
    ''' previous owner value from SetWindowLong is returned.
    ''' </summary>
    Public Function SetOwner(ByVal hWndToUse As IntPtr, ByVal hWndOwner As UInteger) As Long
        Const GWL_HWNDPARENT As Integer = (-8)
        If hWndOwner = 0 Then Return 0
        Return SetWindowLong(hWndToUse, GWL_HWNDPARENT, hWndOwner)
    End Function

    Private Sub Form_MainUpdateCutList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        button1.Select()
    End Sub

    ''' <summary>
    ''' The button is disabled while main runs, so a second click cannot start another pass over the
    ''' same document; it is enabled again once main returns.
    ''' </summary>
    Private Sub Run_Click(sender As Object, e As EventArgs) Handles button1.Click

        Call Me.switchEnable(False)
        Call main(swApp, MainForm)
        Call Me.switchEnable(True)

    End Sub

    Private Sub Form_MainUpdateCutList_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    Private Sub switchEnable(ByVal mswitch As Boolean)
        ' Desc: Enable/ disable the buttons
        Me.button1.Enabled = mswitch
    End Sub


    ''' <summary>
    ''' The result is 0 on every path, including early exits, because Exit Function returns the
    ''' Integer default. Success shows only through the closing message box.
    ''' </summary>
    Public Function main(ByVal oSWApp_IN As SldWorks, ByVal MainForm As Form1) As Integer
        Dim myOption As Long
        ' The passed application replaces the one stored by the constructor, and all later helpers
        ' use this field.
        swApp = oSWApp_IN

        '---------------------------------------------------
        ' Setup Variables
        If swApp IsNot Nothing Then
        Else
            MsgBox("Failed to get handle to SolidWorks.")
            Exit Function
        End If
        swModeldocX = swApp.ActiveDoc
        If swModeldocX Is Nothing Then
            swApp.SendMsgToUser("You should have a part opened before running this macro")
            Exit Function
        End If
        ' This is ModelDoc2.GetType, which returns the SolidWorks document type, not the .NET
        ' Object.GetType.
        If swModeldocX.GetType <> swDocumentTypes_e.swDocPART Then
            swApp.SendMsgToUser("Please run this tool on an open part document.")
            Exit Function
        End If
        swPartx = swModeldocX
        If swPartx.IsWeldment() = False Then
            swApp.SendMsgToUser("Please run this tool on a Weldment part document.")
            Exit Function
        End If

        Dim myDocPath As String = ""
        MainForm.uAddin.GetDataPath("C:\ProgramData\CAMWorks", myDocPath)
        Dim mylibPartPath As String = System.IO.Path.Combine(myDocPath, "005 Weld Statement Update Cutlist VR-2021.ini")
        ' Dir returns an empty string when the file does not exist, so a missing control file
        ' stops the run before anything is changed.
        If Dir(mylibPartPath) = "" Then
            swApp.SendMsgToUser("Warning, update cut list control file not found at: " & mylibPartPath & ".")
            Exit Function
        End If

        If GetIniLong("Configuration ", "Option", 0, myOption, mylibPartPath) = False Then
            swApp.SendMsgToUser("Failed to load option setting.")
            Exit Function
        End If 'GetIniLong

        Dim useDefaults As Boolean = True

        ' Option 0 asks the user, 1 reads the parent's document-level properties, and 2 reads the
        ' referenced configuration. For example, a stored value of 3 ends the run silently.
        Select Case myOption
            Case 0
                Dim frmup As New Form_UpdateCutList(oSWApp_IN, MainForm)
                Call frmup.ShowDialog()
                ' A result left at None ends the run without touching any cut-list item; otherwise
                ' the second radio button selects configuration properties.
                If frmup.DialogResult = Windows.Forms.DialogResult.None Then
                    Exit Function
                End If
                If frmup.RadioButton2.Checked = True Then
                    useDefaults = False
                End If
                frmup = Nothing
            Case 1
                useDefaults = True
            Case 2
                useDefaults = False
            Case Else
                Exit Function
        End Select

        Dim swFeature As Feature
        swFeature = swModeldocX.FirstFeature

        Dim nchg As Integer = 0

        ' Only top-level features and their direct sub-features are visited, which is where
        ' cut-list folders are looked for.
        Do While Not swFeature Is Nothing
            Dim oSubFeature As Feature
            oSubFeature = swFeature.GetFirstSubFeature

            Do While Not oSubFeature Is Nothing
                If oSubFeature.GetTypeName = "CutListFolder" Then
                    ' The first folder that fails stops the whole run. Changes already written to
                    ' earlier folders remain, and no count is shown.
                    If UpdateCutListItems(oSubFeature, nchg, useDefaults) = False Then Exit Function
                End If
                oSubFeature = oSubFeature.GetNextSubFeature
            Loop
            swFeature = swFeature.GetNextFeature
        Loop
        MsgBox(nchg & " ITEMS have been updated.")
        Return 0
    End Function


    ''' <summary>
    ''' Returns False after reporting a problem, which makes main stop. nchg is passed on to
    ''' GetCustProp so that counts accumulate across all folders.
    ''' </summary>
    Private Function UpdateCutListItems(ByVal sfeature As Feature, ByRef nchg As Integer, ByVal useDefaults As Boolean) As Boolean

        On Error GoTo Errorhandler

        UpdateCutListItems = False

        Dim bodyFoldx As BodyFolder
        bodyFoldx = sfeature.GetSpecificFeature2
        If bodyFoldx.GetBodyCount > 0 Then
            Dim bodyArr As Object
            bodyArr = bodyFoldx.GetBodies
            If IsNothing(bodyArr) Then
            Else
                Dim bodyidx As Integer
                For bodyidx = LBound(bodyArr) To UBound(bodyArr)
                    Dim sbody As Body2
                    Dim swFace As Face2
                    Dim myFeatx As Feature
                    sbody = bodyArr(bodyidx)
                    If sbody Is Nothing Then
                        MsgBox("failed to get body on CutListItem: " & sfeature.Name & ".")
                        Exit Function
                    End If
                    swFace = sbody.GetFirstFace
                    If swFace Is Nothing Then
                        MsgBox("Failed to get face 1 from body on CutListItem: " & sfeature.Name & ".")
                        Exit Function
                    End If
                    ' Only bodies whose first face belongs to a PartFolder feature are processed;
                    ' any other body in the folder is skipped.
                    myFeatx = swFace.GetFeature
                    If myFeatx Is Nothing Then
                        MsgBox("Failed to get feature 1 from face 1 body on CutListItem: " & sfeature.Name & ".")
                        Exit Function
                    End If
                    If myFeatx.GetTypeName = "PartFolder" Then
                        'get Parent Part and config
                        Dim parentDoc As ModelDoc2 = Nothing
                        If GetParentInfoCutListItem(myFeatx, parentDoc, parentConfigName) = False Then
                            Exit Function
                        End If
                        If useDefaults Then
                            ' An empty configuration name makes GetCustProp read the parent's
                            ' document-level custom properties instead of a configuration's.
                            parentConfigName = ""
                        End If
                        ' parentDoc stays Nothing when the feature has no external references, so
                        ' such a body is skipped without counting as a failure.
                        If parentDoc IsNot Nothing Then
                            Dim copied As Boolean = GetCustProp(sfeature.CustomPropertyManager, parentDoc, parentConfigName, nchg)
                            ' A parent opened hidden by GetParentInfoCutListItem is closed right
                            ' after copying, while one the user already has visible stays open.
                            If Not parentDoc.Visible Then swApp.CloseDoc(parentDoc.GetTitle)
                            If copied = False Then
                                Exit Function
                            End If
                        End If
                    End If ' feat name = "partfolder"
                Next bodyidx
            End If
        End If 'bodyarr

        '---------------------------------------Finished runtine successfully
        Return True

' Any runtime error in the method lands here, reports its number and text, and returns False.
errorhandler:

        MsgBox("ERROR: " & Err.Number & ", " & Err.Description & ", in UpdateCutListItems.")
        Return False
    End Function

    ''' <summary>
    ''' Returns True with parentModelDoc left unset when the feature lists no external references.
    ''' Otherwise only the first listed path is used, and that file must exist and open.
    ''' </summary>
    Private Function GetParentInfoCutListItem(ByVal pFeature As Feature, ByRef parentModelDoc As ModelDoc2, ByRef parentConfig As String) As Boolean
        Dim pathNames As Object = Nothing
        Dim fileNames As Object = Nothing
        Dim refConfigs As Object = Nothing
        Dim featNames As Object = Nothing
        Dim isRolledBack As Object = Nothing
        Dim suppStates As Object = Nothing
        Dim lockStates As Object = Nothing
        Dim pathNamesCount As Long
        Dim swRefModel As ModelDoc2
        Dim swRefActiveDocErrors As Long
        Dim swRefActiveDocWarnings As Long
        Dim openOptions As Long
        Dim ReferenceFilePath As String

        On Error GoTo Errorhandler

        GetParentInfoCutListItem = False
        Dim referenceConfigName As String = ""
        If pFeature.ListExternalFileReferencesCount = 0 Then
            Return True
        End If
        pFeature.ListExternalFileReferences2(pathNames, fileNames, refConfigs, featNames, isRolledBack, suppStates, lockStates, pathNamesCount, referenceConfigName)

        If IsNothing(pathNames) Then Return False

        ReferenceFilePath = pathNames(LBound(pathNames))

        If Dir(ReferenceFilePath) = "" Then
            MsgBox("WARNING: Parent skeleton part " & ReferenceFilePath & " could not be found.")
            Exit Function
        End If

        Dim refConfigName As String
        refConfigName = ""
        ' Part visibility is switched off only around OpenDoc6, so the parent opens hidden, and it
        ' is restored immediately for later opens.
        swApp.DocumentVisible(False, swDocumentTypes_e.swDocPART)
        swRefModel = swApp.OpenDoc6(ReferenceFilePath, swDocumentTypes_e.swDocPART, openOptions, refConfigName, swRefActiveDocErrors, swRefActiveDocWarnings)
        swApp.DocumentVisible(True, swDocumentTypes_e.swDocPART)
        If swRefModel Is Nothing Then
            MsgBox("WARNING: Parent skeleton part " & ReferenceFilePath & " could not be opened.")
            Exit Function
        End If
        ' The references are listed again after the parent is open, and referenceConfigName from
        ' this second call decides the configuration.
        pFeature.ListExternalFileReferences2(pathNames, fileNames, refConfigs, featNames, isRolledBack, suppStates, lockStates, pathNamesCount, referenceConfigName)
        parentModelDoc = swRefModel
        parentConfig = ""
        ' A reference to "Default" gives an empty name, which means document-level properties. Any
        ' other name, such as "Long", is passed on unchanged.
        If referenceConfigName <> "Default" Then
            parentConfig = referenceConfigName
        End If ' <> "Default"
        Return True

Errorhandler:
        MsgBox("ERROR: " & Err.Number & ", " & Err.Description & ", in GetParentInfoCutListItem.")
        Return False

    End Function

    ''' <summary>
    ''' Copies each custom property of the parent, taken from configuration cfgname, into the
    ''' cut-list item's manager. nUpdate grows by one for each property that is rewritten, and a
    ''' failed delete or set stops with False.
    ''' </summary>
    Private Function GetCustProp(ByVal swCustPropMgr As CustomPropertyManager, ByVal swModeldocOut As ModelDoc2, ByVal cfgname As String, ByRef nUpdate As Integer) As Boolean
        Dim mCustInfoName As Object
        Dim swCustInfoName As Object
        Dim swCustInfoType As swCustomInfoType_e
        Dim swCustInfoValue As Object

        GetCustProp = False

        'Get New
        On Error GoTo Errorhandler

        mCustInfoName = swModeldocOut.GetCustomInfoNames2(cfgname)

        ' A parent with no properties in that configuration counts as success, with nothing
        ' copied.
        If IsNothing(mCustInfoName) Then
            Return True
        End If

        For Each swCustInfoName In mCustInfoName
            swCustInfoType = swModeldocOut.GetCustomInfoType3(cfgname, swCustInfoName)
            swCustInfoValue = swModeldocOut.GetCustomInfoValue(cfgname, swCustInfoName)
            Dim custPropValOld As String = ""
            Dim resolvedCustInfoValue As String = ""
            ' Get2 returns the stored text in custPropValOld and the evaluated value in
            ' resolvedCustInfoValue; only the stored text is compared. Prefixing "" turns the name
            ' into a String.
            swCustPropMgr.Get2("" & swCustInfoName, custPropValOld, resolvedCustInfoValue)

            ' For example, parent "Steel" with item "Steel" is skipped, while item "Alu" or a
            ' parent value of "" causes a rewrite.
            If custPropValOld <> swCustInfoValue Or swCustInfoValue = "" Then
                Dim oprior As swCustomInfoType_e
                oprior = swCustPropMgr.GetType2("" & swCustInfoName)

                ' GetType2 giving -1 or unknown is taken as no existing property. A property whose type
                ' differs from the parent's is deleted here so that it is re-added below with the
                ' parent's type.
                If oprior <> -1 And oprior <> swCustomInfoType_e.swCustomInfoUnknown And oprior <> swCustInfoType Then
                    Dim bret As Long
                    bret = swCustPropMgr.Delete("" & swCustInfoName)
                    If bret <> 0 Then
                        MsgBox("Failed to update variable type of: " & swCustInfoName & ", the prior variable could not be deleted.")
                        Exit Function
                    End If
                End If

                Dim bres As Long
                ' The property is removed and added again with the parent's type and value. When
                ' Add2 returns 0, the value is also written with Set.
                bres = swCustPropMgr.Delete(swCustInfoName)
                bres = swCustPropMgr.Add2(swCustInfoName, swCustInfoType, swCustInfoValue)
                If bres = 0 Then
                    bres = swCustPropMgr.Set(swCustInfoName, swCustInfoValue)
                    If bres <> 0 Then
                        MsgBox("Failed to update variable type of: " & swCustInfoName & ", the value could not be set.")
                        Exit Function
                    End If
                    nUpdate += 1
                Else
                    nUpdate += 1
                End If

            End If

        Next

        Return True

Errorhandler:
        MsgBox("ERROR: " & Err.Number & ", " & Err.Description & ", in GetCustProp.")
        Return False

    End Function

    ''' <summary>
    ''' Returns True once the value has been read, and the section and key names are passed to
    ''' ReadIniInteger unchanged.
    ''' </summary>
    Public Function GetIniLong(ByVal section As String, ByVal Name As String, ByVal defaultvalue As Long, ByRef value As Long, ByVal inifile As String) As Boolean
        GetIniLong = False
        ' ReadIniInteger returns the default when the key or file is missing.
        value = ReadIniInteger(section, Name, defaultvalue, inifile)
        Return True
    End Function

    Public Function GetPath(ByVal text As String) As String
        Dim Temp As String = text
        PathRemoveFileSpec(Temp)
        Return TrimNull(Temp)
    End Function

    Public Function GetFileNameWithoutExtension(ByVal text As String) As String
        Dim Temp As String = text
        PathRemoveExtension(Temp)
        Return TrimNull(Temp)
    End Function

    ''' <summary>
    ''' Cuts the text at its first null character. For example, "ab" &amp; Chr(0) &amp; "x" gives
    ''' InStr 3, so Substring(0, 2) returns "ab"; text without a null is returned whole.
    ''' </summary>
    Public Function TrimNull(ByVal text As String) As String
        Dim zeropos As Integer
        zeropos = InStr(text, Chr(0))
        If zeropos Then
            TrimNull = text.Substring(0, zeropos - 1)
        Else
            TrimNull = text
        End If
    End Function

End Class
