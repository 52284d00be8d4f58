' Stand-in for Excel (Microsoft.Office.Interop.Excel): the query tables of a worksheet.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class QueryTablesClass
        Implements QueryTables

        Private ReadOnly _sheet As WorksheetClass
        Private ReadOnly _tables As New List(Of QueryTableClass)

        Friend Sub New(sheet As WorksheetClass)
            _sheet = sheet
        End Sub

        ' Connection "TEXT;<path>": a delimited text file imported at Destination by Refresh.
        Public Function Add(Connection As Object, Destination As Range, <[Optional]> Sql As Object) As QueryTable Implements QueryTables.Add
            ' Sql is ignored here; Excel takes it as the query text for ODBC sources.
            Dim table As New QueryTableClass(Me, CStr(Connection), DirectCast(Destination, RangeClass))
            _tables.Add(table)
            Return table
        End Function

        Public ReadOnly Property Count As Integer Implements QueryTables.Count
            Get
                Return _tables.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _tables.ToList().GetEnumerator()
        End Function

        ' By position (from 1) or by name.
        Default Public ReadOnly Property Item(Index As Object) As QueryTable Implements QueryTables.Item
            Get
                Dim found As QueryTableClass
                If TypeOf Index Is String Then
                    found = _tables.FirstOrDefault(Function(t) String.Equals(t.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    Dim position As Integer = CInt(Index)
                    found = If(position >= 1 AndAlso position <= _tables.Count, _tables(position - 1), Nothing)
                End If
                If found Is Nothing Then Throw TabText.ComError("Subscript out of range: " & CStr(Index))
                Return found
            End Get
        End Property

        Friend Sub Remove(table As QueryTableClass)
            _tables.Remove(table)
        End Sub

    End Class
End Namespace
