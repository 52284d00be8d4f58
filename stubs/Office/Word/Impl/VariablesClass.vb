' Stand-in for Word (Microsoft.Office.Interop.Word): the variables of a document.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    ''' <summary>
    ''' Unlike Word's Variables, this stub has no Item to fetch a variable by name or number.
    ''' </summary>
    Public Class VariablesClass
        Implements Variables

        Private ReadOnly _document As DocumentClass

        Friend Sub New(document As DocumentClass)
            _document = document
        End Sub

        Public Function Add(Name As String, <[Optional]> Value As Object) As Variable Implements Variables.Add
            If _document.VariableList.Any(Function(v) String.Equals(v.Name, Name, StringComparison.OrdinalIgnoreCase)) Then
                Throw TabText.ComError("The variable " & Name & " already exists.")
            End If
            Dim added As New VariableClass(Name, If(TabText.IsMissing(Value), "", CStr(Value)))
            _document.VariableList.Add(added)
            Return added
        End Function

        Public ReadOnly Property Count As Integer Implements Variables.Count
            Get
                Return _document.VariableList.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _document.VariableList.ToList().GetEnumerator()
        End Function

    End Class
End Namespace
