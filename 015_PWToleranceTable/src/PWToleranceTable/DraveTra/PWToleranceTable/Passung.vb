' Shows a dialog where the user picks a lower and an upper tolerance code for one dimension and
' sees the deviations the shared tolerance table computes for them. The constructor evaluates the
' table's current Message for the nominal value and shows the results. It then fills both
' selection lists from UpperIT.txt and LowerIT.txt in the options data folder. Each later text
' change rebuilds "lower.upper", reruns CalculateDimTolerance and refreshes that side's labels. OK
' joins the table's current codes into newfitvalues, which the caller reads after the dialog
' closes.
Imports System.Windows.Forms
Imports System.IO


Namespace PWToleranceTable.DraveTra.PWToleranceTable
Public Class Passung
    ''' <summary>
    ''' Nominal value passed to the constructor. The text-change handlers use it, while the
    ''' constructor uses the table's own Dimwert. Both are scaled by 1000 before formatting, so
    ''' 0.025 becomes "25".
    ''' </summary>
    Dim m_dimwert As Double = 0
    Public oldfitvalues As String = ""
    Public newfitvalues As String = ""
    Public m_unten As String = ""
    Public m_oben As String = ""
    ''' <summary>
    ''' Guards both text-change handlers. It becomes true before the lower text is assigned, so that
    ''' assignment runs selunten_textchanged but the earlier upper assignment does not.
    ''' </summary>
    Dim setText As Boolean = False
    Dim mSwApp As SwAddin = Nothing

    ''' <summary>
    ''' Count of entries added to each list while loading its file.
    ''' </summary>
    Dim mLObercs As Long = 0
    Dim mLUntercs As Long = 0

    Public Sub New(ByRef addin As SwAddin, ByVal dimwert As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mSwApp = addin

        m_dimwert = dimwert

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = App.Localization.LocalizedStrings.INPUTDIATITLE
        Me.LabelNM.Text = App.Localization.LocalizedStrings.INPUTDIANM
        Me.LabelUA.Text = App.Localization.LocalizedStrings.INPUTDIAUA
        Me.LabelOA.Text = App.Localization.LocalizedStrings.INPUTDIAOA
        Me.obenualabel.Text = ""
        Me.obenoalabel.Text = ""
        Me.untenualabel.Text = ""
        Me.untenoalabel.Text = ""

        Me.nennlabel.Text = (mSwApp.gettoltab.Dimwert * 1000).ToString

        setText = False
        Dim dumerr As Integer
        Dim dummes As New List(Of String)

        mSwApp.gettoltab.CalculateDimTolerance(mSwApp.gettoltab.Message, mSwApp.gettoltab.Dimwert, (mSwApp.gettoltab.Dimwert * 1000).ToString, mSwApp.gettoltab.getoptions.OptDeleteDecimalZeroes, dumerr, dummes)

        ' An empty Message means the table has no fit to show, so the labels and selections stay
        ' blank.
        If mSwApp.gettoltab.Message = "" Then
            m_oben = ""
            m_unten = ""

            setText = True

        Else
            Me.obenoalabel.Text = mSwApp.gettoltab.obenoa
            Me.obenualabel.Text = mSwApp.gettoltab.obenua

            Me.untenoalabel.Text = mSwApp.gettoltab.untenoa
            Me.untenualabel.Text = mSwApp.gettoltab.untenua

            Me.seloben.Text = mSwApp.gettoltab.obencs
            setText = True

            Me.selunten.Text = mSwApp.gettoltab.untencs

        End If

        Me.nennlabel.Text = FormatNumber(mSwApp.gettoltab.Dimwert * 1000, , , , )
        Dim errMsg As String = ""
        ' Only an IOException makes a fill fail. That includes a missing file or folder. The user
        ' sees its message and the constructor throws, so the caller never receives the form.
        If Not FillObenSelections(errMsg) Then
            addin.GetSWApp.SendMsgToUser2(errMsg, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            Throw New Exception
        End If
        If Not FillUntenSelections(errMsg) Then
            addin.GetSWApp.SendMsgToUser2(errMsg, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            Throw New Exception
        End If

    End Sub

    Private Sub seloben_textchanged(ByVal sender As System.Object, ByVal ea As System.EventArgs) Handles seloben.TextChanged
        If setText Then

            Dim newText As String = ""
            Dim dumerr As Integer
            Dim dummes As New List(Of String)

            Try

                m_oben = seloben.Text
                m_unten = selunten.Text

                ' A new upper code is accepted only if it has at least two characters, starts with
                ' a minus or a digit, and ends with one of the listed letters. "12r" passes; "r12"
                ' stops at the first check. A rejected code leaves the labels unchanged.
                If m_oben.Length < 2 Then
                    Exit Sub
                End If

                Dim neuStart As String = m_oben.Substring(0, 1)
                Dim neuEnde As String = m_oben.Substring(m_oben.Length - 1, 1)

                If mSwApp.gettoltab.SpanIncluding(neuStart, "-0123456789") <> neuStart Then
                    Exit Sub
                End If


                If mSwApp.gettoltab.SpanIncluding(neuEnde, "ABCDEFGHIJKMPrstuv") <> neuEnde Then
                    Exit Sub
                End If

                ' The fit is always built lower first, as "lower.upper".
                newText = m_unten & "." & m_oben


            Catch ex As SystemException
                ' An exception raised by the checks ends the handler quietly without
                ' recalculating.
                Exit Sub
            End Try

            dummes = New List(Of String)
            ' The calculation uses both sides, but only the upper deviation labels are refreshed
            ' here.
            mSwApp.gettoltab.CalculateDimTolerance(newText, m_dimwert, (m_dimwert * 1000).ToString, mSwApp.gettoltab.getoptions.OptDeleteDecimalZeroes, dumerr, dummes)

            Me.obenualabel.Text = mSwApp.gettoltab.obenua
            Me.obenoalabel.Text = mSwApp.gettoltab.obenoa

        End If

    End Sub

    Private Sub selunten_textchanged(ByVal sender As System.Object, ByVal ea As System.EventArgs) Handles selunten.TextChanged
        If setText Then

            Dim newText As String = ""
            Dim dumerr As Integer
            Dim dummes As New List(Of String)

            Try

                m_oben = seloben.Text
                m_unten = selunten.Text

                ' The same checks are applied here to the lower code only. The upper text is used
                ' as it stands.
                If m_unten.Length < 2 Then
                    Exit Sub
                End If

                Dim neuStart As String = m_unten.Substring(0, 1)
                Dim neuEnde As String = m_unten.Substring(m_unten.Length - 1, 1)

                If mSwApp.gettoltab.SpanIncluding(neuStart, "-0123456789") <> neuStart Then
                    Exit Sub
                End If


                If mSwApp.gettoltab.SpanIncluding(neuEnde, "ABCDEFGHIJKMPrstuv") <> neuEnde Then
                    Exit Sub
                End If

                newText = m_unten & "." & m_oben


            Catch ex As SystemException
                Exit Sub
            End Try

            dummes = New List(Of String)
            mSwApp.gettoltab.CalculateDimTolerance(newText, m_dimwert, (m_dimwert * 1000).ToString, mSwApp.gettoltab.getoptions.OptDeleteDecimalZeroes, dumerr, dummes)

            ' Only the lower deviation labels are refreshed, mirroring the upper handler.
            Me.untenualabel.Text = mSwApp.gettoltab.untenua
            Me.untenoalabel.Text = mSwApp.gettoltab.untenoa

        End If

    End Sub
    ''' <summary>
    ''' Reads the file line by line and trims each line. Blank lines and lines starting with ";" are
    ''' skipped, and the rest are added in file order. Returns true only when the whole file was
    ''' read; otherwise errMsg holds the exception text.
    ''' </summary>
    Private Function FillObenSelections(ByRef errMsg As String) As Boolean
        Dim result As Boolean = False
        errMsg = ""
        Dim fSpec As String = IO.Path.Combine(mSwApp.gettoltab.getoptions.OptDataFolder, "UpperIT.txt")
        Try
            Dim reader = New StreamReader(fSpec)
            Dim str = reader.ReadLine
            Do Until str Is Nothing
                str = str.Trim
                If str.Length <> 0 AndAlso str.Substring(0, 1) <> ";" Then
                    seloben.Items.Add(str)
                    mLObercs += 1

                End If
                str = reader.ReadLine
            Loop
            reader.Close()
            result = True
        Catch ex As IO.IOException
            errMsg = ex.Message

        End Try
        Return result
    End Function

    ''' <summary>
    ''' Same loading rules as FillObenSelections, applied to LowerIT.txt and the lower list.
    ''' </summary>
    Private Function FillUntenSelections(ByRef errMsg As String) As Boolean
        Dim result As Boolean = False
        errMsg = ""
        Dim fSpec As String = IO.Path.Combine(mSwApp.gettoltab.getoptions.OptDataFolder, "LowerIT.txt")
        Try
            Dim reader = New StreamReader(fSpec)
            Dim str = reader.ReadLine
            Do Until str Is Nothing
                str = str.Trim
                If str.Length <> 0 AndAlso str.Substring(0, 1) <> ";" Then
                    selunten.Items.Add(str)
                    mLUntercs += 1

                End If
                str = reader.ReadLine
            Loop
            reader.Close()
            result = True
        Catch ex As IO.IOException
            errMsg = ex.Message

        End Try
        Return result
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.OK

        ' A side the table marks invalid is emptied, so the result can read ".upper" or "lower.".
        If Not mSwApp.gettoltab.lowerisvalid Then mSwApp.gettoltab.untencs = ""
        If Not mSwApp.gettoltab.upperisvalid Then mSwApp.gettoltab.obencs = ""

        'oldfitvalues
        oldfitvalues = oldfitvalues.Replace(".", "")

        'newfitvalues
        newfitvalues = mSwApp.gettoltab.untencs & "." & mSwApp.gettoltab.obencs
        ' Dots are removed after joining, so lower "a1" and upper "b2" give "a1b2". If one side
        ' was emptied above, only the other code remains.
        newfitvalues = newfitvalues.Replace(".", "")

        Me.Close()

    End Sub

    ''' <summary>
    ''' Cancel leaves oldfitvalues and newfitvalues unchanged and does not touch the table's codes.
    ''' </summary>
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


End Class
End Namespace
