' Turns OLE objects and notes on the current drawing sheet into inspection rows in m_ColumnData.
' If an inspection sketch block already exists for an item, the row reuses the index stored on
' that block and the zone at the block's sheet position. Otherwise, when bOleOnly is set, the user
' may be asked for values, a new index is taken and a new inspection block is inserted. The Ask*
' methods show the ps_asktext dialog and then always call the matching Add* method. Within this
' code, once m_oParent.CancelAsk becomes true no later dialog opens, and m_oParent.Silent
' suppresses both dialogs and warnings.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorksTools
Imports PWInspect.DraveTra.Dialogs
Imports PWInspect.DraveTra.My.Resources

Namespace PWInspect.Kernel
Partial Public Class CDrawingAnnotations

    ' Verarbeitung OLEs
    Private Sub AddOLEViewCOMOLE(ByVal swModel As DrawingDoc, ByVal bOleOnly As Boolean, ByVal sDrawnumber As String, _
                                 ByVal sAnno As String, ByVal sRev As String, ByRef viewData As cBrokenViewData)
        Dim dOleX, dOleY As Double
        Dim sOleName As String
        Dim dPosX, dPosY, dBdr As Double
        Dim sAName As String
        Dim swSheet As Object
        Dim iCount As Long
        Dim bOleInTB As Boolean
        Dim oViewPos As Object
        Dim dSheetWidth As Double
        Dim dY As Double
        Dim swModelDoc2 As ModelDoc2 = swModel
        Dim oOLEObjects As Object
        Dim oOLEObject As COLEItem
        Dim swAnno As SwOLEObject
        Dim sDrZone As String
        Dim nIgnoreOLEIndex As Integer

        ' Find OLEs in DocumentModel:
        swSheet = swModel.GetCurrentSheet
        If Not swSheet Is Nothing Then
            ' The sheet width read here feeds the title-block test. Sheet values and OLE
            ' boundaries are in sheet units (metres in the SolidWorks API), which is why the
            ' option offsets are divided by 1000.
            oViewPos = swSheet.GetProperties
            dSheetWidth = oViewPos(5) 'Breite
            dY = oViewPos(6) 'Hoehe
            ' The count is checked first so GetOLEObjects is only called when there is something
            ' to return, and its result is still guarded against Nothing.
            If swModelDoc2.Extension.GetOLEObjectCount(1) <> 0 Then
                oOLEObjects = swModelDoc2.Extension.GetOLEObjects(1)
                If Not IsNothing(oOLEObjects) Then
                    ' A single COLEItem is created before the loop and passed to GetOLEInfo for
                    ' each OLE in turn, rather than one item per OLE.
                    oOLEObject = New COLEItem(Options().OptOLEFormat)
                    For iCount = 0 To UBound(oOLEObjects)
                        swAnno = oOLEObjects(iCount)
                        m_oParent.GetOLEInfo(sDrawnumber, sRev, swAnno, oOLEObject)

                        bOleInTB = False
                        ' Boundaries(0) and (1) are used as the OLE's sheet x and y for both the
                        ' title-block test and the placement.
                        dOleX = oOLEObject.Boundaries(0)
                        dOleY = oOLEObject.Boundaries(1)
                        ' Ignore Title block ole
                        If dOleX > (dSheetWidth - 0.1) And dOleY < 0.08 Then
                            bOleInTB = True
                        End If
                        If Not bOleInTB Then
                            ' The option offsets shift the block left and up from the OLE corner.
                            ' With X offset 10 and Y offset 5, an OLE at (0.2, 0.1) gives a block
                            ' position of (0.19, 0.105).
                            dPosX = dOleX - Options().OptAlignXOffset / 1000
                            dPosY = dOleY + Options().OptAlignYOffset / 1000
                            dBdr = 0

                            ' The name is the loop index minus one, so the first OLE (iCount 0)
                            ' yields "-1" and the key "#-1". The same key is used for the lookup
                            ' and for the new block, so later runs find it again.
                            sOleName = CStr(iCount - 1)
                            sAName = "#" & sOleName
                            CObj(swModel).ClearSelection2()

                            'Check if ole is part of a SketchBlock:
                            Dim swSBInst As SketchBlockInstance = Nothing
                            ' FindInspectionBlock returns True and fills swSBInst when a block
                            ' with this key already exists for the drawing number.
                            If Not FindInspectionBlock(sDrawnumber, sAName, swSBInst) Then
                                ' With bOleOnly False, an OLE without an existing block produces
                                ' no row and no block.
                                If bOleOnly Then
                                    sDrZone = DirectCast(swModel.GetCurrentSheet, Sheet).GetDrawingZone(dPosX, dPosY)
                                    nIgnoreOLEIndex = GetNextIndex("")
                                    ' The OLE is selected so it is highlighted in the drawing
                                    ' while the dialog is open.
                                    swAnno.Select(False)
                                    ' AskOLE adds the column row before the block is inserted, and
                                    ' both use the same new index.
                                    AskOLE(nIgnoreOLEIndex, sOleName & "@" & sAnno, oOLEObject, sDrZone)
                                    sAName = "#" & sOleName
                                    ' OLEs pass no border or text value, and empty tolerance type
                                    ' and general tolerance fields. Only the text, tolerance,
                                    ' format and test method come from the item.
                                    InsertInspectionBlock(sDrawnumber, sAnno, sRev, viewData, dPosX, dPosY, dBdr, 0, nIgnoreOLEIndex, sAName, oOLEObject.Text, oOLEObject.TolText, "", "", "", oOLEObject.Format, oOLEObject.TestMethod)
                                End If    'gewaehlte ole importieren
                            Else        'sb gefunden
                                'Position auf Blatt anpassen:
                                Dim swSheet2 As Sheet
                                Dim swPoint As MathPoint
                                Dim dSbX As Double, dSbY As Double
                                Dim swView As View
                                swSheet2 = swModel.GetCurrentSheet
                                ' InstancePosition is in view coordinates. It is transformed
                                ' through the active drawing view to sheet coordinates so the
                                ' drawing zone is taken on the sheet.
                                swPoint = swSBInst.InstancePosition
                                swView = swModel.ActiveDrawingView
                                CProcessDocument.TransformViewToSheet(swSheet2, swView, swPoint.ArrayData(0), swPoint.ArrayData(1), dSbX, dSbY)
                                Dim sSbZone As String = swSheet2.GetDrawingZone(dSbX, dSbY)

                                ' The index is stored on the block as a string attribute. A
                                ' non-numeric value gives a warning (unless silent) and no row.
                                Dim sSbIndex As String = swSBInst.GetAttributeValue(PARAM_X_INDEX)
                                If IsNumeric(sSbIndex) Then
                                    Dim nSbIndex As Integer = Convert.ToInt32(sSbIndex)
                                    AddOLEView(nSbIndex, oOLEObject, sSbZone)
                                    ' The parsed index is written back as text, so a value such as
                                    ' "07" is stored as "7".
                                    swSBInst.SetAttributeValue(PARAM_X_INDEX, nSbIndex.ToString)
                                Else
                                    If Not (m_oParent.Silent) Then
                                        SwApp().SendMsgToUser2(MSGTXTINVALIDINDEX & sSbIndex, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                                    End If
                                End If
                            End If    'kein anhaengen ole gewaehlt
                            ' Selection is cleared after each OLE so the next one starts with
                            ' nothing selected.
                            CObj(swModel).ClearSelection2()
                        End If        'Koordinaten gueltig?
                    Next
                    swSheet = Nothing
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Shows the dialog only when OLE asking is enabled, not cancelled and not silent. If the
    ''' dialog is not closed with OK, the item keeps its values, and the row is added in every case.
    ''' </summary>
    Private Sub AskOLE(ByVal nIndex As Integer, ByVal sDefaultText As String, ByRef oOLEObject As COLEItem, ByVal sDrZone As String)
        Dim oAsk As ps_asktext

        If Options().OptOleask And Not m_oParent.CancelAsk And Not (m_oParent.Silent) Then
            oAsk = New ps_asktext
            oAsk.Text = sDefaultText
            oAsk.Label1.Text = TXTNOM
            oAsk.Label2.Text = TXTTEXT
            oAsk.Label3.Text = TXTTEXT2
            oAsk.TextBox1.Text = oOLEObject.Text
            oAsk.TextBox2.Text = oOLEObject.TolText
            oAsk.TextBox3.Text = oOLEObject.Tol2Text

            If oAsk.ShowDialog() = DialogResult.OK Then
                oOLEObject.Text = oAsk.TextBox1.Text
                oOLEObject.TolText = oAsk.TextBox2.Text
                oOLEObject.Tol2Text = oAsk.TextBox3.Text
            End If
            ' The dialog's cancel flag is copied to the parent, so cancelling once stops all later
            ' dialogs in this code.
            m_oParent.CancelAsk = oAsk.CancelAsk
        End If
        AddOLEView(nIndex, oOLEObject, sDrZone)
    End Sub
    Private Sub AddOLEView(ByVal nIndex As Integer, ByVal oOLEObject As COLEItem, ByVal sDrZone As String)
        ' OLE rows always pass an empty first-edit marker, unlike text and hole-table rows.
        m_ColumnData.Add(nIndex, oOLEObject.Text, oOLEObject.TolText, oOLEObject.Tol2Text, sDrZone, oOLEObject.TestMethod, "", oOLEObject)
    End Sub

    ' Verarbeitung Notes
    Private Sub AddQualityFeatures(ByVal swModel As DrawingDoc, ByVal sModelName As String, ByVal bOleOnly As Boolean, _
                                   ByVal sDrawnumber As String, ByVal sAnno As String, ByVal sRev As String, _
                                   ByRef viewData As cBrokenViewData, ByVal NoteX As Note, ByVal oTables As Collection, _
                                   ByRef sText As String)
        Dim dSbX As Double, dSbY As Double
        Dim swAnnotation As Annotation
        Dim sName As String
        Dim x As Double = 0
        Dim y As Double = 0
        Dim z As Double = 0
        ' The note's annotation supplies the position, the name used as the block key and the
        ' selection target for the dialogs.
        swAnnotation = NoteX.GetAnnotation
        Dim sAName As String
        Dim dText As Double = 0
        ' x, y and dText are later used as the block's sheet position and text value. x and y also
        ' give the drawing zone.
        CProcessDocument.GetPosForTEXT(swAnnotation, False, Options().OptPSAlign, Options().OptBlockScaleDec, Options().OptBalloonType, _
                                       Options().OptPSRotate, Options().OptAlignXOffset, Options().OptAlignYOffset, x, y, z, dText, CType(swModel, ModelDoc2))
        ' A non-empty result means the note sits on a matching feature edge with a hole-table
        ' entry.
        sText = GetHoletableEntry(NoteX, oTables)
        'Check for FOS and holetable
        If Not (Options().OptHoletable And sText = "" And Not Options().OptText) AndAlso _
           Not (Options().OptText And sText <> "" And Not Options().OptHoletable) Then

            If sText <> "" And Options().OptHoletable Then
                ' sText is replaced with "Pos: " plus the note text. Being non-empty, it selects
                ' the hole-table branches below.
                sText = "Pos: " & NoteX.GetText
            Else
                ' Reached when sText is empty or the hole-table option is off. Without the text
                ' option nothing is processed, and sText keeps its value.
                If Not Options().OptText Then Exit Sub
            End If

            sName = swAnnotation.GetName
            sAName = "#" & sName
            CObj(swModel).ClearSelection2()

            ' Both item types are created, but each branch below uses only one of them, chosen by
            ' whether sText is empty.
            Dim oTextItem As CTextItem = New CTextItem(Options().OptTextFormat)
            Dim oHTItem As CHTItem = New CHTItem(Options().OptHoleTableFormat)
            Dim sSbFormat As String
            Dim swSBInst As SketchBlockInstance = Nothing
            If Not FindInspectionBlock(sDrawnumber, sAName, swSBInst) Then
                If bOleOnly Then
                    Dim sDrZone As String = DirectCast(swModel.GetCurrentSheet, Sheet).GetDrawingZone(x, y)
                    Dim nPosBubble As Integer = GetNextIndex("")
                    If sText = "" Then
                        Dim bBubbleFirst As Boolean = False
                        ' If GetTextInfo rejects the note, the method leaves before the cleanup at
                        ' the end, so the selection is not cleared and no block is inserted.
                        If m_oParent.GetTextInfo(sModelName, Options().OptIgnoreDrivenNotes, sDrawnumber, sRev, swAnnotation, oTextItem) = False Then Exit Sub
                        AskText(nPosBubble, NoteX.GetText, sName & "@" & sAnno, oTextItem, sDrZone, bBubbleFirst)
                        sAName = "#" & sName
                        InsertInspectionBlock(sDrawnumber, sAnno, sRev, viewData, x, y, 0, dText, nPosBubble, sAName, oTextItem.Text, oTextItem.TolText, oTextItem.TolType, oTextItem.GenTol, oTextItem.GenTolClass, oTextItem.Format, oTextItem.TestMethod)
                    Else
                        Dim bBubbleFirst As Boolean = False
                        ' The result of GetHTInfo is not checked, so the hole-table row is always
                        ' added.
                        m_oParent.GetHTInfo(sDrawnumber, sRev, swAnnotation, oHTItem, oTables)
                        AskHoletableentry(nPosBubble, NoteX.GetText, sName & "@" & sAnno, oHTItem, sDrZone, bBubbleFirst)
                        sAName = "#" & sName
                        InsertInspectionBlock(sDrawnumber, sAnno, sRev, viewData, x, y, 0, dText, nPosBubble, sAName, oHTItem.Text, oHTItem.TolText, oHTItem.TolType, oHTItem.GenTol, oHTItem.GenTolClass, oHTItem.Format, oHTItem.TestMethod)
                    End If
                End If    'gewaehlte ole importieren
            Else        'sb gefunden
                Dim swSheet2 As Sheet = swModel.GetCurrentSheet
                Dim swPoint As MathPoint = swSBInst.InstancePosition
                Dim swView As View = swModel.ActiveDrawingView

                CProcessDocument.TransformViewToSheet(swSheet2, swView, swPoint.ArrayData(0), swPoint.ArrayData(1), dSbX, dSbY)
                ' The zone is computed the same way as for OLEs: block position, then view to
                ' sheet, then zone.
                Dim sSbZone As String = swSheet2.GetDrawingZone(dSbX, dSbY)
                Dim sSbIndex As String = swSBInst.GetAttributeValue(PARAM_X_INDEX)
                If IsNumeric(sSbIndex) Then
                    Dim nSbIndex As Integer = Convert.ToInt32(sSbIndex)
                    ' A stored format overrides the item format only when it is non-empty. A
                    ' stored test method overrides whenever it is not Nothing, even when empty.
                    ' Both overrides are applied before GetTextInfo or GetHTInfo run.
                    sSbFormat = swSBInst.GetAttributeValue(PARAM_X_FORMAT)
                    If Not (sSbFormat Is Nothing) AndAlso (sSbFormat <> "") Then
                        If sText = "" Then
                            oTextItem.Format = sSbFormat
                        Else
                            oHTItem.Format = sSbFormat
                        End If
                    End If
                    Dim sSbTestmethod As String = swSBInst.GetAttributeValue(PARAM_X_TESTMETHOD)
                    If Not (sSbTestmethod Is Nothing) Then
                        If sText = "" Then
                            oTextItem.TestMethod = sSbTestmethod
                        Else
                            oHTItem.TestMethod = sSbTestmethod
                        End If
                    End If
                    If sText = "" Then
                        Dim bSbFirst As Boolean = False
                        If m_oParent.GetTextInfo(sModelName, Options().OptIgnoreDrivenNotes, sDrawnumber, sRev, swAnnotation, oTextItem) = False Then Exit Sub
                        AddText(nSbIndex, oTextItem, sSbZone, bSbFirst)
                        ' The index and the current values are written back so the block's
                        ' attributes match the row just added.
                        swSBInst.SetAttributeValue(PARAM_X_INDEX, nSbIndex.ToString)
                        swSBInst.SetAttributeValue(PARAM_X_TEXT, oTextItem.Text)
                        swSBInst.SetAttributeValue(PARAM_X_TOLTEXT, oTextItem.TolText)
                        swSBInst.SetAttributeValue(PARAM_X_TOLTYPE, oTextItem.TolType)
                        swSBInst.SetAttributeValue(PARAM_X_GENTOL, oTextItem.GenTol)
                        swSBInst.SetAttributeValue(PARAM_X_GENTOLTYPE, oTextItem.GenTolClass)
                    Else    'Bohrungstabelle
                        Dim bSbFirst As Boolean = False
                        m_oParent.GetHTInfo(sDrawnumber, sRev, swAnnotation, oHTItem, oTables)
                        AddHoletableentry(nSbIndex, oHTItem, sSbZone, bSbFirst)
                        swSBInst.SetAttributeValue(PARAM_X_INDEX, nSbIndex.ToString)
                        swSBInst.SetAttributeValue(PARAM_X_TEXT, oHTItem.Text)
                        swSBInst.SetAttributeValue(PARAM_X_TOLTEXT, oHTItem.TolText)
                        swSBInst.SetAttributeValue(PARAM_X_TOLTYPE, oHTItem.TolType)
                        swSBInst.SetAttributeValue(PARAM_X_GENTOL, oHTItem.GenTol)
                        swSBInst.SetAttributeValue(PARAM_X_GENTOLTYPE, oHTItem.GenTolClass)
                    End If
                Else
                    If Not (m_oParent.Silent) Then
                        SwApp().SendMsgToUser2(MSGTXTINVALIDINDEX & sSbIndex, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                    End If
                End If
            End If    'kein anhaengen ole gewaehlt

            CObj(swModel).ClearSelection2()
            ' sText is cleared after a processed note, so the ByRef caller receives an empty
            ' string. Every earlier exit leaves sText as it was at that point.
            sText = ""
            swSBInst = Nothing
        End If        'No Holetable entry
    End Sub
    Private Sub AskHoletableentry(ByVal nIndex As Integer, ByVal sDefaultText As String, ByVal sName As String, ByRef oHTItem As CHTItem, _
                                  ByVal sDrZone As String, ByVal bFirst As Boolean)
        Dim oAsk As ps_asktext

        ' Same flow as the text dialog, but the labels ask for tolerances, and the hole-table
        ' option controls whether the dialog appears.
        If Options().OptHoletableask And Not m_oParent.CancelAsk And Not (m_oParent.Silent) Then
            oAsk = New ps_asktext
            oAsk.Text = sDefaultText
            oAsk.Label1.Text = TXTNOM
            oAsk.Label2.Text = TXTTOL
            oAsk.Label3.Text = TXTTOL2
            oAsk.TextBox1.Text = oHTItem.Text
            oAsk.TextBox2.Text = oHTItem.TolText
            oAsk.TextBox3.Text = oHTItem.Tol2Text

            'Mark selected balloon:
            ModelDocument().ClearSelection2(True)
            ' The name passed is annotation name plus "@" plus the sheet name. Selecting it
            ' highlights the note while the dialog is open.
            ModelDocument().Extension.SelectByID2(sName, "ANNOTATION", 0, 0, 0, False, -1, Nothing, 0)

            If oAsk.ShowDialog() = DialogResult.OK Then
                oHTItem.Text = oAsk.TextBox1.Text
                oHTItem.TolText = oAsk.TextBox2.Text
                oHTItem.Tol2Text = oAsk.TextBox3.Text
            End If
            m_oParent.CancelAsk = oAsk.CancelAsk
        End If
        AddHoletableentry(nIndex, oHTItem, sDrZone, bFirst)
    End Sub
    Private Sub AddHoletableentry(ByVal nIndex As Integer, ByRef oHTItem As CHTItem, ByVal sDrZone As String, ByVal bFirst As Boolean)
        Dim sFirst As String = ""
        ' "editBF" is written into the row only when bFirst is set, and every call in this file
        ' passes False.
        If bFirst Then sFirst = "editBF"

        m_ColumnData.Add(nIndex, oHTItem.Text, oHTItem.TolText, oHTItem.Tol2Text, sDrZone, oHTItem.TestMethod, sFirst, oHTItem)
    End Sub

    Private Sub AskText(ByVal nIndex As Integer, ByVal sDefaultText As String, ByVal sName As String, ByRef oTextItem As CTextItem, _
                        ByVal sDrZone As String, ByVal bFirst As Boolean)
        Dim oAsk As ps_asktext

        ' The text dialog follows the same rules as AskOLE, but it is controlled by the
        ' text-asking option and also highlights the note.
        If Options().OptTextask And Not m_oParent.CancelAsk And Not (m_oParent.Silent) Then
            oAsk = New ps_asktext
            oAsk.Text = sDefaultText
            oAsk.Label1.Text = TXTNOM
            oAsk.Label2.Text = TXTTEXT
            oAsk.Label3.Text = TXTTEXT2
            oAsk.TextBox1.Text = oTextItem.Text
            oAsk.TextBox2.Text = oTextItem.TolText
            oAsk.TextBox3.Text = oTextItem.Tol2Text

            'Mark selected balloon:
            ModelDocument().ClearSelection2(True)
            ModelDocument().Extension.SelectByID2(sName, "ANNOTATION", 0, 0, 0, False, -1, Nothing, 0)

            If oAsk.ShowDialog() = DialogResult.OK Then
                oTextItem.Text = oAsk.TextBox1.Text
                oTextItem.TolText = oAsk.TextBox2.Text
                oTextItem.Tol2Text = oAsk.TextBox3.Text
            End If
            m_oParent.CancelAsk = oAsk.CancelAsk
        End If
        AddText(nIndex, oTextItem, sDrZone, bFirst)
    End Sub

    ''' <summary>
    ''' The item is added to m_ColumnData together with its fields, so the row keeps a reference to
    ''' the item object.
    ''' </summary>
    Private Sub AddText(ByVal nIndex As Integer, ByRef oTextItem As CTextItem, ByVal sDrZone As String, ByVal bFirst As Boolean)
        Dim sFirst As String = ""
        If bFirst Then sFirst = "editBF"

        m_ColumnData.Add(nIndex, oTextItem.Text, oTextItem.TolText, oTextItem.Tol2Text, sDrZone, oTextItem.TestMethod, sFirst, oTextItem)
    End Sub

    ''' <summary>
    ''' Returns the hole-table text for a note, or "" when the note is Nothing, unattached, not
    ''' attached to an edge, or no matching feature yields an entry.
    ''' </summary>
    Private Function GetHoletableEntry(ByVal oNote As Note, ByVal oTables As Collection) As String
        Dim s As String
        s = ""
        If Not oNote Is Nothing Then
            Dim sAnnoName As String = oNote.GetText
            Dim swAnnotation As Annotation
            swAnnotation = oNote.GetAnnotation

            Dim oEntities As Object, oEntityTypes As Object
            oEntities = swAnnotation.GetAttachedEntities3
            oEntityTypes = swAnnotation.GetAttachedEntityTypes
            If Not (oEntityTypes Is Nothing) Then
                ' Only the first attached entity is examined, so a note attached to several
                ' entities is judged by its first one.
                If oEntityTypes(0) = swSelectType_e.swSelEDGES Then
                    ' The edge's owning features are fetched late-bound, and each one is tested in
                    ' turn.
                    Dim arrBalErr As Object = oEntities(0).Getfeatures()
                    If Not (arrBalErr Is Nothing) Then
                        Dim swfeatTemp As Feature
                        Dim sFeatureTypeName As String
                        Dim lFeat As Long
                        For lFeat = 0 To UBound(arrBalErr)
                            swfeatTemp = arrBalErr(lFeat)
                            If Not (swfeatTemp Is Nothing) Then
                                Dim sFeatureName As String = swfeatTemp.Name
                                sFeatureTypeName = swfeatTemp.GetTypeName2.ToUpper
                                ' Only features whose upper-cased type name equals one of these
                                ' three constants trigger the table lookup by note text.
                                If ((sFeatureTypeName = ROUND) Or (sFeatureTypeName = RIBU2) Or (sFeatureTypeName = EXZEN)) Then
                                    s = cPruefsymbole.FindTableEntry(oNote.GetText, oTables)
                                End If

                            End If
                            ' The loop stops at the first non-empty entry. Features whose lookup
                            ' returns "" let the search continue.
                            If s <> "" Then Exit For
                        Next
                    End If
                End If
            End If
        End If
        Return s
    End Function
End Class
End Namespace
