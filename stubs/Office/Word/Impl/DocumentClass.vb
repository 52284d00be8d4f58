' Stand-in for Word (Microsoft.Office.Interop.Word): a document in memory. SaveAs/Save write and Open reads the plain text form: "[:Text]" with one paragraph a row, "[:Table]" per table with its rows of cells, "[:Bookmarks]" (name, table from 1 or 0 for a paragraph, row, column), "[:Variables]" (name, value) and "[:Fields]" (code, result).
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class DocumentClass
        Implements Document

        Private _name As String

        Friend Sub New(application As ApplicationClass, name As String)
            Host = application
            _name = name
        End Sub

        Public ReadOnly Property Application As Application Implements _Document.Application
            Get
                Return Host
            End Get
        End Property

        Friend ReadOnly Property BookmarkList As New List(Of BookmarkClass)

        Public ReadOnly Property Bookmarks As Bookmarks Implements _Document.Bookmarks
            Get
                Return New BookmarksClass(Me)
            End Get
        End Property

        ' SaveChanges True or wdSaveChanges (-1) saves first; otherwise changes are lost.
        Public Sub Close(<[Optional]> SaveChanges As Object, <[Optional]> OriginalFormat As Object, <[Optional]> RouteDocument As Object) Implements _Document.Close
            ' If SaveChanges is omitted or is wdPromptToSaveChanges (-2), changes are dropped here
            ' without the prompt Word shows for an edited document.
            If Not TabText.IsMissing(SaveChanges) AndAlso CInt(SaveChanges) = -1 Then Save()
            Host.CloseDocument(Me)
        End Sub

        Friend ReadOnly Property FieldList As New List(Of FieldClass)

        Public ReadOnly Property Fields As Fields Implements _Document.Fields
            Get
                Return New FieldsClass(Me)
            End Get
        End Property

        Friend Property FullName As String = ""

        Friend ReadOnly Property Host As ApplicationClass

        Friend Sub Load(path As String)
            For Each section In TabText.ReadSections(path)
                Dim rows As List(Of String()) = section.Value
                Select Case section.Key
                    Case ":Text"
                        Paragraphs.AddRange(rows.Select(Function(r) TabText.Unescape(r(0))))
                    Case ":Table"
                        Dim table As New TableClass(Me)
                        table.CellTexts.AddRange(rows.Select(Function(r) r.Select(Function(f) TabText.Unescape(f)).ToList()))
                        TableList.Add(table)
                    Case ":Bookmarks"
                        For Each row As String() In rows.Where(Function(r) r.Length >= 4)
                            BookmarkList.Add(New BookmarkClass(Me, TabText.Unescape(row(0)), CInt(row(1)), CInt(row(2)), CInt(row(3))))
                        Next
                    Case ":Variables"
                        For Each row As String() In rows.Where(Function(r) r(0) <> "")
                            VariableList.Add(New VariableClass(TabText.Unescape(row(0)), If(row.Length > 1, TabText.Unescape(row(1)), "")))
                        Next
                    Case ":Fields"
                        For Each row As String() In rows.Where(Function(r) r(0) <> "")
                            FieldList.Add(New FieldClass(Me, TabText.Unescape(row(0)), If(row.Length > 1, TabText.Unescape(row(1)), "")))
                        Next
                End Select
            Next
        End Sub

        Public ReadOnly Property Name As String Implements _Document.Name
            Get
                Return _name
            End Get
        End Property

        Friend Function ParagraphRange(row As Integer) As Range
            Return New RangeClass(Function() Paragraphs(row - 1), Sub(text) Paragraphs(row - 1) = text, False)
        End Function

        Friend ReadOnly Property Paragraphs As New List(Of String)

        Public Sub Save() Implements _Document.Save
            ' A document that was never saved to a file throws here, where Word opens the Save As
            ' dialog instead.
            If FullName = "" Then Throw TabText.ComError("The document " & _name & " has no file yet; use SaveAs.")
            Write(FullName)
        End Sub

        ' Writes the plain text form whatever the extension or FileFormat.
        Public Sub SaveAs(<[Optional]> FileName As Object, <[Optional]> FileFormat As Object, <[Optional]> LockComments As Object, <[Optional]> Password As Object,
                          <[Optional]> AddToRecentFiles As Object, <[Optional]> WritePassword As Object, <[Optional]> ReadOnlyRecommended As Object,
                          <[Optional]> EmbedTrueTypeFonts As Object, <[Optional]> SaveNativePictureFormat As Object, <[Optional]> SaveFormsData As Object,
                          <[Optional]> SaveAsAOCELetter As Object, <[Optional]> Encoding As Object, <[Optional]> InsertLineBreaks As Object,
                          <[Optional]> AllowSubstitutions As Object, <[Optional]> LineEnding As Object, <[Optional]> AddBiDiMarks As Object) Implements _Document.SaveAs
            Dim path As String = TabText.FullPath(CStr(FileName))
            Write(path)
            FullName = path
            _name = IO.Path.GetFileName(path)
        End Sub

        Friend ReadOnly Property TableList As New List(Of TableClass)

        Public ReadOnly Property Tables As Tables Implements _Document.Tables
            Get
                Return New TablesClass(TableList)
            End Get
        End Property

        Friend ReadOnly Property VariableList As New List(Of VariableClass)

        Public ReadOnly Property Variables As Variables Implements _Document.Variables
            Get
                Return New VariablesClass(Me)
            End Get
        End Property

        Private Sub Write(path As String)
            Dim section = Function(key As String, rows As IEnumerable(Of String())) New KeyValuePair(Of String, List(Of String()))(key, rows.ToList())
            Dim sections As New List(Of KeyValuePair(Of String, List(Of String())))
            sections.Add(section(":Text", Paragraphs.Select(Function(p) New String() {TabText.Escape(p)})))
            For Each table As TableClass In TableList
                sections.Add(section(":Table", table.CellTexts.Select(Function(r) r.Select(Function(c) TabText.Escape(c)).ToArray())))
            Next
            sections.Add(section(":Bookmarks", BookmarkList.Select(Function(b) New String() {TabText.Escape(b.Name), CStr(b.Table), CStr(b.Row), CStr(b.Column)})))
            sections.Add(section(":Variables", VariableList.Select(Function(v) New String() {TabText.Escape(v.Name), TabText.Escape(v.Value)})))
            sections.Add(section(":Fields", FieldList.Select(Function(f) New String() {TabText.Escape(f.Code), TabText.Escape(f.ResultText)})))
            TabText.WriteSections(path, sections, True)
        End Sub

    End Class
End Namespace
