' Stand-in for Word (Microsoft.Office.Interop.Word): a field: its code (a DOCVARIABLE field shows the variable's value after Update) and its result text.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    Public Class FieldClass
        Implements Field

        Private ReadOnly _document As DocumentClass

        Friend Sub New(document As DocumentClass, code As String, result As String)
            _document = document
            Me.Code = code
            ResultText = result
        End Sub

        Friend Property Code As String

        Public ReadOnly Property Result As Range Implements Field.Result
            Get
                Return New RangeClass(Function() ResultText, Sub(text) ResultText = text, False)
            End Get
        End Property

        Friend Property ResultText As String

        Public Property ShowCodes As Boolean Implements Field.ShowCodes

        ''' <summary>
        ''' This stub evaluates only DOCVARIABLE codes and always returns True; Word evaluates every
        ''' field type and returns False when an update fails.
        ''' </summary>
        Public Function Update() As Boolean Implements Field.Update
            Dim words As String() = Code.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If words.Length >= 2 AndAlso String.Equals(words(0), "DOCVARIABLE", StringComparison.OrdinalIgnoreCase) Then
                Dim variable As VariableClass = _document.VariableList.FirstOrDefault(Function(v) String.Equals(v.Name, words(1).Trim(""""c), StringComparison.OrdinalIgnoreCase))
                If variable IsNot Nothing Then ResultText = variable.Value
            End If
            Return True
        End Function

    End Class
End Namespace
