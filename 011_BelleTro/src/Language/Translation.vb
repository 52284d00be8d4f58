Namespace BelleTro.Language
''' <summary>
''' The texts of the user interface by id, in German for a German UI culture and in English
''' otherwise (the library's ChangeCurrentLanguage sets the culture).
''' </summary>
Public Module Translation
    ''' <summary>
    ''' Each id keys both dictionaries below, so a new text needs a constant and an entry in each of
    ''' them. The numbers only have to be distinct.
    ''' </summary>
    Public Const sSearching As Integer = 1
    Public Const sFiles As Integer = 2
    Public Const sSearchForFolder As Integer = 3
    Public Const sSearchingFolders As Integer = 4
    Public Const sPleaseWait As Integer = 5
    Public Const sDataToCheck_Count As Integer = 6
    Public Const sSearchForFiles As Integer = 7
    Public Const sDemoVersion As Integer = 8
    Public Const sThereWasAProblemWithStartup As Integer = 9
    Public Const sCheckInstallation As Integer = 10

    ''' <summary>
    ''' English is used for every UI language other than German. Texts such as "Searching " end in a
    ''' space or colon, so text concatenated after them stays separated.
    ''' </summary>
    Private ReadOnly English As New Dictionary(Of Integer, String) From {
        {sSearching, "Searching "},
        {sFiles, "files:"},
        {sSearchForFolder, "Select folders"},
        {sSearchingFolders, "Searching folders"},
        {sPleaseWait, "Please wait..."},
        {sDataToCheck_Count, "Files to check: "},
        {sSearchForFiles, "Select files"},
        {sDemoVersion, " - Demo version"},
        {sThereWasAProblemWithStartup, "There was a problem at start-up: "},
        {sCheckInstallation, "Please check the installation"}}

    Private ReadOnly German As New Dictionary(Of Integer, String) From {
        {sSearching, "Suche "},
        {sFiles, "Dateien:"},
        {sSearchForFolder, "Ordner auswählen"},
        {sSearchingFolders, "Ordner werden durchsucht"},
        {sPleaseWait, "Bitte warten..."},
        {sDataToCheck_Count, "Zu prüfende Dateien: "},
        {sSearchForFiles, "Dateien auswählen"},
        {sDemoVersion, " - Demoversion"},
        {sThereWasAProblemWithStartup, "Beim Start ist ein Problem aufgetreten: "},
        {sCheckInstallation, "Bitte prüfen Sie die Installation"}}

    Public Function GetTranslationFor(ByVal id As Integer) As String
        ' The language is chosen again on each call from the two-letter code of the current UI
        ' culture. "de-DE", "de-AT" and "de-CH" all yield "de" and German, while "en-US" or
        ' "fr-FR" yield English.
        Dim texts As Dictionary(Of Integer, String) = If(Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName = "de", German, English)
        Dim text As String = ""
        ' An id missing from the chosen dictionary gives Nothing, because TryGetValue sets its out
        ' argument to the default when the key is absent.
        texts.TryGetValue(id, text)
        Return text
    End Function
End Module
End Namespace
