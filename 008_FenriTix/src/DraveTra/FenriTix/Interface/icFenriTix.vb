' Exposes drawing export through IFenriTix by handing each call to a CFenriTix built around the
' SolidWorks application object passed to the constructor. Both overloads go to the same
' CFenriTix.ExportDrawing, and return False without calling it if no application object was given.
Imports FenriTix.DraveTra.FenriTix.Kernel
Imports FenriTix.DraveTra.FenriTix.CoreLibrary
Imports FenriTix.DraveTra.FenriTix.Mapper
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace DraveTra.FenriTix.Interface
Public Class icFenriTix : Implements IFenriTix

    ''' <summary>
    ''' Stays Nothing when the constructor receives Nothing, which is the case both export methods
    ''' check for.
    ''' </summary>
    Dim m_CFenriTix As CFenriTix = Nothing
    Dim m_swApp As Object = Nothing

    Public Sub New(ByVal swapp As Object, ByVal silent_batch_mode As Boolean)
        MyBase.New()
        If Not IsNothing(swapp) Then
            m_swApp = swapp
            m_CFenriTix = New CFenriTix(CType(swapp, SldWorks), Nothing)

        End If
    End Sub


#Region "IFenriTix Members"

    Public Function ExportDrawing(INIFilename As String) As Boolean Implements IFenriTix.ExportDrawing
        If Not IsNothing(m_CFenriTix) Then
            ' Passes True as bResetCompData.
            Return m_CFenriTix.ExportDrawing(INIFilename, True)
        Else

            Return False
        End If
    End Function

    Public Function ExportDrawing(INIFilename As String, bResetCompData As Boolean) As Boolean Implements IFenriTix.ExportDrawing
        If Not IsNothing(m_CFenriTix) Then
            Return m_CFenriTix.ExportDrawing(INIFilename, bResetCompData)
        Else

            Return False
        End If
    End Function

#End Region

End Class
End Namespace
