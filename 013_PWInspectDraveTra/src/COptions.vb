' Holds the settings for an inspection run as plain fields behind read/write properties, together
' with the library interface passed to the constructor. Each annotation kind (dimensions, GTOL,
' text, surface finish, datums, datum targets, welds, OLE, blocks and hole tables) has an on/off
' flag, a companion Ask flag and a format string. Most properties store and return values
' unchanged. Only the block scale setter, the data-folder setter and the three general-tolerance
' class getters change values on the way in or out. The block scale setter parses text and feeds
' the numeric OptBlockScaleDec. The tolerance class getters depend on OptUseGenTol, so that flag
' decides whether their stored values can be read back.
Namespace PWInspect
    Partial Public Class COptions
        ''' <summary>
        ''' Assigned in the constructor and exposed read-only through GetDraveTraLibrary.
        ''' </summary>
        Private m_DraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary = Nothing

#Region "Options"

        'Dimension
        Private m_Dim As Boolean
        ''' <summary>
        ''' Each kind in this region is a pair: a main flag and an Ask flag. Neither has an
        ''' initializer, so both start False. No setter derives one from the other, so Ask can be
        ''' True while its main flag is False.
        ''' </summary>
        Private m_DimAsk As Boolean

        'GTOL
        Private m_GTOL As Boolean
        Private m_GTOLAsk As Boolean

        'Text
        Private m_Text As Boolean
        ''' <summary>
        ''' This starts True while m_Text and m_TextAsk start False. OptIgnoreDrivenNotes therefore
        ''' reads True on a new instance even though text elements are off. The value is stored
        ''' independently of both text flags.
        ''' </summary>
        Private m_IgnoreDrivenNotes As Boolean = True
        Private m_TextAsk As Boolean

        'SurfaceFinish 
        Private m_SurfaceFinish As Boolean
        Private m_SurfaceFinishAsk As Boolean

        'Datum
        Private m_Datum As Boolean
        Private m_DatumAsk As Boolean

        'Datum Target
        Private m_DatumTarget As Boolean
        Private m_DatumTargetAsk As Boolean

        'Weld 
        Private m_Weld As Boolean
        Private m_WeldAsk As Boolean

        'Ole
        Private m_Ole As Boolean
        Private m_OleAsk As Boolean

        'Block
        Private m_Block As Boolean
        Private m_BlockAsk As Boolean

        'Holetable
        Private m_Holetable As Boolean
        Private m_HoletableAsk As Boolean

        'Only Inspect dimension of types
        Private m_InspectionOnly As Boolean

        'Balloon
        Private m_BalloonType As BALLOONTYPE

        ' Nachkommastellen
        Private m_Decimals As Integer = 45

        Private m_OptionFlag1 As Boolean = True

        ' Sheets
        Private m_AllSheets As Integer = 0
        Private m_FindElementsOnSheet As Boolean = False
        Private m_ProcessViews As Boolean = False
        Private m_ShowBlocksInBrokenViews As Boolean = False

        Private m_OptionFlag2 As Boolean = True
        Private m_OptionString1 As String = ""

        'Use xls or just listing
        Private m_UseXLS As Boolean

        Private m_OptionFlag3 As Boolean
        Private m_OptionFlag4 As Boolean
        Private m_OptionFlag5 As Boolean = True
        Private m_OptionFlag6 As Boolean = True

        ' QDAS
        Private m_QDASExport As Boolean = False
        ''' <summary>
        ''' These start as an empty string rather than Nothing, so a new instance can be read and
        ''' compared without a null check. The setters below do not guard against Nothing, so a
        ''' caller can still store it.
        ''' </summary>
        Private m_QDASMappingFile As String = ""

        ' Export filenames
        Private m_QDASExportFilenameTemplate As String = ""
        Private m_ExcelExportFilenameTemplate As String = ""
        Private m_WordExportFilenameTemplate As String = ""

        ' Nur Tabelle oder auch Symbol
        Private m_SymbolOnly As Boolean = False
        ''' <summary>
        ''' This is stored independently of m_SymbolOnly. Neither setter clears the other, so both
        ''' can be True at once. A caller that needs them to exclude each other must enforce that
        ''' itself.
        ''' </summary>
        Private m_TableOnly As Boolean = False

        ''' <summary>
        ''' There is no initializer, so OptKeepNr reads False until it is assigned.
        ''' </summary>
        Private m_KeepNr As Boolean

        ' Offsets
        Private m_AlignXOffset As Double = 0
        ''' <summary>
        ''' Both offsets start at 0. Their setters accept any Double, including negative values,
        ''' with no range check.
        ''' </summary>
        Private m_AlignYOffset As Double = 0

        Private m_OptionFlag7 As Boolean = True
        Private m_OptionFlag8 As Boolean = True

#End Region


        ''' <summary>
        ''' Constructor
        ''' </summary>
        Public Sub New(ByVal DraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary)
            ' The reference is stored as given, with no check for Nothing, so GetDraveTraLibrary
            ' returns Nothing if Nothing was passed. The property exposing it is read-only, so the
            ' reference cannot be replaced through it.
            Me.m_DraveTraLibrary = DraveTraLibrary
        End Sub

        ''' <summary>
        ''' Get method for the library interface passed to the constructor.
        ''' </summary>
        ''' <returns>The DraveTraLibrary Interface</returns>
        Public ReadOnly Property GetDraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary
            Get
                ' This returns the same reference on every call. Nothing is created lazily here.
                Return Me.m_DraveTraLibrary
            End Get
        End Property


        ''' <summary>
        ''' Alignierung X-Punkt
        ''' </summary>
        Public Property OptAlignXOffset As Double
            Get
                Return m_AlignXOffset
            End Get
            Set(value As Double)
                m_AlignXOffset = value
            End Set
        End Property

        ''' <summary>
        ''' Alignierung Y-Punkt
        ''' </summary>
        Public Property OptAlignYOffset As Double
            Get
                Return m_AlignYOffset
            End Get
            Set(value As Double)
                m_AlignYOffset = value
            End Set
        End Property


        ''' <summary>
        ''' Versionswechsel = Werte aus XML übernehmen
        ''' </summary>
        Public Property OptKeepNr As Boolean
            Get
                Return m_KeepNr
            End Get
            Set(value As Boolean)
                m_KeepNr = value
            End Set
        End Property

#Region "Option Sheet"
        ''' <summary>
        ''' Alle Seiten der Zeichnung auflisten
        ''' </summary>
        Public Property OptAllSheets As Integer
            Get
                ' The value is an Integer rather than a Boolean and is passed through without a
                ' range check, so any value, including a negative one, is stored and returned as
                ' given.
                Return m_AllSheets
            End Get
            Set(value As Integer)
                m_AllSheets = value
            End Set
        End Property

        ''' <summary>
        ''' All OLE elements on the drawing sheet
        ''' </summary>
        Public Property OptFindElementsOnSheet As Boolean
            Get
                Return m_FindElementsOnSheet
            End Get
            Set(value As Boolean)
                ' The sheet and view flags in this region are plain stores with no interplay. For
                ' example, OptShowBlocksInBrokenViews can be True while OptProcessViews is False.
                m_FindElementsOnSheet = value
            End Set
        End Property

        ''' <summary>
        ''' Process views of the drawing seperate
        ''' </summary>
        Public Property OptProcessViews As Boolean
            Get
                Return m_ProcessViews
            End Get
            Set(value As Boolean)
                m_ProcessViews = value
            End Set
        End Property

        ''' <summary>
        ''' >Show blocks in broken views
        ''' </summary>
        Public Property OptShowBlocksInBrokenViews As Boolean
            Get
                Return m_ShowBlocksInBrokenViews
            End Get
            Set(value As Boolean)
                m_ShowBlocksInBrokenViews = value
            End Set
        End Property
#End Region


        ''' <summary>
        ''' Dezimal-Skalierung OSK
        ''' </summary>
        Public Property OptBlockScaleDec As Double
            Get
                ' The number is kept as text. CDbl parses m_BlockScaleDec with the current
                ' culture, matching the CStr in the setter, so a value round-trips as long as the
                ' culture stays the same. For example, under a comma-decimal culture, 1.5 is
                ' stored as "1,5" and CDbl reads it back as 1.5.
                Return CDbl(m_BlockScaleDec)
            End Get
            Set(value As Double)
                ' Set and get both depend on the current culture, because CStr and CDbl use it.
                ' The text written here is therefore only meant to be read back by the getter
                ' above.
                m_BlockScaleDec = CStr(value)
            End Set
        End Property
        ''' <summary>
        ''' Within this class, this field is written only by OptBlockScaleDec's setter.
        ''' OptBlockScale's setter calls that setter after a successful parse.
        ''' </summary>
        Private m_BlockScaleDec As String


        ''' <summary>
        ''' Skalierung OSK
        ''' </summary>
        Public Property OptBlockScale() As String
            Get
                ' Returns the normalized text from the last successful parse. If no parse has
                ' succeeded yet, it returns the initial "".
                Return m_BlockScale
            End Get
            Set(ByVal Value As String)
                ' Assigning Nothing makes Value.Replace throw, and the empty Catch swallows that
                ' exception. Nothing therefore leaves both the text and the number unchanged, just
                ' as a failed parse does.
                Try
                    ' This is stored only after the parse succeeds, so "1,5 " is kept as "1.5". If
                    ' the parse fails (for example on "" or "1:2"), this field keeps its old text
                    ' and OptBlockScaleDec keeps the previous number.
                    Dim scaleText As String = Value.Replace(",", ".").Trim()
                    ' InvariantCulture makes "." the only decimal separator, which is why commas
                    ' are replaced first. For example, "2,5" becomes "2.5" and parses as 2.5
                    ' whatever the machine's culture is.
                    OptBlockScaleDec = Convert.ToDouble(scaleText, Globalization.CultureInfo.InvariantCulture)
                    m_BlockScale = scaleText
                Catch ex As Exception
                End Try
            End Set
        End Property
        ''' <summary>
        ''' This starts as "" while OptBlockScaleDec has no value yet. The two fields only agree
        ''' after the first successful assignment through OptBlockScale.
        ''' </summary>
        Private m_BlockScale As String = ""

        ''' <summary>
        ''' Sortier-Reihenfolge
        ''' </summary>
        Public Property OptSortOrder() As String
            Get
                ' The sort order is kept as free text. It is not parsed or validated, so an empty
                ' string or Nothing comes back exactly as stored.
                Return m_SortOrder
            End Get
            Set(ByVal Value As String)
                m_SortOrder = Value
            End Set
        End Property
        Private m_SortOrder As String

        ''' <summary>
        ''' Allgemeintoleranz Linear
        ''' </summary>
        Public Property OptGenTolLinear() As String
            Get
                ' Unlike OptGenTolLinClass further down, this getter ignores OptUseGenTol and
                ' always returns the stored value. The same applies to OptGenTolAngular and
                ' OptGenTolRadChamfer.
                Return m_GenTolLinear
            End Get
            Set(ByVal Value As String)
                m_GenTolLinear = Value
            End Set
        End Property
        Private m_GenTolLinear As String

        ''' <summary>
        ''' Allgemeintoleranz Winkel
        ''' </summary>
        Public Property OptGenTolAngular() As String
            Get
                Return m_GenTolAngular
            End Get
            Set(ByVal Value As String)
                m_GenTolAngular = Value
            End Set
        End Property
        Private m_GenTolAngular As String

        ''' <summary>
        ''' Allgemeintoleranz Radien / Fasen
        ''' </summary>
        Public Property OptGenTolRadChamfer() As String
            Get
                Return m_GenTolRadChamfer
            End Get
            Set(ByVal Value As String)
                m_GenTolRadChamfer = Value
            End Set
        End Property
        Private m_GenTolRadChamfer As String

        ''' <summary>
        ''' Beschriftung NC Bohrtabelle
        ''' </summary>
        Public Property OptHoleTableFormat() As String
            Get
                ' Each format property stores its label text verbatim. None of them trims, parses
                ' or validates it, unlike OptBlockScale and OptDataFolder.
                Return m_HoleTableFormat
            End Get
            Set(ByVal Value As String)
                m_HoleTableFormat = Value
            End Set
        End Property
        Private m_HoleTableFormat As String

        ''' <summary>
        ''' Beschriftung Block
        ''' </summary>
        Public Property OptBlockFormat() As String
            Get
                Return m_BlockFormat
            End Get
            Set(ByVal Value As String)
                m_BlockFormat = Value
            End Set
        End Property
        Private m_BlockFormat As String

        ''' <summary>
        ''' Beschriftung OLE
        ''' </summary>
        Public Property OptOLEFormat() As String
            Get
                Return m_OLEFormat
            End Get
            Set(ByVal Value As String)
                m_OLEFormat = Value
            End Set
        End Property
        Private m_OLEFormat As String

        ''' <summary>
        ''' Beschriftung Datum
        ''' </summary>
        Public Property OptDatumFormat() As String
            Get
                Return m_DatumFormat
            End Get
            Set(ByVal Value As String)
                m_DatumFormat = Value
            End Set
        End Property
        Private m_DatumFormat As String

        ''' <summary>
        ''' Beschriftung Datumsziel
        ''' </summary>
        Public Property OptDatumTargetFormat() As String
            Get
                Return m_DatumTargetFormat
            End Get
            Set(ByVal Value As String)
                m_DatumTargetFormat = Value
            End Set
        End Property
        Private m_DatumTargetFormat As String

        ''' <summary>
        ''' Beschriftung Schweißsymbol
        ''' </summary>
        Public Property OptWeldFormat() As String
            Get
                Return m_WeldFormat
            End Get
            Set(ByVal Value As String)
                m_WeldFormat = Value
            End Set
        End Property
        Private m_WeldFormat As String


        ''' <summary>
        ''' Beschriftung OF
        ''' </summary>
        Public Property OptSFFormat() As String
            Get
                Return m_SFFormat
            End Get
            Set(ByVal Value As String)
                m_SFFormat = Value
            End Set
        End Property
        Private m_SFFormat As String

        ''' <summary>
        ''' Beschriftung Text
        ''' </summary>
        Public Property OptTextFormat() As String
            Get
                Return m_TextFormat
            End Get
            Set(ByVal Value As String)
                m_TextFormat = Value
            End Set
        End Property
        Private m_TextFormat As String

        ''' <summary>
        ''' Beschriftung GTOL
        ''' </summary>
        Public Property OptGTOLFormat() As String
            Get
                Return m_GTOLFormat
            End Get
            Set(ByVal Value As String)
                m_GTOLFormat = Value
            End Set
        End Property
        Private m_GTOLFormat As String

        ''' <summary>
        ''' Beschriftung Maß
        ''' </summary>
        Public Property OptDimFormat() As String
            Get
                Return m_DimFormat
            End Get
            Set(ByVal Value As String)
                m_DimFormat = Value
            End Set
        End Property
        Private m_DimFormat As String

        ''' <summary>
        ''' Tabelle anzeigen und Symbol verstecken
        ''' </summary>
        Public Property OptTableonly() As Boolean
            Get
                Return m_TableOnly
            End Get
            Set(ByVal Value As Boolean)
                m_TableOnly = Value
            End Set
        End Property

        ''' <summary>
        ''' Tabelle verstecken und Symbol anzeigen
        ''' </summary>
        Public Property OptSymbolonly() As Boolean
            Get
                Return m_SymbolOnly
            End Get
            Set(ByVal Value As Boolean)
                m_SymbolOnly = Value
            End Set
        End Property

        ''' <summary>
        ''' Pfad Datenbank
        ''' </summary>
        Public Property OptDataFolder() As String
            Get
                Return m_DataFolder
            End Get
            Set(ByVal Value As String)
                ' At most one trailing backslash is removed. "C:\Data\" becomes "C:\Data",
                ' "C:\Data\\" becomes "C:\Data\", and "\" becomes "". The empty check must come
                ' first, or Substring would get a start index of -1 and throw. Nothing also skips
                ' this branch, because VB's <> treats Nothing as equal to "", so Nothing is stored
                ' as is.
                If Value <> "" AndAlso Value.Substring(Value.Length - 1, 1) = "\" Then
                    Value = Value.Substring(0, Value.Length - 1)
                End If
                ' Only a backslash is stripped. A trailing forward slash or surrounding spaces
                ' stay in the stored path.
                m_DataFolder = Value
            End Set
        End Property
        Private m_DataFolder As String


        ''' <summary>
        ''' Layer-Name
        ''' </summary>
        Public Property OptLayerName() As String
            Get
                Return m_LayerName
            End Get
            Set(ByVal Value As String)
                m_LayerName = Value
            End Set
        End Property
        Private m_LayerName As String

        ''' <summary>
        ''' Layer-Color
        ''' </summary>
        Public Property OptLayerColor() As String
            Get
                Return m_LayerColor
            End Get
            Set(ByVal value As String)
                m_LayerColor = value
            End Set
        End Property
        Private m_LayerColor As String


        ''' <summary>
        ''' Excel-Template
        ''' </summary>
        Public Property OptXLSTemplate() As String
            Get
                ' Template paths are not normalized the way OptDataFolder is, so a trailing
                ' backslash or spaces remain in the stored value.
                Return m_XLSTemplate
            End Get
            Set(ByVal Value As String)
                m_XLSTemplate = Value
            End Set
        End Property
        Private m_XLSTemplate As String

        ''' <summary>
        ''' Word-Template
        ''' </summary>
        Public Property OptWordTemplate() As String
            Get
                Return m_WordTemplate
            End Get
            Set(ByVal Value As String)
                m_WordTemplate = Value
            End Set
        End Property
        Private m_WordTemplate As String

        ''' <summary>
        ''' Assoziative Bemaßung ausgeben
        ''' </summary>
        Public Property OptDim() As Boolean
            Get
                Return m_Dim
            End Get
            Set(ByVal Value As Boolean)
                m_Dim = Value
            End Set
        End Property

        ''' <summary>
        ''' Maßhilfslinien berücksichtigen
        ''' </summary>
        Public Property OptDimask() As Boolean
            Get
                Return m_DimAsk
            End Get
            Set(ByVal Value As Boolean)
                m_DimAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' Form- und Lagetoleranzen berücksichtigen
        ''' </summary>
        Public Property OptGTOL() As Boolean
            Get
                Return m_GTOL
            End Get
            Set(ByVal Value As Boolean)
                m_GTOL = Value
            End Set
        End Property

        ''' <summary>
        ''' Form- und Lagetoleranzen berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptGTOLask() As Boolean
            Get
                Return m_GTOLAsk
            End Get
            Set(ByVal Value As Boolean)
                m_GTOLAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' Textelemente berücksichtigen
        ''' </summary>
        Public Property OptText() As Boolean
            Get
                Return m_Text
            End Get
            Set(ByVal Value As Boolean)
                m_Text = Value
            End Set
        End Property

        'Ohne Bezeichnungen und Hinweise(z.B. Toleranzbrem.),abgeleitete Maße,Text in Maßi.

        ''' <summary>
        ''' Textelemente ohne Hinweise
        ''' </summary>
        Public Property OptIgnoreDrivenNotes() As Boolean
            Get
                Return m_IgnoreDrivenNotes
            End Get
            Set(ByVal Value As Boolean)
                m_IgnoreDrivenNotes = Value
            End Set
        End Property

        ''' <summary>
        ''' Textelemente berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptTextask() As Boolean
            Get
                Return m_TextAsk
            End Get
            Set(ByVal Value As Boolean)
                m_TextAsk = Value
            End Set
        End Property


        ''' <summary>
        ''' Rauheitssymbole berücksichtigen
        ''' </summary>
        Public Property OptSurfaceFinish() As Boolean
            Get
                Return m_SurfaceFinish
            End Get
            Set(ByVal Value As Boolean)
                m_SurfaceFinish = Value
            End Set
        End Property

        ''' <summary>
        ''' Rauheitssymbole berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptSurfaceFinishask() As Boolean
            Get
                Return m_SurfaceFinishAsk
            End Get
            Set(ByVal Value As Boolean)
                m_SurfaceFinishAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' Datumssymbole berücksichtigen
        ''' </summary>
        Public Property OptDatum() As Boolean
            Get
                Return m_Datum
            End Get
            Set(ByVal Value As Boolean)
                m_Datum = Value
            End Set
        End Property

        ''' <summary>
        ''' Datumssymbole berücksichtigen
        ''' </summary>
        Public Property OptDatumask() As Boolean
            Get
                Return m_DatumAsk
            End Get
            Set(ByVal Value As Boolean)
                m_DatumAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' Datumsziele berücksichtigen
        ''' </summary>
        Public Property OptDatumTarget() As Boolean
            Get
                Return m_DatumTarget
            End Get
            Set(ByVal Value As Boolean)
                m_DatumTarget = Value
            End Set
        End Property

        ''' <summary>
        ''' Datumsziele berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptDatumTargetAsk() As Boolean
            Get
                Return m_DatumTargetAsk
            End Get
            Set(ByVal Value As Boolean)
                m_DatumTargetAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' Schweißsymbole berücksichtigen
        ''' </summary>
        Public Property OptWeld() As Boolean
            Get
                Return m_Weld
            End Get
            Set(ByVal Value As Boolean)
                m_Weld = Value
            End Set
        End Property

        ''' <summary>
        ''' Schweißsymbole berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptWeldAsk() As Boolean
            Get
                Return m_WeldAsk
            End Get
            Set(ByVal Value As Boolean)
                m_WeldAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' OLE berücksichtigen
        ''' </summary>
        Public Property OptOle() As Boolean
            Get
                Return m_Ole
            End Get
            Set(ByVal Value As Boolean)
                m_Ole = Value
            End Set
        End Property

        ''' <summary>
        ''' OLE berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptOleask() As Boolean
            Get
                Return m_OleAsk
            End Get
            Set(ByVal Value As Boolean)
                m_OleAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' BOX berücksichtigen
        ''' </summary>
        Public Property OptBlock() As Boolean
            Get
                Return m_Block
            End Get
            Set(ByVal Value As Boolean)
                m_Block = Value
            End Set
        End Property

        ''' <summary>
        ''' BOX berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptBlockask() As Boolean
            Get
                Return m_BlockAsk
            End Get
            Set(ByVal Value As Boolean)
                m_BlockAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' Bohrtabelle(NC-Codes) berücksichtigen
        ''' </summary>
        Public Property OptHoletable() As Boolean
            Get
                Return m_Holetable
            End Get
            Set(ByVal Value As Boolean)
                m_Holetable = Value
            End Set
        End Property

        ''' <summary>
        ''' Bohrtabelle(NC-Codes) berücksichtigen (Online abfragen)
        ''' </summary>
        Public Property OptHoletableask() As Boolean
            Get
                Return m_HoletableAsk
            End Get
            Set(ByVal Value As Boolean)
                m_HoletableAsk = Value
            End Set
        End Property

        ''' <summary>
        ''' Nur Maße aus einer Typstatistik prüfen
        ''' </summary>
        Public Property OptInspectionOnly() As Boolean
            Get
                Return m_InspectionOnly
            End Get
            Set(ByVal Value As Boolean)
                m_InspectionOnly = Value
            End Set
        End Property

        ''' <summary>
        ''' Microsoft Office Butten anzeigen
        ''' </summary>
        Public Property OptUseXLS() As Boolean
            Get
                Return m_UseXLS
            End Get
            Set(ByVal Value As Boolean)
                m_UseXLS = Value
            End Set
        End Property


        ''' <summary>
        ''' QDAS - Ausgabe an/aus
        ''' </summary>
        Public Property OptQDASExport() As Boolean
            Get
                Return m_QDASExport
            End Get
            Set(ByVal Value As Boolean)
                ' This flag is stored independently of OptQDASMappingFile and
                ' OptQDASExportFilenameTemplate. Turning export on does not check that either of
                ' them has been set.
                m_QDASExport = Value
            End Set
        End Property


        ''' <summary>
        ''' QDAS Mppingvorlage
        ''' </summary>
        Public Property OptQDASMappingFile() As String
            Get
                Return m_QDASMappingFile
            End Get
            Set(ByVal Value As String)
                m_QDASMappingFile = Value
            End Set
        End Property


        ''' <summary>
        ''' Dateiname QDAS-Export
        ''' </summary>
        Public Property OptQDASExportFilenameTemplate() As String
            Get
                Return m_QDASExportFilenameTemplate
            End Get
            Set(ByVal Value As String)
                m_QDASExportFilenameTemplate = Value
            End Set
        End Property


        ''' <summary>
        ''' Dateiname Excel-Export
        ''' </summary>
        Public Property OptExcelExportFilenameTemplate() As String
            Get
                Return m_ExcelExportFilenameTemplate
            End Get
            Set(ByVal Value As String)
                m_ExcelExportFilenameTemplate = Value
            End Set
        End Property


        ''' <summary>
        ''' Dateiname Word-Export
        ''' </summary>
        Public Property OptWordExportFilenameTemplate() As String
            Get
                Return m_WordExportFilenameTemplate
            End Get
            Set(ByVal Value As String)
                m_WordExportFilenameTemplate = Value
            End Set
        End Property


        ''' <summary>
        ''' Allgemeintoleranzen verwenden
        ''' </summary>
        Public Property OptUseGenTol() As Boolean
            Get
                ' The three class getters below also read this flag. Changing it changes what they
                ' return without touching their stored values.
                Return m_UseGenTol
            End Get
            Set(ByVal Value As Boolean)
                m_UseGenTol = Value
            End Set
        End Property
        ''' <summary>
        ''' There is no initializer, so the flag starts False. On a new instance, the three
        ''' tolerance class getters therefore return "".
        ''' </summary>
        Private m_UseGenTol As Boolean

        ''' <summary>
        ''' Allgemeintoleranz Linear
        ''' </summary>
        Public Property OptGenTolLinClass() As String
            Get
                ' While general tolerances are off, the getter returns "", but the setter still
                ' writes the field. A class such as "m" set while the flag is off becomes visible
                ' as "m" as soon as OptUseGenTol turns True.
                If Me.OptUseGenTol Then
                    Return m_GenTolLinClass
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                ' The value is stored whatever OptUseGenTol holds, so the flag and the class can
                ' be set in either order.
                m_GenTolLinClass = Value
            End Set
        End Property
        ''' <summary>
        ''' There is no initializer. With OptUseGenTol True and no class ever set, the getter
        ''' returns Nothing rather than "", so callers should allow for both.
        ''' </summary>
        Private m_GenTolLinClass As String

        ''' <summary>
        ''' Allgemeintoleranz Radien / Fasen
        ''' </summary>
        Public Property OptGenTolRadChamferClass() As String
            Get
                ' This uses the same gate as OptGenTolLinClass: it returns "" while general
                ' tolerances are off.
                If Me.OptUseGenTol Then
                    Return m_GenTolRadChamferClass
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                m_GenTolRadChamferClass = Value
            End Set
        End Property
        Private m_GenTolRadChamferClass As String

        ''' <summary>
        ''' Allgemeintoleranz Winkel
        ''' </summary>
        Public Property OptGenTolAngClass() As String
            Get
                ' All three class getters check the same flag. A caller therefore sees either all
                ' three stored classes or three empty strings, never a mix.
                If Me.OptUseGenTol Then
                    Return m_GenTolAngClass
                Else
                    Return ""
                End If
            End Get
            Set(ByVal Value As String)
                ' As with the other two classes, the setter stores the value directly, with no
                ' validation of the class text.
                m_GenTolAngClass = Value
            End Set
        End Property
        Private m_GenTolAngClass As String

    End Class


End Namespace
