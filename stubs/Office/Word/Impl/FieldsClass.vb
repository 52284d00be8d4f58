' Stand-in for Word (Microsoft.Office.Interop.Word): the fields of a document.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class FieldsClass
        Implements Fields

        Private ReadOnly _document As DocumentClass

        Friend Sub New(document As DocumentClass)
            _document = document
        End Sub

        Public ReadOnly Property Count As Integer Implements Fields.Count
            Get
                Return _document.FieldList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _document.FieldList.ToList().GetEnumerator()
        End Function

        Public Function Item(Index As Integer) As Field Implements Fields.Item
            If Index < 1 OrElse Index > _document.FieldList.Count Then Throw TabText.ComError("The requested member of the collection does not exist.")
            Return _document.FieldList(Index - 1)
        End Function

    End Class
End Namespace
