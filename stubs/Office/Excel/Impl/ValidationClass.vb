' Stand-in for Excel (Microsoft.Office.Interop.Excel): the data validation of a range, kept while the range object lives.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    Public Class ValidationClass
        Implements Validation

        Private _type As Object

        Public Sub Add(Type As XlDVType, <[Optional]> AlertStyle As Object, <[Optional]> [Operator] As Object, <[Optional]> Formula1 As Object, <[Optional]> Formula2 As Object) Implements Validation.Add
            If _type IsNot Nothing Then Throw TabText.ComError("Application-defined or object-defined error.")
            ' Only Type is kept; AlertStyle, Operator, Formula1 and Formula2 are dropped, whereas
            ' Excel stores them and applies them to the range's cells.
            _type = Type
        End Sub

        Public Sub Delete() Implements Validation.Delete
            _type = Nothing
        End Sub

        Public Property ErrorMessage As String = "" Implements Validation.ErrorMessage

        Public Property ErrorTitle As String = "" Implements Validation.ErrorTitle

        Public Property IgnoreBlank As Boolean = True Implements Validation.IgnoreBlank

        Public Property InCellDropdown As Boolean = True Implements Validation.InCellDropdown

        Public Property InputMessage As String = "" Implements Validation.InputMessage

        Public Property InputTitle As String = "" Implements Validation.InputTitle

        Public Property ShowError As Boolean = True Implements Validation.ShowError

        Public Property ShowInput As Boolean = True Implements Validation.ShowInput

    End Class
End Namespace
