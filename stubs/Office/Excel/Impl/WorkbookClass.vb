' Stand-in for Excel (Microsoft.Office.Interop.Excel): a workbook in memory. SaveAs/Save write and Open reads the plain text form: a section "[sheet name]" per sheet with its used cells as tab-separated rows from A1, then "[:Names]" with one defined name and its reference (Sheet1!$A$1) a row.
Imports System.IO
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class WorkbookClass
        Implements Workbook

        Private Const NamesSection As String = ":Names"

        Private _name As String

        Friend Sub New(application As ApplicationClass, name As String)
            Me.Application = application
            _name = name
        End Sub

        Public ReadOnly Property ActiveSheet As Object Implements _Workbook.ActiveSheet
            Get
                Return ActiveSheetObject
            End Get
        End Property

        Friend Property ActiveSheetObject As WorksheetClass

        Friend ReadOnly Property Application As ApplicationClass

        ' Saves first when SaveChanges is True (to Filename when given); otherwise changes are lost.
        Public Sub Close(<[Optional]> SaveChanges As Object, <[Optional]> Filename As Object, <[Optional]> RouteWorkbook As Object) Implements _Workbook.Close
            ' A missing SaveChanges discards the changes without asking, whereas Excel prompts the
            ' user when the workbook has unsaved changes.
            If Not TabText.IsMissing(SaveChanges) AndAlso CBool(SaveChanges) Then
                If TabText.IsMissing(Filename) OrElse CStr(Filename) = "" Then Save() Else SaveAs(Filename, Type.Missing, Type.Missing, Type.Missing, Type.Missing, Type.Missing)
            End If
            Application.CloseWorkbook(Me)
        End Sub

        Friend Function FindName(name As String) As NameClass
            Return NameList.FirstOrDefault(Function(n) String.Equals(n.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Friend Property FullName As String = ""

        Friend Sub Load(path As String)
            SheetList.Clear()
            NameList.Clear()
            For Each section In TabText.ReadSections(path)
                If section.Key = NamesSection Then
                    For Each row As String() In section.Value.Where(Function(r) r.Length >= 2)
                        NameList.Add(New NameClass(Me, TabText.Unescape(row(0)), TabText.Unescape(row(1))))
                    Next
                    Continue For
                End If
                Dim sheet As New WorksheetClass(Me, If(section.Key = "", UniqueSheetName(""), section.Key))
                For row As Integer = 0 To section.Value.Count - 1
                    For column As Integer = 0 To section.Value(row).Length - 1
                        If section.Value(row)(column) <> "" Then sheet.SetValue(row + 1, column + 1, TabText.ParseCell(section.Value(row)(column)))
                    Next
                Next
                SheetList.Add(sheet)
            Next
            If SheetList.Count = 0 Then SheetList.Add(New WorksheetClass(Me, UniqueSheetName("")))
            ActiveSheetObject = SheetList(0)
        End Sub

        Public ReadOnly Property Name As String Implements _Workbook.Name
            Get
                Return _name
            End Get
        End Property

        Friend ReadOnly Property NameList As New List(Of NameClass)

        Public ReadOnly Property Names As Names Implements _Workbook.Names
            Get
                Return New NamesClass(Me)
            End Get
        End Property

        Public Sub RefreshAll() Implements _Workbook.RefreshAll
            For Each sheet As WorksheetClass In SheetList
                For Each table As QueryTableClass In sheet.QueryTables
                    ' Only query tables are refreshed, each in the foreground; Excel's RefreshAll
                    ' also refreshes pivot tables and other external data connections.
                    table.Refresh(False)
                Next
            Next
        End Sub

        Public Sub Save() Implements _Workbook.Save
            If FullName = "" Then Throw TabText.ComError("The workbook " & _name & " has no file yet; use SaveAs.")
            Write(FullName)
        End Sub

        ' Writes the plain text form whatever the extension or FileFormat.
        Public Sub SaveAs(<[Optional]> Filename As Object, <[Optional]> FileFormat As Object, <[Optional]> Password As Object,
                          <[Optional]> WriteResPassword As Object, <[Optional]> ReadOnlyRecommended As Object, <[Optional]> CreateBackup As Object,
                          Optional AccessMode As XlSaveAsAccessMode = XlSaveAsAccessMode.xlNoChange, Optional ConflictResolution As Object = Nothing,
                          Optional AddToMru As Object = Nothing, Optional TextCodepage As Object = Nothing, Optional TextVisualLayout As Object = Nothing,
                          Optional Local As Object = Nothing) Implements _Workbook.SaveAs
            ' Password, WriteResPassword, ReadOnlyRecommended, CreateBackup and the later options
            ' are ignored, whereas Excel applies them to the saved file.
            Dim path As String = TabText.FullPath(CStr(Filename))
            Write(path)
            FullName = path
            _name = IO.Path.GetFileName(path)
        End Sub

        Friend ReadOnly Property SheetList As New List(Of WorksheetClass)

        ' The name itself when free, else "Sheet1", "Sheet2", ... or "Name (2)", "Name (3)", ...
        Friend Function UniqueSheetName(name As String) As String
            Dim taken = Function(candidate As String) SheetList.Any(Function(s) String.Equals(s.Name, candidate, StringComparison.OrdinalIgnoreCase))
            If name <> "" AndAlso Not taken(name) Then Return name
            Dim number As Integer = If(name = "", 1, 2)
            While taken(If(name = "", "Sheet" & number, name & " (" & number & ")"))
                number += 1
            End While
            Return If(name = "", "Sheet" & number, name & " (" & number & ")")
        End Function

        Friend ReadOnly Property Window As New WindowClass()

        Public ReadOnly Property Windows As Windows Implements _Workbook.Windows
            Get
                Return New WindowsClass(Me)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets Implements _Workbook.Worksheets
            Get
                Return New SheetsClass(Me)
            End Get
        End Property

        Private Sub Write(path As String)
            Dim sections As New List(Of KeyValuePair(Of String, List(Of String())))
            For Each sheet As WorksheetClass In SheetList
                Dim used = sheet.UsedBounds()
                Dim rows As New List(Of String())
                For row As Integer = 1 To used.Item3
                    Dim fields(used.Item4 - 1) As String
                    For column As Integer = 1 To used.Item4
                        fields(column - 1) = TabText.Escape(sheet.GetValue(row, column))
                    Next
                    rows.Add(fields)
                Next
                sections.Add(New KeyValuePair(Of String, List(Of String()))(sheet.Name, rows))
            Next
            If NameList.Count > 0 Then
                sections.Add(New KeyValuePair(Of String, List(Of String()))(NamesSection,
                    NameList.Select(Function(n) New String() {TabText.Escape(n.Name), TabText.Escape(n.RefersTo)}).ToList()))
            End If
            TabText.WriteSections(path, sections)
        End Sub

    End Class
End Namespace
