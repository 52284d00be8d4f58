' Loads the add-in's saved settings from an open registry key into the shared Settings fields and
' writes defaults for any values that are absent; a small helper also lists the files in one
' folder. GetRegValues first reads each setting, using an in-code default when the value is
' missing. It then takes one snapshot of the value names and writes defaults for names not yet
' present, so later runs find stored values. Value names and most string defaults come from
' StringResources.StringLookup by numeric id, so a setting only round-trips if its read and its
' write use the same id. ctRegKey must be open, and writable whenever a value is missing, and
' _solidWorksApp must be set before GetRegValues runs.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class CoordTool
#Region "COMMENT: Eigene Register-Class"

  ''' <summary>
  ''' reads and writes the registry values of PWCoordtool from/to the registry
  ''' </summary>
  Public Sub GetRegValues()
    ' Holds the value names that existed before any default was written; it is filled only after
    ' all reads are done.
    Dim allRegEntries As String()

    ' RegistryKey.GetValue returns the given default only when the name is absent. A present value
    ' goes through CBool, so a stored string that is neither True/False text nor a number throws
    ' and ends the whole load.
    Settings.bExcel = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(942), False))
    Settings.bExtEdge = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(974), False))
    Settings.bEdgeMidpoint = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(2404), False))
    Settings.bFilter = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1010), False))
    Settings.bSameSelect = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1044), False))
    Settings.bLinkToAnchor = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(2440), False))
    ' Numbering and table output default to True, unlike the other flags read so far.
    Settings.bNum = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1132), True))
    Settings.bTable = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1160), True))
    ' CShort throws OverflowException if the stored number lies outside -32768..32767, for example
    ' a DWORD of 40000.
    Settings.iAnchorCorner = CShort(ctRegKey.GetValue(StringResources.StringLookup.GetString(1226), 0))
    Settings.iAnzeige = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1272), 0))
    ' The default here is the integer 0, which CBool turns into False; a stored DWORD of 1 gives
    ' True.
    Settings.bSelectionMode = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1334), 0))
    Settings.bColWiseTable = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1304), 0))
    ' Each column caption falls back to a second resource string when absent, and the seeding
    ' block below writes the same id pair, for example 1364 with 1384 for the first caption.
    Settings.sTableC1 = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1364), StringResources.StringLookup.GetString(1384)))
    Settings.sTableC2 = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1392), StringResources.StringLookup.GetString(1412)))
    Settings.sTableC3 = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1442), StringResources.StringLookup.GetString(1462)))
    Settings.sTableC4 = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1492), StringResources.StringLookup.GetString(1512)))
    Settings.sTableC5 = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1542), StringResources.StringLookup.GetString(1562)))
    Settings.sTableC6 = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1598), StringResources.StringLookup.GetString(1618)))
    Settings.sTableC7 = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1628), StringResources.StringLookup.GetString(1648)))
    ' Character height defaults to 14, the first width to 20 and the other widths to 40. These
    ' numbers are repeated in the seeding block, so a change must be made in both places.
    Settings.iTableCharHeight = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1686), 14))
    Settings.bTableV2 = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1722), False))
    Settings.bTableV3 = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1742), False))
    Settings.bTableV4 = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1762), False))
    Settings.bTableV5 = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1782), False))
    Settings.bTableV6 = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1802), False))
    Settings.bTableV7 = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(1822), False))
    Settings.iTableWH1 = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1842), 20))
    Settings.iTableWH2 = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1864), 40))
    Settings.iTableWH3 = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1886), 40))
    Settings.iTableWH4 = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1908), 40))
    Settings.iTableWH5 = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1930), 40))
    Settings.iTableWH6 = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1952), 40))
    Settings.iTableWH7 = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(1974), 40))
    Settings.sFormat = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(1996), StringResources.StringLookup.GetString(2028)))
    Settings.sExcelVorlage = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(2104), StringResources.StringLookup.GetString(2134)))
    Settings.sOutputFileFormat = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(2186), StringResources.StringLookup.GetString(2238)))
    Settings.iTableRowHeight = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(2486), 30))
    ' The template falls back to a fixed literal rather than a resource string, and the seeding
    ' step writes the same literal, so both paths agree.
    Settings.sTableTemplate = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(2520), "jQueryUIDBNotCreatedException"))
    ' When absent, these two flags take the application's current user preference toggles, so a
    ' first run mirrors the present display settings. The toggle is queried even when the value
    ' exists, because VB evaluates the default argument before GetValue is called.
    Settings.bDisplayCoordSystems = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(2552), _solidWorksApp.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems)))
    Settings.bDisplayRefPoints = CBool(ctRegKey.GetValue(StringResources.StringLookup.GetString(2594), _solidWorksApp.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints)))
    ' The stored number is cast to NumberFormats_e without a range check, so an integer that
    ' matches no member still gives that numeric enum value.
    Settings.eNumberFormat = CType(CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(2298), NumberFormats_e.NUMBER)), NumberFormats_e)
    Settings.iStepSize = CInt(ctRegKey.GetValue(StringResources.StringLookup.GetString(2630), 1))
    Settings.sSelectionFilter = CStr(ctRegKey.GetValue(StringResources.StringLookup.GetString(2332), StringResources.StringLookup.GetString(2366)))

    ' GetValueNames is read once, after all reads. The SetValue calls below do not refresh this
    ' array, which works because each name is checked only once.
    allRegEntries = ctRegKey.GetValueNames

    ' Each missing name gets a default, so the next call finds a stored value. Contains is the
    ' LINQ extension using ordinal, case-sensitive string equality. SetValue stores a Boolean as
    ' the string True or False and an Integer as a DWORD, and the reads above convert both forms
    ' back through CBool and CInt.
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(942)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(942), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(974)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(974), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1010)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1010), False)
    ' This id and 1192 are seeded here but not read into Settings in this method.
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1086)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1086), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1132)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1132), True)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1160)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1160), True)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1192)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1192), False)
    ' Written as an Int32 DWORD 0; the read above narrows it with CShort.
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1226)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1226), 0)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1272)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1272), 0)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1304)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1304), 0)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1334)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1334), 0)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1364)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1364), StringResources.StringLookup.GetString(1384))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1392)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1392), StringResources.StringLookup.GetString(1412))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1442)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1442), StringResources.StringLookup.GetString(1462))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1492)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1492), StringResources.StringLookup.GetString(1512))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1542)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1542), StringResources.StringLookup.GetString(1562))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1598)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1598), StringResources.StringLookup.GetString(1618))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1628)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1628), StringResources.StringLookup.GetString(1648))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1686)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1686), 14)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1722)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1722), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1742)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1742), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1762)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1762), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1782)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1782), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1802)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1802), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1822)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1822), False)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1842)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1842), 20)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1864)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1864), 40)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1886)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1886), 40)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1908)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1908), 40)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1930)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1930), 40)

    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1952)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1952), 40)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1974)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1974), 40)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(1996)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(1996), StringResources.StringLookup.GetString(2028))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(2486)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(2486), 30)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(2520)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(2520), "jQueryUIDBNotCreatedException")
    ' Stores the current preference toggle as a Boolean string. From then on the registry value,
    ' not the live preference, decides this setting.
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(2552)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(2552), _solidWorksApp.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayCoordinateSystems))
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(2594)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(2594), _solidWorksApp.GetUserPreferenceToggle(swUserPreferenceToggle_e.swDisplayReferencePoints))
    ' Seeded as the integer 0, while the read above falls back to NumberFormats_e.NUMBER; once
    ' written, the stored 0 is what later reads cast to the enum.
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(2298)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(2298), 0)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(2630)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(2630), 1)
    If Not allRegEntries.Contains(StringResources.StringLookup.GetString(2332)) Then ctRegKey.SetValue(StringResources.StringLookup.GetString(2332), StringResources.StringLookup.GetString(2366))
  End Sub

#End Region

  ''' <summary>
  ''' Returns the full paths of the files in directoryPath that match a wildcard filter such as
  ''' *.txt, without searching subfolders.
  ''' </summary>
  Public Function GetFiles(directoryPath As String, filter As String) As IList(Of String)
    Dim files As New List(Of String)
    ' Any exception from Directory.GetFiles is swallowed after logging, for example a missing
    ' folder, denied access, or a bad path or pattern. Because AddRange never ran, the caller gets
    ' an empty list, never Nothing.
    Try
      files.AddRange(System.IO.Directory.GetFiles(directoryPath, filter, System.IO.SearchOption.TopDirectoryOnly))
    Catch ex As Exception
      ' Writes to the console rather than raising; the failing path is passed as the only argument
      ' of the resource format string.
      Console.WriteLine(String.Format(StringResources.StringLookup.GetString(2662), directoryPath))
    End Try
    Return files
  End Function
End Class
