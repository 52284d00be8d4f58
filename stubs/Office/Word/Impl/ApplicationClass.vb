' Stand-in for Word (Microsoft.Office.Interop.Word): the Word program, found by CreateObject("Word.Application") through its ProgId.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Word
    <ProgId("Word.Application"), ComVisible(True), Guid("000209FF-0000-0000-C000-000000000046")>
    Public Class ApplicationClass
        Implements Application

        Private _activeDocument As DocumentClass
        Private _newDocumentNumber As Integer

        Public Sub New()
            SelectionObject = New SelectionClass(Me)
        End Sub

        Public ReadOnly Property ActiveDocument As Document Implements _Application.ActiveDocument
            Get
                If _activeDocument Is Nothing Then Throw TabText.ComError("This command is not available because no document is open.")
                Return _activeDocument
            End Get
        End Property

        Public ReadOnly Property Application As Application Implements _Application.Application
            Get
                Return Me
            End Get
        End Property

        Friend Sub CloseDocument(document As DocumentClass)
            DocumentList.Remove(document)
            If _activeDocument Is document Then _activeDocument = DocumentList.LastOrDefault()
        End Sub

        Friend ReadOnly Property DocumentList As New List(Of DocumentClass)

        Public ReadOnly Property Documents As Documents Implements _Application.Documents
            Get
                Return New DocumentsClass(Me)
            End Get
        End Property

        ' A new active document ("Document1", "Document2", ... unless named), selection at its start.
        Friend Function NewDocument(name As String) As DocumentClass
            If name = "" Then
                _newDocumentNumber += 1
                name = "Document" & _newDocumentNumber
            End If
            Dim document As New DocumentClass(Me, name)
            DocumentList.Add(document)
            _activeDocument = document
            SelectionObject.Document = document
            SelectionObject.Table = Nothing
            SelectionObject.Row = 1
            SelectionObject.Column = 0
            Return document
        End Function

        ' Closes every document, saving them first when SaveChanges is True or wdSaveChanges (-1).
        Public Sub Quit(<[Optional]> SaveChanges As Object, <[Optional]> OriginalFormat As Object, <[Optional]> RouteDocument As Object) Implements _Application.Quit
            ' If SaveChanges is omitted, unsaved changes are dropped here, where Word would prompt
            ' to save them; nothing shuts down, so this object keeps working after Quit, unlike
            ' Word's.
            For Each document As DocumentClass In DocumentList.ToList()
                document.Close(SaveChanges, OriginalFormat, RouteDocument)
            Next
        End Sub

        Public ReadOnly Property Selection As Selection Implements _Application.Selection
            Get
                Return SelectionObject
            End Get
        End Property

        Friend ReadOnly Property SelectionObject As SelectionClass

        ''' <summary>
        ''' Visible and WindowState are only stored in this stub; Word shows, hides or resizes its
        ''' window when they are set.
        ''' </summary>
        Public Property Visible As Boolean Implements _Application.Visible

        Public Property WindowState As WdWindowState Implements _Application.WindowState

    End Class
End Namespace
