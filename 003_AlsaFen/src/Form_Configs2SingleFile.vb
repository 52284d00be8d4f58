' Splits the active SolidWorks part or assembly into one file per configuration. The constructor
' makes the SolidWorks main window the owner of the form and fills the output folder box with the
' document's own folder. Button2 lets the user pick a different folder. Button1 works on the
' configurations selected in the document, or on all of them when none are selected. For each one
' it saves a copy named base_config.ext, then opens that copy, deletes every other configuration,
' saves it and closes it. Shared fields carry the document, its path parts and the running file
' count between these steps.
Option Strict Off
Option Explicit On
Imports System.IO

Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swpublished
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools
Imports System.Runtime.InteropServices
Imports System.Linq
Imports System.Collections

Public Class Form_Configs2SingleFile
    ''' <summary>
    ''' Imported from user32 and called only through SetOwner.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function SetWindowLong(ByVal hWnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As UInteger) As Integer
    End Function
    ''' <summary>
    ''' Set by the constructor and cleared at the end of a successful run in Button1_Click.
    ''' </summary>
    Private swApp As SldWorks
    Private prt As ModelDoc2
    Private PrtType As String
    Private PrtWhere As Integer
    Private PrtConfig As String
    Private NewPartConfigListString As String
    ''' <summary>
    ''' Folder of the active document including its trailing separator, shown as the default output
    ''' folder.
    ''' </summary>
    Private Part_InputPath As String
    Private PrtPathName As String

    Private oPartDerived As ModelDoc2
    Private longerrors As Long

    Private ConfigCount As Long

    Dim ToolForm As Form1

    Dim configNames As Object()

    Dim FileExt As String
    Dim DerivedPath As String
    Dim NewPartConfig As String
    Dim ListConfig As String
    Dim FileName As String
    Dim PartExtention As String
    Dim FileType As Long
    ''' <summary>
    ''' Counts the configurations whose copy saved with no errors; it is reset on each click and
    ''' reported when the loop ends.
    ''' </summary>
    Dim FileCount As Long


    Public Sub New(ByVal oSWApp_IN As SldWorks, ByVal MainForm_IN As Form1)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        swApp = oSWApp_IN
        ToolForm = MainForm_IN

        ' Handle of the SolidWorks main frame, passed later to SetOwner.
        Dim iHwnd As Long = CType(swApp.Frame(), Frame).GetHWnd()
        prt = swApp.ActiveDoc
        If prt IsNot Nothing Then
            PrtPathName = prt.GetPathName()

            'Create an Assembly Path variable so the code can see where the original assembly is saved
            Part_InputPath = PrtPathName.Substring(0, InStrRev(PrtPathName, IO.Path.DirectorySeparatorChar))
            TextBox2.Text = Part_InputPath
        End If
        button1.Select()
        ' An owned window stays above its owner and minimizes with it, so the form cannot fall
        ' behind SolidWorks.
        SetOwner(Me.Handle, CUInt(iHwnd))
    End Sub

    ''' <summary>
    ''' Returns 0 without calling Windows when there is no owner handle; otherwise index -8 replaces
    ''' the window's owner and the call returns the previous value.
    ''' </summary>
    Public Function SetOwner(ByVal hWndToUse As IntPtr, ByVal hWndOwner As UInteger) As Long
        If hWndOwner = 0 Then Return 0
        Return SetWindowLong(hWndToUse, -8, hWndOwner)
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles button1.Click
        ' Disabled while the loop runs so a second click cannot start an overlapping run;
        ' re-enabled at the end on every path.
        SetButtons(False)
        If swApp IsNot Nothing Then
            prt = swApp.ActiveDoc
            If prt IsNot Nothing Then
                PrtPathName = prt.GetPathName()

                ' An unsaved document has an empty path, from which no folder, base name or
                ' extension can be derived.
                If PrtPathName <> "" Then
                    FileType = prt.GetType()

                    Dim rejectMessage As String
                    ' Only parts and assemblies go on; anything else is rejected with rejectMessage.
                    Select Case FileType
                        Case swDocumentTypes_e.swDocNONE
                            rejectMessage = "This macro can not work with assemblies"
                        Case swDocumentTypes_e.swDocPART
                            rejectMessage = ""
                        Case swDocumentTypes_e.swDocASSEMBLY
                            rejectMessage = ""
                        Case swDocumentTypes_e.swDocDRAWING
                            rejectMessage = "This macro can not work with assemblies"
                        Case Else
                            rejectMessage = "The file type is not recognized: " & FileType
                    End Select

                    If rejectMessage = "" Then

                        FileCount = 0

                        Dim outputPath As String = TextBox2.Text


                        'Get just the file name ex box.SLDPART
                        FileName = PrtPathName.Substring(InStrRev(PrtPathName, IO.Path.DirectorySeparatorChar))


                        'Remove extention from file name
                        FileName = FileName.Substring(0, InStrRev(FileName, ".") - 1)

                        'Get the extention including the period
                        PartExtention = Mid(PrtPathName, InStrRev(PrtPathName, "."))

                        ' Used as the loop bound only when no configuration is selected.
                        ConfigCount = prt.GetConfigurationCount

                        Dim SelMgr As SelectionMgr = prt.SelectionManager
                        Dim intNumSel As Integer = SelMgr.GetSelectedObjectCount()

                        Dim i As Integer
                        Dim SelCompUbound As Integer
                        Dim SelCompArray As New ArrayList
                        i = 0
                        ' Only selections of configuration type are collected, in selection order,
                        ' and i counts them.
                        For idx As Integer = 0 To intNumSel
                            If SelMgr.GetSelectedObjectType(idx) = swSelectType_e.swSelCONFIGURATIONS Then
                                i = i + 1

                                SelCompArray.Add(SelMgr.GetSelectedObject(idx))


                            End If 'selectobject type
                        Next

                        configNames = prt.GetConfigurationNames

                        ' With nothing selected, every configuration name is processed by index;
                        ' otherwise only the selected Configuration objects are processed.
                        If i = 0 Then
                            SelCompUbound = ConfigCount
                        Else
                            SelCompUbound = i
                        End If

                        For j As Long = 0 To SelCompUbound - 1
                            Dim aConfig As String

                            If i = 0 Then
                                aConfig = configNames(j)

                            Else
                                ' Note that arrays like this start at zero
                                aConfig = CType(SelCompArray(j), Configuration).Name

                            End If

                            ' Output name is folder, base name, "_", configuration and original
                            ' extension, for example "C:\out\" & "box" & "_" & "Default" &
                            ' ".SLDPRT" gives "C:\out\box_Default.SLDPRT". The folder text must
                            ' end in the directory separator for this to work.
                            NewPartConfigListString = outputPath & FileName & "_" & aConfig & PartExtention
                            ' Activates the configuration before the copy is written, so the saved
                            ' copy has it active.
                            prt.ShowConfiguration(aConfig)

                            Dim errors As Integer = 0
                            Dim warnings As Integer = 0
                            Dim saved As Boolean = prt.Extension.SaveAs(NewPartConfigListString, swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Copy, Nothing, errors, warnings)
                            ' A copy is counted and trimmed only when SaveAs succeeds with no
                            ' errors; a failed copy is skipped and not counted.
                            If saved AndAlso errors = 0 AndAlso warnings <> 128 Then
                                'Add 1 to count
                                FileCount = FileCount + 1


                                ' The copy is opened as a separate document of the same type. If
                                ' opening fails, the counted file keeps all of its configurations.
                                oPartDerived = swApp.OpenDoc6(NewPartConfigListString, FileType, 0, "", errors, warnings)
                                If oPartDerived IsNot Nothing Then
                                    'remove all other configs, Do a for loop to go thrpugh the config and delete them all, only keeping the one lisited as PartConfig
                                    For Each tempConfigName As Object In configNames
                                        If (tempConfigName <> aConfig) Then
                                            oPartDerived.DeleteConfiguration(tempConfigName)
                                        End If
                                    Next

                                    ' The argument False makes the save silent, without prompting
                                    ' the user.
                                    oPartDerived.Save2(False)

                                    ' Closing the copy by its title keeps the original as the
                                    ' document that later iterations show and save from.
                                    swApp.CloseDoc(oPartDerived.GetTitle)
                                    oPartDerived = Nothing
                                End If

                            End If
                        Next 'End For Loop

                        swApp.SendMsgToUser2(FileCount & " part files for configurations have been created.", swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)


                        ' Both references are cleared after the report, so another click on
                        ' button1 in the same form reaches the "swapp is nothing" message.
                        prt = Nothing
                        swApp = Nothing

                    Else
                        swApp.SendMsgToUser(rejectMessage)
                    End If
                Else
                    swApp.SendMsgToUser("You must save the file (above) before using this macro. (Your file already seems to be saved)")
                End If
            Else
                swApp.SendMsgToUser("prt is nothing")
            End If
        Else
            MsgBox("swapp is nothing", vbOKOnly)
        End If
        SetButtons(True)
    End Sub

    Private Sub SetButtons(ByVal enabled As Boolean)
        button1.Enabled = enabled
    End Sub

    Private Sub Form_Configs2SingleFile_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If FolderBrowserDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            TextBox2.Text = FolderBrowserDialog1.SelectedPath

            ' Button1_Click joins the folder text and the file name directly, so the separator
            ' must be present. A drive root already ends in one.
            If Not TextBox2.Text.EndsWith(IO.Path.DirectorySeparatorChar) Then
                TextBox2.Text = TextBox2.Text & IO.Path.DirectorySeparatorChar
            End If
        End If
    End Sub
End Class
