' Connects a SolidWorks session to the inspection-symbol processing. Each instance holds the
' application, the add-in, a library object that handles licensing, and two option and
' general-tolerance table sets: one for drawings and one for parts and assemblies. The constructor
' runs Initialize, which fills these fields. Each instance method then picks a set by active
' document type before it hands the work to CProcessDocument. Shared helpers place balloon sketch
' blocks in drawing views: they convert sheet coordinates into view space, compensate broken views
' and apply the view rotation. Other methods find annotations by selection name and collect
' balloon blocks per sheet.
Imports DraveTraLibrary.Interface
Imports PWInspect.DraveTra.GeneralToleranceTables
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.IO
Imports System.Reflection

Namespace PWInspect.Kernel

    Public Class cPruefsymbole


        ''' <summary>
        ''' Prefixes that DeletePS_BlockDefs matches at the very start of a block definition's file
        ''' name without extension; the block file names built in GetBalloonFilename begin with
        ''' them.
        ''' </summary>
        Public Const PS_BALLON_BLOCKNAME_ID As String = "PS_B"
        Public Const PS_BALLON_ARROW_BLOCKNAME_ID As String = "PS_A"

        ''' <summary>
        ''' Math utility behind the mutil property; Initialize sets it, and SetBlockSWX builds its
        ''' points and rotation transforms from it, so it must be set before that method runs.
        ''' </summary>
        Private m_mathUtility As SolidWorks.Interop.sldworks.MathUtility = Nothing
        ''' <summary>
        ''' Major SolidWorks revision parsed in Initialize; SetBlockSWX compares it with 15 to
        ''' choose between view-relative and sheet-scaled coordinates.
        ''' </summary>
        Private swAppVersionNumber As Integer = Nothing
        ''' <summary>
        ''' When True, message boxes and confirmations are suppressed; InsertPruefsymbole also
        ''' forces OptSymbolonly off and skips processing when no license is present.
        ''' </summary>
        Private g_bSilentBatchMode As Boolean = Nothing
        ''' <summary>
        ''' Taken from the constructor's permanent flag; when True, IsLicensed reports True without
        ''' looking at m_isLicenseValid.
        ''' </summary>
        Private g_bIsLicenseCheckdAndValid As Boolean = Nothing
        Private swApp As SolidWorks.Interop.sldworks.SldWorks = Nothing
        ''' <summary>
        ''' Options for drawings; the _options_model and tolerance-table pair below serves parts and
        ''' assemblies, and each public method picks one pair from the active document type.
        ''' </summary>
        Private g_cPruefsymbol_Options As COptions = Nothing
        Private g_commonGeneralTolTbls As CGeneralTolTables = Nothing
        Private _options_model As COptionsModel = Nothing
        Private g_commonGeneralTolTbls_model As CGeneralTolTables = Nothing
        ''' <summary>
        ''' Add-in passed on to CProcessDocument and InsertRebuildBlock; it may be Nothing, and
        ''' every dereference in this class checks for that first.
        ''' </summary>
        Private m_userAddin As SwAddin = Nothing
        ''' <summary>
        ''' Cached license state: set by the silent check in Initialize and updated by
        ''' InitAndCheckValidLicense and ShowLicense.
        ''' </summary>
        Private m_isLicenseValid As Boolean = Nothing
        ''' <summary>
        ''' Library created in Initialize from product key, version and license path; both options
        ''' objects are built on top of it.
        ''' </summary>
        Private Pwinspectlibrary As IDraveTraLibrary

        ' *****************************************************************
        ' Purpose: Check if a valid document type is loaded
        ' Parameters:   Optional: Valid Type of template
        ' Returns: True for valid document, False for others
        ' *****************************************************************
        Public Shared Function IsValidDocumentType(ByVal iSwApp As SldWorks, Optional ByVal ValidType As swDocTemplateTypes_e = swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) As Boolean
            ' ValidType is a bit mask of template types, and the active document's kind is tested
            ' against its matching flag with And, so a combined mask accepts several kinds. With
            ' no application the result is False; with no active document it is True only when the
            ' mask shares bits with the NONE flag. Example: ValidType PART Or DRAWING with an
            ' assembly active reaches the assembly case, the And gives zero and False is returned.
            ' Any document kind other than part, drawing or assembly gives False.
            Dim swModel As ModelDoc2 = Nothing
            If IsNothing(iSwApp) = True Then
                Return False
            End If
            swModel = CType(iSwApp.ActiveDoc, ModelDoc2)
            If IsNothing(swModel) = True Then
                If (ValidType And swDocTemplateTypes_e.swDocTemplateTypeNONE) > 0 Then
                    Return True
                Else
                    Return False
                End If
            End If

            Select Case swModel.GetType
                Case CInt(swDocumentTypes_e.swDocPART)
                    'do PART stuff
                    If (ValidType And swDocTemplateTypes_e.swDocTemplateTypePART) > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Case CInt(swDocumentTypes_e.swDocDRAWING)
                    'do DRAWING stuff
                    If (ValidType And swDocTemplateTypes_e.swDocTemplateTypeDRAWING) > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Case CInt(swDocumentTypes_e.swDocASSEMBLY)
                    'do ASSEMBLY stuff
                    If (ValidType And swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) > 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Case Else
                    Return False
            End Select

        End Function

        ' *****************************************************************
        ' Purpose: Find a Tag in a collection of holetable label
        ' Parameters: Tag label text; Collection of holetable enries
        ' Returns: label text as String if tag found, otherwise empty
        ' *****************************************************************
        Public Shared Function FindTableEntry(ByVal sLabel As String, ByVal colHoleTables As Collection) As String
            ' Walks the Collection with 1-based indexes and compares each item's GetString result
            ' to sLabel exactly, case included. The first match ends the loop. Because a match
            ' returns sLabel itself, the result is either sLabel or an empty string, and an empty
            ' collection gives the empty string.
            FindTableEntry = ""
            For i As Long = 1 To colHoleTables.Count
                If colHoleTables.Item(i).GetString = sLabel Then
                    FindTableEntry = sLabel
                    Exit For
                End If
            Next
        End Function

        ' *****************************************************************
        ' Purpose: Gets all HoleTables of the Drawing View
        ' Parameters: drawing document; ByRef Collection of holetable
        ' Returns: Number of items
        ' *****************************************************************
        Public Shared Function GetHoleTables(swDraw As DrawingDoc, ByRef colHoleTables As Collection) As Integer
            ' The ByRef collection is always replaced by a new one, so callers lose any earlier
            ' content even when zero is returned. For each hole-chart table, the column of each
            ' needed field is located by its column type code. Every row, from index 0, then
            ' becomes one CTableEntry holding tag, displayed size and x and y positions. The
            ' return value is the number of entries collected over all hole charts.
            colHoleTables = New Collection
            Dim swTableAnnotation As TableAnnotation

            ' GetFirstView yields the sheet view, so only tables on the current sheet are read;
            ' when it has no table annotations the method returns 0 with the collection already
            ' emptied.
            Dim vTableAnnotations As Object = CType(swDraw.GetFirstView, View).GetTableAnnotations
            If vTableAnnotations Is Nothing Then
                GetHoleTables = 0
                Exit Function
            End If

            For j As Integer = 0 To UBound(vTableAnnotations)
                swTableAnnotation = vTableAnnotations(j)
                If swTableAnnotation.Type = swTableAnnotationType_e.swTableAnnotation_HoleChart Then
                    ' Get tags
                    Dim iTagColumn As Integer
                    Dim iSizeColumn As Integer
                    Dim iPosxColumn As Integer
                    Dim iPosyColumn As Integer
                    Dim i As Integer
                    ' Column type codes decide which column index feeds each field; a code that
                    ' does not occur leaves its index variable unchanged.
                    For i = 0 To swTableAnnotation.ColumnCount - 1
                        Select Case swTableAnnotation.GetColumnType(i)
                            Case 103
                                iTagColumn = i
                            Case 105
                                iSizeColumn = i
                            Case 101
                                iPosxColumn = i
                            Case 102
                                iPosyColumn = i
                        End Select
                    Next
                    ' Fill collection
                    Dim swTab As CTableEntry
                    For i = 0 To swTableAnnotation.RowCount - 1
                        swTab = New CTableEntry
                        swTab.tag = swTableAnnotation(i, iTagColumn)
                        swTab.size = swTableAnnotation.DisplayedText(i, iSizeColumn)
                        swTab.posx = swTableAnnotation(i, iPosxColumn)
                        swTab.posy = swTableAnnotation(i, iPosyColumn)
                        colHoleTables.Add(swTab)
                    Next
                End If
            Next
            GetHoleTables = colHoleTables.Count

        End Function

        ' *****************************************************************
        ' Purpose: Deletes all block definitions PS_B and PS_A from Document
        ' Parameters: swApp SldWorks; swModel ModelDoc2; bSilent silent mode
        ' Returns: True if no erro
        ' *****************************************************************
        Public Shared Function DeletePS_BlockDefs(swApp As SldWorks, ByVal swModel As ModelDoc2, ByVal bSilent As Boolean) As Boolean
            ' Returns False when swModel is Nothing or not a drawing, and True in every other
            ' case, also when nothing was found or the user declined. Every block definition whose
            ' file name without extension starts with PS_B or PS_A is appended to the selection.
            ' One deletion call then removes them together with absorbed and child entities. In
            ' interactive mode the user must answer Yes first; in silent mode the deletion runs
            ' directly.
            Dim vSketchBlk As Object
            Dim blkexists As Boolean = False
            DeletePS_BlockDefs = False

            If Not IsNothing(swModel) Then
                If swModel.GetType() <> swDocumentTypes_e.swDocDRAWING Then
                    Exit Function
                End If
                vSketchBlk = swModel.SketchManager.GetSketchBlockDefinitions
                If vSketchBlk Is Nothing Then
                    DeletePS_BlockDefs = True
                    Exit Function
                End If
                ' The selection is cleared first so that only matching definitions get deleted,
                ' and cleared again at the end so nothing stays selected.
                swModel.ClearSelection2(True)
                For Each item In vSketchBlk
                    Dim strB = Path.GetFileNameWithoutExtension(DirectCast(item, SketchBlockDefinition).FileName)
                    If Not String.IsNullOrEmpty(strB) Then
                        ' IndexOf = 0 requires the prefix at the start, so a name containing PS_B
                        ' further in is ignored; blkexists turns True once any selection succeeds.
                        If (strB.IndexOf(cPruefsymbole.PS_BALLON_BLOCKNAME_ID) = 0) Or (strB.IndexOf(cPruefsymbole.PS_BALLON_ARROW_BLOCKNAME_ID) = 0) Then
                            blkexists = blkexists Or swModel.Extension.SelectByID2(strB, SELECT_OPTION_BLK, 0, 0, 0, True, 0, Nothing, 0)
                        End If
                    End If
                Next
                If blkexists Then
                    If Not bSilent Then
                        If swApp.SendMsgToUser2(MSGDELETEBLOCKS, swMessageBoxIcon_e.swMbQuestion, swMessageBoxBtn_e.swMbYesNo) = swMessageBoxResult_e.swMbHitYes Then
                            swModel.Extension.DeleteSelection2(swDeleteSelectionOptions_e.swDelete_Absorbed Or swDeleteSelectionOptions_e.swDelete_Children)
                        End If
                    Else
                        swModel.Extension.DeleteSelection2(swDeleteSelectionOptions_e.swDelete_Absorbed Or swDeleteSelectionOptions_e.swDelete_Children)
                    End If
                End If
                swModel.ClearSelection2(True)
                DeletePS_BlockDefs = True
                Exit Function
            End If
        End Function

        ''' <summary>
        ''' Looks for an already loaded block definition by comparing its file path with filename,
        ''' ignoring case. A definition also matches when its path equals filename after a
        ''' backslash-enclosed APPNAME folder is collapsed to one backslash. This lets a definition
        ''' loaded from an APPNAME subfolder be reused for the same file named one level up. Returns
        ''' the first match, or Nothing also when the drawing has no definitions; definitions
        ''' without a file name are skipped.
        ''' </summary>
        Private Shared Function GetSketchBlockDef(ByRef swDraw As DrawingDoc, ByVal filename As String) As SketchBlockDefinition
            Dim swModel As ModelDoc2 = DirectCast(swDraw, ModelDoc2)
            GetSketchBlockDef = Nothing
            'Get all Blockdefinitions
            Dim vSketchBlk As Object = swModel.SketchManager.GetSketchBlockDefinitions
            If vSketchBlk IsNot Nothing Then
                Dim swBlkDef As SketchBlockDefinition
                For i As Long = 0 To UBound(vSketchBlk)
                    swBlkDef = vSketchBlk(i)
                    If swBlkDef.FileName IsNot Nothing Then
                        If UCase(swBlkDef.FileName) = UCase(filename) _
                            Or UCase(Replace(swBlkDef.FileName, "\" & APPNAME & "\", "\")) = UCase(filename) Then
                            GetSketchBlockDef = swBlkDef
                            Exit For
                        End If
                    End If
                Next
            End If
        End Function

        ''' <summary>
        ''' Places an instance of the block file blname at the sheet point x, y, z of the active
        ''' drawing view and returns it, or Nothing when no instance could be made. The point is
        ''' converted into view space, shifted for broken views when BrokenViewData says so, and
        ''' rotated by the view angle. Afterwards x, y and z hold the final point, and anglex holds
        ''' the view angle in radians, which is also the insertion angle. A definition already in
        ''' the drawing is reused; otherwise the file is loaded.
        ''' </summary>
        Public Shared Function InsertBlockSWX(swApp As SldWorks, swdraw As DrawingDoc, ByRef BrokenViewData As cBrokenViewData, blname As String, ByRef x As Double, ByRef y As Double, ByRef z As Double, scalex As Double, ByRef anglex As Double, LayerName As String, bSilent As Boolean) As SolidWorks.Interop.sldworks.SketchBlockInstance

            Dim posdata(2) As Double
            Dim swBlkDef As SketchBlockDefinition = Nothing
            Dim pointArr As Object
            Dim swBlkPoint As SolidWorks.Interop.sldworks.MathPoint
            Dim swBlkInst As SketchBlockInstance = Nothing
            ' Left keeps the revision text up to and including the first dot, so a revision text
            ' of the form 16.x gives "16." and CInt yields 16; revisions up to 15 are handled
            ' differently below.
            Dim versionNumber As Integer = CInt(Left(swApp.RevisionNumber, InStr(swApp.RevisionNumber, ".")))

            Dim swBlkInstancesArr As Object
            Dim swView As SolidWorks.Interop.sldworks.View = DirectCast(swdraw.ActiveDrawingView, SolidWorks.Interop.sldworks.View)
            Dim SheetScale As Double = 1.0
            Dim viewsctr As Object
            anglex = 0.0
            ' Without an active view the point counts as sheet coordinates and is only scaled:
            ' GetProperties returns the sheet scale as numerator and denominator at indexes 2 and
            ' 3, so a 1:2 sheet gives 0.5.
            If swView Is Nothing Then
                Dim Sheetprops As Object
                Sheetprops = DirectCast(swdraw.GetCurrentSheet, SolidWorks.Interop.sldworks.Sheet).GetProperties
                If Not Sheetprops Is Nothing Then
                    SheetScale = Sheetprops(2) / Sheetprops(3)
                Else
                    SheetScale = 1.0
                End If
            End If
            ' For broken views the point moves into view-local space: subtract the view position
            ' and divide by the view scale. Example: x = 0.30 with view position 0.20 and scale
            ' 0.5 gives (0.30 - 0.20) / 0.5 = 0.20.
            If BrokenViewData.isbrokenview Then
                If swView IsNot Nothing Then
                    viewsctr = swView.Position
                    Dim scaleDec As Double
                    scaleDec = swView.ScaleDecimal
                    posdata(0) = (x - viewsctr(0)) / scaleDec
                    posdata(1) = (y - viewsctr(1)) / scaleDec
                Else
                    posdata(0) = x / SheetScale
                    posdata(1) = y / SheetScale
                End If

                ' z passes through unchanged in every branch; only x and y are converted.
                posdata(2) = z

                ' shift x value if position of block is located in one viewport-quadrant
                If (posdata(0) >= 0.0) And (posdata(1) >= 0.0) Then
                    ' The signs of x and y pick one quadrant offset, which is subtracted from both
                    ' coordinates: the point (0.1, -0.05) takes the second branch and is shifted
                    ' by Q2offset.
                    posdata(0) = posdata(0) - BrokenViewData.Q1offset(0)
                    posdata(1) = posdata(1) - BrokenViewData.Q1offset(1)
                ElseIf (posdata(0) >= 0.0) And (posdata(1) < 0.0) Then
                    posdata(0) = posdata(0) - BrokenViewData.Q2offset(0)
                    posdata(1) = posdata(1) - BrokenViewData.Q2offset(1)
                ElseIf (posdata(0) < 0.0) And (posdata(1) < 0.0) Then
                    posdata(0) = posdata(0) - BrokenViewData.Q3offset(0)
                    posdata(1) = posdata(1) - BrokenViewData.Q3offset(1)
                ElseIf (posdata(0) < 0.0) And (posdata(1) > 0.0) Then
                    posdata(0) = posdata(0) - BrokenViewData.Q4offset(0)
                    posdata(1) = posdata(1) - BrokenViewData.Q4offset(1)
                End If

                ' Each clipping is a band from clippos(0) to clippos(1), along y for horizontal
                ' clips and along x otherwise. A point strictly inside the first matching band
                ' moves to its upper edge and the scan stops. With a horizontal band from 0.02 to
                ' 0.05, y = 0.03 becomes 0.05; points exactly on an edge stay put.
                For i As Long = 0 To UBound(BrokenViewData.clippings)

                    If BrokenViewData.clippings(i).horizontalclip Then
                        If (posdata(1) > BrokenViewData.clippings(i).clippos(0)) And (posdata(1) < BrokenViewData.clippings(i).clippos(1)) Then
                            posdata(1) = BrokenViewData.clippings(i).clippos(1)
                            Exit For
                        End If
                    Else
                        If (posdata(0) > BrokenViewData.clippings(i).clippos(0)) And (posdata(0) < BrokenViewData.clippings(i).clippos(1)) Then
                            posdata(0) = BrokenViewData.clippings(i).clippos(1)
                            Exit For
                        End If
                    End If

                Next
                ' For revisions up to 15 the adjusted view-space point is mapped back to sheet
                ' space by scaling and adding the view position; later revisions keep the
                ' view-space point.
                If versionNumber <= 15 Then
                    If swView IsNot Nothing Then
                        viewsctr = swView.Position
                        Dim scaleDec As Double
                        scaleDec = swView.ScaleDecimal
                        posdata(0) = (posdata(0) * scaleDec) + viewsctr(0)
                        posdata(1) = (posdata(1) * scaleDec) + viewsctr(1)
                    Else
                        posdata(0) = x * SheetScale
                        posdata(1) = y * SheetScale
                    End If
                End If
            Else
                ' Unbroken views: from revision 16 on, the point is made relative to the active
                ' view, which is read again here. Earlier revisions only divide by the sheet
                ' scale, and that scale stays 1.0 whenever a view is active.
                If versionNumber > 15 Then
                    swView = DirectCast(swdraw.ActiveDrawingView, SolidWorks.Interop.sldworks.View)
                    If swView IsNot Nothing Then
                        viewsctr = swView.Position
                        Dim scaleDec As Double
                        scaleDec = swView.ScaleDecimal
                        posdata(0) = (x - viewsctr(0)) / scaleDec
                        posdata(1) = (y - viewsctr(1)) / scaleDec
                    Else
                        posdata(0) = x / SheetScale
                        posdata(1) = y / SheetScale
                    End If
                    posdata(2) = z
                Else
                    posdata(0) = x / SheetScale
                    posdata(1) = y / SheetScale
                    posdata(2) = z
                End If
            End If

            pointArr = posdata
            ' The point is wrapped in a MathPoint so that the rotation can be applied with
            ' MultiplyTransform.
            Dim swMathUtils As SolidWorks.Interop.sldworks.MathUtility = DirectCast(swApp.GetMathUtility(), SolidWorks.Interop.sldworks.MathUtility)
            swBlkPoint = DirectCast(swMathUtils.CreatePoint(pointArr), SolidWorks.Interop.sldworks.MathPoint)
            ' CreateTransform takes 16 doubles: a 3x3 rotation in 0 to 8, translation in 9 to 11,
            ' scale in 12 and three unused. Only the z-rotation entries and a scale of 1 are
            ' filled, so translation stays zero.
            Dim mArray_rotate(15) As Double
            If swView Is Nothing Then
                anglex = 0.0
            Else
                anglex = swView.Angle
            End If
            ' Rotation runs only for a non-zero view angle; costheta holds the angle itself in
            ' radians, and its Cos and Sin fill the matrix. For an angle of pi/2, entries 0, 1, 3
            ' and 4 become 0, -1, 1 and 0.
            If Math.Abs(anglex) > 0.0 Then
                Dim costheta As Double = anglex
                mArray_rotate(0) = System.Math.Cos(costheta)
                mArray_rotate(1) = -System.Math.Sin(costheta)
                mArray_rotate(2) = 0.0
                mArray_rotate(3) = System.Math.Sin(costheta)
                mArray_rotate(4) = System.Math.Cos(costheta)
                mArray_rotate(5) = 0.0
                mArray_rotate(6) = 0.0
                mArray_rotate(7) = 0.0
                mArray_rotate(8) = 1.0
                mArray_rotate(9) = 0.0
                mArray_rotate(10) = 0.0
                mArray_rotate(11) = 0.0
                mArray_rotate(12) = 1.0
                mArray_rotate(13) = 0.0
                mArray_rotate(14) = 0.0
                mArray_rotate(15) = 0.0
                Dim moMathTransform_rotate As SolidWorks.Interop.sldworks.MathTransform
                moMathTransform_rotate = DirectCast(swMathUtils.CreateTransform(mArray_rotate), SolidWorks.Interop.sldworks.MathTransform)
                swBlkPoint = DirectCast(swBlkPoint.MultiplyTransform(moMathTransform_rotate), SolidWorks.Interop.sldworks.MathPoint)
            End If

            ' The ByRef coordinates receive the rotated point, so callers see where the block was
            ' actually placed.
            x = swBlkPoint.ArrayData(0)
            y = swBlkPoint.ArrayData(1)
            z = swBlkPoint.ArrayData(2)
            ' blname is matched as a full file path, so a definition loaded earlier from that file
            ' is reused instead of being loaded again.
            swBlkDef = GetSketchBlockDef(swdraw, blname)
            InsertBlockSWX = Nothing
            If swBlkDef Is Nothing Then
                ' MakeSketchBlockFromFile is called late-bound through Object. It returns the new
                ' definition, and the placed instance is taken from GetInstances at index 0.
                swBlkDef = CType(swdraw, Object).SketchManager.MakeSketchBlockFromFile(swBlkPoint, blname, False, scalex, anglex)

                'make sure we have an active block
                If swBlkDef IsNot Nothing Then
                    swBlkInstancesArr = swBlkDef.GetInstances
                    If swBlkInstancesArr IsNot Nothing Then
                        swBlkInst = swBlkInstancesArr(0)
                    End If


                Else
                    ' When the file yields no definition, the PS_B and PS_A definitions are
                    ' removed: after a Yes in interactive mode, or directly in silent mode.
                    ' DeletePS_BlockDefs receives the same bSilent, so in interactive mode it asks
                    ' a second time before deleting.
                    If Not bSilent Then
                        If swApp.SendMsgToUser2(MSGNOBLOCK & vbCrLf & MSGDELETEBLOCKS, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbYesNo) = swMessageBoxResult_e.swMbHitYes Then
                            DeletePS_BlockDefs(swApp, swdraw, bSilent)
                        End If
                    Else
                        DeletePS_BlockDefs(swApp, swdraw, bSilent)

                    End If
                End If
            Else
                ' An existing definition only needs a new instance at the converted point, with
                ' the given scale and the view angle.
                swBlkInst = CType(swdraw, Object).SketchManager.InsertSketchBlockInstance(swBlkDef, swBlkPoint, scalex, anglex)
            End If
            ' A missing instance is reported only in interactive mode, and Nothing is returned
            ' without touching any layer.
            If swBlkInst Is Nothing Then
                If Not bSilent Then
                    swApp.SendMsgToUser2(MSGNOBLOCK & vbCrLf & MSGCHECKBLOCKS & vbCrLf & MSGDELETEBLOCKSINFM & vbCrLf & MSGREOPENDRW, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                End If

            Else
                ' must set layer after transform!
                If LayerName = "" Then

                Else
                    ' An empty LayerName leaves the instance on whatever layer it received on
                    ' insertion.
                    swBlkInst.Layer = LayerName
                End If
            End If
            Return swBlkInst
        End Function

        ''' <summary>
        ''' Places a balloon block at the sheet origin with scale 1 and deletes it again at once.
        ''' Returns True only when the instance was selected and DeleteSelection reported success.
        ''' When swDraw is Nothing the active document is used, and the ByRef swDraw is set only if
        ''' that document is a drawing. During the deletion userAddin.bDoDelete is switched to False
        ''' and back to True. SetBlockSWX calls this after moving a block pair.
        ''' </summary>
        Public Shared Function InsertRebuildBlock(userAddin As SwAddin, swApp As SldWorks, swDraw As DrawingDoc, ByRef BrokenViewData As cBrokenViewData, LayerName As String, BalloonName As String, bSilent As Boolean) As Boolean
            Dim swblk As SolidWorks.Interop.sldworks.SketchBlockInstance = Nothing
            Dim point_x As Double
            Dim point_y As Double
            Dim point_z As Double
            Dim angle_x As Double
            Dim is_Selected As Boolean = False
            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2

            InsertRebuildBlock = False
            If swDraw Is Nothing Then
                swModel = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
                If swModel.GetType = swDocumentTypes_e.swDocDRAWING Then
                    swDraw = DirectCast(swModel, SolidWorks.Interop.sldworks.DrawingDoc)
                End If
            Else
                swModel = DirectCast(swDraw, SolidWorks.Interop.sldworks.ModelDoc2)
            End If
            ' Clearing first means Select(True) appends to an empty set, so DeleteSelection
            ' removes only the temporary block.
            swModel.ClearSelection2(True)

            point_x = 0.0
            point_y = 0.0
            point_z = 0.0
            angle_x = 0.0

            ' Origin and angle start at zero; InsertBlockSWX overwrites them with the converted
            ' point and view angle, which are not used afterwards.
            swblk = InsertBlockSWX(swApp, swDraw, BrokenViewData, BalloonName, point_x, point_y, point_z, 1.0, angle_x, LayerName, bSilent)
            If swblk IsNot Nothing Then
                is_Selected = swblk.Select(True, Nothing)
            End If

            If is_Selected Then

                If Not IsNothing(userAddin) Then
                    userAddin.bDoDelete = False
                End If
                InsertRebuildBlock = swModel.DeleteSelection(False)
                If Not IsNothing(userAddin) Then
                    userAddin.bDoDelete = True
                End If

            End If
            ' If is_Selected is False the initial False stands; otherwise the deletion result
            ' decides.
            InsertRebuildBlock = is_Selected AndAlso InsertRebuildBlock

        End Function

        ''' <summary>
        ''' Runs once from the constructor and fills the fields in order: application, add-in, mode
        ''' flags, math utility and major revision, then the library, then both option and
        ''' tolerance-table sets. The library must exist first because COptions and COptionsModel
        ''' are built from it. Exceptions from library creation, beta expiry, option reading or
        ''' table building are rethrown, so a failing constructor gives no instance.
        ''' </summary>
        Private Sub Initialize(ByVal iSwApp As ISldWorks, ByVal userAddin As SwAddin, ByVal bSilentBatchMode As Boolean, ByVal bPermanent As Boolean)
            swApp = CType(iSwApp, SldWorks)
            m_userAddin = userAddin
            g_bSilentBatchMode = bSilentBatchMode
            g_bIsLicenseCheckdAndValid = bPermanent
            mutil = DirectCast(swApp.GetMathUtility(), SolidWorks.Interop.sldworks.MathUtility)
            swAppVersionNumber = CInt(Left(swApp.RevisionNumber, InStr(swApp.RevisionNumber, ".")))

            ' The informational version is used as the version text only when it contains a
            ' hyphen; otherwise the assembly version is used. The product key is the assembly
            ' name, an underscore and the major version number.
            Dim infoVersionAttributes As AssemblyInformationalVersionAttribute() = DirectCast(Assembly.GetExecutingAssembly().GetCustomAttributes(GetType(AssemblyInformationalVersionAttribute), False), AssemblyInformationalVersionAttribute())
            Dim sInfoVersion As String = ""
            If infoVersionAttributes.Length > 0 Then
                sInfoVersion = infoVersionAttributes(0).InformationalVersion
            End If
            Dim sProductKey As String = Assembly.GetExecutingAssembly().GetName().Name & "_" & Assembly.GetExecutingAssembly().GetName().Version.Major.ToString()
            Dim sVersion As String = CStr(IIf(sInfoVersion.Contains("-"), sInfoVersion, Assembly.GetExecutingAssembly().GetName().Version.ToString()))
            Dim sProductName As String = Assembly.GetExecutingAssembly().GetName().Name & " " & sVersion
            ' Any culture name other than de-DE sets the foreign-language flag passed to the
            ' library.
            Dim bForeignLanguage As Boolean = My.Application.Culture.Name <> "de-DE"
            ' The license path given to the library is a License folder beside the executing
            ' assembly.
            Dim sLicensePath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) & "\License"

            Try
                Pwinspectlibrary = New cDraveTraLibrary(swApp, bForeignLanguage, sProductKey, sVersion, sProductName, sLicensePath, "")
                Dim bBetaExpired As Boolean = False
                ' An expired beta stops initialization with an exception, but a missing license
                ' does not: CheckForLicenseSilent only stores its result in m_isLicenseValid.
                If GetDraveTraLibrary.IsBetaVersion(bBetaExpired) Then
                    If bBetaExpired Then
                        Throw New Exception(sProductName & " beta version has expired.")
                    End If
                End If
                Dim sLicenseMsg As String = ""
                m_isLicenseValid = GetDraveTraLibrary.CheckForLicenseSilent(sLicenseMsg)
            Catch ex As Exception
                Throw
            End Try

            Try
                ' Drawing settings are read first, and their data folder and general-tolerance
                ' choices build the drawing tolerance tables; the model settings then follow the
                ' same steps.
                g_cPruefsymbol_Options = New COptions(Pwinspectlibrary)
                g_cPruefsymbol_Options.readsettings("")
                g_commonGeneralTolTbls = New CGeneralTolTables(g_cPruefsymbol_Options.OptDataFolder, g_cPruefsymbol_Options.OptGenTolLinear, g_cPruefsymbol_Options.OptGenTolLinClass, g_cPruefsymbol_Options.OptGenTolRadChamfer, g_cPruefsymbol_Options.OptGenTolRadChamferClass, g_cPruefsymbol_Options.OptGenTolAngular, g_cPruefsymbol_Options.OptGenTolAngClass)
            Catch ex As Exception
                Throw
            End Try

            Try
                _options_model = New COptionsModel(Pwinspectlibrary)
                _options_model.readsettings("")
                g_commonGeneralTolTbls_model = New CGeneralTolTables(_options_model.OptDataFolder, _options_model.OptGenTolLinear, _options_model.OptGenTolLinClass, _options_model.OptGenTolRadChamfer, _options_model.OptGenTolRadChamferClass, _options_model.OptGenTolAngular, _options_model.OptGenTolAngClass)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ' *****************************************************************
        ' Purpose: Replaces the drawing name inside a selection string
        ' Returns: selection string with current drawing name
        ' *****************************************************************
        Public Shared Function SetCurrentDrawingName(ByVal CurrentDrawingName As String, ByVal selstr As String, Optional ByVal sep1 As String = "@", Optional ByVal sep2 As String = ".Drawing") As String
            Dim nPosDrawing As Integer = selstr.LastIndexOf(sep2)
            If nPosDrawing = -1 Then
                SetCurrentDrawingName = selstr
            Else
                Dim nPosSep As Integer = selstr.LastIndexOf(sep1)
                If nPosSep = -1 Then
                    SetCurrentDrawingName = selstr
                ElseIf nPosSep >= nPosDrawing Then
                    SetCurrentDrawingName = selstr
                Else
                    SetCurrentDrawingName = selstr.Substring(0, nPosSep + sep1.Length) & CurrentDrawingName & selstr.Substring(nPosDrawing)
                End If
            End If
        End Function

        ' *****************************************************************
        ' Purpose: Gets the block files of a balloon type
        ' Returns: True if all files exist
        ' *****************************************************************
        Public Shared Function GetBalloonFilename(ByVal DataFolder As String, ByVal balloon As BALLOONTYPE, ByRef balloon_filename As String, ByRef arrow_filename As String, ByRef errmsg As String) As Boolean
            ' Builds the balloon block path for the type from DataFolder. Only DEFAULT and unknown
            ' types also get an arrow block path; the other types set arrow_filename to an empty
            ' string. Returns True when every built file exists; otherwise errmsg names the first
            ' missing file. With an empty DataFolder it returns False with an empty errmsg and
            ' leaves both file names untouched.
            GetBalloonFilename = False
            errmsg = ""
            If Not String.IsNullOrEmpty(DataFolder) Then
                arrow_filename = ""
                Select Case balloon
                    Case BALLOONTYPE.DEFAULT
                        balloon_filename = Path.Combine(DataFolder, "PS_B_Default.SLDBLK")
                        arrow_filename = Path.Combine(DataFolder, "PS_A_Default.SLDBLK")
                    Case BALLOONTYPE.CIRCLE
                        balloon_filename = Path.Combine(DataFolder, "PS_B_Circle.SLDBLK")
                    Case BALLOONTYPE.TRIANGLE
                        balloon_filename = Path.Combine(DataFolder, "PS_B_Triangle.SLDBLK")
                    Case BALLOONTYPE.HEXAGON
                        balloon_filename = Path.Combine(DataFolder, "PS_B_Hexagon.SLDBLK")
                    Case BALLOONTYPE.DIAMOND
                        balloon_filename = Path.Combine(DataFolder, "PS_B_Diamond.SLDBLK")
                    Case BALLOONTYPE.USER
                        balloon_filename = Path.Combine(DataFolder, "PS_B_User.SLDBLK")
                    Case Else
                        balloon_filename = Path.Combine(DataFolder, "PS_B_Default.SLDBLK")
                        arrow_filename = Path.Combine(DataFolder, "PS_A_Default.SLDBLK")
                End Select
                If Not File.Exists(balloon_filename) Then
                    errmsg = ERRORMISSINGBALLOONFILE & vbCrLf & balloon_filename
                ElseIf Not String.IsNullOrEmpty(arrow_filename) And Not File.Exists(arrow_filename) Then
                    errmsg = ERRORMISSINGBALLOONFILE & vbCrLf & arrow_filename
                Else
                    GetBalloonFilename = True
                End If
            End If
        End Function

        ' *****************************************************************
        ' Purpose: Gets the note style file and style name of a balloon type
        ' Returns: True if the style file exists
        ' *****************************************************************
        Public Shared Function GetBalloonFilenameModel(ByVal DataFolder As String, ByVal balloon As BALLOONTYPE, ByRef stylefile As String, ByRef stylename As String, ByRef errmsg As String) As Boolean
            ' Model counterpart of GetBalloonFilename: each type maps to a note style file and
            ' style name, and DEFAULT and unknown types both use PS_Circle. Returns True only when
            ' the style file exists. An empty DataFolder gives False with an empty errmsg and
            ' leaves the outputs untouched.
            GetBalloonFilenameModel = False
            errmsg = ""
            If Not String.IsNullOrEmpty(DataFolder) Then
                Select Case balloon
                    Case BALLOONTYPE.DEFAULT
                        stylefile = Path.Combine(DataFolder, "PS_Circle.sldnotestyle")
                        stylename = "PS_Circle"
                    Case BALLOONTYPE.CIRCLE
                        stylefile = Path.Combine(DataFolder, "PS_Circle.sldnotestyle")
                        stylename = "PS_Circle"
                    Case BALLOONTYPE.TRIANGLE
                        stylefile = Path.Combine(DataFolder, "PS_Triangle.sldnotestyle")
                        stylename = "PS_Triangle"
                    Case BALLOONTYPE.HEXAGON
                        stylefile = Path.Combine(DataFolder, "PS_Hexagon.sldnotestyle")
                        stylename = "PS_Hexagon"
                    Case BALLOONTYPE.DIAMOND
                        stylefile = Path.Combine(DataFolder, "PS_Diamond.sldnotestyle")
                        stylename = "PS_Diamond"
                    Case BALLOONTYPE.USER
                        stylefile = Path.Combine(DataFolder, "PS_User.sldnotestyle")
                        stylename = "PS_User"
                    Case Else
                        stylefile = Path.Combine(DataFolder, "PS_Circle.sldnotestyle")
                        stylename = "PS_Circle"
                End Select
                If Not File.Exists(stylefile) Then
                    errmsg = ERRORMISSINGBALLOONFILE & vbCrLf & stylefile
                Else
                    GetBalloonFilenameModel = True
                End If
            End If
        End Function

        ' *****************************************************************
        ' Purpose: Finds the index of a sheet in the views array of a drawing
        ' Returns: index of the sheet, -1 if not found
        ' *****************************************************************
        Public Shared Function GetSheetIndex(ByVal sheet_name As String, ByRef oViews As Object) As Integer
            ' oViews is the array from DrawingDoc.GetViews: one inner array per sheet, whose
            ' element 0 is the sheet's own view. Returns the index of the first sheet whose view
            ' name equals sheet_name exactly, else -1.
            GetSheetIndex = -1
            For i As Integer = 0 To UBound(oViews)
                Dim swSheetView As SolidWorks.Interop.sldworks.View = oViews(i)(0)
                If sheet_name = swSheetView.Name Then
                    GetSheetIndex = i
                    Exit For
                End If
            Next
        End Function

        '**************************************************************
        'purpose: initialize and check if license is valid
        '**************************************************************
        Public Sub New(ByVal swapp As ISldWorks, Optional ByVal useradd As SwAddin = Nothing, Optional ByVal silent_batch_mode As Boolean = False, Optional ByVal permanent As Boolean = False)
            ' All setup happens in Initialize, including license and option loading; passing
            ' permanent = True makes IsLicensed report True regardless of the license check.
            Initialize(swapp, useradd, silent_batch_mode, permanent)
        End Sub

        ''' <summary>
        ''' Library created in Initialize; the license methods and Initialize itself reach it
        ''' through this property.
        ''' </summary>
        Public ReadOnly Property GetDraveTraLibrary As IDraveTraLibrary
            Get
                Return Me.Pwinspectlibrary
            End Get
        End Property

        ''' <summary>
        ''' Set once in Initialize; SetBlockSWX uses it to create points and rotation transforms.
        ''' </summary>
        Public Property mutil As SolidWorks.Interop.sldworks.MathUtility
            Get
                Return Me.m_mathUtility
            End Get
            Set(value As SolidWorks.Interop.sldworks.MathUtility)
                m_mathUtility = value
            End Set
        End Property

        ''' <summary>
        ''' The permanent flag wins; otherwise the cached result of the last license check or
        ''' license form is returned, without checking again.
        ''' </summary>
        Public ReadOnly Property IsLicensed() As Boolean
            Get

                If g_bIsLicenseCheckdAndValid = False Then
                    'check if already licensed
                    Return m_isLicenseValid
                Else
                    Return True
                End If

            End Get
        End Property

        ''' <summary>
        ''' Drawing options; UpdateTableOnly and InsertPruefsymbolOnly change flags on this same
        ''' object while they run and reset them afterwards.
        ''' </summary>
        Public ReadOnly Property GetOptions() As COptions
            Get
                Return Me.g_cPruefsymbol_Options
            End Get
        End Property

        ''' <summary>
        ''' Options for parts and assemblies, handed to every CProcessDocument that this class
        ''' creates for those documents.
        ''' </summary>
        Public ReadOnly Property GetOptionsModel() As COptionsModel
            Get

                Return Me._options_model
            End Get
        End Property
        ''' <summary>
        ''' Tolerance tables for drawings; assigning a new value changes what InsertPruefsymbole
        ''' hands to CProcessDocument for drawings.
        ''' </summary>
        Public Property GetGeneralTolTables() As CGeneralTolTables
            Get
                Return g_commonGeneralTolTbls

            End Get
            Set(value As CGeneralTolTables)
                g_commonGeneralTolTbls = value

            End Set
        End Property
        ''' <summary>
        ''' Tolerance tables for parts and assemblies, passed to every CProcessDocument created here
        ''' for those documents.
        ''' </summary>
        Public Property GetGeneralTolTablesModel() As CGeneralTolTables
            Get
                Return g_commonGeneralTolTbls_model


            End Get
            Set(value As CGeneralTolTables)
                g_commonGeneralTolTbls_model = value

            End Set
        End Property


        '**************************************************************
        'purpose: initialize and check if license is valid
        'Returns: true or false
        '**************************************************************
        Public Function InitAndCheckValidLicense(ByRef err_msg As String) As Boolean
            ' Calls the library's interactive check only while the cached state is not valid. Once
            ' the state is valid, later calls return True without checking, and err_msg stays
            ' empty.
            InitAndCheckValidLicense = False
            err_msg = ""
            If m_isLicenseValid = False Then
                m_isLicenseValid = GetDraveTraLibrary.CheckForLicense(err_msg)
            End If
            InitAndCheckValidLicense = m_isLicenseValid
        End Function

        ''' <summary>
        ''' In silent batch mode no form is shown and the cached state is returned unchanged;
        ''' otherwise the form's result becomes the new cached state.
        ''' </summary>
        Public Function ShowLicense(ByRef err_msg As String) As Boolean
            ShowLicense = False

            If g_bSilentBatchMode = False Then
                m_isLicenseValid = GetDraveTraLibrary.ShowLicenseForm(err_msg)
            End If
            ShowLicense = m_isLicenseValid

        End Function

        '*******************************************
        'Purpose: This function returns the second block of first VDA-Block
        '
        'Returns: blockname as string
        '********************************************
        Public Function GetSecondVDABlockname(ByVal oFirstBlock As SolidWorks.Interop.sldworks.SketchBlockInstance) As String
            ' Finds the partner name in a two-block pair. A name containing BLOCKPREFIX1 looks for
            ' a BLOCKPREFIXSECOND partner, and the other way round; any other name gives an empty
            ' string. The partner is read from the relations of the block's sketch, where arcs of
            ' both blocks share one relation. An empty string also results when no relation holds
            ' both.
            GetSecondVDABlockname = ""
            If Not IsNothing(oFirstBlock) Then

                Dim BlockName1 As String = oFirstBlock.Name
                Dim BlockName2 As String = ""
                Dim BlockNameFind As String = ""

                If BlockName1.IndexOf(BLOCKPREFIX1) >= 0 Then
                    BlockNameFind = BLOCKPREFIX1
                    BlockName2 = BLOCKPREFIXSECOND

                ElseIf BlockName1.IndexOf(BLOCKPREFIXSECOND) >= 0 Then
                    BlockNameFind = BLOCKPREFIXSECOND
                    BlockName2 = BLOCKPREFIX1

                Else
                    Exit Function
                End If
                Dim sketch As SolidWorks.Interop.sldworks.Sketch = oFirstBlock.GetSketch
                Dim swsketchrelationmgr As SketchRelationManager = sketch.RelationManager
                If swsketchrelationmgr.GetRelationsCount(swSketchRelationFilterType_e.swAll) > 0 Then

                    Dim swrels As Object = swsketchrelationmgr.GetRelations(swSketchRelationFilterType_e.swAll)
                    Dim bBlockfound As Boolean = False
                    Dim bBlockLabel2 As String = ""

                    ' Only relations of type 10 are examined. Within one relation, an arc whose
                    ' name contains the partner prefix after its first character supplies the
                    ' partner label. An arc with the own prefix whose part after the slash equals
                    ' this block's name confirms the relation. Both flags are reset before the
                    ' next relation, so label and confirmation must come from the same one.
                    For Each swrel As SketchRelation In swrels
                        If swrel.GetRelationType() = 10 Then

                            If swrel.GetEntitiesCount() > 0 Then
                                Dim entities As Object = swrel.GetEntities
                                For Each entity As SketchSegment In entities
                                    If Not IsNothing(entity) Then
                                        If entity.GetType = swSketchSegments_e.swSketchARC Then
                                            Dim sname As String = entity.GetName
                                            If sname.IndexOf(BlockName2) > 0 Then
                                                ' Names split on '/' count only with exactly two
                                                ' parts, the second being the block instance name.
                                                Dim strarr As String() = sname.Split("/"c)
                                                If strarr.Length = 2 Then
                                                    bBlockLabel2 = strarr(1)
                                                End If
                                            ElseIf sname.IndexOf(BlockNameFind) > 0 Then
                                                Dim strarr As String() = sname.Split("/"c)
                                                If strarr.Length = 2 Then
                                                    If BlockName1 = strarr(1) Then
                                                        bBlockfound = True
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If

                                Next
                            End If
                        End If
                        If bBlockfound And bBlockLabel2 <> "" Then
                            Return bBlockLabel2
                        End If
                        bBlockfound = False
                        bBlockLabel2 = ""
                    Next
                End If
            End If
        End Function

        '*******************************************
        'Purpose: This function implements get block object for SWX
        '
        'Returns: boolean if object was found
        '********************************************
        Public Function SetBlockSWX(ByRef swdraw As DrawingDoc, ByRef swblockxinst As SketchBlockInstance, ByRef x As Double, ByRef y As Double, ByRef z As Double, scalex As Double, dimangle As Double, BalloonName As String) As Boolean

            ' Moves and turns the block instance, and its partner for paired blocks, to the sheet
            ' point x, y, z with angle dimangle. The partner is found through
            ' GetSecondVDABlockname and selected by name; a BLOCKPREFIX3 block has no partner.
            ' Returns False for Nothing arguments, or in interactive mode when no instance was
            ' resolved. Otherwise it returns True, even when a view left broken prevents any
            ' change.
            Dim point_arr(2) As Double
            Dim MathPoint As SolidWorks.Interop.sldworks.MathPoint = Nothing
            Dim View As SolidWorks.Interop.sldworks.View = Nothing
            Dim swModelDoc2 As ModelDoc2 = Nothing
            SetBlockSWX = False

            If IsNothing(swdraw) Then
                Exit Function
            End If
            If IsNothing(swblockxinst) Then
                Exit Function
            End If

            Dim SelMgr As SelectionMgr = Nothing
            Dim BrokenViewData As New cBrokenViewData

            swModelDoc2 = DirectCast(swdraw, SolidWorks.Interop.sldworks.ModelDoc2)
            View = DirectCast(swdraw.ActiveDrawingView, SolidWorks.Interop.sldworks.View)
            SelMgr = DirectCast(swModelDoc2.SelectionManager, SolidWorks.Interop.sldworks.SelectionMgr)

            Dim blinstancehide1 As SketchBlockInstance = Nothing
            Dim blinstancehide2 As SketchBlockInstance = Nothing
            Dim bname As String
            bname = swblockxinst.Name
            ' Roles: for BLOCKPREFIX1 the partner becomes blinstancehide1 and this block
            ' blinstancehide2; for BLOCKPREFIXSECOND the roles are reversed.
            If bname.IndexOf(BLOCKPREFIX3) >= 0 Then
                blinstancehide2 = swblockxinst
                blinstancehide1 = Nothing
            Else
                If bname.IndexOf(BLOCKPREFIX1) >= 0 Then
                    Dim secondblockname As String = GetSecondVDABlockname(swblockxinst)
                    swModelDoc2.ClearSelection2(True)
                    ' Selecting by name with Append False replaces the selection, so
                    ' GetSelectedObject6(1, -1) returns the partner instance.
                    If swModelDoc2.Extension.SelectByID2(secondblockname, SELECT_OPTION_SEG, 0, 0, 0, False, 0, Nothing, 0) Then
                        blinstancehide1 = SelMgr.GetSelectedObject6(1, -1)
                        blinstancehide2 = swblockxinst
                    Else
                        blinstancehide1 = Nothing
                    End If
                End If
                If bname.IndexOf(BLOCKPREFIXSECOND) >= 0 Then
                    Dim secondblockname As String = GetSecondVDABlockname(swblockxinst)
                    swModelDoc2.ClearSelection2(True)
                    If swModelDoc2.Extension.SelectByID2(secondblockname, SELECT_OPTION_SEG, 0, 0, 0, False, 0, Nothing, 0) Then
                        blinstancehide2 = SelMgr.GetSelectedObject6(1, -1)
                        blinstancehide1 = swblockxinst
                    Else
                        blinstancehide2 = Nothing
                    End If
                End If
            End If

            If IsNothing(blinstancehide1) And IsNothing(blinstancehide2) Then
                If g_bSilentBatchMode = False Then
                    swApp.SendMsgToUser2(MSGTXTACTIVATEVIEW, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
                    Exit Function
                End If
            End If
            SetBlockSWX = True

            Dim SheetScale As Double = 1.0
            Dim viewsctr As Object

            ' As in InsertBlockSWX, the sheet scale matters only when no view is active; a 1:2
            ' sheet gives 0.5.
            If View Is Nothing Then
                Dim Sheetprops As Object
                Sheetprops = DirectCast(swdraw.GetCurrentSheet, SolidWorks.Interop.sldworks.Sheet).GetProperties
                If Not Sheetprops Is Nothing Then
                    SheetScale = Sheetprops(2) / Sheetprops(3)
                Else
                    SheetScale = 1.0
                End If
            End If

            Dim brokenview As Boolean = False
            BrokenViewData.isbrokenview = False
            ' A broken view is only offered for unbreaking in this branch. The positioning below
            ' runs only for views that are not broken, or that were just unbroken.
            If Not IsNothing(View) AndAlso View.IsBroken Then
                brokenview = True
                If g_bSilentBatchMode = False Then
                    ' UnBreakView needs the view selected by name first. Answering No, or running
                    ' in silent mode, leaves the view broken, so all positioning below is skipped.
                    If swApp.SendMsgToUser2(MSGTXTUNBREAKVIEW, swMessageBoxIcon_e.swMbQuestion, swMessageBoxBtn_e.swMbYesNo) = swMessageBoxResult_e.swMbHitYes Then
                        swModelDoc2.ClearSelection2(True)
                        swModelDoc2.Extension.SelectByID2(View.Name, SELECT_OPTION_VIEW, 0, 0, 0, False, 0, Nothing, 0)
                        swdraw.UnBreakView()
                        BrokenViewData.isbrokenview = False
                    End If
                End If
            End If
            If IsNothing(View) OrElse Not View.IsBroken Then
                If BrokenViewData.isbrokenview Then

                    If View IsNot Nothing Then
                        viewsctr = View.Position
                        Dim scaleDec As Double
                        scaleDec = View.ScaleDecimal
                        point_arr(0) = (x - viewsctr(0)) / scaleDec
                        point_arr(1) = (y - viewsctr(1)) / scaleDec

                    Else
                        point_arr(0) = x / SheetScale
                        point_arr(1) = y / SheetScale
                    End If
                    point_arr(2) = z

                    ' shift x value if position of block is located in one viewport-quadrant
                    If (point_arr(0) >= 0.0) And (point_arr(1) >= 0.0) Then
                        point_arr(0) = point_arr(0) - BrokenViewData.Q1offset(0)
                        point_arr(1) = point_arr(1) - BrokenViewData.Q1offset(1)
                    ElseIf (point_arr(0) >= 0.0) And (point_arr(1) < 0.0) Then
                        point_arr(0) = point_arr(0) - BrokenViewData.Q2offset(0)
                        point_arr(1) = point_arr(1) - BrokenViewData.Q2offset(1)
                    ElseIf (point_arr(0) < 0.0) And (point_arr(1) < 0.0) Then
                        point_arr(0) = point_arr(0) - BrokenViewData.Q3offset(0)
                        point_arr(1) = point_arr(1) - BrokenViewData.Q3offset(1)
                    ElseIf (point_arr(0) < 0.0) And (point_arr(1) > 0.0) Then
                        point_arr(0) = point_arr(0) - BrokenViewData.Q4offset(0)
                        point_arr(1) = point_arr(1) - BrokenViewData.Q4offset(1)
                    End If

                    For i As Long = 0 To UBound(BrokenViewData.clippings)

                        If BrokenViewData.clippings(i).horizontalclip Then
                            If (point_arr(1) > BrokenViewData.clippings(i).clippos(0)) And (point_arr(1) < BrokenViewData.clippings(i).clippos(1)) Then
                                point_arr(1) = BrokenViewData.clippings(i).clippos(1)
                                Exit For
                            End If
                        Else
                            If (point_arr(0) > BrokenViewData.clippings(i).clippos(0)) And (point_arr(0) < BrokenViewData.clippings(i).clippos(1)) Then
                                point_arr(0) = BrokenViewData.clippings(i).clippos(1)
                                Exit For
                            End If
                        End If

                    Next
                    If swAppVersionNumber <= 15 Then
                        If View IsNot Nothing Then
                            viewsctr = View.Position
                            Dim scaleDec As Double
                            scaleDec = View.ScaleDecimal
                            point_arr(0) = (point_arr(0) * scaleDec) + viewsctr(0)
                            point_arr(1) = (point_arr(1) * scaleDec) + viewsctr(1)
                        Else
                            point_arr(0) = x * SheetScale
                            point_arr(1) = y * SheetScale
                        End If
                    End If

                Else
                    ' From revision 16 on, the point is made relative to the active view; earlier
                    ' revisions divide by the sheet scale only, which stays 1.0 when a view is
                    ' active.
                    If swAppVersionNumber > 15 Then
                        View = DirectCast(swdraw.ActiveDrawingView, SolidWorks.Interop.sldworks.View)
                        If View IsNot Nothing Then
                            viewsctr = View.Position
                            Dim scaleDec As Double
                            scaleDec = View.ScaleDecimal
                            point_arr(0) = (x - viewsctr(0)) / scaleDec
                            point_arr(1) = (y - viewsctr(1)) / scaleDec
                        Else
                            point_arr(0) = x / SheetScale
                            point_arr(1) = y / SheetScale
                        End If
                        point_arr(2) = z
                    Else
                        point_arr(0) = x / SheetScale
                        point_arr(1) = y / SheetScale
                        point_arr(2) = z

                    End If
                End If

                Dim pointArr As Object
                pointArr = point_arr

                ' Point and rotation are built as in InsertBlockSWX: the view angle in radians
                ' rotates the point about z, while the blocks' own angle comes from dimangle.
                MathPoint = DirectCast(mutil.CreatePoint(pointArr), SolidWorks.Interop.sldworks.MathPoint)
                Dim mArray_rotate(15) As Double
                Dim angle_rad As Double

                If View Is Nothing Then
                    angle_rad = 0.0
                Else
                    angle_rad = View.Angle
                End If
                If System.Math.Abs(angle_rad) > 0.0 Then
                    Dim costheta As Double = angle_rad
                    mArray_rotate(0) = System.Math.Cos(costheta)
                    mArray_rotate(1) = -System.Math.Sin(costheta)
                    mArray_rotate(2) = 0.0
                    mArray_rotate(3) = System.Math.Sin(costheta)
                    mArray_rotate(4) = System.Math.Cos(costheta)
                    mArray_rotate(5) = 0.0
                    mArray_rotate(6) = 0.0
                    mArray_rotate(7) = 0.0
                    mArray_rotate(8) = 1.0
                    mArray_rotate(9) = 0.0
                    mArray_rotate(10) = 0.0
                    mArray_rotate(11) = 0.0
                    mArray_rotate(12) = 1.0
                    mArray_rotate(13) = 0.0
                    mArray_rotate(14) = 0.0
                    mArray_rotate(15) = 0.0
                    Dim moMathTransform_rotate As SolidWorks.Interop.sldworks.MathTransform
                    moMathTransform_rotate = DirectCast(mutil.CreateTransform(mArray_rotate), SolidWorks.Interop.sldworks.MathTransform)
                    MathPoint = DirectCast(MathPoint.MultiplyTransform(moMathTransform_rotate), SolidWorks.Interop.sldworks.MathPoint)
                End If

                ' LockAngle is released before Angle is written and locked again afterwards on the
                ' second instance. For a pair, both instances get the same angle and position.
                ' After each move of the first instance, InsertRebuildBlock inserts and deletes a
                ' temporary balloon on the drawing layer from the options.
                If Not (blinstancehide1 Is Nothing) And Not (blinstancehide2 Is Nothing) Then
                    ' apply values
                    blinstancehide1.LockAngle = False
                    blinstancehide2.LockAngle = False
                    blinstancehide2.Angle = dimangle

                    blinstancehide2.LockAngle = True

                    blinstancehide2.InstancePosition = MathPoint
                    ' rebuild 
                    blinstancehide1.Angle = dimangle
                    blinstancehide1.InstancePosition = MathPoint
                    InsertRebuildBlock(m_userAddin, swApp, swdraw, BrokenViewData, g_cPruefsymbol_Options.OptLayerName, BalloonName, g_bSilentBatchMode)
                    blinstancehide1.Angle = dimangle
                    blinstancehide1.InstancePosition = MathPoint
                    InsertRebuildBlock(m_userAddin, swApp, swdraw, BrokenViewData, g_cPruefsymbol_Options.OptLayerName, BalloonName, g_bSilentBatchMode)
                    blinstancehide2.LockAngle = True
                ElseIf Not (blinstancehide2 Is Nothing) Then
                    blinstancehide2.LockAngle = False
                    blinstancehide2.Angle = dimangle

                    blinstancehide2.LockAngle = True
                    ' apply values
                    blinstancehide2.InstancePosition = MathPoint
                End If

                ' The view is broken again only when it was unbroken above and
                ' OptShowBlocksInBrokenViews is False; otherwise it stays unbroken.
                If brokenview Then
                    swModelDoc2.ClearSelection2(True)
                    swModelDoc2.Extension.SelectByID2(View.Name, SELECT_OPTION_VIEW, 0, 0, 0, False, 0, Nothing, 0)
                    If g_cPruefsymbol_Options.OptShowBlocksInBrokenViews = False Then
                        swdraw.BreakView()
                    End If

                End If
            End If

        End Function

        '************************************************************
        'Purpose: Reads Item position on screen for one item
        'Parameters: Item name; nItemType: 0 unknown, 1 Dimension, 2 GTOL, 3 Text, 4 Baloon, 5 Datum
        'Returns: object item
        ' Modification: Handling of Item varies between identifier or dimension object
        '**************************************************************
        Public Function GetItemPos(ByVal sItemName As String, ByRef nItemType As Integer) As Object

            ' Finds an annotation by selection name in the active document and returns the
            ' selected object with its kind in nItemType, or Nothing with UNKNOWN. The
            ' drawing-name part of sItemName is first replaced by the active file name. For each
            ' view the kinds are tried in fixed order, each first by bare name, then with
            ' DESCRIPTION_MARK and the view name appended; the first success wins. If nothing
            ' matches, the active view's display dimensions are searched by full name.
            Dim collViews As New ArrayList
            Dim sTemp As String

            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2
            Dim swSelMgr As SolidWorks.Interop.sldworks.SelectionMgr
            Dim swView As SolidWorks.Interop.sldworks.View

            GetItemPos = Nothing
            nItemType = ITEMTYPE.UNKNOWN

            swModel = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If swModel Is Nothing Then
                Exit Function
            End If

            swSelMgr = DirectCast(swModel.SelectionManager, SolidWorks.Interop.sldworks.SelectionMgr)

            'Get view names
            swView = DirectCast(swModel.ActiveView, SolidWorks.Interop.sldworks.View)

            ' View names are collected from the active view onward through GetNextView: section
            ' views add their unique name, the others GetName2. With no view the list is empty,
            ' and only the display-dimension fallback runs.
            While (Not swView Is Nothing)

                If swView.Type = swDrawingViewTypes_e.swDrawingSectionView Then
                    sTemp = swView.GetUniqueName
                Else
                    sTemp = swView.GetName2
                End If

                collViews.Add(sTemp)
                swView = DirectCast(swView.GetNextView(), SolidWorks.Interop.sldworks.View)
            End While

            sItemName = SetCurrentDrawingName(Path.GetFileNameWithoutExtension(swModel.GetPathName.ToString), sItemName)

            Dim nCount As Long
            For nCount = 0 To collViews.Count - 1

                ' Check annotation dimension
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_DIM, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.DIMENSION
                    Exit For
                End If

                ' With Sheet name
                sTemp = sItemName & DESCRIPTION_MARK & collViews(nCount)
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_DIM, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.DIMENSION
                    Exit For
                End If


                ' Check annotation note GTOL
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_GTOL, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.GTOL

                    Exit For
                End If
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_GTOL, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.GTOL
                    Exit For
                End If

                ' Check annotation note NORMAL
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_TEXT, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.TEXT
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_TEXT, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.TEXT
                    Exit For
                End If

                ' Check annotation SYMBOL: Ballons (Note) TYPE 1
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_SYMBOLTYPE1, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.SF
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_SYMBOLTYPE1, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.SF
                    Exit For
                End If

                ' Check annotation SYMBOL: DATUM
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_DATUM, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.DATUM
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_DATUM, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.DATUM
                    Exit For
                End If

                ' Check annotation SYMBOL: DATUM target
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_DATUMTARGET, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.DATUMTARGET
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_DATUMTARGET, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.DATUMTARGET
                    Exit For
                End If

                ' Check annotation SYMBOL: SURFACE FINISH
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_DATUMTARGET2, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = 10
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_DATUMTARGET2, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = 10
                    Exit For
                End If

                ' Check annotation note PS_B
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_BLK, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.BLOCK
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(sTemp, SELECT_OPTION_BLK, 0.1, 0.1, 0, False, -1, Nothing, 1)) = True Then
                    GetItemPos = swSelMgr.GetSelectedObject6(1, -1)
                    nItemType = ITEMTYPE.BLOCK
                    Exit For
                End If
            Next nCount
            ' Fallback: a display dimension matches when its full name appears at the start of
            ' sItemName, so an item name with extra trailing text still finds it.
            If (IsNothing(GetItemPos)) Or (nItemType = ITEMTYPE.UNKNOWN) Then
                'nothing found
                Dim collDimensions As Object
                collDimensions = CType(swModel.ActiveView, SolidWorks.Interop.sldworks.View).GetDisplayDimensions
                If Not collDimensions Is Nothing Then
                    For Each item In collDimensions
                        Dim displayDimensions As DisplayDimension = item
                        Dim swDimension As Dimension = displayDimensions.GetDimension
                        Dim strText As String = swDimension.FullName
                        If sItemName.IndexOf(strText) = 0 Then
                            ' found
                            GetItemPos = displayDimensions
                            nItemType = ITEMTYPE.DIMENSION
                            Exit Function
                        End If

                    Next



                End If
            End If

        End Function


        '*******************************************
        'Purpose: This function updates the Pruefsymbolelle
        'already distributed on the screen with new values from
        'the Prueftableau or with other/changed layer atributes.
        '
        'Returns: boolean if successful or not
        '********************************************
        Public Function UpdateTableOnly() As Boolean

            ' Runs InsertPruefsymbole with OptTableonly set on the options for the active document
            ' type. The flag is set back to False afterwards, whatever it was before. Returns
            ' False with no active document or an unsupported type, otherwise InsertPruefsymbole's
            ' result.
            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If IsNothing(swModel) Then
                Return False
            End If

            Dim swDocType = swModel.GetType
            If swDocType <> swDocumentTypes_e.swDocDRAWING And
               swDocType <> swDocumentTypes_e.swDocPART And
               swDocType <> swDocumentTypes_e.swDocASSEMBLY Then
                Return False
            End If
            Dim bRet As Boolean = False
            If swDocType = swDocumentTypes_e.swDocDRAWING Then
                g_cPruefsymbol_Options.OptTableonly = True
                bRet = InsertPruefsymbole()
                g_cPruefsymbol_Options.OptTableonly = False
            Else
                _options_model.OptTableonly = True
                bRet = InsertPruefsymbole()
                _options_model.OptTableonly = False
            End If
            Return bRet

        End Function

        '*****************************************************************
        ' Purpose: This function inserts the Pruefsymbol and updates the
        '          table
        '*****************************************************************
        Public Sub InsertPruefsymbolOnly()
            'inserts Pruefsymbol only ignoring option settings
            'and not inserting tables

            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            ' For the options that match the document type, XLS and Word output are switched off
            ' and OptSymbolonly on for one InsertPruefsymbole run. Afterwards the two output flags
            ' get their saved values back, and OptSymbolonly ends as False. A missing document or
            ' another document type does nothing.
            If IsNothing(swModel) Then
                Exit Sub
            End If

            Dim swDocType = swModel.GetType

            If swDocType = swDocumentTypes_e.swDocPART _
                Or swDocType = swDocumentTypes_e.swDocDRAWING _
                Or swDocType = swDocumentTypes_e.swDocASSEMBLY Then

                If swDocType = swDocumentTypes_e.swDocDRAWING Then
                    Dim bOptUseXLS, bOptUseWord As Boolean
                    bOptUseXLS = g_cPruefsymbol_Options.OptUseXLS
                    bOptUseWord = g_cPruefsymbol_Options.OptUseWord

                    g_cPruefsymbol_Options.OptUseXLS = False
                    g_cPruefsymbol_Options.OptUseWord = False
                    g_cPruefsymbol_Options.OptSymbolonly = True
                    InsertPruefsymbole()
                    g_cPruefsymbol_Options.OptSymbolonly = False
                    g_cPruefsymbol_Options.OptUseXLS = bOptUseXLS
                    g_cPruefsymbol_Options.OptUseWord = bOptUseWord
                Else
                    Dim bOptUseXLS, bOptUseWord As Boolean
                    bOptUseXLS = _options_model.OptUseXLS
                    bOptUseWord = _options_model.OptUseWord

                    _options_model.OptUseXLS = False
                    _options_model.OptUseWord = False
                    _options_model.OptSymbolonly = True
                    InsertPruefsymbole()
                    _options_model.OptSymbolonly = False
                    _options_model.OptUseXLS = bOptUseXLS
                    _options_model.OptUseWord = bOptUseWord
                End If

            End If

        End Sub

        ''' <summary>
        ''' Works only for parts and assemblies; drawings and other types are left alone. A fresh
        ''' CProcessDocument built from the model options and tables does the deletion.
        ''' </summary>
        Public Sub DeletePSAnnotations()
            'deletes Prueftableau only ignoring option settings
            'and not inserting tables
            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If IsNothing(swModel) Then
                Exit Sub
            End If

            Dim swDocType = swModel.GetType

            If swDocType = swDocumentTypes_e.swDocPART _
                Or swDocType = swDocumentTypes_e.swDocASSEMBLY Then
                Dim cProcessDocument As New CProcessDocument(swApp, swModel, m_userAddin, g_bSilentBatchMode, _options_model, GetGeneralTolTablesModel, IsLicensed)
                cProcessDocument.DeletePSAnnotations()
            End If
        End Sub

        ''' <summary>
        ''' Parts and assemblies only: a Nothing note aligns every inspection annotation, otherwise
        ''' only that note's annotation is aligned.
        ''' </summary>
        Public Sub AlignPSAnnotation(ByVal swNote As Note)
            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If IsNothing(swModel) Then
                Exit Sub
            End If

            Dim swDocType = swModel.GetType

            If swDocType = swDocumentTypes_e.swDocPART _
                Or swDocType = swDocumentTypes_e.swDocASSEMBLY Then
                Dim cProcessDocument As New CProcessDocument(swApp, swModel, m_userAddin, g_bSilentBatchMode, _options_model, GetGeneralTolTablesModel, IsLicensed)
                If IsNothing(swNote) Then
                    cProcessDocument.AlignPSAnnotations()
                Else
                    cProcessDocument.AlignPSAnnotation(swNote.GetAnnotation)
                End If

            End If
        End Sub

        '*******************************************
        'Purpose: This function insert block objects and
        'processes the table
        '
        'Returns: boolean if successful or not
        '********************************************
        Public Function InsertPruefsymbole(Optional ByVal ListDrawingViews As List(Of SolidWorks.Interop.sldworks.View) = Nothing) As Boolean

            ' Main entry for processing the active document. It rejects missing or unsupported
            ' documents, loads lightweight assembly components and turns off the add-in's
            ' AutoAlignAllSymbols. Then it prepares the options for the document type, checks the
            ' license and runs CProcessDocument.BeginProcessing. A document opened view-only gets
            ' a message and False. Every other supported document returns True, also when
            ' processing threw or was skipped.
            Dim bReturn As Boolean = False

            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If IsNothing(swModel) Then
                Return False
            End If

            Dim swDocType = swModel.GetType

            If swDocType <> swDocumentTypes_e.swDocDRAWING _
               And swDocType <> swDocumentTypes_e.swDocPART _
               And swDocType <> swDocumentTypes_e.swDocASSEMBLY Then
                Return False
            End If

            If swDocType = swDocumentTypes_e.swDocASSEMBLY Then
                Dim swModelAssy As SolidWorks.Interop.sldworks.AssemblyDoc = DirectCast(swModel, SolidWorks.Interop.sldworks.AssemblyDoc)
                swModelAssy.ResolveAllLightWeightComponents(False)
            End If

            If IsNothing(m_userAddin) = False Then
                m_userAddin.AutoAlignAllSymbols = False
            End If

            If swDocType = swDocumentTypes_e.swDocDRAWING Then

                ' Silent runs force OptSymbolonly to False; interactive runs reread the stored
                ' settings first. If symbol-only mode is then on, XLS and Word output are
                ' disabled.
                If g_bSilentBatchMode = True Then
                    g_cPruefsymbol_Options.OptSymbolonly = False
                Else
                    g_cPruefsymbol_Options.readsettings("")
                End If
                If g_cPruefsymbol_Options.OptSymbolonly = True Then
                    g_cPruefsymbol_Options.OptUseXLS = False
                    g_cPruefsymbol_Options.OptUseWord = False
                End If
            Else
                If g_bSilentBatchMode = True Then
                    _options_model.OptSymbolonly = False
                Else
                    _options_model.readsettings("")
                End If
                If _options_model.OptSymbolonly = True Then
                    _options_model.OptUseXLS = False
                    _options_model.OptUseWord = False
                End If
            End If

            If swModel.IsOpenedViewOnly Then
                If g_bSilentBatchMode = False Then
                    swApp.SendMsgToUser2(MSGPRUEFPLAN & MSGQUICKVIEWMODEACTIVE, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                End If
            Else
                Try

                    ' An interactive run without a license shows the license form; if still
                    ' unlicensed it warns and carries on, passing IsLicensed to CProcessDocument.
                    ' A silent run without a license leaves the Try at once and processes nothing.
                    If Not IsLicensed Then
                        'if permanent silent run then don't check else check
                        If Not g_bSilentBatchMode Then
                            Dim licmsg As String = ""
                            ShowLicense(licmsg)
                            If licmsg <> "" Then
                                swApp.SendMsgToUser2(licmsg, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
                            End If
                            If Not IsLicensed Then
                                'still not licensed

                                swApp.SendMsgToUser2(ERRORLICNOTAVAILABLE1 & vbCrLf & ERRORLICNOTAVAILABLEDEMO, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                            End If
                        Else    'was already started silently before
                            Exit Try
                        End If
                    End If

                    Dim cProcessDocument As CProcessDocument
                    If swDocType = swDocumentTypes_e.swDocDRAWING Then
                        ' ListDrawingViews is passed only for drawings; parts and assemblies use
                        ' the model option and table set.
                        cProcessDocument = New CProcessDocument(swApp, swModel, m_userAddin, g_bSilentBatchMode, g_cPruefsymbol_Options, GetGeneralTolTables, IsLicensed, ListDrawingViews)
                    Else
                        cProcessDocument = New CProcessDocument(swApp, swModel, m_userAddin, g_bSilentBatchMode, _options_model, GetGeneralTolTablesModel, IsLicensed)
                    End If

                    cProcessDocument.BeginProcessing()

                Catch ex As Exception
                    ' Exceptions from processing are shown only in interactive mode and do not
                    ' change the return value.
                    If g_bSilentBatchMode = False Then
                        swApp.SendMsgToUser2(MSGPRUEFPLAN & ex.Message, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                    End If
                End Try

                ' The status text follows every run that was not view-only, including ones that
                ' threw or were skipped. The message box is suppressed in silent mode and in
                ' symbol-only mode.
                If IsNothing(m_userAddin) = False Then
                    m_userAddin.SBPane.Text = MSGPRUEFPLAN & MSGPROCESSED
                End If

                If swDocType = swDocumentTypes_e.swDocDRAWING Then
                    If g_bSilentBatchMode = False And g_cPruefsymbol_Options.OptSymbolonly = False Then
                        swApp.SendMsgToUser2(MSGPRUEFPLAN & MSGPROCESSED, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
                    End If
                Else
                    If g_bSilentBatchMode = False And _options_model.OptSymbolonly = False Then
                        swApp.SendMsgToUser2(MSGPRUEFPLAN & MSGPROCESSED, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
                    End If

                End If

                bReturn = True

            End If

            Return bReturn

        End Function

        '****************************************************************************
        ' Purpose: reads all PS-Symbols from current Active Window and processes them
        '****************************************************************************
        Public Sub GetSymbols(ByRef ValidSymbols As Dictionary(Of String, CAnnoData), ByRef InvalidSymbols As Dictionary(Of String, CAnnoData))
            ' Both dictionaries are cleared before filling, so earlier contents are lost even when
            ' nothing is found; a Nothing dictionary ends the call before anything is cleared.
            ' Only parts and assemblies are read, through GetAnnotationsForSearchPage with the
            ' model options.
            If IsNothing(ValidSymbols) OrElse IsNothing(InvalidSymbols) Then
                Exit Sub
            End If
            ValidSymbols.Clear()
            InvalidSymbols.Clear()

            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If IsNothing(swModel) Then
                Exit Sub
            End If
            Dim swDocType As Integer = swModel.GetType

            If swDocType = swDocumentTypes_e.swDocPART _
                Or swDocType = swDocumentTypes_e.swDocASSEMBLY Then

                Dim cProcessDocument As New CProcessDocument(swApp, swModel, m_userAddin, g_bSilentBatchMode, _options_model, GetGeneralTolTablesModel, IsLicensed)
                cProcessDocument.GetAnnotationsForSearchPage(ValidSymbols, InvalidSymbols)
            End If
        End Sub

        '*****************************************************************
        'Purpose: reads all symbols for all or active sheet 
        ' 
        'Modified:21.09.2009
        '*****************************************************************
        Public Sub GetSymbols(ByVal SearchOnAllSheets As Boolean, ByRef ValidSymbols As List(Of CInspectionSymbols), ByRef InvalidSymbols As List(Of CInspectionSymbols))
            ' Scans the sketch block instances of every view on the current sheet or on all
            ' sheets. Each block whose attribute name starts, ignoring case, with BALLOON_NAME in
            ' its first three characters becomes a CInspectionSymbols entry. The active document
            ' is used as a drawing. GetViews supplies the sheets; element 0 of each sheet array is
            ' the sheet view, whose name goes into each entry.
            If IsNothing(ValidSymbols) OrElse IsNothing(InvalidSymbols) Then
                Exit Sub
            End If
            ValidSymbols.Clear()
            InvalidSymbols.Clear()

            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2 = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If IsNothing(swModel) Then
                Exit Sub
            End If

            Dim swDrawing As SolidWorks.Interop.sldworks.DrawingDoc = DirectCast(swModel, SolidWorks.Interop.sldworks.DrawingDoc)
            Dim nStartIdx As Integer = -1 'start with active sheet ,-1 means nogthing yet
            Dim nStopIdx As Integer = -1
            Dim oSheetViews As Object = swDrawing.GetViews()
            Dim swDrwView As SolidWorks.Interop.sldworks.View = Nothing
            ' For the current sheet only, start and stop are that sheet's index and the sheet view
            ' comes from GetFirstView; if the sheet name is not found both stay -1 and nothing is
            ' scanned.
            If SearchOnAllSheets = False Then
                nStartIdx = GetSheetIndex(swDrawing.GetCurrentSheet.GetName, oSheetViews)
                nStopIdx = nStartIdx
                swDrwView = swDrawing.GetFirstView
            Else
                nStartIdx = 0
                nStopIdx = UBound(oSheetViews)
            End If

            If nStartIdx <> -1 And nStopIdx <> -1 Then
                For ixx As Integer = nStartIdx To nStopIdx
                    If SearchOnAllSheets Then
                        swDrwView = CType(oSheetViews(ixx)(0), SolidWorks.Interop.sldworks.View)
                    End If

                    ' Index 0 is the sheet view itself, so blocks placed directly on the sheet are
                    ' scanned too.
                    For idx As Integer = 0 To UBound(oSheetViews(ixx))
                        Dim oView As SolidWorks.Interop.sldworks.View = DirectCast(oSheetViews(ixx)(idx), SolidWorks.Interop.sldworks.View)
                        Dim vBlockInstances As Object = CType(oView.GetSketch(), SolidWorks.Interop.sldworks.Sketch).GetSketchBlockInstances
                        If vBlockInstances IsNot Nothing Then
                            For Each item In vBlockInstances
                                Dim swBlocks As SketchBlockInstance = DirectCast(item, SketchBlockInstance)
                                Dim sAttributName As String = swBlocks.GetAttributeValue(BLOCK_DIM_PRUEF_ATTRIBUTE_NAME)

                                If UCase(Left(sAttributName, 3)) = BALLOON_NAME Then
                                    Dim nBlkPos As String = swBlocks.GetAttributeValue(BLOCK_DIM_PRUEF_ATTRIBUTE_POSITION)

                                    ' BALLOON_NAME is removed, SPACER becomes DESCRIPTION_MARK and
                                    ' REVISION_CODE becomes REVISION_DRW, which turns the stored
                                    ' attribute into a selection name.
                                    sAttributName = sAttributName.Replace(BALLOON_NAME, "")
                                    sAttributName = sAttributName.Replace(SPACER, DESCRIPTION_MARK)
                                    sAttributName = sAttributName.Replace(REVISION_CODE, REVISION_DRW)
                                    ' valid_inspect_data is True when nothing remains after the
                                    ' prefix, and such blocks keep type UNKNOWN. On the current
                                    ' sheet, other names are resolved with GetItemType after their
                                    ' view is activated; an unknown name starting with
                                    ' SYMBOL_DESCRIPTION counts as OLE. Across all sheets, every
                                    ' named block is taken as a dimension without a lookup.
                                    Dim valid_inspect_data As Boolean = (sAttributName = "")
                                    Dim nItemtype = ITEMTYPE.UNKNOWN
                                    If valid_inspect_data = False Then
                                        If SearchOnAllSheets = False Then
                                            swDrawing.ActivateView(oView.GetName2)
                                            nItemtype = GetItemType(sAttributName)
                                            If nItemtype = ITEMTYPE.UNKNOWN And sAttributName.IndexOf(SYMBOL_DESCRIPTION) = 0 Then
                                                nItemtype = ITEMTYPE.OLE
                                            End If
                                        Else
                                            nItemtype = ITEMTYPE.DIMENSION
                                        End If
                                    End If

                                    ' A position attribute that Convert.ToInt32 cannot parse
                                    ' throws, and the empty Catch drops that block silently.
                                    ' ListText joins position, DESCRIPTION_MARK, sheet name,
                                    ' SPACER, item name and a closing SPACER.
                                    Try
                                        Dim anno_inspect_data As New CInspectionSymbols
                                        anno_inspect_data.Pos = Convert.ToInt32(nBlkPos)
                                        anno_inspect_data.Sheetname = swDrwView.GetName2
                                        anno_inspect_data.ListText = nBlkPos & DESCRIPTION_MARK & swDrwView.GetName2 & SPACER & sAttributName & SPACER
                                        anno_inspect_data.ViewName = oView.Name
                                        anno_inspect_data.BlockInstance = swBlocks
                                        ' Unknown items go to InvalidSymbols only on single-sheet
                                        ' scans, so an all-sheet scan leaves that list empty.
                                        If nItemtype <> ITEMTYPE.UNKNOWN Then
                                            ValidSymbols.Add(anno_inspect_data)
                                        Else
                                            If SearchOnAllSheets = False Then
                                                InvalidSymbols.Add(anno_inspect_data)
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            Next
                        End If
                    Next
                Next
                ' GetItemType leaves selections behind, so they are cleared once after the scan.
                swModel.ClearSelection2(True)
            End If
        End Sub

        ''' <summary>
        ''' Same search as GetItemPos but reports only the kind. Selection uses Mark 0 and is
        ''' cleared before each view, there is no DATUMTARGET2 check and no display-dimension
        ''' fallback, and a final check selects by OLE_MODELVIEWBYNAME at point 0, 0. The first
        ''' successful selection decides; the result is UNKNOWN if none succeeds or no document is
        ''' active.
        ''' </summary>
        Public Function GetItemType(ByVal sItemName As String) As ITEMTYPE
            'this should only be executed for items defined inside the sheet 
            'and of documenttype drawing
            Dim collViews As New ArrayList
            Dim sTemp As String

            Dim swModel As SolidWorks.Interop.sldworks.ModelDoc2
            Dim swView As SolidWorks.Interop.sldworks.View

            GetItemType = ITEMTYPE.UNKNOWN

            swModel = DirectCast(swApp.ActiveDoc, SolidWorks.Interop.sldworks.ModelDoc2)
            If swModel Is Nothing Then
                Exit Function
            End If

            'Get view names
            swView = DirectCast(swModel.ActiveView, SolidWorks.Interop.sldworks.View)

            While (Not swView Is Nothing)

                If swView.Type = swDrawingViewTypes_e.swDrawingSectionView Then
                    sTemp = swView.GetUniqueName
                Else
                    sTemp = swView.GetName2
                End If

                collViews.Add(sTemp)
                swView = DirectCast(swView.GetNextView(), SolidWorks.Interop.sldworks.View)
            End While

            sItemName = SetCurrentDrawingName(Path.GetFileNameWithoutExtension(swModel.GetPathName.ToString), sItemName)

            Dim nCount As Long
            For nCount = 0 To collViews.Count - 1
                ' Check annotation dimension
                swModel.ClearSelection2(True)
                Dim dimname = sItemName & DESCRIPTION_MARK & collViews(nCount)
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_DIM, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.DIMENSION
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, SELECT_OPTION_DIM, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.DIMENSION
                    Exit For
                End If

                ' Check annotation note GTOL
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_GTOL, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.GTOL
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, SELECT_OPTION_GTOL, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.GTOL
                    Exit For
                End If

                ' Check annotation note NORMAL
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_TEXT, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.TEXT
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, SELECT_OPTION_TEXT, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.TEXT
                    Exit For
                End If

                ' Check annotation SYMBOL: Ballons (Note) TYPE 1
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_SYMBOLTYPE1, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.SF
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, SELECT_OPTION_SYMBOLTYPE1, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.SF
                    Exit For
                End If

                ' Check annotation SYMBOL: DATUM
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_DATUM, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.DATUM
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, SELECT_OPTION_DATUM, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.DATUM
                    Exit For
                End If

                ' Check annotation SYMBOL: DATUM Target
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_DATUMTARGET, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.DATUMTARGET
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, SELECT_OPTION_DATUMTARGET, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.DATUMTARGET
                    Exit For
                End If
                ' Check annotation note Block PS_B
                If (swModel.Extension.SelectByID2(sItemName, SELECT_OPTION_BLK, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.BLOCK
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, SELECT_OPTION_BLK, 0.1, 0.1, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.BLOCK
                    Exit For
                End If


                ' The OLE check comes last, so a name that also selects as any annotation kind is
                ' reported as that kind.
                If (swModel.Extension.SelectByID2(sItemName, OLE_MODELVIEWBYNAME, 0, 0, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.OLE
                    Exit For
                End If
                If (swModel.Extension.SelectByID2(dimname, OLE_MODELVIEWBYNAME, 0, 0, 0, False, -1, Nothing, 0)) = True Then
                    GetItemType = ITEMTYPE.OLE
                    Exit For
                End If

            Next
        End Function


    End Class

End Namespace
