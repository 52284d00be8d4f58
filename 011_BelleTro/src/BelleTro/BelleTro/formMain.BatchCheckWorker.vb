' Runs a batch check of the files listed on the main form on a background worker, passing each
' file and one shared SolidWorks instance to the document worker. The instance is killed after a
' failed file and restarted every RestartSWCounter files. It is written back to the context on
' every exit so the caller can reuse it. Progress reaches the progress form through invoked label
' updates and through ReportProgress.
Imports System.ComponentModel
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports SolidWorksControl

Namespace BelleTro.BelleTro
Partial Public Class formMain
    Inherits System.Windows.Forms.Form

    Partial Friend NotInheritable Class BatchCheckWorker
        ''' <summary>
        ''' Progress dialog whose labels are updated through Invoke and whose BackgroundWorker
        ''' receives ReportProgress and is polled for cancellation.
        ''' </summary>
        Public _progressForm As FormProgress
        Public _swMajorVersion As Integer
        ''' <summary>
        ''' Holds only the last error, because each caught exception overwrites it, and the loop
        ''' goes on after a per-file error.
        ''' </summary>
        Public _errorMessage As String
        Public _checkContext As CheckContext

        Friend Sub DoWork(sender As Object, e As DoWorkEventArgs)
            ' Counts files since the last restart; setting it to RestartSWCounter makes the
            ' increment below trigger a restart.
            Dim restartCount As Integer = 0
            Dim fileIndex As Integer = 0
            Dim processedCount As Integer = 0

            Dim swApp As SldWorks = _checkContext._solidWorksApp 'reuse the sw instance so it doesn't open and close all the time. it also uses less mem.

            For Each fileName As String In _checkContext._owner.lbDataToCheck.Items
                ' Logged before the increment, so the log index is zero-based while
                ' ProcessDocuments receives the one-based index.
                SolidWorksLauncher.Log("File " & fileIndex.ToString() & " : " & fileName)
                fileIndex = fileIndex + 1

                ' Computed from files already finished, so the first file shows 0%;
                ' Convert.ToInt16 rounds the value, so 1 of 3 gives 33.
                Dim percentDone As Integer = System.Convert.ToInt16(processedCount / _checkContext._owner.lbDataToCheck.Items.Count * 100)

                _progressForm.status.Invoke(New StatusUpdate(
                    Sub()
                        'status message
                        If Not _checkContext._owner._onlyLoadingTimes Then
                            _progressForm.status2.Text = IO.Path.GetFileName(fileName)
                        End If
                        _progressForm.status.Text = "Checking file " & processedCount & " of " & _checkContext._owner.lbDataToCheck.Items.Count & " : " & percentDone & "%"
                    End Sub))

                ' fileIndex is already one-based here, so an unlicensed run stops before the sixth
                ' file and processes five.
                If _checkContext._owner.IsLicensed = False And fileIndex > 5 Then
                    Exit For
                End If

                Try
                    'Call the function that parses the document references.
                    If _checkContext._documentWorker.ProcessDocuments(_checkContext._allConfigurations, fileName, _checkContext._owner._rebuild,
                                                             _checkContext._owner._saveDocuments,
                                                             _checkContext._owner._onlyLoadingTimes,
                                                             _checkContext._owner._advancedBodyChecking,
                                                             _checkContext._owner._docHistory,
                                                             _checkContext._owner._featureHistory,
                                                             swApp, _swMajorVersion, restartCount,
                                                             _checkContext._massPropertiesTable, _checkContext._generalTable, _checkContext._docHistoryTable, _checkContext._featureHistoryTable,
                                                             fileIndex,
                                                             _progressForm, e, _checkContext._owner.GetDraveTraLibrary, _checkContext._owner._settings) = False Then
                        ' A False result kills every SLDWORKS process and drops the reference, so
                        ' the restart block below ends up with a new instance.
                        SolidWorksLauncher.KillProcessesByName("SLDWORKS")
                        swApp = Nothing
                        restartCount = _checkContext._owner._settings.RestartSWCounter
                    End If
                Catch ex As Exception
                    _errorMessage = "OnCheckDocuments: Error checking document: " & ex.Message
                End Try

                processedCount = processedCount + 1
                percentDone = System.Convert.ToInt16(processedCount / _checkContext._owner.lbDataToCheck.Items.Count * 100)

                ' With RestartSWCounter at 10, a restart happens after every tenth file; a counter
                ' of zero or less restarts after every file.
                restartCount = restartCount + 1
                If restartCount >= _checkContext._owner._settings.RestartSWCounter Then
                    restartCount = 0
                    Try
                        SolidWorksLauncher.RestartSolidWorks(_checkContext._isNewSession, _swMajorVersion, swApp)
                    Catch ex As Exception
                        _errorMessage = "OnCheckDocuments: Error restarting SolidWorks: " & ex.Message
                        _checkContext._solidWorksApp = swApp
                        Return
                    End Try

                    ' If no instance is held after the restart call, a new one is started; if that
                    ' fails, the run ends.
                    If IsNothing(swApp) Then
                        swApp = SolidWorksLauncher.StartSolidWorks(_checkContext._isNewSession, _swMajorVersion)
                        If IsNothing(swApp) Then
                            _errorMessage = "OnCheckDocuments: SolidWorks could not be started."
                            _checkContext._solidWorksApp = swApp
                            Return
                        End If
                    End If
                End If

                _progressForm.bw.ReportProgress(percentDone)
                ' Checked after each file; e.Result False marks a cancelled run, as opposed to
                ' True for a completed one.
                If _progressForm.bw.CancellationPending Then
                    e.Cancel = True
                    e.Result = False
                    _checkContext._solidWorksApp = swApp
                    Return
                End If
            Next

            _checkContext._solidWorksApp = swApp
            e.Result = True
        End Sub
    End Class

End Class
End Namespace
