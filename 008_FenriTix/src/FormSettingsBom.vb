' Dialog for editing bill-of-materials settings. On Load it copies the stored values from s into
' the controls, with some options shown only from GetSWXVersion 2024 or 2025. On Save it turns the
' chosen combo texts back into integer codes, exposes them through the public properties and
' closes with DialogResult OK. The caller reads those properties, because s itself is never
' written here. The combo item texts must match the string literals used in both Load and Save.
Imports System.IO

Public Class FormSettingsBom
    ''' <summary>
    ''' Stored settings: they fill the controls on Load and supply fallbacks in Save and in the
    ''' template browser.
    ''' </summary>
    Private s As Settings
    ''' <summary>
    ''' Its directory is the fallback start folder when browsing for a template.
    ''' </summary>
    Private l_sDataPath As String
    Private dravetra As DraveTraLibrary.Interface.IDraveTraLibrary

    Public Sub New(ByVal settings As Settings, sDataPath As String, ByVal dravetraLib As DraveTraLibrary.Interface.IDraveTraLibrary)
        InitializeComponent()
        s = settings
        l_sDataPath = sDataPath

        dravetra = dravetraLib
    End Sub

    ''' <summary>
    ''' In this class the output properties are set only by btn_Save_Click.
    ''' </summary>
    Public Property DissolvePartLevel As Boolean

    Public Property DisplayAsOneItemNumber As Boolean

    Public Property UseAnchor() As Boolean

    ''' <summary>
    ''' Codes 1 to 4 stand for top left, top right, bottom left and bottom right, the same mapping
    ''' that Load uses.
    ''' </summary>
    Public Property AnchorType() As Integer

    ''' <summary>
    ''' Codes: 1 parts only, 2 indented, 3 structured, 4 flat.
    ''' </summary>
    Public Property BomType() As Integer

    ''' <summary>
    ''' Codes: 0 Zone Before, 1 Zone After, 2 From Multiple Of 3.
    ''' </summary>
    Public Property Numbering() As Integer

    Public Property DetailedCutList() As Boolean

    Public Property BomTemplate() As String

    Private Sub cb_Anchor_CheckedChanged(sender As Object, e As EventArgs) Handles cb_Anchor.CheckedChanged
        cmb_AnchorType.Enabled = cb_Anchor.Checked
    End Sub

    Private Sub cmb_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmb_Type.SelectedIndexChanged
        ' An index of -1 means nothing is selected, and Items(-1) would throw.
        If Not cmb_Type.SelectedIndex = -1 Then
            ' Only structured enables numbering, while the cut list box stays enabled for every
            ' type.
            If cmb_Type.Items(cmb_Type.SelectedIndex) = "structured" Then
                cmb_Numbering.Enabled = True
                cb_CutList.Enabled = True
            Else
                cmb_Numbering.Enabled = False
                cb_CutList.Enabled = True
            End If
        Else
            ' nom selection -> just do nothing here
        End If
    End Sub

    Private Sub btn_Save_Click(sender As Object, e As EventArgs) Handles btn_Save.Click
        UseAnchor = cb_Anchor.Checked

        ' A text with no matching case leaves AnchorType unchanged, which is 0 on a fresh form.
        Select Case cmb_AnchorType.SelectedItem.ToString
            Case "top left"
                AnchorType = 1
            Case "top right"
                AnchorType = 2
            Case "bottom left"
                AnchorType = 3
            Case "bottom right"
                AnchorType = 4
        End Select

        ' Convert.ToString turns a missing selection into an empty string, so that case reaches
        ' Case Else instead of throwing.
        Select Case Convert.ToString(cmb_Type.SelectedItem)
            Case "indented"
                BomType = 2
            Case "parts only"
                BomType = 1
            Case "structured"
                BomType = 3
            Case "flat"
                BomType = 4
            Case Else
                ' No type chosen (flat is not offered before 2025): the stored type stays.
                BomType = s.BomType
        End Select

        Select Case cmb_Numbering.SelectedItem.ToString
            Case "Zone Before"
                Numbering = 0
            Case "Zone After"
                Numbering = 1
            Case "From Multiple Of 3"
                Numbering = 2
        End Select

        DetailedCutList = cb_CutList.Checked

        DissolvePartLevel = cb_dissolvePartLevel.Checked

        DisplayAsOneItemNumber = cb_displayAsOneItem.Checked

        ' A typed path that does not exist is saved as an empty string, meaning no template.
        BomTemplate = IIf(System.IO.File.Exists(tb_BomTemplate.Text), tb_BomTemplate.Text, String.Empty)

        ' On a modal form this ends ShowDialog with OK.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' The start folder is the stored template's folder if it exists, else the data path's
        ' folder; if neither exists, the dialog's own default stays.
        If s.BomTemplate <> String.Empty Then
            If Directory.Exists(Path.GetDirectoryName(s.BomTemplate)) Then
                ofd.InitialDirectory = Path.GetDirectoryName(s.BomTemplate)
            ElseIf Directory.Exists(Path.GetDirectoryName(l_sDataPath)) Then
                ofd.InitialDirectory = Path.GetDirectoryName(l_sDataPath)
            End If
        Else
            If Directory.Exists(Path.GetDirectoryName(l_sDataPath)) Then
                ofd.InitialDirectory = Path.GetDirectoryName(l_sDataPath)
            End If
        End If

        If ofd.ShowDialog = DialogResult.OK Then
            If File.Exists(ofd.FileName) Then tb_BomTemplate.Text = ofd.FileName
        End If

    End Sub

    Private Sub FormSettingsBom_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Below these versions the gated boxes keep their designer state, but Save still reads
        ' their Checked values.
        If dravetra.GetSWXVersion >= 2024 Then
            cb_dissolvePartLevel.Visible = True
            cb_dissolvePartLevel.Checked = s.DissolvePartLevelRows
        End If

        If dravetra.GetSWXVersion >= 2025 Then
            ' Flat is appended after the designer items, and Load finds it by its text through
            ' IndexOf.
            cmb_Type.Items.Add("flat")
            cb_displayAsOneItem.Visible = True
            cb_displayAsOneItem.Checked = s.DisplayAsOneItem
        End If

        cb_Anchor.Checked = s.BomUseAnchor

        ' An unknown code leaves the selection unchanged, and a text missing from the list gives
        ' IndexOf -1, which means no selection.
        Select Case s.BomAnchorType
            Case 1
                cmb_AnchorType.SelectedIndex = cmb_AnchorType.Items.IndexOf("top left")
            Case 2
                cmb_AnchorType.SelectedIndex = cmb_AnchorType.Items.IndexOf("top right")
            Case 3
                cmb_AnchorType.SelectedIndex = cmb_AnchorType.Items.IndexOf("bottom left")
            Case 4
                cmb_AnchorType.SelectedIndex = cmb_AnchorType.Items.IndexOf("bottom right")
        End Select

        ' Setting SelectedIndex raises cmb_Type_SelectedIndexChanged, which enables or disables
        ' the numbering combo for the loaded type.
        Select Case s.BomType
            Case 2
                cmb_Type.SelectedIndex = cmb_Type.Items.IndexOf("indented")
            Case 1
                cmb_Type.SelectedIndex = cmb_Type.Items.IndexOf("parts only")
            Case 3
                cmb_Type.SelectedIndex = cmb_Type.Items.IndexOf("structured")
            Case 4
                ' flat is only available from version 2025 on
                If dravetra.GetSWXVersion >= 2025 Then
                    cmb_Type.SelectedIndex = cmb_Type.Items.IndexOf("flat")
                End If
        End Select

        Select Case s.BomNumbering
            Case 0
                cmb_Numbering.SelectedIndex = cmb_Numbering.Items.IndexOf("Zone Before")
            Case 1
                cmb_Numbering.SelectedIndex = cmb_Numbering.Items.IndexOf("Zone After")
            Case 2
                cmb_Numbering.SelectedIndex = cmb_Numbering.Items.IndexOf("From Multiple Of 3")
        End Select

        ' If this changes the value, cb_CutList_CheckedChanged runs and updates whether the
        ' dissolve box is enabled.
        cb_CutList.Checked = s.BomDetailedCutList

        tb_BomTemplate.Text = s.BomTemplate
    End Sub

    Private Sub btn_Cancel_Click(sender As Object, e As EventArgs) Handles btn_Cancel.Click
        ' Closes without setting the output properties, so the caller gets none of the edits.
        Me.Close()
    End Sub

    Private Sub cb_CutList_CheckedChanged(sender As Object, e As EventArgs) Handles cb_CutList.CheckedChanged

        ' The dissolve option can be changed only while the detailed cut list is checked.
        If cb_CutList.Checked Then
            cb_dissolvePartLevel.Enabled = True
        Else
            cb_dissolvePartLevel.Enabled = False
        End If

    End Sub

End Class
