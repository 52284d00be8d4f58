''' <summary>
''' The option names of the General key with the defaults the tool writes when they are missing.
''' </summary>
Public Module cGlobal
    ''' <summary>Value names under Software\(title)\General, by index (the names GetRegValues reads).</summary>
    Public ReadOnly sKeys_General() As String = {
        msMoveExcel, msCoSnyc, msMpSnyc, msPointsOnly, msSameSelect, msNumbering, msDrawTable, msLink,
        msAnchorCorner, msCoordSys, msSelectionMode, msColWiseTable,
        "RotX", "RotY", "RotZ", "DirX", "DirY", "DirZ", "DirAdditional", "", "",
        StringResources.StringLookup.GetString(1686),
        StringResources.StringLookup.GetString(1722), StringResources.StringLookup.GetString(1742),
        StringResources.StringLookup.GetString(1762), StringResources.StringLookup.GetString(1782),
        StringResources.StringLookup.GetString(1802), StringResources.StringLookup.GetString(1822),
        StringResources.StringLookup.GetString(1842), StringResources.StringLookup.GetString(1864),
        StringResources.StringLookup.GetString(1886), StringResources.StringLookup.GetString(1908),
        StringResources.StringLookup.GetString(1930), StringResources.StringLookup.GetString(1952),
        StringResources.StringLookup.GetString(1974), "", "",
        "TextSize", "TextBoundingText", "TextNoteText", msOutputFileFormat, "DefaultOrigin"}
    Public Const ffRotX As Double = 0
    Public Const ffRotY As Double = 0
    Public Const ffRotZ As Double = 0
    Public Const dirX As String = "X"
    Public Const dirY As String = "Y"
    Public Const dirZ As String = "Z"
    Public Const dirAdditional As String = ""
    Public Const sTextSize As String = "3.5"
    Public Const sTextBoundingText As String = ""
    Public Const sTextNoteText As String = ""
    ''' <summary>The stored file beside the document: Bracket.sldprt gives Bracket_Part.raw.</summary>
    Public Const sOutputFileFormat As String = "Filename_Document"
    Public Const sDefaultOrigin As String = "Origin"
End Module
