' Saves the active SolidWorks document as a copy in the same folder under a name the user types,
' then closes the original and opens the copy. On load the form reads the document's path, splits
' it into folder, base name and extension, and proposes the base name plus "_copy". While the user
' types, the label previews the target path or warns when the name is empty or matches the current
' file. The button repeats that check, asks before overwriting, saves and reopens. The folder,
' extension and current path set on load are shared by the preview and the save, so the load step
' must have succeeded first.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Public Class Form_SaveAndOpenCopy

    Private swApp As SldWorks
    Private Model As ModelDoc2
    Private AktuellerPfad As String
    Private ordnerlaenge As Integer
    Private ordnerpfad As String
    Private modellename As String
    Private dateiende As String
    Private Zielpfad As String
    Private FromForm1 As Form1

    ''' <summary>
    ''' Stores the SolidWorks application and main form, then gives this window the SolidWorks frame
    ''' as its owner window.
    ''' </summary>
    Public Sub New(ByVal oSWApp_IN As SldWorks, ByVal MainForm_IN As Form1)
        InitializeComponent()
        Me.swApp = oSWApp_IN
        Me.FromForm1 = MainForm_IN

        ' Make windown a modal dialog daugther
        Dim lRet As Long
        Dim lfrHWND As Long
        lfrHWND = CType(swApp.Frame(), Frame).GetHWnd()
        lRet = SetOwner(Me.Handle, CType(lfrHWND, UInt32))
    End Sub

    ' Make the window owner by intermediate window
    Private Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLong" (ByVal hwnd As IntPtr, ByVal nIndex As Integer, ByVal dwNewLong As UInteger) As Integer

    ''' <summary>
    ''' Returns 0 without calling Windows when the owner handle is 0. Otherwise it returns what
    ''' SetWindowLong returns, which for this index is the previous owner value.
    ''' </summary>
    Public Function SetOwner(ByVal hWndToUse As IntPtr, ByVal hWndOwner As UInteger) As Long
        Dim nIndex As Integer

        nIndex = -8 ' GWL_HWNDPARENT
        If hWndOwner = 0 Then Return 0
        SetOwner = SetWindowLong(hWndToUse, nIndex, hWndOwner)

    End Function

    ''' <summary>
    ''' Each failure case (no application, no active document, unsaved document) shows a message and
    ''' closes the form at once.
    ''' </summary>
    Private Sub Form_SaveAsPrefixSuffix_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        button1.Select()

        If Not swApp Is Nothing Then
            Model = CType(swApp.ActiveDoc, ModelDoc2)

            If Not Model Is Nothing Then
                AktuellerPfad = Model.GetPathName

                ' An unsaved document has an empty path, so there is no folder or name to build
                ' the copy from.
                If AktuellerPfad = "" Then
                    swApp.SendMsgToUser("The model has not yet been saved.")
                    Close()
                    Return
                End If

                ' The split keeps the trailing backslash in the folder and splits the file name at
                ' its last dot. For example, "C:\Parts\Bracket.SLDPRT" gives ordnerlaenge 9, ordnerpfad
                ' "C:\Parts\", modellename "Bracket" and dateiende "SLDPRT".
                ordnerlaenge = AktuellerPfad.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1
                ordnerpfad = AktuellerPfad.Substring(0, ordnerlaenge)

                Dim dateiname As String = AktuellerPfad.Substring(ordnerlaenge)

                modellename = dateiname.Substring(0, dateiname.LastIndexOf("."c))
                dateiende = dateiname.Substring(dateiname.LastIndexOf("."c) + 1)

                ' Setting the text raises TextChanged, which fills the path preview without any
                ' other call.
                textbox_DateiName.Text = modellename + "_copy"
            Else
                swApp.SendMsgToUser("No model available.")
                Close()
                Return
            End If
        Else
            swApp.SendMsgToUser("No connection to SolidWorks possible.")
            Close()
            Return
        End If

    End Sub

    ''' <summary>
    ''' The button stays disabled while the save runs. The active document is read again because it
    ''' may have changed since the form loaded.
    ''' </summary>
    Private Sub button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles button1.Click
        EnableButtons(False)

        If Not swApp Is Nothing Then
            Model = CType(swApp.ActiveDoc, ModelDoc2)

            If Not Model Is Nothing Then
                Try


                    ' An empty name, or a name that gives the current path, does nothing here,
                    ' because the preview label already shows the reason.
                    If textbox_DateiName.Text <> "" Then
                        ' The comparison ignores case, so "bracket" in the folder of
                        ' "Bracket.SLDPRT" counts as the same file.
                        If Not String.Equals(ordnerpfad & textbox_DateiName.Text & "." & dateiende, AktuellerPfad, StringComparison.OrdinalIgnoreCase) Then
                            Zielpfad = ordnerpfad & textbox_DateiName.Text & "." & dateiende

                            If System.IO.File.Exists(Zielpfad) Then
                                Dim meldung As Integer = swApp.SendMsgToUser2("The file name already exists. " & Chr(10) & "Do you want to overwrite it?", swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbYesNo)

                                ' This early exit skips the EnableButtons call at the end, so the
                                ' button is re-enabled here.
                                If meldung = swMessageBoxResult_e.swMbHitNo Then
                                    EnableButtons(True)
                                    Exit Sub
                                End If
                            End If

                            Dim ErrorCode As Integer = 0, WarningCode As Integer = 0
                            ' With the copy option the open document keeps its old path, so it can
                            ' be closed next by AktuellerPfad.
                            If Model.Extension.SaveAs(Zielpfad, swSaveAsVersion_e.swSaveAsCurrentVersion, swSaveAsOptions_e.swSaveAsOptions_Copy, Nothing, ErrorCode, WarningCode) Then
                                swApp.CloseDoc(AktuellerPfad)
                                Dim type As Integer = 0

                                ' The extension is lowercased first, so "SLDPRT" and "sldprt" both
                                ' map to a part. Any other extension leaves type at 0: the copy is
                                ' saved but not opened, and the form stays open.
                                Select Case dateiende.ToLower()
                                    Case "sldprt"
                                        type = swDocumentTypes_e.swDocPART
                                    Case "sldasm"
                                        type = swDocumentTypes_e.swDocASSEMBLY
                                    Case "slddrw"
                                        type = swDocumentTypes_e.swDocDRAWING
                                End Select

                                If type <> 0 Then
                                    ' ErrorCode is reused to receive the open result. The form
                                    ' closes only after the open call.
                                    swApp.OpenDocSilent(Zielpfad, type, ErrorCode)
                                    Close()
                                Else
                                    swApp.SendMsgToUser("No known extension. File not opened by AlsaFen.")
                                End If

                            Else
                                ' A failed save is reported in the preview label, and the form
                                ' stays open for another try.
                                FuturePath.ForeColor = Color.Red
                                FuturePath.Text = "The file could not be saved."
                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' Any exception is only shown to the user. Execution then falls through to
                    ' re-enable the button.
                    swApp.SendMsgToUser(ex.Message)
                End Try
            Else
                swApp.SendMsgToUser("No model available.")
            End If
        Else
            swApp.SendMsgToUser("No connection to SolidWorks possible.")
        End If

        EnableButtons(True)
    End Sub

    Private Sub EnableButtons(ByVal Boolean_l As Boolean)
        button1.Enabled = Boolean_l
    End Sub

    Private Sub Form_SaveAsPrefixSuffix_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
    End Sub

    ''' <summary>
    ''' Repeats the same empty-name and same-path checks as button1_Click, so the label shows in red
    ''' why a click would do nothing.
    ''' </summary>
    Private Sub textbox_DateiName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles textbox_DateiName.TextChanged

        If textbox_DateiName.Text = "" Then
            FuturePath.ForeColor = Color.Red
            FuturePath.Text = "Please enter a name."
        Else
            If Not String.Equals(ordnerpfad & textbox_DateiName.Text & "." & dateiende, AktuellerPfad, StringComparison.OrdinalIgnoreCase) Then
                FuturePath.ForeColor = Color.Black
                FuturePath.Text = "The copy will be saved under the following path: " + ordnerpfad & textbox_DateiName.Text & "." & dateiende
            Else
                FuturePath.ForeColor = Color.Red
                FuturePath.Text = "Warning: This combination already exists!"
            End If
        End If
    End Sub


End Class
