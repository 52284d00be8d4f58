Namespace PWInspect
Partial Public Class COptions
    'This object holds the plugin options

    'for Excel BOM and/or CSV in Word table
    'Optionen für die Darstellung der Balloon-Tabelle in Word oder das CSV-File
    Public Property OptUseWord As Boolean

    Public Property OptMaxExcelWordWindow As Boolean
    Public Property OptRowSortAscending As Boolean 'asc or desc
    Public Property OptRowSortByPOSCol As Boolean 'Sort by balloon no

    'for PDF
    'Optionen für das Balloon in der PDF (z.B.Typ, Größe)
    Public Property OptBalloonType As BALLOONTYPE
    Public Property OptPSAlign As Integer
    Public Property OptPSRotate As Boolean
    Public Property OptUseDocumentOutputFolder As Boolean
    Private _optOutputFolder As String

    Public Property OptOutputFolder As String
        Get
            Return _optOutputFolder
        End Get
        Set(value As String)
            If Not String.IsNullOrEmpty(value) Then
                ' Strips one trailing backslash only, so "C:\Out\" is stored as "C:\Out". Nothing
                ' and empty values are stored unchanged.
                If value.Substring(value.Length - 1, 1) = "\" Then
                    value = value.Substring(0, value.Length - 1)
                End If
            End If
            _optOutputFolder = value
        End Set
    End Property

    Public Property OptSearchOnCurrentSheet As Boolean
    Public Property OptSearchZoomToSelection As Boolean

    Private Function FileNameAppend(ByRef p_Filename As String) As String
        'Hängt .INI an wenn nötig   XE ".INI"
        If p_Filename Is Nothing Then
            Return ""
        End If

        ' The match is case-sensitive and accepts ".INI" anywhere in the name, not just at the
        ' end.
        If p_Filename.LastIndexOf(".INI") < 0 Then
            Return p_Filename & ".INI"
        End If

        Return p_Filename
    End Function

    Private Function NoNull(ByRef p_Str As String) As String
        'Macht aus Nothing einen leeren String   XE "Nothing"
        If p_Str Is Nothing Then
            Return ""
        End If

        Return p_Str
    End Function

    Private Function GetBoolCode(ByVal p_Condition As String) As Boolean
        GetBoolCode = True
        ' A missing or empty value reads as True. Only the exact cBIToF code gives False, and any
        ' other text counts as True.
        If p_Condition <> "" Then
            If p_Condition = cBIToF Then
                GetBoolCode = False
            End If
        End If
    End Function

    Private Function GetCodeBool(ByVal p_Value As Boolean) As String
        Select Case p_Value
            Case True
                GetCodeBool = cBITo
            Case Else
                GetCodeBool = cBIToF
        End Select
    End Function

    Public Sub readsettings(Optional ByVal INIFilename As String = "")
        ' Registry values load first, so a found INI file overrides them. A missing INI file is
        ' skipped without notice.
        GetReg()

        If Not String.IsNullOrEmpty(INIFilename) Then
            If IO.File.Exists(INIFilename) = True Then
                LoadOptionsFromUserFile(INIFilename)
            End If
        End If
    End Sub
End Class
End Namespace
