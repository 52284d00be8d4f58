' Places and refreshes inspection balloons for weld symbols, geometric tolerance frames and
' surface finish symbols, and adds a row for each to the inspection table in m_ColumnData. Each
' Process method first computes a balloon position for the symbol. It then looks in the view for a
' block named DimPrefix plus the annotation name. If no block is found and createNew is set, it
' fills an item from m_oParent, takes the next index, runs the matching Ask method and inserts a
' block. If a block is found, it restores the stored index, format and test method, refreshes the
' item, adds a row and writes the values back to the block. Every Ask method ends by calling its
' Add method, and m_oParent.CancelAsk carries the user's choice to stop prompting across calls.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports av_assembly
Imports System.Math
Imports PWInspect.DraveTra.PWInspect.Kernel
Imports PWInspect.DraveTra.PWInspect
Imports PWInspect.DraveTra.Helpers


Namespace PWInspect.Kernel
Partial Public Class CDrawingAnnotations

    ''' <summary>
    ''' Nothing is done unless OptWeld is on, although the position is still computed first.
    ''' brokenViewData is only passed through to InsertInspectionBlock for new balloons.
    ''' </summary>
    Private Sub ProcessWeldSymbol(drawing As DrawingDoc, modelPath As String, createNew As Boolean, viewName As String, sheetName As String, configName As String, ByRef brokenViewData As cBrokenViewData, weld As WeldSymbol)
        Dim weldAnnotation As Annotation = weld.GetAnnotation
        Dim posX As Double = 0
        Dim posY As Double = 0
        Dim posZ As Double = 0
        Dim rotation As Double = 0
        ' The position and rotation come back through the trailing ByRef arguments. They feed the
        ' zone lookup and become the insertion point of a new balloon. The existing-block branch
        ' does not use them and reads the block's own position instead.
        CProcessDocument.GetPosForWeld(weld, Options().OptPSAlign, Options().OptBlockScaleDec, Options().OptBalloonType, Options().OptPSRotate, Options().OptAlignXOffset, Options().OptAlignYOffset, posX, posY, posZ, rotation)
        If Options().OptWeld Then
            Dim annotationName As String = weldAnnotation.GetName
            ' The block name is the only link between a symbol and its balloon. If the name is
            ' built differently, later runs will not find the earlier block and will create a
            ' second balloon.
            Dim blockName As String = Constants.DimPrefix & annotationName
            drawing.ClearSelection2()
            ' The sheet name is appended, so the same annotation name on another sheet gives a
            ' different note name. That name serves both as the dialog caption and as the
            ' selection name in AskWeldItem.
            Dim noteName As String = blockName & Constants.NoteNameSep & sheetName
            ' The item starts with the configured weld format. For an existing balloon, that
            ' format is replaced by the format stored on the block.
            Dim weldItem As New cWeldItem(Options().OptWeldFormat)
            Dim savedFormat As String
            Dim blockInstance As SketchBlockInstance = Nothing
            ' When FindInspectionBlock returns False, a balloon is created only if createNew is set.
            ' Otherwise the symbol is skipped and no table row is written.
            If Not FindInspectionBlock(viewName, blockName, blockInstance) Then
                If createNew Then
                    Dim nonFlat As Boolean = False
                    ' The item is filled from the model before the dialog opens, so the extracted
                    ' values appear as editable defaults.
                    m_oParent.GetWeldInfo(modelPath, viewName, configName, weld, weldItem)
                    ' For a new balloon, the zone comes from the computed position, because no
                    ' block exists yet.
                    Dim zone As String = CType(drawing.GetCurrentSheet(), Sheet).GetDrawingZone(posX, posY)
                    ' The empty argument asks GetNextIndex for a fresh number, which becomes the
                    ' balloon number and the table row index.
                    Dim newIndex As Integer = GetNextIndex("")
                    ' The dialog runs before InsertInspectionBlock so that any values the user edits are the
                    ' ones written to the balloon.
                    AskWeldItem(newIndex, noteName, noteName, weldItem, zone, nonFlat)
                    ' The table row was already added inside AskWeldItem through AddWeldItem. The
                    ' block is inserted after that, with the same index and the possibly edited
                    ' text.
                    InsertInspectionBlock(viewName, sheetName, configName, brokenViewData, posX, posY, posZ, rotation, newIndex, blockName, weldItem.Text, weldItem.TolText, weldItem.TolType, weldItem.GenTol, weldItem.GenTolClass, weldItem.Format, weldItem.TestMethod)
                End If
            Else
                ' An existing balloon may have been moved, so the zone is worked out from where
                ' the block sits now, not from the symbol position.
                Dim currentSheet As Sheet = drawing.GetCurrentSheet
                Dim position As MathPoint = blockInstance.InstancePosition
                Dim drawingView As SolidWorks.Interop.sldworks.View = drawing.ActiveDrawingView
                Dim sheetX As Double
                Dim sheetY As Double
                ' InstancePosition is given in the active view's space. Only its X and Y are
                ' converted to sheet coordinates, which GetDrawingZone needs.
                CProcessDocument.TransformViewToSheet(currentSheet, drawingView, position.ArrayData(0), position.ArrayData(1), sheetX, sheetY)
                Dim zone As String = currentSheet.GetDrawingZone(sheetX, sheetY)
                Dim index As Integer
                ' The stored index keeps balloon numbering stable across runs. If it is missing or
                ' not numeric, the block gets no table row.
                Dim indexText As String = blockInstance.GetAttributeValue(Constants.annattnomindex)
                If IsNumeric(indexText) Then
                    index = Convert.ToInt32(indexText)
                    savedFormat = blockInstance.GetAttributeValue(Constants.annattnomformat)
                    ' A missing or empty stored format leaves the configured default in place.
                    If Not savedFormat Is Nothing AndAlso savedFormat <> "" Then weldItem.Format = savedFormat
                    Dim testMethod As String = blockInstance.GetAttributeValue(Constants.annattnomtestmethod)
                    ' Unlike the format, an empty stored test method is still applied; only
                    ' Nothing is skipped.
                    If Not testMethod Is Nothing Then weldItem.TestMethod = testMethod
                    Dim nonFlat As Boolean = False
                    ' At this point the item already carries the restored format and test method
                    ' when GetWeldInfo fills in the rest.
                    m_oParent.GetWeldInfo(modelPath, viewName, configName, weld, weldItem)
                    ' Existing balloons go straight to AddWeldItem with no dialog, so user edits
                    ' are only offered for newly created balloons.
                    AddWeldItem(index, weldItem, zone, nonFlat)
                    ' The index and the current texts and tolerances are written back, so the
                    ' block attributes match the annotation as it is now.
                    blockInstance.SetAttributeValue(Constants.annattnomindex, index.ToString)

                    blockInstance.SetAttributeValue(Constants.annattchartext, weldItem.Text)
                    blockInstance.SetAttributeValue(Constants.annattcharttoltext, weldItem.TolText)
                    blockInstance.SetAttributeValue(Constants.annattcharttoltype, weldItem.TolType)
                    blockInstance.SetAttributeValue(Constants.annattgentol, weldItem.GenTol)
                    blockInstance.SetAttributeValue(Constants.annattgentolclass, weldItem.GenTolClass)
                Else
                    ' The raw attribute text is appended to the warning. In silent mode the symbol
                    ' is skipped without any message.
                    If Not m_oParent.Silent Then SwApp().SendMsgToUser2(Constants.MSGTXTINVALIDINDEX & indexText, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                End If
            End If
            ' Cleared again because the dialog path leaves the annotation selected in the
            ' document.
            drawing.ClearSelection2()
            blockInstance = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The prompt appears only when OptDatumask is on, the user has not cancelled prompting earlier
    ''' and the run is not silent. Otherwise the item's current values go into the table unchanged.
    ''' </summary>
    Private Sub AskDatumItem(index As Integer, caption As String, selectName As String, ByRef item As CDatumItem, zone As String, nonFlat As Boolean)
        If Options().OptDatumask And Not m_oParent.CancelAsk And Not m_oParent.Silent Then

            Dim askForm As New ps_asktext
            askForm.Text = caption
            askForm.Label1.Text = Constants.TXTNOM
            askForm.Label2.Text = Constants.TXTTEXT
            askForm.Label3.Text = Constants.TXTTEXT2
            askForm.TextBox1.Text = item.Text
            askForm.TextBox2.Text = item.TolText
            askForm.TextBox3.Text = item.Tol2Text

            ' Any earlier selection is cleared, and the annotation is selected by its note name
            ' with the datum selection type. The related object is then marked in the document
            ' while the modal dialog is open.
            ModelDocument().ClearSelection2(True)
            ModelDocument().Extension.SelectByID2(selectName, Constants.swsnoteforpw, 0, 0, 0, False, -1, Nothing, 0)

            ' On any result other than OK, the edits are discarded and the extracted values are
            ' kept. A row is still added below.
            If askForm.ShowDialog = DialogResult.OK Then
                item.Text = askForm.TextBox1.Text
                item.TolText = askForm.TextBox2.Text
                item.Tol2Text = askForm.TextBox3.Text
            End If
            ' This is copied whether or not the user pressed OK. Once it is True, later Ask calls
            ' that read it skip their dialogs.
            m_oParent.CancelAsk = askForm.CancelAsk
        End If

        ' Runs on both the prompted and unprompted paths, so each call adds exactly one row.
        AddDatumItem(index, item, zone, nonFlat)
    End Sub

    ''' <summary>
    ''' Same flow as AskDatumItem, but it checks OptDatumTargetAsk and selects with the datum target
    ''' selection type.
    ''' </summary>
    Private Sub AskDatumTargetItem(index As Integer, caption As String, selectName As String, ByRef item As cDatumTargetItem, zone As String, nonFlat As Boolean)
        If Options().OptDatumTargetAsk And Not m_oParent.CancelAsk And Not m_oParent.Silent Then
            Dim askForm As New ps_asktext
            askForm.Text = caption
            askForm.Label1.Text = Constants.TXTNOM
            askForm.Label2.Text = Constants.TXTTEXT
            askForm.Label3.Text = Constants.TXTTEXT2
            askForm.TextBox1.Text = item.Text
            askForm.TextBox2.Text = item.TolText
            askForm.TextBox3.Text = item.Tol2Text

            ModelDocument().ClearSelection2(True)
            ' Selection uses the note name with the datum target type, so the name passed in must
            ' match that object's selectable name.
            ModelDocument().Extension.SelectByID2(selectName, Constants.swsdatumtargetforpw, 0, 0, 0, False, -1, Nothing, 0)

            If askForm.ShowDialog = DialogResult.OK Then
                item.Text = askForm.TextBox1.Text
                item.TolText = askForm.TextBox2.Text
                item.Tol2Text = askForm.TextBox3.Text
            End If
            m_oParent.CancelAsk = askForm.CancelAsk
        End If

        AddDatumTargetItem(index, item, zone, nonFlat)
    End Sub

    ''' <summary>
    ''' Gated on OptWeldAsk. It selects with the weld symbol type and shows the same three text
    ''' fields as the datum prompts.
    ''' </summary>
    Private Sub AskWeldItem(index As Integer, caption As String, selectName As String, ByRef item As cWeldItem, zone As String, nonFlat As Boolean)
        If Options().OptWeldAsk And Not m_oParent.CancelAsk And Not m_oParent.Silent Then
            Dim askForm As New ps_asktext
            askForm.Text = caption
            askForm.Label1.Text = Constants.TXTNOM
            askForm.Label2.Text = Constants.TXTTEXT
            askForm.Label3.Text = Constants.TXTTEXT2
            askForm.TextBox1.Text = item.Text
            askForm.TextBox2.Text = item.TolText
            askForm.TextBox3.Text = item.Tol2Text

            ModelDocument().ClearSelection2(True)
            ModelDocument().Extension.SelectByID2(selectName, Constants.swsweldsymbolforpw, 0, 0, 0, False, -1, Nothing, 0)

            If askForm.ShowDialog = DialogResult.OK Then
                item.Text = askForm.TextBox1.Text
                item.TolText = askForm.TextBox2.Text
                item.Tol2Text = askForm.TextBox3.Text
            End If
            m_oParent.CancelAsk = askForm.CancelAsk
        End If

        AddWeldItem(index, item, zone, nonFlat)
    End Sub

    ''' <summary>
    ''' Builds one table row from the datum item. The optional nonflat marker goes into its own
    ''' column.
    ''' </summary>
    Private Sub AddDatumItem(index As Integer, ByRef item As CDatumItem, zone As String, nonFlat As Boolean)
        Dim flatText As String = ""
        ' The Process methods in this file always pass False, so for them this column stays empty.
        If nonFlat Then
            flatText = Constants.txtnonflat
        End If
        ' The item object itself is stored with the row alongside the copied texts, zone and test
        ' method.
        m_ColumnData.Add(index, item.Text, item.TolText, item.Tol2Text, zone, item.TestMethod, flatText, item)
    End Sub

    ''' <summary>
    ''' Same row layout as AddDatumItem, for datum target items.
    ''' </summary>
    Private Sub AddDatumTargetItem(index As Integer, ByRef item As cDatumTargetItem, zone As String, nonFlat As Boolean)
        Dim flatText As String = ""
        If nonFlat Then
            flatText = Constants.txtnonflat
        End If
        m_ColumnData.Add(index, item.Text, item.TolText, item.Tol2Text, zone, item.TestMethod, flatText, item)
    End Sub

    ''' <summary>
    ''' Same row layout, for weld items. It is reached from AskWeldItem for new balloons and
    ''' directly from ProcessWeldSymbol for existing ones.
    ''' </summary>
    Private Sub AddWeldItem(index As Integer, ByRef item As cWeldItem, zone As String, nonFlat As Boolean)
        Dim flatText As String = ""
        If nonFlat Then
            flatText = Constants.txtnonflat
        End If
        m_ColumnData.Add(index, item.Text, item.TolText, item.Tol2Text, zone, item.TestMethod, flatText, item)
    End Sub

    ''' <summary>
    ''' Follows the same path as ProcessWeldSymbol, but it is not gated on an option. It also passes
    ''' the caller's annotationIndex to GetGTOLInfo. result starts False and is only ever assigned
    ''' False, so the function returns False on every path.
    ''' </summary>
    Private Function ProcessGtol(annotationIndex As Integer, drawing As DrawingDoc, modelPath As String, createNew As Boolean, viewName As String, sheetName As String, configName As String, ByRef brokenViewData As cBrokenViewData, gtolSymbol As Gtol) As Boolean
        Dim result As Boolean
        Dim gtolAnnotation As Annotation
        gtolAnnotation = gtolSymbol.GetAnnotation
        Dim annotationName As String
        Dim posX As Double = 0
        Dim posY As Double = 0
        Dim posZ As Double = 0
        Dim rotation As Double = 0
        ' GetPosForGTOL takes the same alignment, scale, balloon type, rotation and offset options
        ' as the weld and surface finish variants.
        CProcessDocument.GetPosForGTOL(gtolSymbol, Options().OptPSAlign, Options().OptBlockScaleDec, Options().OptBalloonType, Options().OptPSRotate, Options().OptAlignXOffset, Options().OptAlignYOffset, posX, posY, posZ, rotation)
        annotationName = gtolAnnotation.GetName
        Dim blockName As String
        Dim noteName As String
        blockName = Constants.DimPrefix & annotationName
        drawing.ClearSelection2()
        noteName = blockName & Constants.NoteNameSep & sheetName
        Dim gtolItem As New CGTOLItem(Options().OptGTOLFormat)
        Dim savedFormat As String
        Dim blockInstance As SketchBlockInstance = Nothing
        If Not FindInspectionBlock(viewName, blockName, blockInstance) Then
            If createNew Then
                Dim nonFlat As Boolean = False
                ' annotationIndex is forwarded here and in the existing-block branch, so both
                ' paths fill the item the same way.
                m_oParent.GetGTOLInfo(annotationIndex, modelPath, viewName, configName, gtolSymbol, gtolItem)
                Dim zone As String = CType(drawing.GetCurrentSheet(), Sheet).GetDrawingZone(posX, posY)
                Dim newIndex As Integer = GetNextIndex("")
                ' AskGtolItem labels the second and third fields as tolerances, so users edit
                ' tolerance values here rather than free text.
                AskGtolItem(newIndex, noteName, noteName, gtolItem, zone, nonFlat)
                InsertInspectionBlock(viewName, sheetName, configName, brokenViewData, posX, posY, posZ, rotation, newIndex, blockName, gtolItem.Text, gtolItem.TolText, gtolItem.TolType, gtolItem.GenTol, gtolItem.GenTolClass, gtolItem.Format, gtolItem.TestMethod)
            End If
        Else
            Dim currentSheet As Sheet = drawing.GetCurrentSheet
            Dim position As MathPoint = blockInstance.InstancePosition
            Dim drawingView As SolidWorks.Interop.sldworks.View = drawing.ActiveDrawingView
            Dim sheetX As Double
            Dim sheetY As Double
            ' As in the weld path, the block's view position is converted to sheet coordinates so
            ' the zone follows where the balloon has been moved.
            CProcessDocument.TransformViewToSheet(currentSheet, drawingView, position.ArrayData(0), position.ArrayData(1), sheetX, sheetY)
            Dim zone As String = currentSheet.GetDrawingZone(sheetX, sheetY)
            Dim index As Integer
            Dim indexText As String = blockInstance.GetAttributeValue(Constants.annattnomindex)
            If IsNumeric(indexText) Then
                index = Convert.ToInt32(indexText)
                result = False
                savedFormat = blockInstance.GetAttributeValue(Constants.annattnomformat)
                ' A saved format replaces the configured OptGTOLFormat only when it is non-empty.
                If Not savedFormat Is Nothing AndAlso savedFormat <> "" Then gtolItem.Format = savedFormat
                Dim testMethod As String = blockInstance.GetAttributeValue(Constants.annattnomtestmethod)
                If Not testMethod Is Nothing Then gtolItem.TestMethod = testMethod
                Dim nonFlat As Boolean = False
                m_oParent.GetGTOLInfo(annotationIndex, modelPath, viewName, configName, gtolSymbol, gtolItem)
                ' Existing gtol balloons bypass the dialog and go straight to the table.
                AddGtolItem(index, gtolItem, zone, nonFlat)
                blockInstance.SetAttributeValue(Constants.annattnomindex, index.ToString)
                blockInstance.SetAttributeValue(Constants.annattchartext, gtolItem.Text)
                blockInstance.SetAttributeValue(Constants.annattcharttoltext, gtolItem.TolText)
                blockInstance.SetAttributeValue(Constants.annattcharttoltype, gtolItem.TolType)
                blockInstance.SetAttributeValue(Constants.annattgentol, gtolItem.GenTol)
                blockInstance.SetAttributeValue(Constants.annattgentolclass, gtolItem.GenTolClass)
            Else
                ' A non-numeric stored index adds no row and changes no attributes.
                If Not m_oParent.Silent Then SwApp().SendMsgToUser2(Constants.MSGTXTINVALIDINDEX & indexText, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If
        End If
        drawing.ClearSelection2()
        blockInstance = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Gated on OptGTOLask. It selects with the gtol selection type and uses the tolerance captions
    ''' TXTTOL and TXTTOL2 for the second and third fields.
    ''' </summary>
    Private Sub AskGtolItem(index As Integer, caption As String, selectName As String, ByRef item As CGTOLItem, zone As String, nonFlat As Boolean)
        If Options().OptGTOLask And Not m_oParent.CancelAsk And Not m_oParent.Silent Then
            Dim askForm As New ps_asktext
            askForm.Text = caption
            askForm.Label1.Text = Constants.TXTNOM
            askForm.Label2.Text = Constants.TXTTOL
            askForm.Label3.Text = Constants.TXTTOL2
            askForm.TextBox1.Text = item.Text
            askForm.TextBox2.Text = item.TolText
            askForm.TextBox3.Text = item.Tol2Text

            ModelDocument().ClearSelection2(True)
            ModelDocument().Extension.SelectByID2(selectName, Constants.swsgtolforpw, 0, 0, 0, False, -1, Nothing, 0)

            If askForm.ShowDialog = DialogResult.OK Then
                item.Text = askForm.TextBox1.Text
                item.TolText = askForm.TextBox2.Text
                item.Tol2Text = askForm.TextBox3.Text
            End If
            m_oParent.CancelAsk = askForm.CancelAsk
        End If
        ' The row is added whether or not the dialog was shown or confirmed.
        AddGtolItem(index, item, zone, nonFlat)
    End Sub

    ''' <summary>
    ''' Same row layout as the other Add methods. Tol2Text fills the second tolerance column.
    ''' </summary>
    Private Sub AddGtolItem(index As Integer, ByRef item As CGTOLItem, zone As String, nonFlat As Boolean)
        Dim flatText As String = ""
        If nonFlat Then
            flatText = Constants.txtnonflat
        End If
        m_ColumnData.Add(index, item.Text, item.TolText, item.Tol2Text, zone, item.TestMethod, flatText, item)
    End Sub

    ''' <summary>
    ''' Same flow as ProcessGtol. It returns True only when an existing balloon with a numeric
    ''' stored index is found. In every other case, including newly created balloons, it returns
    ''' False.
    ''' </summary>
    Private Function ProcessSurfaceFinish(annotationIndex As Integer, drawing As DrawingDoc, modelPath As String, createNew As Boolean, viewName As String, sheetName As String, configName As String, ByRef brokenViewData As cBrokenViewData, surfaceFinish As SFSymbol) As Boolean
        Dim result As Boolean
        ' Declared without initializers, these start at 0 as VB Doubles do. GetPosForSF then sets
        ' them.
        Dim posX, posY, posZ As Double
        Dim rotation As Double = 0
        CProcessDocument.GetPosForSF(surfaceFinish, Options().OptPSAlign, Options().OptBlockScaleDec, Options().OptBalloonType, Options().OptPSRotate, Options().OptAlignXOffset, Options().OptAlignYOffset, posX, posY, posZ, rotation)
        Dim annotationName As String = surfaceFinish.GetAnnotation().GetName()
        Dim blockName As String = Constants.DimPrefix & annotationName
        drawing.ClearSelection2()
        Dim noteName As String = blockName & Constants.NoteNameSep & sheetName
        Dim sfItem As New CSFItem(Options().OptSFFormat)
        Dim savedFormat As String
        Dim blockInstance As SketchBlockInstance = Nothing
        If Not FindInspectionBlock(viewName, blockName, blockInstance) Then
            If createNew Then
                Dim nonFlat As Boolean = False
                m_oParent.GetSFInfo(annotationIndex, modelPath, viewName, configName, surfaceFinish, sfItem)
                Dim zone As String = CType(drawing.GetCurrentSheet(), Sheet).GetDrawingZone(posX, posY)
                Dim newIndex As Integer = GetNextIndex("")
                AskSFItem(newIndex, noteName, noteName, sfItem, zone, nonFlat)
                ' The new block is inserted with a Z of 0 rather than the posZ returned by
                ' GetPosForSF.
                InsertInspectionBlock(viewName, sheetName, configName, brokenViewData, posX, posY, 0, rotation, newIndex, blockName, sfItem.Text, sfItem.TolText, sfItem.TolType, sfItem.GenTol, sfItem.GenTolClass, sfItem.Format, sfItem.TestMethod)
            End If
        Else
            Dim currentSheet As Sheet = drawing.GetCurrentSheet
            Dim position As MathPoint = blockInstance.InstancePosition
            Dim drawingView As SolidWorks.Interop.sldworks.View = drawing.ActiveDrawingView
            Dim sheetX As Double
            Dim sheetY As Double
            CProcessDocument.TransformViewToSheet(currentSheet, drawingView, position.ArrayData(0), position.ArrayData(1), sheetX, sheetY)
            Dim zone As String = currentSheet.GetDrawingZone(sheetX, sheetY)
            Dim index As Integer
            Dim indexText As String = blockInstance.GetAttributeValue(Constants.annattnomindex)
            If IsNumeric(indexText) Then
                index = Convert.ToInt32(indexText)
                ' This is the only place result is set, so callers see True only for refreshed
                ' existing balloons.
                result = True
                savedFormat = blockInstance.GetAttributeValue(Constants.annattnomformat)
                ' An empty or missing saved format leaves OptSFFormat in effect.
                If Not savedFormat Is Nothing AndAlso savedFormat <> "" Then
                    sfItem.Format = savedFormat
                End If
                Dim testMethod As String = blockInstance.GetAttributeValue(Constants.annattnomtestmethod)
                If Not testMethod Is Nothing Then sfItem.TestMethod = testMethod
                Dim nonFlat As Boolean = False
                m_oParent.GetSFInfo(annotationIndex, modelPath, viewName, configName, surfaceFinish, sfItem)
                ' The row is added before the attributes are rewritten, using values just
                ' refreshed by GetSFInfo.
                AddSFItem(index, sfItem, zone, nonFlat)
                blockInstance.SetAttributeValue(Constants.annattnomindex, index.ToString)

                blockInstance.SetAttributeValue(Constants.annattchartext, sfItem.Text)
                blockInstance.SetAttributeValue(Constants.annattcharttoltext, sfItem.TolText)
                blockInstance.SetAttributeValue(Constants.annattcharttoltype, sfItem.TolType)
                blockInstance.SetAttributeValue(Constants.annattgentol, sfItem.GenTol)
                blockInstance.SetAttributeValue(Constants.annattgentolclass, sfItem.GenTolClass)
            Else
                ' The invalid index text is shown to the user unless the run is silent. No row is
                ' written for this symbol.
                If Not m_oParent.Silent Then SwApp().SendMsgToUser2(Constants.MSGTXTINVALIDINDEX & indexText, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If
        End If

        ' Clears any selection left by AskSFItem before the next annotation is processed.
        drawing.ClearSelection2()
        blockInstance = Nothing
        Return result
    End Function

    ''' <summary>
    ''' Gated on OptSurfaceFinishask. It selects with the surface finish selection type and uses the
    ''' text captions.
    ''' </summary>
    Private Sub AskSFItem(index As Integer, caption As String, selectName As String, ByRef item As CSFItem, zone As String, nonFlat As Boolean)
        If Options().OptSurfaceFinishask And Not m_oParent.CancelAsk And Not m_oParent.Silent Then
            Dim askForm As New ps_asktext
            askForm.Text = caption
            askForm.Label1.Text = Constants.TXTNOM
            askForm.Label2.Text = Constants.TXTTEXT
            askForm.Label3.Text = Constants.TXTTEXT2
            askForm.TextBox1.Text = item.Text
            askForm.TextBox2.Text = item.TolText
            askForm.TextBox3.Text = item.Tol2Text

            ModelDocument().ClearSelection2(True)
            ModelDocument().Extension.SelectByID2(selectName, Constants.swsSurfaceFinishSymbolforpw, 0, 0, 0, False, -1, Nothing, 0)

            If askForm.ShowDialog = DialogResult.OK Then
                item.Text = askForm.TextBox1.Text
                item.TolText = askForm.TextBox2.Text
                item.Tol2Text = askForm.TextBox3.Text
            End If
            m_oParent.CancelAsk = askForm.CancelAsk
        End If
        ' The row goes into the table with whatever values the item holds after the dialog, or
        ' unchanged when no dialog ran.
        AddSFItem(index, item, zone, nonFlat)
    End Sub

    ''' <summary>
    ''' Same row layout as the other Add methods, for surface finish items.
    ''' </summary>
    Private Sub AddSFItem(index As Integer, ByRef item As CSFItem, zone As String, nonFlat As Boolean)
        Dim flatText As String = ""
        If nonFlat Then
            flatText = Constants.txtnonflat
        End If
        m_ColumnData.Add(index, item.Text, item.TolText, item.Tol2Text, zone, item.TestMethod, flatText, item)
    End Sub

End Class

End Namespace
