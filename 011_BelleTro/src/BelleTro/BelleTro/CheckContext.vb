Imports SolidWorks.Interop.sldworks

Namespace BelleTro.BelleTro
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' What one check run hands from RunDocumentCheck to the BatchCheckWorker: the form, the
    ''' document worker, the four result tables and the started application.
    ''' </summary>
    Partial Friend NotInheritable Class CheckContext
        Public _owner As formMain
        Public _documentWorker As ModelBatchProcessing.DocumentBatchWorker
        Public _allConfigurations As Boolean
        Public _generalTable As System.Data.DataTable
        Public _massPropertiesTable As System.Data.DataTable
        Public _docHistoryTable As System.Data.DataTable
        Public _featureHistoryTable As System.Data.DataTable
        Public _solidWorksApp As SldWorks
        Public _isNewSession As Boolean
    End Class

    ''' <summary>
    ''' Updates the progress labels on the UI thread.
    ''' </summary>
    Friend Delegate Sub StatusUpdate()

End Class
End Namespace
