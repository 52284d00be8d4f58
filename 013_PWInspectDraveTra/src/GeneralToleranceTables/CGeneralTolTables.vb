' Holds every general-tolerance table found under a data folder and answers tolerance lookups for
' drawing dimensions. The constructor first uses Init to store a default table name and class
' number for linear, radius/chamfer and angular dimensions. It then loads each .txt file below the
' folder as a CGeneralTol named after the file. The public gettolvalue picks the table and class
' from the dimension type, records the defaults on the CDimItem, and calls the private overload.
' That overload finds the table by name and returns the tolerance of the first row whose range
' holds the nominal size, or an empty string.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Microsoft.VisualBasic.FileIO

Namespace GeneralToleranceTables
Public Class CGeneralTolTables
#Region "Компоненты класса"
    ''' <summary>
    ''' Tables in load order; the private lookup takes the first whose TolName equals the requested
    ''' name.
    ''' </summary>
    Private ReadOnly aGenTols As ArrayList = New ArrayList
    Private ReadOnly aGenTolsDirectory As String = ""
    ''' <summary>
    ''' Default table name and class number for each dimension kind, set by Init and applied by the
    ''' public gettolvalue when the dimension item has none or OptTableonly is False.
    ''' </summary>
    Private _gentolLin As String
    Private _gentolclassLin As String
    'Классы Таблиц Допусков
    Private _gentolChamferRadius As String
    Private _gentolclassChamfer As String
    Private _gentolAngular As String
    Private _gentolclassAng As String

#End Region
#Region "Конструктор"

    ''' <summary>
    ''' Init runs before any file is read, so defaults exist even when the folder holds no tables.
    ''' Every *.txt below DataFolder becomes a table, and any failure listing the folder or reading
    ''' one file is rethrown unchanged, so a single bad file aborts construction.
    ''' </summary>
    Public Sub New(ByVal DataFolder As String, ByVal OptGenTolLinear As String, ByVal OptGenTolLinClass As String, ByVal OptGenTolRadChamfer As String, ByVal OptGenTolRadChamferClass As String, ByVal OptGenTolAngular As String, ByVal OptGenTolAngClass As String)
        MyBase.New()
        aGenTolsDirectory = DataFolder
        Init(OptGenTolLinear, OptGenTolLinClass, OptGenTolRadChamfer, OptGenTolRadChamferClass, OptGenTolAngular, OptGenTolAngClass)

        Try
            For Each tempdirectory In My.Computer.FileSystem.GetFiles(Me.aGenTolsDirectory, _
                                                                      FileIO.SearchOption.SearchAllSubDirectories, "*.txt")

                ' Mid is 1-based and LastIndexOf is 0-based, so +2 starts just after the last
                ' path separator: "C:\Data\lin.txt" gives "lin.txt". Table names therefore keep the
                ' extension and drop the subfolder. Two files with the same name in different
                ' subfolders both load, and the lookup takes the one found first.
                Dim sTolName As String = Mid(tempdirectory, tempdirectory.LastIndexOf(IO.Path.DirectorySeparatorChar) + 2)
                ' Since TolName is the file name with its extension, the table names given to Init
                ' and stored on dimension items must match it exactly for a lookup to succeed.
                addGenTol(sTolName, New CGeneralTol(tempdirectory, sTolName))


            Next
        Catch ex As Exception
            Throw
        End Try


    End Sub
#End Region
#Region "Методы класса"

    'Добавление таблицы в коллекцию
    Private Sub addGenTol(ByVal tolname As String, ByVal aGenTol As CGeneralTol)
        aGenTols.Add(aGenTol)
    End Sub


    Public ReadOnly Property GenTols() As ArrayList
        Get
            Return aGenTols
        End Get
    End Property
    'Получение таблицы допусков
    Private Function getGenTol(ByVal nameGenTol As Integer) As CGeneralTol
        Return GenTols.Item(nameGenTol)

    End Function


#End Region
#Region "Holes"

    ''' <summary>
    ''' Returns the shortest length among the edges and sketch segments the dimension is attached
    ''' to, or -1 when it has none. 1000 is both the starting minimum and the "nothing found"
    ''' marker, so entities of length 1000 or more are treated as absent. The caller multiplies by
    ''' 1000, so an edge of 0.025 gives a nominal size of 25.
    ''' </summary>
    Private Function gethole(ByRef curswdimx As DisplayDimension) As Double

        Dim holediamx As Double = -1
        If curswdimx IsNot Nothing Then
            Dim iFaceEdgeess As Integer = 0
            Dim tttpn As Object
            Dim vttpn As Object


            Dim tSWAnnot As Annotation = curswdimx.GetAnnotation()
            Dim iNumAttEnts As Integer = 0

            iNumAttEnts = tSWAnnot.GetAttachedEntityCount3
            If iNumAttEnts <> 0 Then
                Dim maxEdgePlainLength As Double = 1000
                Dim allent As Object
                allent = tSWAnnot.GetAttachedEntities3
                If Not IsNothing(allent) Then
                    tttpn = tSWAnnot.GetAttachedEntityTypes

                    For i As Integer = 0 To UBound(allent)

                        ' tttpn is parallel to allent, so index i of one describes entry i of the
                        ' other; faces, vertices and other entity types are skipped.
                        If tttpn(i) = swSelectType_e.swSelEDGES Then
                            Dim sw_Edge As Edge = allent(i)
                            Dim swcurve As Curve = sw_Edge.GetCurve
                            Dim swCurveParam As CurveParamData = sw_Edge.GetCurveParams3

                            ' Measuring between the edge's own parameter limits gives the length
                            ' of the edge itself, not of its whole underlying curve.
                            maxEdgePlainLength = Math.Min(swcurve.GetLength3(swCurveParam.UMinValue, swCurveParam.UMaxValue), maxEdgePlainLength)
                        ElseIf tttpn(i) = swSelectType_e.swSelSKETCHSEGS Then
                            maxEdgePlainLength = Math.Min(CType(allent(i), SketchSegment).GetLength, maxEdgePlainLength)
                        End If


                    Next
                    If maxEdgePlainLength < 1000 Then

                        holediamx = maxEdgePlainLength
                    End If
                End If


            End If
        End If


        Return holediamx
    End Function
#End Region

#Region "Методы класса"

    ''' <summary>
    ''' Chooses a table and class from the dimension type and looks up the tolerance for nennmass.
    ''' For each handled type, the Init defaults are used and written back to odimitemx when
    ''' OptTableonly is False or the item has no value yet; otherwise the item's stored choice is
    ''' kept. Descriptions are updated only when the class number parses.
    ''' </summary>
    Public Function gettolvalue(ByVal OptTableonly As Boolean, ByRef odimitemx As CDimItem, ByRef swdispdim As DisplayDimension, ByVal dimtype As Long, ByVal nennmass As Double) As String
        gettolvalue = ""
        Dim UseCoef As Boolean = False


        Dim iTTclass As Integer
        Dim sTT As String = ""
        Dim sTTclass As String = ""
        sTT = ""

        sTTclass = ""

        Dim nennmassx As Double = nennmass


        Select Case dimtype

            Case swDimensionType_e.swOrdinateDimension, swDimensionType_e.swLinearDimension
                If odimitemx.GenTol = "" Or (OptTableonly = False) Then
                    sTT = _gentolLin
                    odimitemx.GenTol = sTT
                Else
                    sTT = odimitemx.GenTol
                End If
                If odimitemx.GenTolClass = "" Or (OptTableonly = False) Then
                    sTTclass = _gentolclassLin
                    odimitemx.GenTolClass = sTTclass
                Else

                    sTTclass = odimitemx.GenTolClass
                End If

            ' Unknown and unlisted types leave sTTclass empty, so the class parse below fails and
            ' the result is an empty string.
            Case swDimensionType_e.swDimensionTypeUnknown

            Case swDimensionType_e.swAngularDimension
                If odimitemx.GenTol = "" Or (OptTableonly = False) Then
                    sTT = _gentolAngular
                    odimitemx.GenTol = sTT
                Else
                    sTT = odimitemx.GenTol
                End If
                If odimitemx.GenTolClass = "" Or (OptTableonly = False) Then
                    sTTclass = _gentolclassAng
                    odimitemx.GenTolClass = sTTclass
                Else
                    sTTclass = odimitemx.GenTolClass

                End If
                'Длина свободного ребра или отрезка эскиза
                Dim holeDiam As Double = -1
                If Not IsNothing(swdispdim) Then
                    holeDiam = gethole(swdispdim)
                End If
                ' Angular dimensions are looked up by the shortest attached edge or segment
                ' instead of nennmass: 0.0123456789 becomes 12.34568. Without a display dimension
                ' or such an entity, the method returns empty before touching the descriptions.
                If holeDiam > -1 Then
                    nennmassx = Math.Round(holeDiam * 1000, 5)
                Else
                    gettolvalue = ""
                    Exit Function
                End If
            Case swDimensionType_e.swArcLengthDimension
                If odimitemx.GenTol = "" Or (OptTableonly = False) Then
                    sTT = _gentolLin
                    odimitemx.GenTol = sTT
                Else
                    sTT = odimitemx.GenTol
                End If
                If odimitemx.GenTolClass = "" Or (OptTableonly = False) Then
                    sTTclass = _gentolclassLin
                    odimitemx.GenTolClass = sTTclass
                Else
                    sTTclass = odimitemx.GenTolClass
                End If
            Case 10
                If odimitemx.GenTol = "" Or (OptTableonly = False) Then
                    sTT = _gentolChamferRadius
                    odimitemx.GenTol = sTT
                Else
                    sTT = odimitemx.GenTol
                End If
                If odimitemx.GenTolClass = "" Or (OptTableonly = False) Then
                    sTTclass = _gentolclassChamfer
                    odimitemx.GenTolClass = sTTclass
                Else
                    sTTclass = odimitemx.GenTolClass
                End If
            ' Radial and diameter dimensions use the linear table when Diametric is True and the
            ' radius/chamfer table otherwise; with no display dimension circTols stays True, so
            ' the linear table is used.
            Case swDimensionType_e.swRadialDimension, swDimensionType_e.swDiameterDimension
                Dim dohlDiam As Double
                'Для чамфера всегда вычисляем допуск на глубину
                Dim circTols As Boolean = True

                If Not IsNothing(swdispdim) Then

                    circTols = swdispdim.Diametric


                End If
                If circTols Then
                    If odimitemx.GenTol = "" Or (OptTableonly = False) Then
                        sTT = _gentolLin
                        odimitemx.GenTol = sTT
                    Else
                        sTT = odimitemx.GenTol
                    End If
                    If odimitemx.GenTolClass = "" Or (OptTableonly = False) Then
                        sTTclass = _gentolclassLin
                        odimitemx.GenTolClass = sTTclass
                    Else
                        sTTclass = odimitemx.GenTolClass
                    End If
                Else

                    If odimitemx.GenTol = "" Or (OptTableonly = False) Then
                        sTT = _gentolChamferRadius
                        odimitemx.GenTol = sTT

                    Else
                        sTT = odimitemx.GenTol
                    End If
                    If odimitemx.GenTolClass = "" Or (OptTableonly = False) Then

                        sTTclass = _gentolclassChamfer
                        odimitemx.GenTolClass = sTTclass
                    Else

                        sTTclass = odimitemx.GenTolClass
                    End If

                End If


        End Select
        Try


            ' Class text that does not parse as a base-10 Int16, including the empty text, gives
            ' -1 and skips the lookup, leaving the result empty and odimitemx's descriptions
            ' unchanged.
            iTTclass = Convert.ToInt16(sTTclass, 10)
        Catch
            iTTclass = -1
        End Try

        If iTTclass <> -1 Then
            Dim GenTolDesX As String = ""
            Dim GenTolClass As String = ""

            gettolvalue = gettolvalue(sTT, GenTolDesX, iTTclass, GenTolClass, nennmassx)

            ' When the table is not found or has no #Desc text, the table name is shown as its
            ' description.
            If GenTolDesX <> "" Then
                odimitemx.GenTolDesc = GenTolDesX
            Else
                odimitemx.GenTolDesc = odimitemx.GenTol
            End If
            odimitemx.GenTolClassDesc = GenTolClass
        End If

    End Function

    ''' <summary>
    ''' Finds the first table whose TolName equals argtol in a case-sensitive match, then scans its
    ''' rows in file order for the first range containing the size. An unknown table or a size
    ''' outside every row returns an empty string.
    ''' </summary>
    Private Function gettolvalue(ByVal argtol As String, ByRef gentolDesx As String, ByVal iTTclass As Integer, ByRef GenTolClass As String, ByVal nennmass As Double) As String
        ' Rounding to 5 decimals keeps floating-point noise such as 3.0000000001 from falling
        ' outside an inclusive bound of 3.
        Dim nennmassR As Double = Math.Round(nennmass, 5)

        gettolvalue = ""
        Dim cGenTol As CGeneralTol = Nothing
        For i As Integer = 0 To GenTols.Count - 1
            If GenTols.Item(i).TolName = argtol Then
                cGenTol = GenTols.Item(i)
                gentolDesx = cGenTol.Desc
                Exit For
            End If
        Next
        If Not cGenTol Is Nothing Then
            If iTTclass = -1 Then
                Exit Function
            End If
            For ii As Integer = 0 To cGenTol.TolTableRows.Count - 1
                Dim gentolrow As CGenTolRow = CType(cGenTol.TolTableRows.Item(ii), CGenTolRow)
                Dim checklow As Boolean = False
                Dim checkhigh As Boolean
                ' Only greaterequal, equal and greater are tested on the low side; any other
                ' LowCompOp leaves checklow False and the row is passed over. With ">3 ≤6", the
                ' size 3 fails here and 4 passes.
                Select Case gentolrow.LowCompOp

                    Case CGenTolRow.CompOP.greaterequal, CGenTolRow.CompOP.equal
                        If nennmassR >= gentolrow.LowBound Then
                            checklow = True
                        End If
                    Case CGenTolRow.CompOP.greater
                        If nennmassR > gentolrow.LowBound Then
                            checklow = True
                        End If
                End Select
                If checklow Then
                    checkhigh = False

                    ' Equal counts like lessequal here, and greater requires the size to exceed
                    ' HighBound; checkhigh is evaluated only after the low side passes.
                    Select Case gentolrow.HighCompOp
                        Case CGenTolRow.CompOP.lessequal, CGenTolRow.CompOP.equal
                            If nennmassR <= gentolrow.HighBound Then
                                checkhigh = True
                            End If
                        Case CGenTolRow.CompOP.less
                            If nennmassR < gentolrow.HighBound Then
                                checkhigh = True
                            End If
                        Case CGenTolRow.CompOP.greater
                            If nennmassR > gentolrow.HighBound Then
                                checkhigh = True
                            End If
                    End Select
                End If

                If checklow And checkhigh Then
                    Try
                        ' A class number beyond the header columns leaves GenTolClass empty rather
                        ' than failing, while the tolerance itself still comes from the row for
                        ' that index.
                        GenTolClass = cGenTol.TolClasses.Item(iTTclass)


                    Catch ex As Exception
                        GenTolClass = ""
                    End Try

                    gettolvalue = gentolrow.gettolvalue(iTTclass)
                    Exit For
                End If
            Next
        End If
    End Function
#End Region
#Region "Свойства"

    'Toleranzwerte

    'Линейные размеры 
    Public Sub Init(ByVal OptGenTolLinear As String, ByVal OptGenTolLinClass As String, ByVal OptGenTolRadChamfer As String, ByVal OptGenTolRadChamferClass As String, ByVal OptGenTolAngular As String, ByVal OptGenTolAngClass As String)

        'Классы таблиц допусков
        _gentolLin = OptGenTolLinear
        ' Only these six fields change; the loaded tables stay as they are, so Init can switch the
        ' defaults later without rereading the files.
        _gentolclassLin = OptGenTolLinClass

        _gentolChamferRadius = OptGenTolRadChamfer
        _gentolclassChamfer = OptGenTolRadChamferClass

        _gentolAngular = OptGenTolAngular
        _gentolclassAng = OptGenTolAngClass
    End Sub

#End Region

End Class
End Namespace
