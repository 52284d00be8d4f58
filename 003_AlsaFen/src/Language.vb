''' <summary>
''' The texts of the options dialog, by key. A key without a text is returned as it is.
''' </summary>
Public Module Language
    ''' <summary>
    ''' Keys are matched case-sensitively. Some values are fragments joined around a path, for
    ''' example msgbox_workfolderwasnotadded, then the folder, then
    ''' msgbox_workfolderwasnotaddedytwo.
    ''' </summary>
    Private ReadOnly texts As New Dictionary(Of String, String) From {
        {"wfisactive", "Aktiv"},
        {"caption_folder", "Arbeitsordner"},
        {"caption_icludedsubdir", "Unterordner"},
        {"Path", "Pfad"},
        {"opt_wf_choosefolder", "Arbeitsordner wählen"},
        {"msgbox_workfolderwasnotadded", "Der Arbeitsordner "},
        {"msgbox_workfolderwasnotaddedytwo", " wurde noch nicht hinzugefügt. Jetzt hinzufügen?"},
        {"msgbox_warning", "Warnung"},
        {"msgbox_error", "Fehler"},
        {"apex", "Die Einstellungsdatei "},
        {"xml_errorloading", " konnte nicht geschrieben werden: "},
        {"xml_failtobackup", " konnte nicht gesichert werden nach "},
        {"xml_erroronsave", " konnte nicht gespeichert werden: "}
    }

    ''' <summary>
    ''' An unknown key comes back unchanged, so get_string("xyz") gives "xyz" and the key shows
    ''' instead of an error. A Nothing key throws from TryGetValue.
    ''' </summary>
    Public Function get_string(key As String) As String
        Dim text As String = Nothing
        If texts.TryGetValue(key, text) Then
            Return text
        End If
        Return key
    End Function
End Module
