' Gathers inspection-symbol data from a SolidWorks drawing and turns it into ordered column data.
' The constructor checks the parent, application, document and options, and keeps them along with
' the symbol limit, balloon and arrow file names and sheet settings that the other methods read.
' GetSelectedObjectNames turns the current selection into keys of an annotation name joined to a
' view or sheet name. CollectAllObjectData clears the column data and hands the real collection to
' a SheetWorker run from a modal progress dialog, with this instance as its Annotations.
' SortSymbolBlocks, unless numbers are kept, loads INS-typed sketch block instances into a
' four-dimensional matrix, computes angles, renumbers into new column data and then sorts it.
Imports DraveTraLibrary
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools
Imports SolidWorksTools.File

Namespace PWInspect.Kernel

    Partial Public Class CDrawingAnnotations

        ''' <summary>
        ''' Taken from the application at the end of the constructor, so it is set for every
        ''' constructed instance.
        ''' </summary>
        Private mathUtil As MathUtility

        Private m_oParent As CProcessDocument = Nothing
        Private m_oSwApp As ISldWorks = Nothing
        Private m_oModelDoc As ModelDoc2 = Nothing
        Private m_oDrawingDoc As DrawingDoc = Nothing
        Private m_oOptions As COptions = Nothing
        ''' <summary>
        ''' Stays -1 only until the constructor copies the caller's limit in.
        ''' </summary>
        Private m_SymbolCounterLimit As Integer = -1
        Private m_sBalloonFilename As String = ""
        Private m_sArrowFilename As String = ""
        ''' <summary>
        ''' Holds whatever ReadAnnotationsWithAttributes returned on the last CollectSymbolBlocks
        ''' call.
        ''' </summary>
        Private m_vDimMark As Object = 0
        ''' <summary>
        ''' When True, GetSelectedObjectNames activates the first sheet before it reads the default
        ''' sheet name.
        ''' </summary>
        Private m_doSheets As Boolean = False
        Private m_NumSheets As Integer = 1

        ''' <summary>
        ''' Cleared at the start of CollectSymbolBlocks; SymbolBlocks hands out this same list, so
        ''' callers see its later changes.
        ''' </summary>
        Private m_ListSymbolBlocks As List(Of CInspectionSymbols) = New List(Of CInspectionSymbols)
        ''' <summary>
        ''' Filled by GetSelectedObjectNames with name-plus-view or name-plus-sheet keys, rebuilt
        ''' from empty on each call.
        ''' </summary>
        Private m_ListSelectedNames As List(Of String) = New List(Of String)
        ''' <summary>
        ''' Can be replaced by a new object in SortSymbolBlocks, so a reference taken earlier
        ''' through ColumnData may no longer be the current one.
        ''' </summary>
        Private m_ColumnData As CColumnData = New CColumnData
        ''' <summary>
        ''' ReferencedDocumentData returns this field as is; the constructor does not set it.
        ''' </summary>
        Private m_RefDocCtrl As CReferencedDocumentData = Nothing

        ''' <summary>
        ''' Each check throws a plain exception with a message from edit_strings, in order parent,
        ''' application, document, type, options, so the first missing item decides the message.
        ''' </summary>
        Public Sub New(ByVal oParent As CProcessDocument, ByVal oSwApp As ISldWorks, ByVal oModelDoc As ModelDoc2,
                       ByVal symbol_counter_limit As Integer, ByVal sBalloonFilename As String,
                       ByVal sArrowFilename As String, ByVal oOptions As COptions,
                       ByVal doSheets As Boolean,
                       ByVal NumShts As Integer)
            If IsNothing(oParent) Then
                Throw New System.Exception(edit_strings.s15164)
            End If
            If IsNothing(oSwApp) Then
                Throw New System.Exception(edit_strings.s15318)
            End If
            If IsNothing(oModelDoc) Then
                Throw New System.Exception(edit_strings.s15470)
            End If
            ' Only a drawing passes. The assignment of the same object to a DrawingDoc field
            ' below relies on this check.
            If oModelDoc.GetType <> swDocumentTypes_e.swDocDRAWING Then
                Throw New System.Exception(edit_strings.s15628)
            End If
            If IsNothing(oOptions) Then
                Throw New System.Exception(edit_strings.s15724)
            End If
            m_oParent = oParent
            m_oSwApp = oSwApp
            m_oModelDoc = oModelDoc
            ' The same object is kept twice, once as ModelDoc2 and once as DrawingDoc, so drawing
            ' calls such as GetViews and GetCurrentSheet need no cast later.
            m_oDrawingDoc = oModelDoc
            m_SymbolCounterLimit = symbol_counter_limit
            m_sBalloonFilename = sBalloonFilename
            m_sArrowFilename = sArrowFilename
            m_oOptions = oOptions
            m_doSheets = doSheets
            m_NumSheets = NumShts

            mathUtil = m_oSwApp.GetMathUtility()
        End Sub

        Private ReadOnly Property SwApp As ISldWorks
            Get
                Return m_oSwApp
            End Get
        End Property

        Private ReadOnly Property ModelDocument As ModelDoc2
            Get
                Return m_oModelDoc
            End Get
        End Property

        Private ReadOnly Property DrawingDocument As DrawingDoc
            Get
                Return m_oDrawingDoc
            End Get
        End Property

        Private ReadOnly Property Options As COptions
            Get
                Return m_oOptions
            End Get
        End Property

        Private ReadOnly Property SymbolCounterLimit As Integer
            Get
                Return m_SymbolCounterLimit
            End Get
        End Property

        Private ReadOnly Property BalloonFilename As String
            Get
                Return m_sBalloonFilename
            End Get
        End Property

        Private ReadOnly Property ArrowFilename As String
            Get
                Return m_sArrowFilename
            End Get
        End Property

        ReadOnly Property SymbolBlocks As List(Of CInspectionSymbols)
            Get
                Return m_ListSymbolBlocks
            End Get
        End Property

        ''' <summary>
        ''' Read this after SortSymbolBlocks, because renumbering may have put a different object
        ''' here.
        ''' </summary>
        ReadOnly Property ColumnData As CColumnData
            Get
                Return m_ColumnData
            End Get
        End Property

        ReadOnly Property ReferencedDocumentData As CReferencedDocumentData
            Get
                Return m_RefDocCtrl
            End Get
        End Property

#Region "WORK WITH THE USER SELECTABLE ANNOTATIONS FROM THE SOLIDWORKS 2008 SYMBOL SET"

        ''' <summary>
        ''' Returns the number of keys built, one per selected object of a handled type; selected
        ''' objects of other types add nothing.
        ''' </summary>
        Public Function GetSelectedObjectNames() As Integer
            Dim swSelectionMgr As SelectionMgr
            Dim nObjects As Integer
            Dim i As Integer
            Dim swSelectedObject As Object
            Dim swType As Integer

            Dim swView As View
            Dim swAnno As Annotation
            Dim swOwner As Object

            swSelectionMgr = m_oModelDoc.SelectionManager
            m_ListSelectedNames.Clear()

            '--> default the collecting of objects on all sheets
            If m_doSheets = True Then
                ' With sheets enabled the first sheet is made active, so the default sheet name
                ' read next is that sheet's name.
                ActivateFirstSheet(m_oDrawingDoc)
            End If

            Dim sDefaultSheet As String = ""
            Dim swSheet As Sheet
            ' The default sheet name is the fallback suffix for selected items that have no
            ' drawing view; with no current sheet it is the empty string.
            swSheet = m_oDrawingDoc.GetCurrentSheet
            If Not IsNothing(swSheet) Then
                sDefaultSheet = swSheet.GetName
            Else
                sDefaultSheet = ""
            End If

            ' A mark of -1 counts the selection without filtering by mark, and the same -1 is used
            ' for each lookup below.
            nObjects = swSelectionMgr.GetSelectedObjectCount2(-1)
            For i = 0 To nObjects - 1
                swView = Nothing
                swAnno = Nothing

                ' Selection indices start at 1, so the zero-based loop counter is shifted by one
                ' for the object, its type and its view.
                swSelectedObject = swSelectionMgr.GetSelectedObject6(i + 1, -1)
                swType = swSelectionMgr.GetSelectedObjectType3(i + 1, -1)
                If Not IsNothing(swSelectedObject) Then
                    Select Case swType
                        ' OLE items and block instances are recognised here but add no key.
                        Case swSelectType_e.swSelOLEITEMS
                        Case swSelectType_e.swSelBLOCKINST
                        Case swSelectType_e.swSelNOTES
                            ' Keys join name and owner name with no separator, so a note "Note3"
                            ' in view "Drawing View1" gives "Note3Drawing View1".
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                ' if the comment is owned by a regular view
                                m_ListSelectedNames.Add(swSelectedObject.GetName & swView.Name)
                            Else
                                Dim sSheetname As String = ""

                                ' A note with no view takes its sheet name from the annotation
                                ' owner, but only when OwnerType is 0 and the owner exists.
                                swAnno = swSelectedObject.GetNote
                                If Not IsNothing(swAnno) Then
                                    If swAnno.OwnerType = 0 Then
                                        swOwner = swAnno.Owner
                                        If Not IsNothing(swOwner) Then
                                            sSheetname = swOwner.GetName
                                        End If
                                    End If
                                End If

                                ' If no owner name was found, the default sheet name read before
                                ' the loop is used.
                                If sSheetname = "" Then
                                    sSheetname = sDefaultSheet
                                End If

                                m_ListSelectedNames.Add(swSelectedObject.GetName & sSheetname)
                            End If
                        ' Surface finish symbols are keyed by their annotation's name, not the
                        ' object's own name.
                        Case swSelectType_e.swSelSFSYMBOLS
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swSelectedObject.GetAnnotation.GetName & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swSelectedObject.GetAnnotation.GetName & sDefaultSheet)
                            End If
                        ' Dimensions use GetNameForSelection from the dimension object as the name
                        ' part of the key.
                        Case swSelectType_e.swSelDIMENSIONS
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swSelectedObject.GetDimension2.GetNameForSelection & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swSelectedObject.GetDimension2.GetNameForSelection & sDefaultSheet)
                            End If
                        ' Geometric tolerances, datum tags, datum targets, custom symbols and weld
                        ' symbols all follow one pattern: annotation name plus view name, or plus
                        ' default sheet name with no view.
                        Case swSelectType_e.swSelGTOLS
                            swAnno = swSelectedObject.GetAnnotation
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swAnno.GetName & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swAnno.GetName & sDefaultSheet)
                            End If
                        Case swSelectType_e.swSelDATUMTAGS
                            swAnno = swSelectedObject.GetAnnotation
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swAnno.GetName & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swAnno.GetName & sDefaultSheet)
                            End If
                        Case swSelectType_e.swSelDTMTARGS
                            swAnno = swSelectedObject.GetAnnotation
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swAnno.GetName & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swAnno.GetName & sDefaultSheet)
                            End If
                        Case swSelectType_e.swSelCUSTOMSYMBOLS
                            swAnno = swSelectedObject.GetAnnotation
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swAnno.GetName & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swAnno.GetName & sDefaultSheet)
                            End If
                        ' Sub-sketch instances use the selected object's own name, like notes
                        ' inside a view.
                        Case swSelectType_e.swSelSUBSKETCHINST
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swSelectedObject.GetName & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swSelectedObject.GetName & sDefaultSheet)
                            End If
                        Case swSelectType_e.swSelWELDS
                            swAnno = swSelectedObject.GetAnnotation
                            swView = swSelectionMgr.GetSelectedObjectsDrawingView2(i + 1, -1)
                            If Not IsNothing(swView) Then
                                m_ListSelectedNames.Add(swAnno.GetName & swView.Name)
                            Else
                                m_ListSelectedNames.Add(swAnno.GetName & sDefaultSheet)
                            End If
                    End Select
                End If
                ' The reference is dropped each pass so no COM object from one index carries into
                ' the next.
                swSelectedObject = Nothing
            Next i

            Return m_ListSelectedNames.Count

        End Function

#End Region

#Region "COLLECT ALL NECESSARY OBJECT DATA NEEDED TO BUILD THE COLUMNS IN THE EXCEL SHEET"

        ''' <summary>
        ''' Starts with empty column data; the data itself is collected by the SheetWorker while the
        ''' progress dialog is shown.
        ''' </summary>
        Public Function CollectAllObjectData(ByVal bProcessSelectedAnnotationsOnly As Boolean,
                                              ByVal bInsertNewAnnotations As Boolean,
                                              ByVal ListDrawingViews As List(Of View)) As Integer
            m_ColumnData.Clear()
            Dim nLanguage As Integer = 0

            ' The language code passed to the worker is 0 when SolidWorks runs in German, in any
            ' letter case, and 1 for every other language.
            If UCase(m_oSwApp.GetCurrentLanguage) = "GERMAN" Then
                nLanguage = 0
            Else
                nLanguage = 1
            End If

            Dim col As New Collection
            Dim sHoleOwnerView As String = ""

            ' Hole tables are gathered into the collection only when the hole table option is set;
            ' otherwise the worker gets an empty collection.
            If m_oOptions.OptHoletable = True Then
                cPruefsymbole.GetHoleTables(m_oModelDoc, col)
            End If

            Dim nNumberOfViews As Integer = GetTotalNumberOfViews()
            Dim nViewCounter As Integer = 0

            ' A marquee bar is used because no step count is shown, and the user may ask to
            ' cancel.
            Dim oBW As New FormProgress
            oBW.Text = edit_strings.s15784
            oBW.progressBar1.Style = ProgressBarStyle.Marquee
            oBW.status2.Visible = True
            oBW.AskForCanceling = True
            '*** WARNING BACKGROUNDWORKER NOT WORKING WITH CIRCLES, PROBLEMS WITH INVOKE ***
            '*** WARNING idView.BoundingBox in Backgroundworker is not working
            Dim worker As New SheetWorker With {.ProgressForm = oBW, .SelectedOnly = bProcessSelectedAnnotationsOnly, .DrawingViews = ListDrawingViews, .HoleOwnerView = sHoleOwnerView, .InsertNew = bInsertNewAnnotations, .Language = nLanguage, .HoleTables = col, .NoteText = "", .Annotations = Me}
            ' The handler is attached before ShowDialog because that modal call does not return
            ' until the dialog closes.
            AddHandler oBW.bw.DoWork, AddressOf worker.DoWork
            oBW.ShowDialog()
            oBW = Nothing
        End Function

#End Region

#Region "COLLECT OBJECT BLOCKS AND SORT THEM ACCORDING TO THE USERS CHOICE"

        ''' <summary>
        ''' Empties the symbol block list, then stores the result of ReadAnnotationsWithAttributes
        ''' in m_vDimMark.
        ''' </summary>
        Public Function CollectSymbolBlocks() As Integer
            m_ListSymbolBlocks.Clear()

            m_vDimMark = ReadAnnotationsWithAttributes()

        End Function

        ''' <summary>
        ''' With OptKeepNr set, no renumbering is done and only the existing column data is sorted
        ''' by direction and column.
        ''' </summary>
        Public Sub SortSymbolBlocks(ByVal Ascending As Boolean, ByVal SortByPOSCol As Boolean)
            If m_oOptions.OptKeepNr = False Then
                '*************************************************************************
                '* We assume, that most parts will have only one view and displaying
                '* more views is more an exception. So we have to look for
                '* the number of the views and the number of the sketch
                '* blocks.
                '* Then we redim the array to the needed size.
                '* The problem with the sort with sort instruction is the
                '* hash (#) simbol. So we need a workarround to sort in a simple
                '* way.
                '* We do a new order from highest to lowest.
                '*************************************************************************
                Dim nNumberOfViews As Integer = 0
                Dim nMaxInspPerView As Integer = 0
                Dim nMaxInspPerTotal As Integer = 0

                ' The sheet-level views are counted when elements on the sheet or OLE objects are
                ' wanted; the matrix bounds below come from the three counters after this call.
                CountInspectionSymbols(m_oOptions.OptFindElementsOnSheet Or m_oOptions.OptOle, m_oOptions.OptAllSheets, nMaxInspPerView, nMaxInspPerTotal, nNumberOfViews)

                ' With no views the method returns before sorting, leaving column data as it was.
                If nNumberOfViews = 0 Then
                    Exit Sub
                End If

                ' Each upper bound is its count minus one; the last dimension has six slots: x, y,
                ' block instance, view angle in degrees, and two grid coordinates.
                Dim vInspectionData(nMaxInspPerView - 1, nMaxInspPerTotal - 1, nNumberOfViews - 1, 5) As Object
                Dim i As Integer
                Dim j As Integer
                Dim k As Integer

                '--> first fill the view matrix with nothing to have a value which can be found with nothing
                For i = 0 To UBound(vInspectionData, 1)
                    For j = 0 To UBound(vInspectionData, 2)
                        For k = 0 To UBound(vInspectionData, 3)
                            vInspectionData(i, j, k, 2) = Nothing
                        Next
                    Next
                Next

                Dim nStartSheet As Integer = -1
                Dim nEndSheet As Integer = -1

                ' GetViews gives one array per sheet whose first entry is the sheet itself, which
                ' is why views normally start at index 1.
                Dim vViews As Object = m_oDrawingDoc.GetViews

                ' The single-plan all-sheets mode walks every sheet; any other mode walks only the
                ' current sheet, found by its name.
                If m_oOptions.OptAllSheets = ALLSHEETSTYPE.ALL_SHEETS_SINGLE_INSPECTIONPLAN Then
                    nStartSheet = 0
                    nEndSheet = UBound(vViews, 1)
                Else
                    nStartSheet = cPruefsymbole.GetSheetIndex(m_oDrawingDoc.GetCurrentSheet.GetName, vViews)
                    nEndSheet = nStartSheet
                End If

                ' A -1 at either end stops the method before anything is filled or sorted.
                If nStartSheet = -1 Or nEndSheet = -1 Then
                    Exit Sub
                End If

                ' An exception anywhere in the loops ends the filling and is passed on to the
                ' caller, so no partly filled matrix goes on to CalculateAngles.
                Try
                    Dim i2 As Integer
                    For i2 = nStartSheet To nEndSheet
                        ' k2 numbers the views within one sheet and restarts at 0 on each sheet,
                        ' while p below numbers matching blocks within one view.
                        Dim k2 As Integer = 0
                        Dim nStartView As Integer = 1

                        Dim nEndView As Integer = UBound(vViews(i2))

                        ' Including index 0 adds the sheet's own entry so blocks placed directly
                        ' on the sheet are collected too.
                        If m_oOptions.OptFindElementsOnSheet Or m_oOptions.OptOle Then
                            nStartView = 0
                        End If

                        For j2 As Integer = nStartView To nEndView
                            Dim swView As View = CType(vViews(i2)(j2), View)
                            Dim swSketch As Sketch = swView.GetSketch
                            Dim vOrigPos As Object = swView.Position
                            Dim vSketchBlocks As Object = swSketch.GetSketchBlockInstances
                            ' Radians to degrees, so a view angle of pi/2 is stored as 90.
                            Dim dViewAngle As Double = swView.Angle * 180 / 3.141592653589793

                            If Not IsNothing(vSketchBlocks) Then
                                Dim p As Integer = 0

                                For l As Integer = 0 To UBound(vSketchBlocks)
                                    Dim swSketchBlock As SketchBlockInstance = vSketchBlocks(l)

                                    ' A block counts only if its SW-SymbolType attribute starts
                                    ' with "INS", in any case.
                                    If UCase(Left(swSketchBlock.GetAttributeValue("SW-SymbolType"), 3)) = "INS" Then
                                        Dim swMathPoint As MathPoint = swSketchBlock.InstancePosition
                                        Dim lSheetIndex As Integer

                                        ' Outside the single-plan all-sheets mode only one sheet
                                        ' is walked, so its data always goes into the first index.
                                        If m_oOptions.OptAllSheets = ALLSHEETSTYPE.ALL_SHEETS_SINGLE_INSPECTIONPLAN Then
                                            lSheetIndex = i2
                                        Else
                                            lSheetIndex = 0
                                        End If

                                        vInspectionData(lSheetIndex, k2, p, 0) = swMathPoint.ArrayData(0)
                                        vInspectionData(lSheetIndex, k2, p, 1) = swMathPoint.ArrayData(1)
                                        vInspectionData(lSheetIndex, k2, p, 2) = swSketchBlock
                                        vInspectionData(lSheetIndex, k2, p, 3) = dViewAngle
                                        ' View origin plus block x, in metres, scaled to
                                        ' millimetres and divided into 5 mm cells with integer
                                        ' division; x 0.1 and origin 0.0523 give 152.3, rounded to
                                        ' 152, then 152 \ 5 = 30.
                                        vInspectionData(lSheetIndex, k2, p, 4) = ((swMathPoint.ArrayData(0) + vOrigPos(0)) * 1000) \ 5
                                        vInspectionData(lSheetIndex, k2, p, 5) = ((swMathPoint.ArrayData(1) + vOrigPos(1)) * 1000) \ 5

                                        p = p + 1
                                    End If
                                Next
                            End If
                            k2 = k2 + 1
                        Next
                    Next

                Catch ex As Exception
                    Throw
                End Try
                '*****************************************************
                '* fill data in column data
                '*****************************************************
                Call CalculateAngles(vInspectionData)

                Dim nSortOrder As Integer
                nSortOrder = m_oOptions.OptSortOrder

                ' Any stored sort order outside 0 to 2 falls back to TypeSortOrder.SortZyk.
                If nSortOrder < 0 Or nSortOrder > 2 Then
                    nSortOrder = TypeSortOrder.SortZyk
                End If

                Dim p3 As CColumnData = RenumberPositions(m_oDrawingDoc, vInspectionData, m_ColumnData, nSortOrder)

                ' When RenumberPositions returns Nothing, the existing column data is kept and
                ' still sorted.
                If Not IsNothing(p3) Then
                    m_ColumnData = p3
                End If
            End If

            ' Reached on both the renumbering and the keep-numbers paths, but not after the early
            ' exits above.
            m_ColumnData.Sort(Ascending, SortByPOSCol)

        End Sub

#End Region

    End Class

End Namespace
