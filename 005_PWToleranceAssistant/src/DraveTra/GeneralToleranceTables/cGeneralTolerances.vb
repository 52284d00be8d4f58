' Loads general-tolerance tables from every PWGeneralTol*.xml file under a data folder and, for a
' SolidWorks display dimension, returns the tolerance text for that dimension's nominal value. The
' dimension type picks a table key and a class string, which come either from the cDimItem or from
' defaults set by Init. getgeneraltolvalue then finds the first table whose GenTolRowDefaultValue
' equals that key. It scans that table's cGenTolRow entries for the first row whose lower and
' upper bound checks both pass, and returns that row's text at the class index. The constructor
' calls Init before it loads the files, so the defaults are set before any lookup.
Imports System.IO
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports PWToleranceAssistant.DraveTra.PWToleranceTable

Namespace DraveTra.GeneralToleranceTables
''' <summary>
''' Klasse, welche die Allgemeintoleranztabellen enthält
''' </summary>
Public Class cGeneralTolTables
    ''' <summary>
    ''' Enthält die einzelnen Allgemeintoleranztabellen als Objekt von cGeneralTol
    ''' </summary>
    Private _generaltols As New ArrayList()

    ''' <summary>
    ''' Root folder that the constructor searches recursively for the table files.
    ''' </summary>
    Private dataOrdner As String = ""

    ''' <summary>
    ''' Default table keys and class strings for linear, radius/chamfer and angular dimensions. They
    ''' are used only when a cDimItem has no value of its own, and the class strings must parse as
    ''' base-10 integers.
    ''' </summary>
    Private allgTolLin As String
    Private allgTolLinClass As String
    Private allgTolRadFase As String
    Private allgTolRadFaseClass As String
    Private allgTolWink As String
    Private allgTolWinkClass As String

    ''' <summary>
    ''' Returns the shortest length among the edges and sketch segments the annotation is attached
    ''' to, or -1 if there are none. The 1000 start value acts as a "nothing found" marker. For
    ''' example, an edge of 0.025 and a segment of 0.04 give 0.025.
    ''' </summary>
    Private Function getEdgeLen(ByRef disdim As DisplayDimension) As Double
        ' Berechnung der Kantenlänge zwecks Checks, ob Toleranzen aus der Norm verwendet werden

        Dim laenge As Double = -1
        If Not disdim Is Nothing Then
            Dim minLen As Double = 1000
            Dim swdim As Dimension
            Dim i As Integer
            Dim entry As Object
            Dim entrymask As Object

            Dim swAnn As Annotation

            swAnn = disdim.GetAnnotation
            ' The integer count is used as a condition, so any nonzero count enters the block.
            If swAnn.GetAttachedEntityCount3() Then
                entry = swAnn.GetAttachedEntities3
                If Not IsNothing(entry) Then
                    entrymask = swAnn.GetAttachedEntityTypes()
                    ' The attached-entity types form a parallel array, so the same index gives the
                    ' type of entry(i).
                    For i = 0 To UBound(entry)
                        If entrymask(i) = swSelectType_e.swSelEDGES Then
                            ' Nur für den Fall, dass die Maße an eine gekrümmte Kante gehäng sind
                            Dim edg As Edge = entry(i)
                            Dim cv As Curve = edg.GetCurve()
                            ' Measuring the curve between the edge's own minimum and maximum
                            ' parameters gives the length of the whole edge, not of the underlying
                            ' infinite curve.
                            Dim uvparms As CurveParamData = edg.GetCurveParams3()
                            minLen = Math.Min(cv.GetLength3(uvparms.UMinValue, uvparms.UMaxValue), minLen)
                        ElseIf entrymask(i) = swSelectType_e.swSelSKETCHSEGS Then
                            minLen = Math.Min(DirectCast(entry(i), SketchSegment).GetLength(), minLen)
                        End If
                    Next

                    ' A result of 1000 or more is treated like "not found" and leaves -1.
                    If minLen < 1000 Then
                        laenge = minLen
                    End If
                End If
            End If
        End If

        getEdgeLen = laenge
    End Function

    ''' <summary>
    ''' Returns "" when the display dimension is Nothing, the type is not handled, the class string
    ''' is not a number, or no table or row matches. Empty GenTol and GenTolClass fields on the item
    ''' are filled with the defaults and written back, so later calls reuse them even after Init
    ''' changes the defaults.
    ''' </summary>
    Public Function gettolvalue(ByRef odimitemx As cDimItem, ByRef swdispdim As DisplayDimension, ByVal dimtype As Long, ByVal nennmass As Double) As String
        gettolvalue = ""
        Dim tolclass As Integer
        Dim allgTolRow As String = ""
        Dim allgTolClass As String = ""


        tolclass = -1
        If Not swdispdim Is Nothing Then

            Dim swdim As Dimension = swdispdim.GetDimension
            ' The nominal value is the lookup value for every type except angular, which may
            ' replace it with an edge length.
            Dim kantenlaenge As Double = nennmass

            Select Case dimtype

                Case swDimensionType_e.swOrdinateDimension, swDimensionType_e.swLinearDimension
                    ' Each case follows the same rule: an empty item field takes the default for
                    ' this kind of dimension and is stored, while a non-empty field is kept as an
                    ' override.
                    If odimitemx.GenTol = "" Then
                        allgTolRow = allgTolLin
                        odimitemx.GenTol = allgTolRow
                    Else
                        allgTolRow = odimitemx.GenTol
                    End If
                    If odimitemx.GenTolClass = "" Then
                        allgTolClass = allgTolLinClass
                        odimitemx.GenTolClass = allgTolClass
                    Else
                        allgTolClass = odimitemx.GenTolClass
                    End If

                Case swDimensionType_e.swChamferDimension
                    If odimitemx.GenTol = "" Then
                        allgTolRow = allgTolRadFase
                        odimitemx.GenTol = allgTolRow
                    Else
                        allgTolRow = odimitemx.GenTol
                    End If
                    If odimitemx.GenTolClass = "" Then
                        allgTolClass = allgTolRadFaseClass
                        odimitemx.GenTolClass = allgTolClass
                    Else
                        allgTolClass = odimitemx.GenTolClass
                    End If

                Case swDimensionType_e.swAngularDimension
                    If odimitemx.GenTol = "" Then
                        allgTolRow = allgTolWink
                        odimitemx.GenTol = allgTolRow
                    Else
                        allgTolRow = odimitemx.GenTol
                    End If
                    If odimitemx.GenTolClass = "" Then
                        allgTolClass = allgTolWinkClass
                        odimitemx.GenTolClass = allgTolClass
                    Else
                        allgTolClass = odimitemx.GenTolClass
                    End If
                    ' Der Default-Wert des Grundmaßes ist die Länge
                    Dim tmpLen As Double = getEdgeLen(swdispdim)
                    If tmpLen > -1 Then
                        kantenlaenge = Math.Round(tmpLen * 1000, 5)
                    End If

                Case swDimensionType_e.swArcLengthDimension

                    If odimitemx.GenTol = "" Then
                        allgTolRow = allgTolLin
                        odimitemx.GenTol = allgTolRow
                    Else
                        allgTolRow = odimitemx.GenTol
                    End If
                    If odimitemx.GenTolClass = "" Then
                        allgTolClass = allgTolLinClass
                        odimitemx.GenTolClass = allgTolClass
                    Else
                        allgTolClass = odimitemx.GenTolClass
                    End If


                ' A diametric display uses the linear table; a radial one uses the radius/chamfer
                ' table.
                Case swDimensionType_e.swRadialDimension, swDimensionType_e.swDiameterDimension

                    If swdispdim.Diametric = True Then
                        If odimitemx.GenTol = "" Then
                            allgTolRow = allgTolLin
                            odimitemx.GenTol = allgTolRow
                        Else
                            allgTolRow = odimitemx.GenTol
                        End If
                        If odimitemx.GenTolClass = "" Then
                            allgTolClass = allgTolLinClass
                            odimitemx.GenTolClass = allgTolClass
                        Else
                            allgTolClass = odimitemx.GenTolClass
                        End If
                    Else
                        If odimitemx.GenTol = "" Then
                            allgTolRow = allgTolRadFase
                            odimitemx.GenTol = allgTolRow
                        Else
                            allgTolRow = odimitemx.GenTol
                        End If
                        If odimitemx.GenTolClass = "" Then
                            allgTolClass = allgTolRadFaseClass
                            odimitemx.GenTolClass = allgTolClass
                        Else
                            allgTolClass = odimitemx.GenTolClass
                        End If
                    End If

                ' Unhandled types leave the row and class strings as "", so no lookup runs and the
                ' item is not changed.
                Case Else

            End Select

            Try
                ' Parses the class as a base-10 integer, so "2" gives index 2. Text that is not a
                ' number throws and falls back to -1, which skips the lookup.
                tolclass = Convert.ToInt16(allgTolClass, 10)
            Catch
                tolclass = -1
            End Try

            If tolclass <> -1 Then
                Dim outtolClass As String = ""
                Dim outtolClassDesc As String = ""
                gettolvalue = getgeneraltolvalue(allgTolRow, outtolClass, tolclass, outtolClassDesc, kantenlaenge)
                ' The description is the matched table's Desc if it is non-empty, otherwise the
                ' raw table key.
                If Not outtolClass = "" Then
                    odimitemx.GenTolDesc = outtolClass
                Else
                    odimitemx.GenTolDesc = odimitemx.GenTol
                End If
                odimitemx.GenTolClassDesc = outtolClassDesc
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns "" if no table has the key or no row matches. Rows are tried in stored order and the
    ''' first match wins. For example, a row with low bound 6 (greater) and high bound 30
    ''' (lessequal) matches 30, because 30 &gt; 6 and 30 &lt;= 30. It does not match 6, which falls
    ''' to another row.
    ''' </summary>
    Private Function getgeneraltolvalue(ByVal GenTolRow As String, ByRef outtolclaasss As String, ByVal tolclass As Integer, ByRef outTolClassDesc As String, ByVal Nennmass As Double) As String

        Dim retval As String = ""
        Dim i As Integer

        Dim akttol As cGenTolRow
        Dim OP As cGenTolRow.CompOP


        ' Suche in der verfügbaren Toltabellen
        Dim i_GenTolTable As Integer
        Dim GenTolTable As cGeneralTol = Nothing
        For i_GenTolTable = 0 To GenTols.Count - 1

            If GenTols(i_GenTolTable).GenTolRowDefaultValue = GenTolRow Then
                GenTolTable = GenTols(i_GenTolTable)
                outtolclaasss = GenTolTable.Desc
                Exit For
            End If

        Next i_GenTolTable

        If Not GenTolTable Is Nothing AndAlso tolclass <> -1 Then
            For i = 0 To GenTolTable.TolTableRows.Count - 1
                akttol = GenTolTable.TolTableRows(i)
                Dim outp As cGenTolRow.CompOP = akttol.LowCompOp
                ' Rounding to 5 decimals lets a converted value such as 30.000000001 compare equal
                ' to a bound of 30.
                Nennmass = Math.Round(Nennmass, 5)


                Dim lowval As Boolean = False

                ' On the low side, equal is treated like greaterequal. Any other operator leaves
                ' lowval False, so that row can never match.
                Select Case outp
                    Case cGenTolRow.CompOP.greaterequal, cGenTolRow.CompOP.equal
                        If Nennmass >= akttol.LowBound Then

                            lowval = True
                        End If
                        Exit Select

                    Case cGenTolRow.CompOP.greater
                        If Nennmass > akttol.LowBound Then

                            lowval = True
                        End If

                    Case Else

                End Select

                Dim highval As Boolean = False


                ' On the high side, greater checks that the nominal value exceeds HighBound.
                ' Operators not listed leave highval False.
                Select Case akttol.HighCompOp
                    Case cGenTolRow.CompOP.lessequal, cGenTolRow.CompOP.equal
                        If Nennmass <= akttol.HighBound Then


                            highval = True
                        End If
                        Exit Select
                    Case cGenTolRow.CompOP.less
                        If Nennmass < akttol.HighBound Then


                            highval = True
                        End If
                        Exit Select
                    Case cGenTolRow.CompOP.greater
                        If Nennmass > akttol.HighBound Then


                            highval = True
                        End If
                        Exit Select
                    Case Else

                End Select


                If (lowval And highval) Then
                    Try
                        ' An out-of-range class index gives an empty description instead of an
                        ' exception.
                        outTolClassDesc = GenTolTable.TolClasses(tolclass)

                    Catch exx As Exception
                        outTolClassDesc = ""
                    End Try
                    retval = akttol.gettolvalue(tolclass)
                    Exit For
                End If
            Next i
        End If

        getgeneraltolvalue = retval
    End Function
    ''' <summary>
    ''' Appends the table in file enumeration order. This order decides which table wins when two
    ''' tables share the same key.
    ''' </summary>
    Private Sub addgentol(ByVal name As String, ByVal genTol As cGeneralTol)
        _generaltols.Add(genTol)
    End Sub

    ''' <summary>
    ''' Returns the internal list itself, so callers see and can change the same table collection.
    ''' </summary>
    Public ReadOnly Property GenTols() As ArrayList
        Get
            GenTols = _generaltols
        End Get
    End Property

    ''' <summary>
    ''' Positional access into the loaded tables, in load order.
    ''' </summary>
    Private Function getgenTol(ByVal nr As Integer) As cGeneralTol
        getgenTol = GenTols(nr)
    End Function

    ''' <summary>
    ''' Sets the defaults first, then builds one cGeneralTol per matching file in all subfolders.
    ''' Any exception, such as a missing folder or a file that fails to load, is rethrown to the
    ''' caller.
    ''' </summary>
    Public Sub New(ByVal DataFolder As String, ByVal OptGenTolLinear As String, ByVal OptGenTolLinClass As String, ByVal OptGenTolRadChamfer As String, ByVal OptGenTolRadChamferClass As String, ByVal OptGenTolAngular As String, ByVal OptGenTolAngClass As String)

        dataOrdner = DataFolder
        Init(OptGenTolLinear, OptGenTolLinClass, OptGenTolRadChamfer, OptGenTolRadChamferClass, OptGenTolAngular, OptGenTolAngClass)

        Try
            ' Holt alle Allgemeintoleranz-Dateien
            Dim akttoldat As String
            For Each akttoldat In My.Computer.FileSystem.GetFiles(dataOrdner, FileIO.SearchOption.SearchAllSubDirectories,
                     "PWGeneralTol*.xml")
                ' The file name: "x\PWGeneralTolA.xml" gives "PWGeneralTolA.xml".
                Dim name As String = IO.Path.GetFileName(akttoldat)
                addgentol(name, New cGeneralTol(akttoldat, name))
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the defaults. Items whose GenTol or GenTolClass were already filled keep their
    ''' stored values.
    ''' </summary>
    Public Sub Init(ByVal OptGenTolLinear As String, ByVal OptGenTolLinClass As String, ByVal OptGenTolRadChamfer As String, ByVal OptGenTolRadChamferClass As String, ByVal OptGenTolAngular As String, ByVal OptGenTolAngClass As String)
        allgTolLin = OptGenTolLinear
        allgTolLinClass = OptGenTolLinClass
        allgTolRadFase = OptGenTolRadChamfer
        allgTolRadFaseClass = OptGenTolRadChamferClass
        allgTolWink = OptGenTolAngular
        allgTolWinkClass = OptGenTolAngClass
    End Sub
End Class

''' <summary>
''' Speicherklasse für eine Zeile in der Allgemeintoleranztabelle
''' </summary>
Public Class cGenTolRow

    ''' <summary>
    ''' Holds one size range, given by a bound and an operator on each side, together with the
    ''' tolerance texts indexed by class number in the order they were added.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' The index is the tolerance class from gettolvalue. A class beyond the number of added values
    ''' makes ArrayList throw.
    ''' </summary>
    Public Function gettolvalue(ByVal index As Integer) As String
        gettolvalue = _toldesc.Item(index)
    End Function

    Public Sub addtolvalues(ByVal val As String)
        _toldesc.Add(val)
    End Sub

    Private _untergrenze As Double
    Private _OP As Integer
    ''' <summary>
    ''' Negative values are the "less" forms and positive values the "greater" forms. They are
    ''' stored in Integer fields.
    ''' </summary>
    Public Enum CompOP
        less = -2
        lessequal = -1
        equal = 0
        greaterequal = 1
        greater = 2
    End Enum
    Private _ObereGrenze As Double
    Private _OPHigh As Integer
    Private _toldesc As New ArrayList()

    Public Property LowBound() As Double
        Set(value As Double)
            _untergrenze = value
        End Set
        Get
            LowBound = _untergrenze
        End Get
    End Property

    Public Property HighBound() As Double
        Set(value As Double)
            _ObereGrenze = value
        End Set
        Get
            HighBound = _ObereGrenze
        End Get
    End Property

    ''' <summary>
    ''' getgeneraltolvalue honours only greaterequal, equal and greater here.
    ''' </summary>
    Public Property LowCompOp() As CompOP
        Set(value As cGenTolRow.CompOP)
            _OP = value
        End Set
        Get
            LowCompOp = _OP
        End Get
    End Property

    ''' <summary>
    ''' getgeneraltolvalue honours lessequal, equal, less and greater here.
    ''' </summary>
    Public Property HighCompOp() As CompOP
        Set(value As cGenTolRow.CompOP)
            _OPHigh = value
        End Set
        Get
            HighCompOp = _OPHigh
        End Get
    End Property
End Class

End Namespace
