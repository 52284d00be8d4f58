' Stand-in for Excel (Microsoft.Office.Interop.Excel): the defined names of a workbook.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class NamesClass
        Implements Names

        Private ReadOnly _workbook As WorkbookClass

        Friend Sub New(workbook As WorkbookClass)
            _workbook = workbook
        End Sub

        Public ReadOnly Property Count As Integer Implements Names.Count
            Get
                Return _workbook.NameList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _workbook.NameList.ToList().GetEnumerator()
        End Function

        ''' <summary>
        ''' Takes only Index, while Excel's Names.Item also looks a name up by IndexLocal or
        ''' RefersTo.
        ''' </summary>
        Default Public ReadOnly Property Item(Index As Object) As Name Implements Names.Item
            Get
                Dim found As NameClass
                If TypeOf Index Is String Then
                    found = _workbook.FindName(CStr(Index))
                Else
                    Dim position As Integer = CInt(Index)
                    found = If(position >= 1 AndAlso position <= _workbook.NameList.Count, _workbook.NameList(position - 1), Nothing)
                End If
                If found Is Nothing Then Throw TabText.ComError("The name " & CStr(Index) & " does not exist.")
                Return found
            End Get
        End Property

    End Class
End Namespace
