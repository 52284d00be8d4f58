Namespace PWInspect
    Partial Public Class COptions
        ''' <summary>How the INI options store True and False.</summary>
        Private Const cBITo As String = "1"
        Private Const cBIToF As String = "0"

        ''' <summary>Values of OptAllSheets: the active sheet, all sheets in one plan, a plan per sheet.</summary>
        Public Enum SPBOptEnum
            ActiveSheet = 0
            SingleInspectionplan = 1
            SeveralInspectionplans = 2
        End Enum

        Private Function LoadINIFile(ByVal path As String) As Boolean
            Return m_DraveTraLibrary.LoadINIFile(path)
        End Function

        Private Function GetINIFileEntryValue(ByVal section As String, ByVal key As String) As String
            Return m_DraveTraLibrary.GetINIFileEntryValue(section, key)
        End Function

        Private Function GetDataPath(ByVal key As String, ByRef path As String) As Boolean
            Return m_DraveTraLibrary.GetDataPath(key, path)
        End Function
    End Class
End Namespace
