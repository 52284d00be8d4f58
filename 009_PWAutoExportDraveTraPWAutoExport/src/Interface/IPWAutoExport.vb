Imports System.Runtime.InteropServices

Namespace [Interface]
''' <summary>
''' What other programs call: export the active document as the given INI profile says.
''' </summary>
<ComVisible(True)>
Public Interface IPWAutoExport
	Function Export(ByVal INIFilename As String) As Boolean
End Interface
End Namespace
