' Works out which table column holds each inspection field, either from an Excel workbook's named
' cells or from a Word document's bookmarks, and keeps the results in seven integer properties.
' Both SetCols overloads first reset every column to -1, so each call replaces earlier results and
' a field that is not found reads -1. They return False only when the workbook, the document or
' the active sheet is Nothing, and True otherwise, even when nothing matched. When several marks
' map to the same field, the one met last in the loop wins.
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Word

Namespace PWInspect
Public Class COfficeOptions
    'Kopfzeilennummer der Col
    Private _PosColPos As Integer = -1
    Private _PosColInspection As Integer = -1
    Private _PosColTestMethod As Integer = -1
    Private _PosColNom As Integer = -1
    Private _PosColTol As Integer = -1
    Private _PosColTol2 As Integer = -1
    Private _PosColRaster As Integer = -1

    ''' <summary>
    ''' Each column property holds the column number found by SetCols, or -1 while that field has no
    ''' matching mark.
    ''' </summary>
    Public Property PosCol As Integer
        Get
            Return _PosColPos
        End Get
        Set(value As Integer)
            _PosColPos = value
        End Set
    End Property

    Public Property InspectionCol As Integer
        Get
            Return _PosColInspection
        End Get
        Set(value As Integer)
            _PosColInspection = value
        End Set
    End Property

    Public Property TestMethodCol As Integer
        Get
            Return _PosColTestMethod
        End Get
        Set(value As Integer)
            _PosColTestMethod = value
        End Set
    End Property

    Public Property NomCol As Integer
        Get
            Return _PosColNom
        End Get
        Set(value As Integer)
            _PosColNom = value
        End Set
    End Property

    Public Property TolCol As Integer
        Get
            Return _PosColTol
        End Get
        Set(value As Integer)
            _PosColTol = value
        End Set
    End Property
    Public Property Tol2Col As Integer
        Get
            Return _PosColTol2
        End Get
        Set(value As Integer)
            _PosColTol2 = value
        End Set
    End Property

    Public Property PosRasterCol As Integer
        Get
            Return _PosColRaster
        End Get
        Set(value As Integer)
            _PosColRaster = value
        End Set
    End Property
    ''' <summary>
    ''' For every workbook name, the text in the cell the name points to, not the name itself, picks
    ''' the field; that text is then looked up again as a range on the active sheet, and that
    ''' range's column is stored.
    ''' </summary>
    Public Function SetCols(xlwb As Workbook) As Boolean
        If IsNothing(xlwb) Then
            Return False
        Else
            Dim sMarkName As String
            ' Columns are resolved against whichever sheet is active at the time of the call, not
            ' the sheet a name belongs to.
            Dim xlws As Worksheet = xlwb.ActiveSheet
            Dim xlrng As Microsoft.Office.Interop.Excel.Range
            Dim eNames As Object
            If IsNothing(xlws) Then
                Return False
            End If
            'Kopfzeilen abholen
            PosCol = -1
            InspectionCol = -1
            NomCol = -1
            TolCol = -1
            Tol2Col = -1
            TestMethodCol = -1
            PosRasterCol = -1
            eNames = xlwb.Names
            For Each nam In eNames
                Dim vMarkValue As Object = nam.RefersToRange.Value
                ' A name covering several cells yields an array of values, so only single-cell
                ' names can mark a column.
                If TypeOf vMarkValue Is System.Array Then Continue For
                sMarkName = vMarkValue
                Select Case sMarkName
                    Case "PosCol", "Pos"
                        ' Example: a name whose cell holds "Pos" leads to xlws.Range("Pos"); if
                        ' that range lies in column C, PosCol becomes 3.
                        xlrng = xlws.Range(sMarkName)
                        PosCol = xlrng.Column
                    Case "InspektionCol", "Inspektion"
                        xlrng = xlws.Range(sMarkName)
                        InspectionCol = xlrng.Column
                    Case "NomCol", "Nominal"
                        xlrng = xlws.Range(sMarkName)
                        NomCol = xlrng.Column
                    Case "TolCol", "Toleranz"
                        xlrng = xlws.Range(sMarkName)
                        TolCol = xlrng.Column
                    Case "Tol2Col", "Toleranz2"
                        xlrng = xlws.Range(sMarkName)
                        Tol2Col = xlrng.Column
                    Case "TestMethodCol", "TestMethod", "Testmethode"
                        xlrng = xlws.Range(sMarkName)
                        TestMethodCol = xlrng.Column
                    Case "RasterCol", "PosRaster", "IstCol", "Ist"
                        xlrng = xlws.Range(sMarkName)
                        PosRasterCol = xlrng.Column
                End Select
            Next
            Return True
        End If
    End Function
    ''' <summary>
    ''' Here the bookmark's own name picks the field, and the column comes from the table column the
    ''' bookmark sits in.
    ''' </summary>
    Public Function SetCols(worddoc As Document) As Boolean
        If IsNothing(worddoc) Then
            Return False
        Else
            PosCol = -1
            InspectionCol = -1
            NomCol = -1
            TolCol = -1
            Tol2Col = -1
            TestMethodCol = -1
            PosRasterCol = -1
            For Each bm As Bookmark In worddoc.Bookmarks
                ' Uppercasing makes the match independent of case, so a bookmark called "Nominal"
                ' or "nomCol" sets NomCol.
                Dim sMarkName As String = bm.Name.ToUpper
                Select Case sMarkName
                    Case "POSCOL", "POS"
                        ' Selecting the bookmark moves the document's current selection, which is
                        ' then read to find the column.
                        bm.Select()
                        ' A bookmark spanning more than one column is skipped, leaving that field
                        ' at -1; with exactly one column, Index gives that column's number within
                        ' the table, for example 2 for the second column.
                        If worddoc.Application.Selection.Columns.Count = 1 Then

                            PosCol = worddoc.Application.Selection.Columns.Item(1).Index
                        End If
                    Case "INSPEKTIONCOL", "INSPEKTION", "PRÜFAUFGABE", "PRÜFAUFGABECOL"
                        bm.Select()
                        If worddoc.Application.Selection.Columns.Count = 1 Then

                            InspectionCol = worddoc.Application.Selection.Columns.Item(1).Index
                        End If
                    Case "NOMCOL", "NOMINAL"
                        bm.Select()
                        If worddoc.Application.Selection.Columns.Count = 1 Then

                            NomCol = worddoc.Application.Selection.Columns.Item(1).Index
                        End If
                    Case "TOLCOL", "TOLERANZ"
                        bm.Select()
                        If worddoc.Application.Selection.Columns.Count = 1 Then

                            TolCol = worddoc.Application.Selection.Columns.Item(1).Index
                        End If
                    Case "TOL2COL", "TOLERANZ2"
                        bm.Select()
                        If worddoc.Application.Selection.Columns.Count = 1 Then

                            Tol2Col = worddoc.Application.Selection.Columns.Item(1).Index
                        End If
                    Case "TESTMETHODCOL", "TESTMETHOD", "TESTMETHODE"
                        bm.Select()
                        If worddoc.Application.Selection.Columns.Count = 1 Then

                            TestMethodCol = worddoc.Application.Selection.Columns.Item(1).Index
                        End If
                    Case "RASTERCOL", "POSRASTER", "ISTSPALTE", "IST"
                        bm.Select()
                        If worddoc.Application.Selection.Columns.Count = 1 Then

                            PosRasterCol = worddoc.Application.Selection.Columns.Item(1).Index
                        End If
                End Select
            Next bm
            Return True
        End If
    End Function

End Class
End Namespace
