' Handles events for one part document. Init stores the part and the references the handlers need.
' DestroyNotify detaches the handlers. After a save, it passes the file name, the ".sldprt"
' extension and the part document type to the add-in's auto-export, if the add-in allows saving in
' events. An exception from the export is shown to the user as a warning and is not passed on.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class PartEventHandler
    Inherits DocumentEventHandler
    Friend WithEvents iPart As PartDoc

    Public Overrides Function Init(sw As SldWorks, addin As SwAddin, model As ModelDoc2) As Boolean
        Me.userAddin = addin
        Me.iPart = model
        Me.iDocument = Me.iPart
        Me.iSwApp = sw

        ' Init returns False.
        Return False

    End Function

    Public Function PartDoc_DestroyNotify() As Integer
        Me.DetachEventHandlers()
        Return 0
    End Function

    Public Function PartDoc_NewSelectionNotify() As Integer

    End Function

    Public Function PartDoc_FileSavePostNotify(ByVal saveType As Integer, ByVal FileName As String) As Integer

        If Not IsNothing(Me.userAddin) Then
            Try
                If Me.userAddin.AllowDocSavingInEvent Then
                    Me.userAddin.GetAutoExport.PrepareExport(saveType, FileName, ".sldprt", SwValues.swDocTYPE_e.swDocPART)
                End If
            Catch ex As Exception
                Me.iSwApp.SendMsgToUser2("Auto export failed for " & FileName & ": " & ex.Message, CInt(swMessageBoxIcon_e.swMbWarning), CInt(swMessageBoxBtn_e.swMbOk))
            End Try
        End If

    End Function
End Class
