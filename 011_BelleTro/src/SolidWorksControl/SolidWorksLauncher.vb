Imports SolidWorks.Interop.sldworks

Namespace SolidWorksControl
Friend Module SolidWorksLauncher
    Public Function KillProcessesByName(ByVal nomeProc As String) As Integer

        Dim pi As Process() = Nothing
        Dim i As Integer = 0
        ' A process that cannot be killed is skipped; the count of processes killed is returned.
        Try
            pi = Process.GetProcessesByName(nomeProc)
            If Not IsNothing(pi) Then
                For j As Integer = 0 To pi.Length - 1
                    Try
                        pi(j).Kill()
                        i += 1
                    Catch
                    End Try
                    pi(j) = Nothing
                Next
            End If

        Catch
        End Try
        Return i
    End Function


    ''' <summary>
    ''' Open a Solidworks session
    ''' </summary>
    ''' <param name="newSession">The ID of the new session.</param>
    ''' <returns></returns>
    Public Function StartSolidWorks(ByRef isNewSession As Boolean, ByVal newSession As Integer) As ISldWorks

        Log($"{"Start opening solidworks session"}")

        Dim mySwApp As ISldWorks = Nothing
        isNewSession = False

        If IsNothing(mySwApp) Then
            Try
                ' The number picks a versioned ProgID, e.g. 30 gives "Sldworks.application.30"; an
                ' empty server name means the local machine.
                mySwApp = CType(CreateObject("Sldworks.application." & newSession.ToString, ""), ISldWorks)
                isNewSession = True
            Catch
                mySwApp = Nothing
            End Try
        End If
        If Not IsNothing(mySwApp) Then
                mySwApp.Visible = True
                mySwApp.UserControl = True
            End If

        Return mySwApp
    End Function

    ''' <summary>
    ''' Close a Solidworks session
    ''' </summary>
    ''' <param name="curSW"></param>
    ''' <param name="checkKill">If true kill the solidworks process if present, false: the solidworks process will be killed by the caller</param>
    Public Sub CloseSolidWorks(ByVal curSW As ISldWorks, Optional ByVal checkKill As Boolean = True)

        Log($"{"Start closing solidworks session"}")
        If checkKill Then
            If Not IsNothing(curSW) Then
                Try
                    ' ExitApp runs on a worker so a hung call blocks for at most 3 minutes; on
                    ' timeout that task keeps running.
                    If Task.Run(Sub()
                                    Log("   Sending exit request to Solidworks")
                                    curSW.ExitApp()
                                    Log("   Solidworks exit request completed")
                                    curSW = Nothing
                                End Sub).Wait(TimeSpan.FromMinutes(3)) Then
                        Log($"   {"Closing Solidworks application"}")
                        System.Threading.Thread.Sleep(5000)
                    Else
                        Log($"   {"BLOCKED Closing Solidworks application, forcing kill"}")
                    End If

                Catch ex As Exception
                    Log($"   {"ERROR in closing Solidworks application: "} " & ex.Message)
                End Try
                ' Runs whether ExitApp finished, timed out or threw, and ends every SLDWORKS
                ' process on the machine, not only curSW's.
                Dim i As Integer = KillProcessesByName("SLDWORKS")
                If i > 0 Then
                    curSW = Nothing
                    Log($"   {"Solidworks process killed"} {i.ToString}")
                    System.Threading.Thread.Sleep(5000)
                End If
            End If
        End If
    End Sub
    Public Sub RestartSolidWorks(ByVal isNewSession As Boolean, ByVal newSession As Integer, ByRef curSW As ISldWorks)
        ' isNewSession is passed as checkKill, so a session this code did not create is never
        ' closed or killed before restarting.
        CloseSolidWorks(curSW, isNewSession)
        curSW = StartSolidWorks(isNewSession, newSession)
    End Sub

    Public Sub Log(ByVal message As String)


    End Sub

End Module
End Namespace
