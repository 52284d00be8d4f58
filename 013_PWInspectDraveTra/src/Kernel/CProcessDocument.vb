' Holds the state for processing one open document in the CAD host: the application, the model
' document, its math utility, the options and the general tolerance tables. Both constructors
' check their options object and then pass everything to Init. Init validates the document,
' records its type, reads the decimal separators and initialises the tolerance tables from the
' current options. CurrentOptions uses the recorded document type to pick which options object
' later code reads. The remaining members are shared helpers: vector arithmetic on three-element
' arrays, the selection filter test, sketch layer switching and sheet scale lookup.
Imports System.Math
Imports PWInspect.DraveTra.ToleranceTables
Imports PWInspect.DraveTra.GeneralToleranceTables
Imports PWInspect.DraveTra.LibraryClass
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports PWInspect.DraveTra.My.Resources
Imports PWInspect.Connect3D
Imports PWInspect.Connect3D.cOCXConnection
Imports SolidWorksTools.File
Imports PWInspect.DraveTra.PropertyTables
Imports System.Drawing

Imports SolidWorksTools


Namespace PWInspect.Kernel
    ''' <summary>
    ''' Klasse die alle Elemente zusammen fügt
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class CProcessDocument

#Region "Deklarations"
        ''' <summary>
        ''' Host application, active document and the host's math utility. Init sets all three and
        ''' throws before any host call if the application or document is Nothing.
        ''' </summary>
        Private m_swApp As ISldWorks = Nothing
        Private m_swDoc As ModelDoc2 = Nothing
        Private m_swMath As MathUtility = Nothing

        ' these should be passed to child classes
        Private ReadOnly m_Options As COptions = Nothing
        ''' <summary>
        ''' Exactly one of m_Options and m_OptionsModel is non-null, depending on which constructor
        ''' ran. Because they are ReadOnly, only a constructor can assign them, so the constructors
        ''' set them rather than Init.
        ''' </summary>
        Private ReadOnly m_OptionsModel As COptionsModel = Nothing

        ''' <summary>
        ''' Holds the swDocumentTypes_e value read in Init. Only part, assembly and drawing pass the
        ''' check there, and CurrentOptions switches on this value.
        ''' </summary>
        Private m_DocType As Integer = 0

        'Kapseln der Balloons, Arrows für das Positionieren
        Private m_cBalloons As CExcelDocument = Nothing
        Private m_cArrows As CWordDocument = Nothing
        ''' <summary>
        ''' Copied from the IsLicensed constructor argument in Init and read through IsOptimized.
        ''' </summary>
        Private _bIsOptimized As Boolean = False
        Private m_swAddin As SwAddin = Nothing
        Private _QDAS As cQDAS = Nothing


        Private m_bSilent As Boolean = False
        Private m_bCancelAsk As Boolean = False 'Wird beim Abbrechen des Nutzers in True gesetzt, der Nutzer wird dann bei der nächsten CancelDlg-Abfrage gefragt ob der Vorgang abgebrochen werden soll
        Private m_iNewPSIndex As Integer = 1
        Private m_iNewPSWordIndex As Integer = 1
        Private m_bIsOutlinesInitActive As Boolean = False 'wird mit true belegt wenn die Methode CreateDriveOutlines läuft. Grund: Multi threading

        'Bemaßungselemente 
        Private m_sBalloonname As String = "" 'Standard Ballon einfach. Umdefinierung vom Nutzer
        Private m_sArrowname As String = "" 'Standard Pfeilbezeichnung. Umdefinierung durch den Nutzer.
        Private m_sStyleFile As String = "" 'SW-Style-Datei aus der die Styles gelesen werden.
        Private m_sStylename As String = "" 'Name für die Pfeilbezeichnung. Kann von Nutzer umdefiniert werden
        Private m_OPK_PrgLevel As Integer = 0 'OnePageKonverter
        ''' <summary>
        ''' Both separators start from the same stored string and are replaced in Init: s_Dcu by the
        ''' culture's decimal separator, and s_DCd by either that or a host preference.
        ''' </summary>
        Private s_DCd As String = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16928)
        Private s_Dcu As String = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16928)
        Private m_GeneralTableTolerances As CGeneralTolTables = Nothing
        ''' <summary>
        ''' VB array bounds are inclusive, so this array is 18 rows by 2 columns and aZoneNumbers
        ''' below is 13 by 2. FillZoneSymbols is called as the last step of Init.
        ''' </summary>
        Private aZoneSymbols(17, 1) As String
        Private aZoneNumbers(12, 1) As String
        Private iCenterMark(,) As Integer = Nothing

        Private aSavedListOfKaZones(,) As String = Nothing

        Private SortListOfKaZones(,) As String = Nothing
        Private SortListOfKaGridZonePointer(,) As Integer = Nothing

        ''' <summary>
        ''' Nothing unless a list is passed to the drawing-options constructor; the model-options
        ''' constructor always passes Nothing.
        ''' </summary>
        Private m_ListDrawingViews As List(Of View) = Nothing 'Liste der zu bearbeitenden Zeichnungsansichten
#End Region

#Region "Vector"
        ''' <summary>
        ''' Bildet den Vektor von point1 nach point2
        ''' </summary>
        Public Shared Sub CreateVector(ByRef point1() As Double, ByRef point2() As Double, ByRef vector() As Double)
            ' Writes point2 minus point1 component by component into the caller's preallocated
            ' array, using indices 0 to 2 only, e.g. (1,2,3) to (4,6,3) gives (3,4,0).
            Dim i As Integer
            For i = 0 To 2
                vector(i) = point2(i) - point1(i)
            Next i
        End Sub

        ''' <summary>
        ''' Normiert den Vektor auf die Länge 1
        ''' </summary>
        Public Shared Sub NormalizeVector(ByRef vector() As Double)
            ' Divides each component by the Euclidean length, e.g. (3,4,0) has length 5 and
            ' becomes (0.6,0.8,0). When IsNumericNull(dLength) is true, the vector is left exactly
            ' as passed.
            Dim dLength As Double = LengthVector(vector)
            If Not IsNumericNull(dLength) Then
                Dim i As Integer
                For i = 0 To 2
                    vector(i) = vector(i) / dLength
                Next i
            End If
        End Sub

        ''' <summary>
        ''' Kreuzprodukt c = a x b
        ''' </summary>
        Public Shared Sub CrossProduct(ByRef a() As Double, ByRef b() As Double, ByRef c() As Double)
            ' Right-handed cross product, e.g. (1,0,0) x (0,1,0) = (0,0,1). c must be a separate
            ' array from a and b, because c(0) is written before a(0) and b(0) are read again for
            ' c(1) and c(2).
            c(0) = a(1) * b(2) - a(2) * b(1)
            c(1) = a(2) * b(0) - a(0) * b(2)
            c(2) = a(0) * b(1) - a(1) * b(0)
        End Sub

        ''' <summary>
        ''' Länge des Vektors
        ''' </summary>
        Public Shared Function LengthVector(ByRef vector() As Double) As Double
            ' Uses only the first three components, e.g. (3,4,0) gives 5.
            LengthVector = Sqrt(vector(0) * vector(0) + vector(1) * vector(1) + vector(2) * vector(2))
        End Function

        ''' <summary>
        ''' Abstand des Punktes rQ von der Geraden durch r1 mit der Richtung a
        ''' </summary>
        Public Shared Function DistancePointLine(ByRef rQ() As Double, ByRef a() As Double, ByRef r1() As Double) As Double
            ' Computes |a x (rQ - r1)| / |a|, so a need not have unit length. Example: r1 at the
            ' origin, a = (2,0,0) and rQ = (3,4,0) give the cross product (0,0,8), length 8,
            ' divided by 2 = 4. A zero direction a gives 0/0, which is NaN in Double arithmetic.
            Dim vR1Q(2) As Double
            Dim vCross(2) As Double
            CreateVector(r1, rQ, vR1Q)
            CrossProduct(a, vR1Q, vCross)
            DistancePointLine = LengthVector(vCross) / LengthVector(a)
        End Function
#End Region

        ''' <summary>
        ''' Constructor for derived class
        ''' </summary>
        ''' <param name="oSwApp"></param>
        ''' <param name="oModelDoc"></param>
        ''' <param name="useraddin"></param>
        ''' <param name="bSilent"></param>
        ''' <param name="oOptions"></param>
        ''' <param name="ListDrawingViews"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal oSwApp As ISldWorks, ByVal oModelDoc As ModelDoc2, ByVal useraddin As SwAddin, ByVal bSilent As Boolean, ByVal oOptions As COptions, oGeneralTolTables As CGeneralTolTables, IsLicensed As Boolean, Optional ByVal ListDrawingViews As List(Of View) = Nothing)

            ' m_OptionsModel is cleared so CurrentOptions can only return m_Options for this
            ' instance. A Nothing options object is rejected before Init makes any host call.
            m_Options = oOptions
            m_OptionsModel = Nothing
            If IsNothing(m_Options) Then Throw New Exception(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16934))

            Init(oSwApp, oModelDoc, useraddin, bSilent, oGeneralTolTables, IsLicensed, ListDrawingViews)

        End Sub

        ''' <summary>
        ''' Constructor for Options-MOdel
        ''' </summary>
        ''' <param name="oSwApp"></param>
        ''' <param name="oModelDoc"></param>
        ''' <param name="useraddin"></param>
        ''' <param name="bSilent"></param>
        ''' <param name="oOptionsModel"></param>
        ''' <remarks></remarks>
        Public Sub New(ByVal oSwApp As ISldWorks, ByVal oModelDoc As ModelDoc2, ByVal useraddin As SwAddin, ByVal bSilent As Boolean, ByVal oOptionsModel As COptionsModel, oGeneralTolTables As CGeneralTolTables, IsLicensed As Boolean)
            ' Mirrors the drawing-options constructor with the roles swapped, and it never keeps a
            ' drawing view list.
            m_Options = Nothing
            m_OptionsModel = oOptionsModel
            If IsNothing(m_OptionsModel) Then Throw New Exception(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17020))

            Init(oSwApp, oModelDoc, useraddin, bSilent, oGeneralTolTables, IsLicensed, Nothing)

        End Sub

        ''' <summary>
        ''' Shared setup for both constructors. The order matters: CurrentOptions depends on
        ''' m_DocType, and the tolerance table initialisation needs both CurrentOptions and the
        ''' GeneralTolTables field, so all of them must be set before that call.
        ''' </summary>
        Private Sub Init(ByVal oSwApp As ISldWorks, ByVal oModelDoc As ModelDoc2, ByVal useraddin As SwAddin, ByVal bSilent As Boolean, ByVal oGeneralTolTables As CGeneralTolTables, IsLicensed As Boolean, ListDrawingViews As List(Of View))

            ' Fields are stored before validation. If a check below throws, the constructor fails
            ' and the caller never receives the instance.
            m_swApp = oSwApp
            m_swDoc = oModelDoc
            m_swAddin = useraddin
            m_bSilent = bSilent
            m_ListDrawingViews = ListDrawingViews

            If IsNothing(m_swApp) Then Throw New Exception(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17098))
            If IsNothing(m_swDoc) Then Throw New Exception(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17154))

            ' Reached only after m_swApp is known to be non-null.
            m_swMath = CType(m_swApp.GetMathUtility, MathUtility)

            _bIsOptimized = IsLicensed


            ' Read through IModelDoc2. The type decides which documents are accepted and which
            ' options object CurrentOptions returns.
            m_DocType = CType(m_swDoc, IModelDoc2).GetType

            ' VB's And does not short-circuit, but all three comparisons are free of side effects,
            ' so this simply throws when the type matches none of the three.
            If Not m_DocType = swDocumentTypes_e.swDocPART And Not m_DocType = swDocumentTypes_e.swDocASSEMBLY And Not m_DocType = swDocumentTypes_e.swDocDRAWING Then
                Throw New Exception(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17206))
            End If
            ' Documents opened view-only are refused with a resource message before any settings
            ' are read.
            If m_swDoc.IsOpenedViewOnly() = True Then
                Throw New Exception(My.Resources.MSGQUICKVIEWMODEACTIVE)
            End If
            Dim thisRevision As String
            thisRevision = swApp().RevisionNumber
            ' InStr is 1-based and Left takes that many characters, so the separator itself is
            ' kept. If the separator is not found, Left returns an empty string, which Val reads as 0.
            m_OPK_PrgLevel = Val(Left(thisRevision, InStr(thisRevision, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16694))))

            ' Culture dependent, e.g. a comma under a German culture and a point under an English
            ' one.
            s_Dcu = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

            ' When host preference toggle 82 is set, the document separator follows the culture.
            ' Otherwise it comes from host string preference 46, so s_DCd can differ from s_Dcu.
            If swApp().GetUserPreferenceToggle(82) = True Then
                s_DCd = Me.s_Dcu
            Else
                s_DCd = swApp().GetUserPreferenceStringValue(46)
            End If


            ' Must come before the next call, which reaches the tables through the
            ' GeneralTolTables property; a Nothing tables argument fails there.
            m_GeneralTableTolerances = oGeneralTolTables

            ' The six option values are read late bound through CurrentOptions, which returns
            ' m_Options only for drawings. A drawing therefore needs the COptions constructor, and
            ' a part or assembly needs the COptionsModel constructor.
            GeneralTolTables.Init(CurrentOptions().OptGenTolLinear, CurrentOptions().OptGenTolLinClass, CurrentOptions().OptGenTolRadChamfer, CurrentOptions().OptGenTolRadChamferClass, CurrentOptions().OptGenTolAngular, CurrentOptions().OptGenTolAngClass)


            ' Runs last, after the options, separators and tolerance tables are in place.
            Call FillZoneSymbols()


        End Sub

#Region "Property"
        ''' <summary>
        ''' Zeigt oder nicht zeigt Lizensierungsabfrage an.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Silent() As Boolean
            Get
                Return m_bSilent
            End Get
        End Property

        ''' <summary>
        ''' Wöhnlicher Schalter für die Abfrage, ob eine Aktion abzubrechen ist
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CancelAsk() As Boolean
            Get
                Return m_bCancelAsk
            End Get
            Set(ByVal value As Boolean)
                m_bCancelAsk = value
            End Set
        End Property

        ''' <summary>
        ''' Lesung und Setzen der Property Using
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PSNewIndex() As Integer
            Get
                ' Starts at 1; this class only stores the value and does not change it itself.
                Return m_iNewPSIndex
            End Get
            Set(ByVal value As Integer)
                m_iNewPSIndex = value
            End Set
        End Property

        ''' <summary>
        ''' Lesung und Setzen der Property Using
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PSNewWordIndex() As Integer
            Get
                Return m_iNewPSWordIndex
            End Get
            Set(ByVal value As Integer)
                m_iNewPSWordIndex = value
            End Set
        End Property

        ''' <summary>
        ''' Wenn false sagt aus, dass aktuell FillBallonsAndLeaders nicht ausgeführt wird.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Property OutlinesInitActive As Boolean
            Get
                Return m_bIsOutlinesInitActive
            End Get
            Set(ByVal value As Boolean)
                m_bIsOutlinesInitActive = value
            End Set
        End Property

        Private ReadOnly Property swApp() As ISldWorks
            Get
                Return m_swApp
            End Get
        End Property

        Private ReadOnly Property swDoc() As ModelDoc2
            Get
                Return m_swDoc
            End Get
        End Property

        Private ReadOnly Property CurrentOptions() As Object
            Get
                ' Drawings get m_Options and the other accepted types get m_OptionsModel. The
                ' result is typed Object, so callers read members late bound, as
                ' IsSelectionFiltered does with CallByName.
                If m_DocType = swDocumentTypes_e.swDocDRAWING Then
                    Return m_Options
                Else
                    Return m_OptionsModel
                End If
            End Get
        End Property

        'Get document type
        Private ReadOnly Property DocType() As Integer
            Get
                Return m_DocType
            End Get
        End Property

        ''' <summary>
        ''' Um den Texttyp zu kontrollieren
        ''' </summary>
        Private ReadOnly Property IsOptimized() As Boolean
            Get
                Return _bIsOptimized
            End Get
        End Property

        'Balloons Kapsel
        Private Property Balloons() As CExcelDocument
            Get
                Return m_cBalloons
            End Get
            Set(ByVal value As CExcelDocument)
                m_cBalloons = value
            End Set
        End Property

        'Arrows Kapsel
        Private Property Arrows() As CWordDocument
            Get
                Return m_cArrows
            End Get
            Set(ByVal value As CWordDocument)
                m_cArrows = value
            End Set
        End Property


        'Für den Nutzwert QDAS
        Private Property QDAS() As cQDAS
            Get
                Return _QDAS
            End Get
            Set(ByVal value As cQDAS)
                _QDAS = value
            End Set
        End Property

        ''' <summary>
        ''' Der aktuelle Ballon-Name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property BalloonName() As String
            Get
                Return m_sBalloonname
            End Get
            Set(ByVal value As String)
                m_sBalloonname = value
            End Set
        End Property

        ''' <summary>
        ''' Der aktuelle Pfeil-Name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property ArrowName() As String
            Get
                Return m_sArrowname
            End Get
            Set(ByVal value As String)
                m_sArrowname = value
            End Set
        End Property

        ''' <summary>
        ''' Der aktuelle Style_File
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property StyleFile() As String
            Get
                Return m_sStyleFile
            End Get
            Set(ByVal value As String)
                m_sStyleFile = value
            End Set
        End Property

        ''' <summary>
        ''' Der aktuelle Style-Name
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property StyleName() As String
            Get
                Return m_sStylename
            End Get
            Set(ByVal value As String)
                m_sStylename = value
            End Set
        End Property
        ''' <summary>
        ''' Backed by the same field Init fills from the constructor argument. Setting it replaces
        ''' the tables but does not repeat the Init call made during construction.
        ''' </summary>
        Public Property GeneralTolTables() As CGeneralTolTables
            Get
                Return m_GeneralTableTolerances
            End Get
            Set(value As CGeneralTolTables)
                m_GeneralTableTolerances = value
            End Set
        End Property

#End Region

#Region "Functions"

        ''' <summary>
        ''' Ermittelt, ob man im gerade bearbeiteten Dokument Elemente selektiert hat, die laut Filter bearbeitet werden.
        ''' </summary>
        Private Function IsSelectionFiltered() As Boolean
            ' Walks the current selection and returns True as soon as any selected item's type has
            ' its option flag set. An item whose flag is off sets False, and a later item can
            ' still change that to True.
            Dim swSelMgr As SelectionMgr
            swSelMgr = CType(swDoc().SelectionManager, SelectionMgr)
            IsSelectionFiltered = False
            ' Mark -1 counts and indexes selections regardless of their selection mark, and the
            ' selection manager indexes from 1, hence the 1-based loop.
            Dim x As Integer = swSelMgr.GetSelectedObjectCount2(-1)
            For i = 1 To x
                Select Case swSelMgr.GetSelectedObjectType3(i, -1)
                    Case swSelectType_e.swSelNOTES
                        ' Each flag is fetched by member name because the options object may be
                        ' either options class.
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17512), CallType.Get))
                    Case swSelectType_e.swSelDIMENSIONS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17530), CallType.Get))
                    Case swSelectType_e.swSelSFSYMBOLS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17546), CallType.Get))
                    Case swSelectType_e.swSelGTOLS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17582), CallType.Get))
                    Case swSelectType_e.swSelDATUMTAGS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17600), CallType.Get))
                    Case swSelectType_e.swSelDTMTARGS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17620), CallType.Get))
                    Case swSelectType_e.swSelWELDS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17652), CallType.Get))
                    Case swSelectType_e.swSelCUSTOMSYMBOLS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17670), CallType.Get))
                    Case swSelectType_e.swSelOLEITEMS
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17690), CallType.Get))
                    ' Type 114 reads the same option member as custom symbols.
                    Case 114
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17670), CallType.Get))
                    Case swSelectType_e.swSelANNOTATIONTABLES
                        IsSelectionFiltered = CBool(CallByName(CurrentOptions(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17706), CallType.Get))
                    Case swSelectType_e.swSelBLOCKINST

                End Select
                ' Leaving the loop here keeps the first True from being overwritten by a later
                ' item whose flag is off.
                If IsSelectionFiltered = True Then Exit For
            Next i
        End Function

        ''' <summary>
        ''' Creates a Sketchlayer if it doesn´t exist in the passed Drawingdoc and 
        ''' returns the previous LayerName
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function SetSketchLayer(swDwgDoc As DrawingDoc, newLayerName As String, sRGB As String) As String
            ' Returns the layer that was current before the switch, so the caller can restore it.
            ' If the new name is empty or no layer manager is available, it returns an empty
            ' string and changes nothing.
            Dim LayerMgr As LayerMgr
            Dim asLayerNames As Object
            Dim i As Integer

            Dim bLayerExists As Boolean = False
            SetSketchLayer = ""

            If newLayerName = "" Then Exit Function

            LayerMgr = CType(swDwgDoc.LayerManager, LayerMgr)
            If LayerMgr Is Nothing Then Exit Function

            ' Captured before any change so the previous layer name can be handed back.
            SetSketchLayer = LayerMgr.GetCurrentLayer

            asLayerNames = LayerMgr.GetLayerList()
            If Not IsNothing(asLayerNames) Then
                ' Linear search over the layer names; the first exact match ends it.
                For i = 0 To UBound(asLayerNames)
                    If asLayerNames(i) = newLayerName Then
                        bLayerExists = True
                        Exit For
                    End If
                Next
            End If

            If bLayerExists = False Then
                Dim as1stColor As Object

                ' A colour is built only for a new layer; an existing layer keeps its colour.
                as1stColor = Split(sRGB, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16664))
                If UBound(as1stColor) = 2 Then
                    ' Packs red, green and blue as R + G*256 + B*65536, e.g. parts 10, 20 and 30
                    ' give 10 + 5120 + 1966080 = 1971210. A split with other than three parts
                    ' falls back to &HFFFFFF (16777215), and a non-numeric part makes CLng throw.
                    i = CInt(CLng(as1stColor(0)) + (CLng(as1stColor(1)) * &H100) + (CLng(as1stColor(2)) * &H10000))
                Else
                    i = &HFFFFFF
                End If

                ' A new layer gets an empty description, a continuous line style and normal line
                ' weight.
                LayerMgr.AddLayer(newLayerName, "", i, swLineStyles_e.swLineCONTINUOUS, swLineWeights_e.swLW_NORMAL)
            End If

            ' Runs for existing and newly added layers alike, so the named layer is made current
            ' in both cases.
            swDwgDoc.SetCurrentLayer(newLayerName)

        End Function

        ''' <summary>
        ''' Returns the scale numerator divided by the denominator from the sheet properties
        ''' (elements 2 and 3), e.g. 1 and 2 give 0.5. A Nothing sheet or missing properties yield
        ''' 1.
        ''' </summary>
        Private Shared Function GetSheetScale(swSheet As Sheet) As Object
            Dim dScale As Double = 1
            If Not IsNothing(swSheet) Then
                Dim vProps As Object = swSheet.GetProperties()
                If vProps IsNot Nothing Then
                    dScale = vProps(2) / vProps(3)
                End If
            End If
            Return dScale
        End Function


#End Region


    End Class

End Namespace
