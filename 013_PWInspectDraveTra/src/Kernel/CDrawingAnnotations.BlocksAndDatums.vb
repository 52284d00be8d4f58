' Turns sketch block instances, general annotations, datum tags and datum targets on a drawing
' sheet into inspection rows in m_ColumnData, each tied to a marker block on the sheet. Each
' routine builds a key from ID_STARTLINE plus the item's name and asks FindInspectionBlock whether
' a marker with that key already exists. If none exists and the caller allows it, the item gets a
' new index from GetNextIndex and a drawing zone, may be shown to the user in a dialog, is added
' to the table, and a marker is inserted with InsertInspectionBlock. If a marker exists, its
' stored Index attribute is reused for a repeated row and its attributes are rewritten from the
' current item. EditRebuild3 runs before and after each change.
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Imports PWInspect.DraveTra.PWInspect.Forms

Imports PWInspect.DraveTra.Support

Namespace PWInspect.Kernel

Partial Public Class CDrawingAnnotations

#Region "Process Blocks"

    ''' <summary>
    ''' Handles one block instance; when safe is False and no marker exists yet, nothing is recorded
    ''' or inserted, but an existing marker is still updated.
    ''' </summary>
    Private Sub processBlockInstance( _
   ByVal swModelDoc As DrawingDoc, _
   ByVal swDraw As String, _
   ByVal safe As Boolean, _
   ByVal vsheetname As String, _
   ByVal strOrderNum As String, _
   ByVal blockname As String, _
   ByRef bv As cBrokenViewData, _
   ByVal blockinst As SketchBlockInstance)

        Dim swPosXIn As Double = 0
        Dim swPosYIn As Double = 0
        Dim swPosAlign As Double = 0
        Dim inline1 As String ' Inline txt
        Dim inline2 As String ' Inline txt
        Dim blockphase As Double = 0
        Dim blockval As String

        ' The four trailing variables start at 0 and are what InsertInspectionBlock later receives
        ' as marker position, alignment and phase, so they stay 0 unless this call sets them.
        Call CProcessDocument.GetPosForBlock(swModelDoc, blockinst, _
        Options.OptPSAlign, Options.OptBlockScaleDec, Options.OptBalloonType, Options.OptPSRotate, _
        swPosXIn, swPosYIn, swPosAlign, blockphase)

        ' The instance name makes the lookup key inline1; inline2 adds ID_ENDASI and the order
        ' number and is used only as the dialog title.
        blockval = blockinst.Name

        'asi = qmarker n0
        inline1 = ID_STARTLINE & blockval

        ' EditRebuild3 is a ModelDoc2 member rather than a DrawingDoc one, so CObj is used to make
        ' the call late-bound on the same document object.
        Call CObj(swModelDoc).EditRebuild3()

        inline2 = inline1 + ID_ENDASI + strOrderNum


        ' Created before the branch so both paths start from the OptBlockFormat default; the
        ' repeated path may later replace Format with the value stored on the marker.
        Dim oBlockItem As CBlockItem = New CBlockItem(Options.OptBlockFormat)
        '---------------------------
        '---- CHeck if repetitive in table

        Dim blockinstRep As SketchBlockInstance = Nothing

        ' A True result must also set blockinstRep, because the repeated branch reads its position
        ' and attributes directly.
        If FindInspectionBlock(vsheetname, inline1, blockinstRep) = False Then

            ' With safe False a new item is skipped entirely: no index is taken, no row is added
            ' and no marker is placed.
            If safe = True Then
                Dim bRet As Boolean = False

                ' Filled before the dialog so the prompt shows the block's current text and
                ' tolerances as defaults.
                Call m_oParent.GetBlockInfo(swDraw, vsheetname, blockname, blockinst, oBlockItem)

                ' The zone comes from the computed marker position, not from the block instance
                ' itself.
                Dim sAsiZone As String = _
                CType(swModelDoc.GetCurrentSheet(), Sheet).GetDrawingZone(swPosXIn, swPosYIn)

                ' The same index goes into the table row and onto the marker, which is what lets a
                ' later run find the marker and reuse the index instead of numbering the item
                ' again.
                Dim strIndex As Integer = GetNextIndex("")

                ' bRet stays False, so the row's reference column is left empty.
                Call AddBlockToMasterTable(strIndex, inline2, blockval, oBlockItem, sAsiZone, bRet)

                ' oBlockItem is passed ByRef to the dialog step, so the marker receives any text
                ' the user edited there; Tol2Text is used only in the table row.
                Call InsertInspectionBlock(vsheetname, strOrderNum, blockname, bv, _
                                          swPosXIn, swPosYIn, swPosAlign, blockphase, strIndex, _
                                          inline1, oBlockItem.Text, oBlockItem.TolText, _
                                          oBlockItem.TolType, oBlockItem.GenTol, oBlockItem.GenTolClass, _
                                          oBlockItem.Format, oBlockItem.TestMethod)
            End If
        Else ' This block is repitive

            ' Repeated item: the zone is taken from where the existing marker sits, not from the
            ' new position computed above.
            Dim swSheet As Sheet = swModelDoc.GetCurrentSheet
            Dim swInstPosition As MathPoint = blockinstRep.InstancePosition
            Dim swView As View = swModelDoc.ActiveDrawingView

            Dim xImaged As Double
            Dim yImaged As Double

            ' InstancePosition is given in view space; converting it through the active drawing
            ' view yields sheet coordinates, which GetDrawingZone needs.
            CProcessDocument.TransformViewToSheet(swSheet, swView, swInstPosition.ArrayData(0), swInstPosition.ArrayData(1), xImaged, yImaged)

            Dim swAsiZone As String = swSheet.GetDrawingZone(xImaged, yImaged)

            ' The marker's Index attribute holds the row number written when it was inserted; only
            ' a value IsNumeric accepts leads to reuse, and anything else, such as empty text,
            ' ends in the warning below.
            Dim idvalue As String = blockinstRep.GetAttributeValue(Cnames.Index)
            Dim tmp As String

            If IsNumeric(idvalue) Then
                Dim idnumId As Integer = Convert.ToInt32(idvalue)
                '==============================================
                tmp = blockinstRep.GetAttributeValue(Cnames.BlockFormat)
                If tmp IsNot Nothing Then
                    If tmp <> "" Then oBlockItem.Format = tmp
                End If

                tmp = blockinstRep.GetAttributeValue(Cnames.BlockTestMethod)
                If tmp IsNot Nothing Then
                    oBlockItem.TestMethod = tmp
                End If
                '==========================================
                Dim repetitiveblock As Boolean = False

                ' Refreshes text and tolerance fields from the block as it is now, so the repeated
                ' row reflects current values.
                Call m_oParent.GetBlockInfo(swDraw, vsheetname, blockname, blockinst, oBlockItem)

                ' Repeated rows go straight to the table without the dialog, and with the flag
                ' False the reference column is empty.
                Call AddRepeatedBlockToMasterTable(idnumId, oBlockItem, swAsiZone, repetitiveblock)

                '-attribs
                blockinstRep.SetAttributeValue(Cnames.Index, idnumId.ToString)
                ' Writing the values back keeps the marker in step with the table; the index line
                ' above also normalises the text, so a stored "007" becomes 7 and is written back
                ' as "7".
                blockinstRep.SetAttributeValue(Cnames.BlockText, oBlockItem.Text)
                blockinstRep.SetAttributeValue(Cnames.BlockTolText, oBlockItem.TolText)
                blockinstRep.SetAttributeValue(Cnames.BlockTolType, oBlockItem.TolType)
                blockinstRep.SetAttributeValue(Cnames.BlockGenTol, oBlockItem.GenTol)
                blockinstRep.SetAttributeValue(Cnames.BlockGenTolClass, oBlockItem.GenTolClass)
                '--------------------------------------------

            Else
                ' In silent mode a bad index is skipped without notice; otherwise the offending
                ' value is appended to the warning text.
                If m_oParent.Silent = False Then 'If No silent mode
                    SwApp.SendMsgToUser2(DISMESS.MSGTXTINVALIDINDEX + idvalue, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                End If
            End If
        End If

        ' Rebuilds again so the inserted marker or changed attributes show on the sheet.
        Call CObj(swModelDoc).EditRebuild3()
        blockinstRep = Nothing
    End Sub

    ''' <summary>
    ''' Shows the edit dialog only when OptBlockAsk is on, the user has not cancelled asking during
    ''' this run, and the parent is not silent; the row is then added whether the dialog was shown,
    ''' confirmed or dismissed.
    ''' </summary>
    Private Sub AddBlockToMasterTable(ByVal swId As Integer, ByVal inline2 As String, _
                                      ByVal swAsmString As String, ByRef blockItem As CBlockItem, _
                                      ByVal asizone As String, ByVal repetitiveBlock As Boolean)

        If Options.OptBlockAsk = True And m_oParent.CancelAsk = False And m_oParent.Silent = False Then
            Dim opframe As ps_asktext = New ps_asktext
            Dim oResult As DialogResult

            ' The dialog title is inline2, so the user sees the key together with the order
            ' number.
            opframe.Text = inline2
            opframe.Label1.Text = DISMESS.TXTNOM
            opframe.Label2.Text = DISMESS.TXTTEXT
            opframe.Label3.Text = DISMESS.TXTTEXT2

            opframe.TextBox1.Text = blockItem.Text
            opframe.TextBox2.Text = blockItem.TolText
            opframe.TextBox3.Text = blockItem.Tol2Text

            ' Clearing first leaves only the block selected, so it is highlighted in the drawing
            ' while the modal dialog is open.
            ModelDocument.ClearSelection2(True)
            ModelDocument.Extension.SelectByID2(swAsmString, "BLOCK_SELECT_TYPE", 0, 0, 0, False, -1, Nothing, 0)

            oResult = opframe.ShowDialog()

            ' Only OK copies the three text boxes back; any other result keeps the values from
            ' GetBlockInfo.
            If oResult = Windows.Forms.DialogResult.OK Then
                blockItem.Text = opframe.TextBox1.Text
                blockItem.TolText = opframe.TextBox2.Text
                blockItem.Tol2Text = opframe.TextBox3.Text
            End If

            ' Copied on every close, so once the user chooses to stop being asked, later items in
            ' the run skip the dialog because of the CancelAsk test above.
            m_oParent.CancelAsk = opframe.CancelAsk
        End If
        Call AddRepeatedBlockToMasterTable(swId, blockItem, asizone, repetitiveBlock)
    End Sub

    ''' <summary>
    ''' Adds one row; the reference column gets CAMdimXpert.REF_AS_CAPTION only when RepetitiveBlock
    ''' is True, and every caller in this file passes False.
    ''' </summary>
    Private Sub AddRepeatedBlockToMasterTable(ByVal Id As Integer, _
                                              ByRef blockItem As CBlockItem, _
                                              ByVal asizone As String, _
                                              ByVal RepetitiveBlock As Boolean)

        Dim ref As String = ""
        If RepetitiveBlock Then ref = CAMdimXpert.REF_AS_CAPTION

        ' Row order is index, text, tolerance, second tolerance, zone, test method, reference,
        ' followed by the item object.
        m_ColumnData.Add(Id, blockItem.Text, blockItem.TolText, blockItem.Tol2Text, asizone, blockItem.TestMethod, ref, blockItem)
    End Sub

#End Region

#Region "Process General Annotations"

    ''' <summary>
    ''' Handles a general annotation through late binding on swAnnObject; the marker position is
    ''' taken directly from the annotation with no alignment or phase, and swViewName fills the slot
    ''' the block routine uses for the block name.
    ''' </summary>
    Private Sub processGeneralAnnotation( _
        ByVal swModelDoc As DrawingDoc, _
        ByVal safe As Boolean, _
        ByVal vSheetName As String, _
        ByVal strOrderNumber As String, _
        ByVal swViewName As String, _
        ByRef bv As cBrokenViewData, _
        ByVal swAnnObject As Object, _
        ByVal swText As String)

        Dim swPosX As Double
        Dim swPosY As Double
        Dim swPosZ As Double
        Dim swPos As Object
        Dim swAnn As Object
        Dim swBlockName As String
        Dim swPosXIn As Double
        Dim swPosYIn As Double
        Dim swPosAlign As Double
        Dim inline1 As String ' Inline txt
        Dim inline2 As String ' Inline txt
        Dim blockphase As Double = 0

        ' Any object that exposes GetAnnotation works here; swAnn stays late-bound until it is
        ' cast for GetGeneralInfo.
        swAnn = swAnnObject.GetAnnotation()
        swPos = swAnn.GetPosition()

        ' GetPosition returns x, y and z; only x and y feed the zone and the marker placement.
        swPosX = swPos(0)
        swPosY = swPos(1)
        swPosZ = swPos(2)

        swPosXIn = swPosX
        swPosYIn = swPosY
        ' General annotations get no alignment, so the marker is placed with alignment 0 and phase
        ' 0.
        swPosAlign = 0

        swBlockName = swAnn.GetName()

        'asi = qmarker n
        inline1 = ID_STARTLINE & swBlockName

        Call CObj(swModelDoc).EditRebuild3()

        inline2 = inline1 + ID_ENDASI + strOrderNumber

        Dim oGeneralItem As CGeneralItem = New CGeneralItem(Options.OptTextFormat)
        '---- CHeck if repetitive in table

        Dim swBlockInst As SketchBlockInstance = Nothing

        ' The same key scheme as blocks, so a general annotation reuses its marker across runs.
        If FindInspectionBlock(vSheetName, inline1, swBlockInst) = False Then

            If safe = True Then
                Dim RepetitiveBlock As Boolean = False

                Call m_oParent.GetGeneralInfo(CType(swAnn, Annotation), oGeneralItem)

                Dim sAsiZone As String = _
                   CType(swModelDoc.GetCurrentSheet(), Sheet).GetDrawingZone(swPosXIn, swPosYIn)

                Dim strIndex As Integer = GetNextIndex("")

                ' The row caption is the reference text from the dialog, and inline2 serves as
                ' both the dialog title and the selection name.
                Call AddGeneralToMasterTable(strIndex, inline2, inline2, sAsiZone, RepetitiveBlock, False)

                ' The value strings are empty, so the marker carries only its key and index for
                ' this kind of item.
                Call InsertInspectionBlock(vSheetName, strOrderNumber, swViewName, bv, _
                                          swPosXIn, swPosYIn, swPosAlign, blockphase, strIndex, _
                                          inline1, "", "", "", "", "", "", "")
            End If
        Else ' This block is repetitive

            Dim swSheet As Sheet = swModelDoc.GetCurrentSheet
            Dim swInstPosition As MathPoint = swBlockInst.InstancePosition
            Dim swView As View = swModelDoc.ActiveDrawingView

            Dim xImaged As Double
            Dim yImaged As Double

            CProcessDocument.TransformViewToSheet(swSheet, swView, swInstPosition.ArrayData(0), swInstPosition.ArrayData(1), xImaged, yImaged)

            Dim swAsiZone As String = swSheet.GetDrawingZone(xImaged, yImaged)

            ' Same rule as for blocks: only a numeric Index attribute is reused.
            Dim idvalue As String = swBlockInst.GetAttributeValue(Cnames.Index)

            If IsNumeric(idvalue) Then
                Dim idnumId As Integer = Convert.ToInt32(idvalue)
                Dim RepetitiveBlock As Boolean = False

                ' The caption is the swText supplied by the caller; if it is empty,
                ' AddRepeatedGeneralToMasterTable falls back to the reference text.
                Call AddRepeatedGeneralToMasterTable(idnumId, swAsiZone, swText, RepetitiveBlock)

                '-- atribs
                swBlockInst.SetAttributeValue(Cnames.Index, idnumId.ToString)
            Else
                If m_oParent.Silent = False Then 'If No silent mode
                    SwApp.SendMsgToUser2(DISMESS.MSGTXTINVALIDINDEX + idvalue, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                End If
            End If
        End If

        Call CObj(swModelDoc).EditRebuild3()
        swBlockInst = Nothing
    End Sub

    ''' <summary>
    ''' Starts from DISMESS.TXTREFERENCEDINDRAWING as the default text; when OptGTOLAsk allows the
    ''' prompt, the user can replace it, and the result becomes the row caption.
    ''' </summary>
    Private Function AddGeneralToMasterTable(ByVal swId As Integer, ByVal inline2 As String, _
                                             ByVal swSelName As String, ByVal asizone As String, _
                                             ByVal repetitiveBlock As Boolean, ByVal reserved As Boolean) As Integer

        Dim refText As String = DISMESS.TXTREFERENCEDINDRAWING

        If Options.OptGTOLAsk = True And m_oParent.CancelAsk = False And m_oParent.Silent = False Then
            Dim opframe As ps_asktext = New ps_asktext

            opframe.Text = inline2
            opframe.Label1.Text = DISMESS.TXTNOM
            opframe.Label2.Text = DISMESS.TXTTEXT

            opframe.TextBox1.Text = refText

            ModelDocument.ClearSelection2(True)
            ' Selects the item by swSelName using the annotation selection type so it is
            ' highlighted during the prompt.
            ModelDocument.Extension.SelectByID2(swSelName, "ANNOTATION_SELECT_TYPE", 0, 0, 0, False, -1, Nothing, 0)

            ' Only OK replaces the default reference text; cancelling keeps the default.
            If opframe.ShowDialog() = Windows.Forms.DialogResult.OK Then
                refText = opframe.TextBox1.Text
            End If

            ' As for blocks, CancelAsk carries across later items in the same run.
            m_oParent.CancelAsk = opframe.CancelAsk
        End If
        Call AddRepeatedGeneralToMasterTable(swId, asizone, refText, repetitiveBlock)
    End Function

    ''' <summary>
    ''' Adds a general row with empty tolerance and test-method columns.
    ''' </summary>
    Private Sub AddRepeatedGeneralToMasterTable(ByVal Id As Integer, _
                                                ByVal asizone As String, _
                                                ByVal text As String, _
                                                ByVal RepetitiveBlock As Boolean)

        Dim ref As String = ""
        If RepetitiveBlock Then ref = CAMdimXpert.REF_AS_CAPTION

        Dim caption As String = ""
        ' An empty text falls back to the reference caption, while the last column still receives
        ' the raw text; for example, "" gives the caption TXTREFERENCEDINDRAWING and an empty last
        ' column.
        If text <> "" Then
            caption = text
        Else
            caption = DISMESS.TXTREFERENCEDINDRAWING
        End If

        m_ColumnData.Add(Id, caption, "", "", asizone, "", ref, text)
    End Sub

#End Region

#Region "Process Datums"

    ''' <summary>
    ''' Handles a datum tag; the parameter saf plays the role of safe in the other routines.
    ''' </summary>
    Private Sub processDatumAnnotation( _
        ByVal swModelDoc As DrawingDoc, _
        ByVal swDraw As String, _
        ByVal saf As Boolean, _
        ByVal vSheetName As String, _
        ByVal strOrderNumber As String, _
        ByVal swViewName As String, _
        ByRef bv As cBrokenViewData, _
        ByVal swDatumTag As DatumTag)

        Dim swPosXIn As Double = 0
        Dim swPosYIn As Double = 0
        Dim swPosAlign As Double = 0
        Dim swBlockName As String
        Dim blockphase As Double = 0
        Dim inline1 As String ' Inline txt
        Dim inline2 As String ' Inline txt
        ' -------------------------
        Dim swAnn As Annotation

        swAnn = swDatumTag.GetAnnotation()

        ' Unlike the block routine, the position call also takes the X and Y align offsets, and it
        ' runs before the OptDatum check.
        Call CProcessDocument.GetPosForDatum(swDatumTag, Options.OptPSAlign, Options.OptBlockScaleDec, Options.OptBalloonType, Options.OptPSRotate, Options.OptAlignXOffset, Options.OptAlignYOffset, swPosXIn, swPosYIn, swPosAlign, blockphase)

        ' With OptDatum off, nothing further happens: no key, no rebuild, no row and no marker.
        If Options.OptDatum = True Then

            swBlockName = swAnn.GetName()

            'asi = qmarker n
            inline1 = ID_STARTLINE & swBlockName

            Call CObj(swModelDoc).EditRebuild3()

            inline2 = inline1 + ID_ENDASI + strOrderNumber
            Dim oDatumItem As CDatumItem = New CDatumItem(Options.OptDatumFormat)
            '---------------------------
            '---- CHeck if repetitive in table

            Dim swBlockInst As SketchBlockInstance = Nothing

            ' A True result must set swBlockInst, because the repeated branch reads it without
            ' checking.
            If FindInspectionBlock(vSheetName, inline1, swBlockInst) = False Then

                If saf = True Then
                    Dim RepetitiveBlock As Boolean = False

                    ' Fills oDatumItem before the table step, so the marker insert below receives
                    ' these values.
                    Call m_oParent.GetDatumInfo(swDraw, vSheetName, swViewName, swdatumtag, oDatumItem)

                    Dim sAsiZone As String = _
                       CType(swModelDoc.GetCurrentSheet(), Sheet).GetDrawingZone(swPosXIn, swPosYIn)

                    ' The index shared by the table row and the new marker, as in the block path.
                    Dim strIndex As Integer = GetNextIndex("")

                    ' New datums go through AskDatumItem, while repeated ones below go through
                    ' AddDatumItem; both receive RepetitiveBlock as False.
                    Call AskDatumItem(strIndex, inline2, inline2, oDatumItem, sAsiZone, RepetitiveBlock)

                    Call InsertInspectionBlock(vSheetName, strOrderNumber, swViewName, bv, _
                                              swPosXIn, swPosYIn, swPosAlign, blockphase, strIndex, _
                                              inline1, oDatumItem.Text, oDatumItem.TolText, _
                                              oDatumItem.TolType, oDatumItem.GenTol, oDatumItem.GenTolClass, _
                                              oDatumItem.Format, oDatumItem.TestMethod)

                End If
            Else ' This block is repetitive

                Dim swSheet As Sheet = swModelDoc.GetCurrentSheet
                Dim swInstPosition As MathPoint = swBlockInst.InstancePosition
                Dim swView As View = swModelDoc.ActiveDrawingView

                Dim xImaged As Double
                Dim yImaged As Double

                ' Converts the existing marker's view position to sheet coordinates before looking
                ' up its zone.
                CProcessDocument.TransformViewToSheet(swSheet, swView, swInstPosition.ArrayData(0), swInstPosition.ArrayData(1), xImaged, yImaged)

                Dim swAsiZone As String = swSheet.GetDrawingZone(xImaged, yImaged)

                Dim idvalue As String = swBlockInst.GetAttributeValue(Cnames.Index)
                Dim tmp As String

                ' Only a numeric Index attribute is reused; otherwise the warning follows unless
                ' silent.
                If IsNumeric(idvalue) Then
                    Dim idnumId As Integer = Convert.ToInt32(idvalue)
                    '************************************
                    tmp = swBlockInst.GetAttributeValue(Cnames.BlockFormat)
                    If tmp IsNot Nothing Then
                        If tmp <> "" Then oDatumItem.Format = tmp
                    End If

                    tmp = swBlockInst.GetAttributeValue(Cnames.BlockTestMethod)
                    If tmp IsNot Nothing Then
                        oDatumItem.TestMethod = tmp
                    End If
                    '************************************
                    Dim RepetitiveBlock As Boolean = False
                    ' Refreshes datum values after the stored format and test method have been
                    ' applied.
                    Call m_oParent.GetDatumInfo(swDraw, vSheetName, swViewName, swdatumtag, oDatumItem)

                    Call AddDatumItem(idnumId, oDatumItem, swAsiZone, RepetitiveBlock)

                    '-- atribs
                    swBlockInst.SetAttributeValue(Cnames.Index, idnumId.ToString)
                    ' Rewrites the marker attributes so they match the values just sent to the
                    ' table.
                    swBlockInst.SetAttributeValue(Cnames.BlockText, oDatumItem.Text)
                    swBlockInst.SetAttributeValue(Cnames.BlockTolText, oDatumItem.TolText)
                    swBlockInst.SetAttributeValue(Cnames.BlockTolType, oDatumItem.TolType)
                    swBlockInst.SetAttributeValue(Cnames.BlockGenTol, oDatumItem.GenTol)
                    swBlockInst.SetAttributeValue(Cnames.BlockGenTolClass, oDatumItem.GenTolClass)
                Else
                    ' A non-numeric index is reported with its value unless the parent is silent.
                    If m_oParent.Silent = False Then 'If No silent mode
                        SwApp.SendMsgToUser2(DISMESS.MSGTXTINVALIDINDEX + idvalue, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                    End If
                End If
            End If

            ' This rebuild happens only when OptDatum is on, because it sits inside that branch.
            Call CObj(swModelDoc).EditRebuild3()
            swBlockInst = Nothing
        End If
    End Sub

#End Region
#Region "Process Datum Targets"

    ''' <summary>
    ''' Handles a datum target symbol in the same way as datum tags, gated by OptDatumTarget and
    ''' positioned through GetPosForDatumTarget.
    ''' </summary>
    Private Sub processDatumTargetAnnotation( _
      ByVal swModelDoc As DrawingDoc, _
      ByVal swDraw As String, _
      ByVal safe As Boolean, _
      ByVal vSheetName As String, _
      ByVal strOrderNumber As String, _
      ByVal swViewName As String, _
      ByRef bv As cBrokenViewData, _
      ByVal swDatumTarget As DatumTargetSym)

        Dim swPosXIn As Double = 0
        Dim swPosYIn As Double = 0
        Dim swPosAlign As Double = 0
        Dim swBlockName As String
        Dim blockphase As Double = 0
        Dim inline1 As String ' Inline txt
        Dim inline2 As String ' Inline txt
        Dim swAnn As Annotation

        swAnn = swDatumTarget.GetAnnotation()

        ' Position and alignment are computed before the option check, with the same align offsets
        ' that datum tags use.
        Call CProcessDocument.GetPosForDatumTarget(swDatumTarget, Options.OptPSAlign, Options.OptBlockScaleDec, Options.OptBalloonType, Options.OptPSRotate, Options.OptAlignXOffset, Options.OptAlignYOffset, swPosXIn, swPosYIn, swPosAlign, blockphase)

        ' With OptDatumTarget off, the routine ends after computing the position.
        If Options.OptDatumTarget = True Then
            swBlockName = swAnn.GetName()
            'asi = qmarker n
            inline1 = ID_STARTLINE & swBlockName

            Call CObj(swModelDoc).EditRebuild3()

            inline2 = inline1 + ID_ENDASI + strOrderNumber

            Dim oDatumTargetItem As cDatumTargetItem = New cDatumTargetItem(Options.OptDatumTargetFormat)

            '---- CHeck if repetitive in table

            Dim swBlockInst As SketchBlockInstance = Nothing

            ' The same marker lookup key as the other item kinds, built from the annotation name.
            If FindInspectionBlock(vSheetName, inline1, swBlockInst) = False Then

                If safe = True Then
                    Dim RepetitiveBlock As Boolean = False

                    ' Fills oDatumTargetItem so the prompt step and the marker insert both see its
                    ' values.
                    Call m_oParent.GetDatumTargetInfo(swDraw, vSheetName, swViewName, swdatumTarget, oDatumTargetItem)

                    Dim sAsiZone As String = _
                       CType(swModelDoc.GetCurrentSheet(), Sheet).GetDrawingZone(swPosXIn, swPosYIn)

                    Dim strIndex As Integer = GetNextIndex("")

                    ' New targets go through AskDatumTargetItem with inline2 as both text
                    ' arguments.
                    Call AskDatumTargetItem(strIndex, inline2, inline2, oDatumTargetItem, sAsiZone, RepetitiveBlock)

                    Call InsertInspectionBlock(vSheetName, strOrderNumber, swViewName, bv, _
                                              swPosXIn, swPosYIn, swPosAlign, blockphase, strIndex, _
                                              inline1, oDatumTargetItem.Text, oDatumTargetItem.TolText, _
                                              oDatumTargetItem.TolType, oDatumTargetItem.GenTol, oDatumTargetItem.GenTolClass, _
                                              oDatumTargetItem.Format, oDatumTargetItem.TestMethod)
                End If
            Else ' -- This block is repitive

                Dim swSheet As Sheet = swModelDoc.GetCurrentSheet
                Dim swInstPosition As MathPoint = swBlockInst.InstancePosition
                Dim swView As View = swModelDoc.ActiveDrawingView

                Dim xImaged As Double
                Dim yImaged As Double

                ' Converts the existing marker's position from view to sheet coordinates so the
                ' zone matches its current location.
                CProcessDocument.TransformViewToSheet(swSheet, swView, swInstPosition.ArrayData(0), swInstPosition.ArrayData(1), xImaged, yImaged)

                Dim swAsiZone As String = swSheet.GetDrawingZone(xImaged, yImaged)

                Dim idvalue As String = swBlockInst.GetAttributeValue(Cnames.Index)
                Dim tmp As String

                ' Only a numeric stored index is reused; other values lead to the warning below.
                If IsNumeric(idvalue) Then
                    Dim idnumId As Integer = Convert.ToInt32(idvalue)

                    ' A non-empty stored format overrides the default; the stored test method is
                    ' copied even when empty.
                    tmp = swBlockInst.GetAttributeValue(Cnames.BlockFormat)
                    If tmp IsNot Nothing Then
                        If tmp <> "" Then oDatumTargetItem.Format = tmp
                    End If

                    tmp = swBlockInst.GetAttributeValue(Cnames.BlockTestMethod)
                    If tmp IsNot Nothing Then
                        oDatumTargetItem.TestMethod = tmp
                    End If

                    Dim RepetitiveBlock As Boolean = False

                    Call m_oParent.GetDatumTargetInfo(swDraw, vSheetName, swViewName, swdatumTarget, oDatumTargetItem)

                    ' Repeated targets go to AddDatumTargetItem with RepetitiveBlock as False.
                    Call AddDatumTargetItem(idnumId, oDatumTargetItem, swAsiZone, RepetitiveBlock)

                    'atribs
                    swBlockInst.SetAttributeValue(Cnames.Index, idnumId.ToString)
                    ' Keeps the marker's stored text and tolerance attributes equal to the item's
                    ' current values.
                    swBlockInst.SetAttributeValue(Cnames.BlockText, oDatumTargetItem.Text)
                    swBlockInst.SetAttributeValue(Cnames.BlockTolText, oDatumTargetItem.TolText)
                    swBlockInst.SetAttributeValue(Cnames.BlockTolType, oDatumTargetItem.TolType)
                    swBlockInst.SetAttributeValue(Cnames.BlockGenTol, oDatumTargetItem.GenTol)
                    swBlockInst.SetAttributeValue(Cnames.BlockGenTolClass, oDatumTargetItem.GenTolClass)

                Else
                    ' Silent mode suppresses the invalid-index warning.
                    If m_oParent.Silent = False Then 'If No silent mode
                        SwApp.SendMsgToUser2(DISMESS.MSGTXTINVALIDINDEX + idvalue, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                    End If
                End If
            End If

            ' A final rebuild shows the inserted marker or changed attributes.
            Call CObj(swModelDoc).EditRebuild3()
            swBlockInst = Nothing
        End If
    End Sub

#End Region

End Class

End Namespace
