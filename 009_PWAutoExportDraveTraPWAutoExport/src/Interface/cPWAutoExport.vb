' Wraps a kernel export engine behind IPWAutoExport; Export loads INI settings, runs the main
' export, then exports referenced documents.
Imports PWAutoExport.DraveTra.PWAutoExport.Kernel

Namespace [Interface]
Public Class cPWAutoExport
	Implements IPWAutoExport

	Dim AutoExport As cAutoExport

	Public Sub New(swapp As Object, silent_batch_mode as Boolean)
        AutoExport = Nothing
		' Without an application object the engine stays Nothing, so every Export returns False.
		If IsNothing(swapp) = False Then
			AutoExport = New cAutoExport(swapp, silent_batch_mode, False)
		End If
	End Sub

	Public Function Export(ByVal INIFilename As String) As Boolean Implements IPWAutoExport.Export
		If IsNothing(AutoExport) = False Then
			AutoExport.GetOptions.readsettings(INIFilename)

			'FIRST IT STARTS THE AUTOMATIC PROCESS
			Dim res As Boolean = AutoExport.ExportNow()
			Dim ignorelist As New List(Of String)
			' And does not short-circuit, so referenced documents are exported even if the main
			' export failed.
			Return res And AutoExport.ExportAllRefDocuments(ignorelist)
		Else
			Return False
		End If
	End Function
End Class
End Namespace
