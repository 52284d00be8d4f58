' Stand-in for Word (Microsoft.Office.Interop.Word): a document variable.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    ''' <summary>
    ''' Unlike Word's Variable, this stub has no Delete or Index.
    ''' </summary>
    Public Class VariableClass
        Implements Variable

        Friend Sub New(name As String, value As String)
            Me.Name = name
            Me.Value = value
        End Sub

        Public ReadOnly Property Name As String Implements Variable.Name

        Public Property Value As String Implements Variable.Value

    End Class
End Namespace
