' Forwards table updates and deletions through the interface to one cTolTab held for the
' instance's lifetime. Update calls load options from the INI file, apply the anchor flag, then
' pass on the force flag and coordinates.
Imports PWToleranceTable.DraveTra.PWToleranceTable.Kernel

Namespace PWToleranceTable.DraveTra.PWToleranceTable.[Interface]
    Public Class cPWToleranceTable
        Implements IPWToleranceTable

        ''' <summary>
        ''' Stays Nothing when the constructor gets no swapp, so every method then returns False and
        ''' does nothing.
        ''' </summary>
        Private TolTableObj As cTolTab = Nothing

        Public Sub New(swapp As Object, silent_batch_mode As Boolean)
            If (Not IsNothing(swapp)) Then
                TolTableObj = New cTolTab(swapp, silent_batch_mode, False)
            End If
        End Sub

        Public Function UpdateCurrentSheet(ByVal INIFilename As String, ByVal forceupdate As Boolean, UseAnchor As Boolean, x As Double, y As Double) As Boolean Implements IPWToleranceTable.UpdateCurrentSheet
            If (Not IsNothing(TolTableObj)) Then
                ' Options are reread on each call, so this INI file governs this update; the
                ' anchor flag is set afterwards, so the argument is applied last.
                TolTableObj.getoptions.readOptions(INIFilename)
                TolTableObj.getoptions.OptUseAnchor = UseAnchor
                Return TolTableObj.checkforupdate(forceupdate, x, y)
            Else
                Return False
            End If
        End Function

        Public Function UpdateAllSheets(ByVal INIFilename As String, ByVal forceupdate As Boolean, UseAnchor As Boolean, x As Double, y As Double) As Boolean Implements IPWToleranceTable.UpdateAllSheets
            If (Not IsNothing(TolTableObj)) Then
                TolTableObj.getoptions.readOptions(INIFilename)
                TolTableObj.getoptions.OptUseAnchor = UseAnchor
                ' Same sequence as UpdateCurrentSheet, but for every sheet.
                Return TolTableObj.updateallsheets(forceupdate, x, y)
            Else
                Return False
            End If
        End Function

        Public Function DeleteTable(bAllSheets As Boolean) As Boolean Implements IPWToleranceTable.DeleteTable
            If (Not IsNothing(TolTableObj)) Then
                ' No options are read before deleting.
                Return TolTableObj.DeleteTable(bAllSheets)
            Else
                Return False
            End If
        End Function
    End Class
End Namespace
