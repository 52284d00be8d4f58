Imports System.IO
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools
Imports PWInspect.DraveTra.PWInspect.Kernel.ELTypes
Imports PWInspect.DraveTra.PWInspect.Kernel.Forms

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument
    Private bQuiet As Boolean
    Private Version As Integer

    ''' <summary>
    ''' Maps a point from view space to sheet space: sheet = view * scale + view position. With
    ''' scale 0.5, position (0.1, 0.2) and view point (0.04, 0.02), the sheet point is (0.12, 0.21).
    ''' Both outputs stay 0 when swSheet is Nothing.
    ''' </summary>
    Public Shared Sub TransformViewToSheet(ByVal swSheet As Sheet, ByVal swView As View, ByVal x_View As Double, ByVal y_View As Double, ByRef x_Sheet As Double, ByRef y_Sheet As Double)
        Dim vViewPosition As Object
        Dim viewScale As Double
        Dim msPageScale As Double
        x_Sheet = 0
        y_Sheet = 0
        If Not IsNothing(swSheet) Then
            If Not IsNothing(swView) Then
                'the views position
                vViewPosition = swView.Position
                'the views scale factor
                viewScale = swView.ScaleDecimal
                'transform view coordinates to sheet coordinates
                x_Sheet = x_View * viewScale + vViewPosition(0)
                y_Sheet = y_View * viewScale + vViewPosition(1)
            Else
                'the view is the sheet
                'the sheets scale factor
                msPageScale = GetSheetScale(swSheet)
                ' With no view the point is scaled by the sheet's own scale only, with no offset.
                x_Sheet = x_View * msPageScale
                y_Sheet = y_View * msPageScale
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inverse of TransformViewToSheet, so a point taken through both returns unchanged. From the
    ''' example above, (0.12, 0.21) maps back to (0.04, 0.02).
    ''' </summary>
    Private Shared Sub TransformSheetToView(ByVal swSheet As Sheet, ByVal swView As View, ByVal x_Sheet As Double, ByVal y_Sheet As Double, ByRef x_View As Double, ByRef y_View As Double)
        Dim vViewPosition As Object
        Dim viewScale As Double
        Dim msPageScale As Double

        x_View = 0
        y_View = 0
        If Not IsNothing(swSheet) Then
            If Not IsNothing(swView) Then
                'the views position
                vViewPosition = swView.Position
                'the views scale factor
                viewScale = swView.ScaleDecimal
                'transform sheet coordinates to view coordinates
                x_View = (x_Sheet - vViewPosition(0)) / viewScale
                y_View = (y_Sheet - vViewPosition(1)) / viewScale
            Else
                'the view is the sheet
                'the sheets scale factor
                msPageScale = GetSheetScale(swSheet)
                x_View = x_Sheet / msPageScale
                y_View = y_Sheet / msPageScale
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes iValue into the first note whose attribute equals sName and whose other attribute
    ''' passes the three-letter prefix test. Only that one note is changed. Returns False when
    ''' nothing matches or the current sheet is not among the views.
    ''' </summary>
    Private Shared Function SetNoteAttributeByNote(ByVal swDrawingDoc As DrawingDoc, ByVal bAllViews As Boolean, _
                                                 ByVal sName As String, ByVal iValue As Integer) As Boolean
        'if the note will be found then the function returns true

        Dim found As Boolean
        Dim swDrawingView As View
        Dim swSketch As Sketch
        Dim vDrawingViews As Object
        Dim i As Integer
        'the indexes of the the range of the series of drawing views
        Dim viewindex0, viewindex1 As Integer

        'init functionname value
        found = False

        'get all the views if it is a drawing
        'get the current view if it is a part or assembly
        'init dindex0,1
        viewindex0 = -1 : viewindex1 = -1
        vDrawingViews = swDrawingDoc.GetViews()
        'get the views range
        If bAllViews = True Then
            'all views
            viewindex0 = 0
            viewindex1 = UBound(vDrawingViews)
        Else
            'the current sheet
            viewindex0 = cPruefsymbole.GetSheetIndex(CStr(CallByName(swDrawingDoc.GetCurrentSheet(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15648), CallType.Get)), vDrawingViews)
            viewindex1 = viewindex0
        End If

        ' GetSheetIndex gives -1 when the current sheet is not found; then nothing is searched and
        ' the result is False.
        If Not (viewindex0 = -1 Or viewindex1 = -1) Then
            'search for the note
            'outer loop are the sheets
            For i = viewindex0 To viewindex1
                Dim i2 As Integer
                Dim SketchBlockInstances As Object
                Dim m As Integer
                Dim swSketchBlockInstance As SketchBlockInstance
                'inner loop are the views
                For i2 = 1 To UBound(vDrawingViews(i))
                    'get notes of a SketchBlockInstance
                    swDrawingView = vDrawingViews(i)(i2)
                    swSketch = swDrawingView.GetSketch
                    SketchBlockInstances = swSketch.GetSketchBlockInstances
                    If Not SketchBlockInstances Is Nothing Then
                        For m = 0 To UBound(SketchBlockInstances)
                            'get the swSketchBlockInstance of the sketch in the view
                            swSketchBlockInstance = SketchBlockInstances(m)
                            If swSketchBlockInstance.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16042)) = sName Then
                                ' The prefix test is case-insensitive, because only the
                                ' upper-cased first three characters are compared.
                                If UCase(Left(swSketchBlockInstance.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15940)), 3)) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15954) Then
                                    swSketchBlockInstance.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16042), iValue.ToString)
                                    found = True
                                    SetNoteAttributeByNote = found
                                    Exit Function
                                End If
                            End If
                        Next m
                    End If
                Next i2
            Next i
        End If
        SetNoteAttributeByNote = found
    End Function

    ''' <summary>
    ''' Unlike SetNoteAttributeByNote, this matches on sName alone, with no prefix test, and writes
    ''' sNumber into a different attribute.
    ''' </summary>
    Private Shared Function SetNoteAttributeByNumber(ByVal swDrawingDoc As DrawingDoc, ByVal bAllViews As Boolean, _
                                                 ByVal sName As String, ByVal sNumber As String) As Boolean
        Dim swNote As SketchBlockInstance = Nothing
        Dim swDrawingView As View
        Dim swSketch As Sketch
        Dim vDrawingViews As Object
        Dim i As Integer, i2 As Integer
        Dim swSketchBlockInstance As SketchBlockInstance
        Dim SketchBlockInstances As Object
        'the indexes of the the range of the series of drawing views
        Dim viewindex0, viewindex1 As Integer

        SetNoteAttributeByNumber = False
        'get all the views if it is a drawing
        'get the current view if it is a part or assembly
        'init dindex0,1
        viewindex0 = -1 : viewindex1 = -1
        vDrawingViews = swDrawingDoc.GetViews()
        'get the views range
        If bAllViews = True Then
            'all views
            viewindex0 = 0
            viewindex1 = UBound(vDrawingViews)
        Else
            'the current sheet
            viewindex0 = cPruefsymbole.GetSheetIndex(CStr(CallByName(swDrawingDoc.GetCurrentSheet(), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15648), CallType.Get)), vDrawingViews)
            viewindex1 = viewindex0
        End If
        If Not (viewindex0 = -1 Or viewindex1 = -1) Then
            'search for the note
            'outer loop are the sheets
            For i = viewindex0 To viewindex1
                'inner loop are the views
                For i2 = 1 To UBound(vDrawingViews(i))
                    swDrawingView = vDrawingViews(i)(i2)
                    swSketch = swDrawingView.GetSketch
                    SketchBlockInstances = swSketch.GetSketchBlockInstances
                    If Not SketchBlockInstances Is Nothing Then
                        For Each swSketchBlockInstance In SketchBlockInstances
                            If swSketchBlockInstance.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16042)) = sName Then
                                swNote = swSketchBlockInstance
                                Exit For
                            End If
                        Next
                    End If
                    ' Exit For leaves only the innermost loop, so the found note is checked again
                    ' at each loop level to stop the whole search.
                    If Not IsNothing(swNote) Then Exit For
                Next i2
                If Not IsNothing(swNote) Then Exit For
            Next i
            If Not IsNothing(swNote) Then
                swNote.SetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16094), sNumber)
                SetNoteAttributeByNumber = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the next free review number across all sheets. It is never below 1, so a drawing
    ''' with no review notes yields 1.
    ''' </summary>
    Private Shared Function GetNewReviewNumber(ByVal swDrawingDoc As DrawingDoc, ByVal bAllViews As Boolean) As Integer
        'gets the max review number of all notes

        Dim num As Integer
        Dim vDrawingViews As Object
        Dim i As Integer

        'init review number value
        num = 1
        vDrawingViews = swDrawingDoc.GetViews()
        'search for the note
        'outer loop are the sheets
        For i = 0 To UBound(vDrawingViews)
            Dim n As Integer
            n = GetNewReviewNumberByView(swDrawingDoc, i, vDrawingViews)
            If n > num Then num = n
        Next i
        GetNewReviewNumber = num
    End Function

    ''' <summary>
    ''' Returns the highest stored review number plus one among this sheet's prefixed notes, or 1 if
    ''' there are none. Notes holding 3 and 7 give 8.
    ''' </summary>
    Private Shared Function GetNewReviewNumberByView(ByVal swDrawingDoc As DrawingDoc, ByVal ViewIndex As Integer, ByRef vDrawingViews As Object) As Integer
        'gets the max review number of all notes within a view
        Dim num As Integer

        'init review number value
        num = 1
        'search for the note
        'loop are the views
        Dim i2 As Integer
        Dim SketchBlockInstances As Object
        Dim m As Integer
        Dim swDrawingView As View
        Dim swSketch As Sketch
        Dim swSketchBlockInstance As SketchBlockInstance
        Dim Attrname As String
        Dim Review As Long

        'inner loop are the views
        For i2 = 1 To UBound(vDrawingViews(ViewIndex))
            'get notes of a SketchBlockInstance
            swDrawingView = vDrawingViews(ViewIndex)(i2)
            swSketch = swDrawingView.GetSketch
            SketchBlockInstances = swSketch.GetSketchBlockInstances
            If Not SketchBlockInstances Is Nothing Then
                For m = 0 To UBound(SketchBlockInstances)
                    'get the swSketchBlockInstance of the sketch in the view
                    swSketchBlockInstance = SketchBlockInstances(m)
                    Attrname = swSketchBlockInstance.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15940))
                    If UCase(Left(swSketchBlockInstance.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15940)), 3)) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15954) Then
                        ' CLng throws if the stored attribute is empty or not numeric, and that
                        ' stops the whole count.
                        Review = CLng(swSketchBlockInstance.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16042)))
                        Review += 1
                        If Review > num Then num = Review
                    End If
                Next m
            End If
        Next i2
        GetNewReviewNumberByView = num
    End Function

    Private Sub ActivateFirstSheet(ByVal DrawDoc As DrawingDoc)
        Dim vSheetNames As Object

        'Activate first sheet in drawing
        'get the sheet names
        If DrawDoc.GetSheetCount > 1 Then
            vSheetNames = DrawDoc.GetSheetNames
            If Not IsNothing(vSheetNames) Then
                DrawDoc.ActivateSheet(vSheetNames(0))
            End If
        End If
    End Sub

#Region "Load CreatePMI"
    ''' <summary>
    ''' Walks the view chain and returns the value read from the first view whose property matches.
    ''' Returns "" when no view matches.
    ''' </summary>
    Private Function GetQFTView(DrawDoc As DrawingDoc) As String
        'the qft view dimensions can not be found using GetDimensionIDs2
        'because of bug of SW
        'The qft view will be known by the view simulation. The sketch of the
        'qft will hold the name of the view
        Dim Sid As String = ""

        Dim aView As Object = CallByName(DrawDoc, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17768), CallType.Get)
        While Not aView Is Nothing
            If CStr(CallByName(aView, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15794), CallType.Get)) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16720) Then
                Sid = CStr(CallByName(CallByName(CallByName(aView, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17796), CallType.Get), _
                                                 eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16736), CallType.Get, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16764)), _
                                      eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16780), CallType.Get))
                Exit While
            End If
            aView = CallByName(aView, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17836), CallType.Get)
        End While
        GetQFTView = Sid
    End Function

    Private Function GetViewName(aView As View) As String
        ' From version 16 on, the name is taken directly; the dimension-based lookup below is used
        ' only for older versions.
        If Version > 15 Then
            GetViewName = aView.GetName2
            Exit Function
        End If

        'This routine looks for the dimension of the view and returns
        'the name of the view because there is a bug in solidworks
        'that name of the view is changed. After a review this bug 
        'SW becomes a solution of the bug in that the names of the views
        'will never be changed

        Dim vDimIDs As Object
        vDimIDs = aView.GetDimensionIds3
        Dim iView As Integer
        Dim vDimID As String
        vDimID = ""
        If Not vDimIDs Is Nothing Then
            For iView = 0 To UBound(vDimIDs)
                ' This takes the first ID in which the separator occurs at most once. An ID
                ' without the separator also passes, because InStr and InStrRev both return 0, and
                ' then the whole ID is used as the name.
                If InStr(vDimIDs(iView), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16036)) = InStrRev(vDimIDs(iView), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16036)) Then
                    vDimID = vDimIDs(iView)
                    Exit For
                End If
            Next
        End If
        ' With no usable dimension the plain view name is returned. The user is told unless bQuiet
        ' is set.
        If vDimID = "" Then
            GetViewName = aView.GetName2
            If bQuiet = False Then
                swApp().SendMsgToUser2(MSGPROBLEMNAMESECVIEW1 & GetViewName & eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(17868) & MSGPROBLEMNAMESECVIEW2, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If
        Else
            ' Keeps the text after the last separator. For an ID of the form "A<sep>B" the result
            ' is "B".
            GetViewName = Mid(vDimID, InStrRev(vDimID, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16036)) + 1)
        End If
    End Function

    ''' <summary>
    ''' OLEItemx is filled in place. The text and tolerance fields are cleared before GetNotes runs.
    ''' </summary>
    Public Sub GetOLEInfo(sheetname As String, viewname As String, OLEx As SwOLEObject, ByRef OLEItemx As COLEItem)
        Dim fileName As String

        fileName = OLEx.FileName
        OLEItemx.Boundaries = OLEx.Boundaries

        ' A non-empty path is split into file name and folder. With an empty path all three name
        ' fields stay blank. ModelName is blank in both cases.
        If fileName <> "" Then
            OLEItemx.ModelName = ""
            OLEItemx.Name = System.IO.Path.GetFileName(fileName)
            OLEItemx.OLEPath = System.IO.Path.GetDirectoryName(fileName)
        Else
            OLEItemx.ModelName = ""
            OLEItemx.Name = ""
            OLEItemx.OLEPath = ""
        End If
        OLEItemx.CLSID = OLEx.Clsid
        OLEItemx.Text = ""
        OLEItemx.TolText = ""
        OLEItemx.Tol2Text = ""
        OLEItemx.TolType = ""
        OLEItemx.GenTol = ""
        OLEItemx.GenTolClass = ""
        ReplaceTextWithContentOfOLEItem(sheetname, viewname, OLEItemx)
    End Sub

    ''' <summary>
    ''' Returns the first block instance whose name, after SetCurrentDrawingName rewrites it for
    ''' this drawing's file name, equals sFileName. The out parameter stays Nothing when the result
    ''' is False.
    ''' </summary>
    Private Function FindBlockInstance(swDrawingDoc As DrawingDoc, sFileName As String, ByRef swSketchBlockInstance As SketchBlockInstance) As Boolean
        Dim Found As Boolean = False
        swSketchBlockInstance = Nothing
        Dim ModelName As String
        ModelName = System.IO.Path.GetFileNameWithoutExtension(CType(swDrawingDoc, ModelDoc2).GetPathName)
        Dim swView As Object
        Dim swSketch As Sketch
        swView = swDrawingDoc.GetFirstView
        'check the SketchBlockInstance
        swSketch = swView.GetSketch

        While Not swView Is Nothing And Not Found
            Dim vSketchBlockInstances As Object
            Dim SketchIndex As Long
            Dim sName As String
            Dim swInstance As SketchBlockInstance
            vSketchBlockInstances = swSketch.GetSketchBlockInstances
            If Not vSketchBlockInstances Is Nothing Then
                For SketchIndex = 0 To UBound(vSketchBlockInstances)
                    swInstance = vSketchBlockInstances(SketchIndex)
                    sName = swInstance.GetAttributeValue(eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(15940))
                    sName = cPruefsymbole.SetCurrentDrawingName(ModelName, sName, eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16670), eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(16812))
                    If sName = sFileName Then
                        swSketchBlockInstance = swInstance
                        Found = True
                        ' Exit While leaves both the instance loop and the view loop at once.
                        Exit While
                    End If
                Next SketchIndex
            End If
            swView = swView.GetNextView
            If Not swView Is Nothing Then
                swSketch = swView.GetSketch
            End If
        End While
        FindBlockInstance = Found
    End Function

#End Region

End Class
End Namespace
