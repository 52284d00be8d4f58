Imports System.IO

Partial Public Class Form_MainUpdateCutList
    ''' <summary>
    ''' Reads an integer from an ini file as GetPrivateProfileInt does (which Mono does not have):
    ''' section and key compared without case and surrounding blanks, the leading digits of the
    ''' value; the default when the file, section or key is missing.
    ''' </summary>
    Private Shared Function ReadIniInteger(ByVal section As String, ByVal key As String, ByVal defaultValue As Long, ByVal iniFile As String) As Long
        If Not File.Exists(iniFile) Then Return defaultValue
        Dim inSection As Boolean = False
        For Each line As String In File.ReadAllLines(iniFile)
            Dim text As String = line.Trim()
            If text.StartsWith("[") AndAlso text.EndsWith("]") Then
                inSection = String.Equals(text.Substring(1, text.Length - 2).Trim(), section.Trim(), StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso text.Contains("=") Then
                If String.Equals(text.Substring(0, text.IndexOf("=")).Trim(), key.Trim(), StringComparison.OrdinalIgnoreCase) Then
                    Dim value As String = text.Substring(text.IndexOf("=") + 1).Trim()
                    Dim digits As String = New String(value.TakeWhile(Function(c) Char.IsDigit(c) OrElse c = "-"c).ToArray())
                    Dim number As Long
                    Return If(Long.TryParse(digits, number), number, 0)
                End If
            End If
        Next
        Return defaultValue
    End Function
End Class
