' Builds and refreshes a coordinate table inside the active SolidWorks document, and supplies
' helpers for coordinate system lists and coordinate filtering. CreateSWTable2 first replaces the
' table it made earlier for the same document. It then inserts a new general table, from a
' template file when one exists, fills one row or column per data entry and hides optional
' columns. It keeps the new annotation and its document in shared fields for the next call.
' GetActiveFeatureManager finds the feature tree of a part, an assembly or a drawing's first model
' view, and ReadCoordinateSystems uses it to fill a combo box. The two Remove routines prune the
' shared coordCol collection, by label or by coordinates already present in attachment rows.
Imports System.IO
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Partial Public Class CoordTool
    ''' <summary>
    ''' Table annotation created by the last CreateSWTable2 call; together with swAnnotationDoc it
    ''' lets the next call find and delete that table before inserting a new one.
    ''' </summary>
    Dim swAnnotation As Annotation
    ' The document the kept table annotation belongs to.
    Dim swAnnotationDoc As ModelDoc2


    ''' <summary>
    ''' Each DataCol entry holds seven strings. Field 0 goes through FormatNumber, fields 1 to 3
    ''' through CSeparator, field 4 is an optional angle, field 5 a marker and field 6 an optional
    ''' suffix. Each entry becomes one data row, or one data column when Settings.bColWiseTable is
    ''' set, after a header row or column.
    ''' </summary>
    Public Sub CreateSWTable2(DataCol As List(Of String()))
        Dim TooBig As Integer
        ' With more than 250 entries the user is asked whether to continue; answering No returns
        ' before the old table is touched.
        If DataCol.Count > 250 Then
            TooBig = _solidWorksApp.SendMsgToUser2("The selected components have " & DataCol.Count & " locations. The table may not fit in the drawing sheet. Press 'Yes' to continue anyway.", swMessageBoxIcon_e.swMbQuestion, swMessageBoxBtn_e.swMbYesNo)
        End If
        If TooBig = swMessageBoxResult_e.swMbHitNo Then Exit Sub
        Dim NumDecs As Integer = ctModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
        Dim TableExists As Boolean
        ' Select2 succeeds only while the previous table still exists. A successful select lets
        ' that table be deleted, so only one table is present. A table of another document is
        ' left alone and this document gets a new one.
        If swAnnotation IsNot Nothing AndAlso swAnnotationDoc Is ctModelDoc Then
            TableExists = swAnnotation.Select2(False, -1)
        End If

        Dim vTablePosition(2) As Double

        If TableExists = True Then
            ' The table just selected by Select2 is the first selected object; its position is
            ' read before EditDelete removes it.
            Dim swTable As TableAnnotation = SelectionManager.GetSelectedObject6(1, -1)
            vTablePosition = swTable.GetAnnotation.GetPosition
            ctModelDoc.EditDelete()
        End If


        Dim templateString As String = String.Empty
        Dim useTemplate As Boolean = False
        ' A template is used only when the configured path points at an existing file. Otherwise
        ' an empty template string gives a plain table whose text format, titles, widths and
        ' heights are set further down.
        If File.Exists(Settings.sTableTemplate) Then
            useTemplate = True
        End If
        Dim swTableAnnotation As TableAnnotation

        If useTemplate = True Then
            templateString = Settings.sTableTemplate
            ctModelDoc.ClearSelection2(True)

            ' Row-wise layout starts as 1 row by 7 columns, which is the header row; column-wise
            ' layout starts as 7 rows by 1 column.
            If Settings.bColWiseTable = False Then
                swTableAnnotation = ctModelDoc.Extension.InsertGeneralTableAnnotation(Not Settings.bLinkToAnchor, 0.0, 0.0, Settings.iAnchorCorner, templateString, 1, 7)
            Else
                swTableAnnotation = ctModelDoc.Extension.InsertGeneralTableAnnotation(Not Settings.bLinkToAnchor, 0.0, 0.0, Settings.iAnchorCorner, templateString, 7, 1)
            End If
        Else
            If Settings.bColWiseTable = False Then
                swTableAnnotation = ctModelDoc.Extension.InsertGeneralTableAnnotation(Not Settings.bLinkToAnchor, 0.0, 0.0, Settings.iAnchorCorner, "", 1, 7)
            Else
                swTableAnnotation = ctModelDoc.Extension.InsertGeneralTableAnnotation(Not Settings.bLinkToAnchor, 0.0, 0.0, Settings.iAnchorCorner, "", 7, 1)
            End If
            ' Only template-less tables get border weight 0; a template keeps its own border.
            swTableAnnotation.BorderLineWeight = 0
        End If

        ' Insertion failure leaves nothing to fill. The message shows templateString, which is
        ' empty when no template file was found.
        If swTableAnnotation Is Nothing Then
            _solidWorksApp.SendMsgToUser2("The table can not be inserted. Please check that the template file exists and is compatible. Current template path is " & templateString, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            Exit Sub
        End If

        ' Anchoring is applied right after insertion, before any position is set below.
        ApplyAnchorSettings(swTableAnnotation)
        Dim swAnn As Annotation = swTableAnnotation.GetAnnotation
        ' The annotation and its table feature both get the name "ct tlb"; each nested null check
        ' skips the feature rename when the table has no feature behind it.
        swAnn.SetName("ct tlb")
        If swTableAnnotation IsNot Nothing Then
            If swTableAnnotation.GeneralTableFeature IsNot Nothing Then
                If swTableAnnotation.GeneralTableFeature.GetFeature IsNot Nothing Then
                    swTableAnnotation.GeneralTableFeature.GetFeature.Name = "ct tlb"
                End If
            End If
        End If
        swTableAnnotation.TitleVisible = False
        ' In a drawing with anchoring off, the table goes to the point given by sheet properties 5
        ' and 6, the sheet width and height, i.e. the sheet's top-right corner. With anchoring on,
        ' the anchor set by ApplyAnchorSettings places it.
        If DirectCast(ctModelDoc, IModelDoc2).GetType = swDocumentTypes_e.swDocDRAWING Then
            Dim swDraw As DrawingDoc = _solidWorksApp.ActiveDoc
            If Settings.bLinkToAnchor = False Then
                Dim swView As View = swDraw.GetFirstView
                Dim SheetPar As Sheet = swDraw.GetCurrentSheet
                Dim SheetPropertiesPar As Double() = SheetPar.GetProperties
                Dim vi As Double = SheetPropertiesPar(5)
                Dim vj As Double = SheetPropertiesPar(6)
                swAnn.SetPosition(vi, vj, 0)
            End If
        Else
            Dim vbox As Object = Nothing
            Dim dx As Double = 0
            Dim dy As Double = 0
            Dim dz As Double = 0
            Dim p(8) As SketchPoint
            Dim sk(12) As SketchSegment
            ' The box comes back as the minimum corner followed by the maximum corner, so
            ' SetPosition receives box(3), box(1), box(2): the maximum X with the minimum Y and Z.
            If DirectCast(ctModelDoc, IModelDoc2).GetType = swDocumentTypes_e.swDocASSEMBLY Then
                vbox = DirectCast(ctModelDoc, AssemblyDoc).GetBox(0)
                dz = vbox(3)
                dy = vbox(2)
                dx = vbox(1)
                swAnn.SetPosition(dz, dx, dy)
            End If
            If DirectCast(ctModelDoc, IModelDoc2).GetType = swDocumentTypes_e.swDocPART Then
                vbox = DirectCast(ctModelDoc, PartDoc).GetPartBox(True)
                dz = vbox(3)
                dy = vbox(2)
                dx = vbox(1)
                swAnn.SetPosition(dz, dx, dy)
            End If
        End If
        Dim swTableTextFormat As TextFormat = Nothing

        ' swTableTextFormat stays Nothing when a template is used, so all later per-cell
        ' formatting is skipped and the template's own formats remain.
        If useTemplate = False Then
            Dim swAnnotation As Annotation = swTableAnnotation.GetAnnotation
            swTableTextFormat = swTableAnnotation.GetTextFormat()
            swTableTextFormat.CharHeightInPts = Settings.iTableCharHeight
            swTableTextFormat.TypeFaceName = ".SLDFONTTTF"
            swTableAnnotation.SetTextFormat(False, swTableTextFormat)

            ' Row-wise, the header row holds the seven titles, and each header cell gets the
            ' shared format.
            If Settings.bColWiseTable = False Then
                swTableAnnotation.SetHeader(1, 1)
                swTableAnnotation.SetColumnTitle(0, Settings.sTableC1)
                swTableAnnotation.SetColumnTitle(1, Settings.sTableC2)
                swTableAnnotation.SetColumnTitle(2, Settings.sTableC3)
                swTableAnnotation.SetColumnTitle(3, Settings.sTableC4)
                swTableAnnotation.SetColumnTitle(4, Settings.sTableC5)
                swTableAnnotation.SetColumnTitle(5, Settings.sTableC6)
                swTableAnnotation.SetColumnTitle(6, Settings.sTableC7)
                swTableAnnotation.SetCellTextFormat(0, 0, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(0, 1, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(0, 2, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(0, 3, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(0, 4, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(0, 5, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(0, 6, False, swTableTextFormat)
                ' Each column width is the larger of the measured title width and the configured
                ' minimum. The minimum is in millimetres and is divided by 1000 to give the API's
                ' metres: iTableWH1 = 25 with a title width of 0.018 gives 0.025.
                Dim h1 As Double = MeasureTextWidth(Settings.sTableC1)
                Dim h2 As Double = MeasureTextWidth(Settings.sTableC2)
                Dim h3 As Double = MeasureTextWidth(Settings.sTableC3)
                Dim h4 As Double = MeasureTextWidth(Settings.sTableC4)
                Dim h5 As Double = MeasureTextWidth(Settings.sTableC5)
                Dim h6 As Double = MeasureTextWidth(Settings.sTableC6)
                Dim h7 As Double = MeasureTextWidth(Settings.sTableC7)
                If Settings.iTableWH1 / 1000 > h1 Then
                    h1 = Settings.iTableWH1 / 1000
                End If
                If Settings.iTableWH2 / 1000 > h2 Then
                    h2 = Settings.iTableWH2 / 1000
                End If
                If Settings.iTableWH3 / 1000 > h3 Then
                    h3 = Settings.iTableWH3 / 1000
                End If
                If Settings.iTableWH4 / 1000 > h4 Then
                    h4 = Settings.iTableWH4 / 1000
                End If
                If Settings.iTableWH5 / 1000 > h5 Then
                    h5 = Settings.iTableWH5 / 1000
                End If
                If Settings.iTableWH6 / 1000 > h6 Then
                    h6 = Settings.iTableWH6 / 1000
                End If
                If Settings.iTableWH7 / 1000 > h7 Then
                    h7 = Settings.iTableWH7 / 1000
                End If
                swTableAnnotation.SetColumnWidth(0, h1, 0)
                swTableAnnotation.SetColumnWidth(1, h2, 0)
                swTableAnnotation.SetColumnWidth(2, h3, 0)
                swTableAnnotation.SetColumnWidth(3, h4, 0)
                swTableAnnotation.SetColumnWidth(4, h5, 0)
                swTableAnnotation.SetColumnWidth(5, h6, 0)
                swTableAnnotation.SetColumnWidth(6, h7, 0)
                ' Row height also goes from millimetres to metres, so iTableRowHeight = 5 gives
                ' 0.005 for rows 0 to 6.
                Dim trh As Integer = Settings.iTableRowHeight
                swTableAnnotation.SetRowHeight(0, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(1, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(2, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(3, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(4, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(5, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(6, trh / 1000, 0)
            Else
                ' Column-wise, the titles go into the first column's cells as plain text, one per
                ' row, and no column widths are set.
                swTableAnnotation.SetHeader(1, 0)
                swTableAnnotation.Text(0, 0) = Settings.sTableC1
                swTableAnnotation.Text(1, 0) = Settings.sTableC2
                swTableAnnotation.Text(2, 0) = Settings.sTableC3
                swTableAnnotation.Text(3, 0) = Settings.sTableC4
                swTableAnnotation.Text(4, 0) = Settings.sTableC5
                swTableAnnotation.Text(5, 0) = Settings.sTableC6
                swTableAnnotation.Text(6, 0) = Settings.sTableC7
                swTableAnnotation.SetCellTextFormat(0, 0, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(1, 0, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(2, 0, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(3, 0, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(4, 0, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(5, 0, False, swTableTextFormat)
                swTableAnnotation.SetCellTextFormat(6, 0, False, swTableTextFormat)
                Dim trh As Integer = Settings.iTableRowHeight
                swTableAnnotation.SetRowHeight(0, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(1, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(2, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(3, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(4, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(5, trh / 1000, 0)
                swTableAnnotation.SetRowHeight(6, trh / 1000, 0)
            End If
        End If
        Dim swFrame As Frame
        swFrame = _solidWorksApp.Frame
        Dim hasAngles As Boolean = False
        Dim hasSuf As Boolean = False
        ' The data position a = i + 1 skips the header. For i = 0, a row or column is inserted
        ' only when the table holds just its header (count 1); a template that already brings a
        ' data row or column is filled in place. Each later entry inserts one.
        For i = 0 To DataCol.Count - 1
            swFrame.SetStatusBarText("...inserting row " & i + 1 & " of " & DataCol.Count)
            If Settings.bColWiseTable = False Then
                If i >= 1 Then
                    swTableAnnotation.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_After, i + 1)

                ElseIf swTableAnnotation.RowCount = 1 Then
                    swTableAnnotation.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_After, i + 1)
                End If
                Dim a As Integer = i + 1
                ' Field 4 is compared numerically with 0, so a zero angle leaves the cell blank
                ' and does not set hasAngles.
                swTableAnnotation.Text(a, 0) = FormatNumber(DataCol(i)(0), Settings.eNumberFormat, 1)
                swTableAnnotation.Text(a, 1) = CSeparator(DataCol(i)(1))
                swTableAnnotation.Text(a, 2) = CSeparator(DataCol(i)(2))
                swTableAnnotation.Text(a, 3) = CSeparator(DataCol(i)(3))
                If DataCol(i)(4) <> 0 Then
                    swTableAnnotation.Text(a, 4) = CSeparator(DataCol(i)(4))
                    hasAngles = True
                Else
                    swTableAnnotation.Text(a, 4) = ""
                End If
                swTableAnnotation.Text(a, 5) = DataCol(i)(5)
                ' When field 5 equals Chr(206) and a previous entry exists, this entry and the
                ' previous one get markers that point at each other. Each cell becomes ChrW(916),
                ' then the other row's column-0 text, then "/2". With rows 2 and 3 holding P2 and
                ' P3, row 2 shows ChrW(916)P3/2 and row 3 shows ChrW(916)P2/2.
                If DataCol(i)(5) = Chr(206) And i > 0 Then
                    swTableAnnotation.Text(a - 1, 5) = String.Format(ChrW(916) & "{0}/2", swTableAnnotation(a, 0))
                    swTableAnnotation.Text(a, 5) = String.Format(ChrW(916) & "{0}/2", swTableAnnotation(a - 1, 0))
                End If
                ' A suffix cell is written only when it is non-empty; any suffix sets hasSuf,
                ' which later decides whether column 6 is shown.
                If DataCol(i)(6) <> "" Then
                    swTableAnnotation.Text(a, 6) = DataCol(i)(6)
                    hasSuf = True
                End If
                If swTableTextFormat IsNot Nothing Then
                    swTableAnnotation.SetCellTextFormat(a, 0, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(a, 1, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(a, 2, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(a, 3, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(a, 4, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(a, 5, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(a, 6, False, swTableTextFormat)
                End If
                ' For template-less tables, rows 0 to 6 get the row height again after each
                ' insertion.
                If useTemplate = False Then
                    Dim trh As Integer = Settings.iTableRowHeight
                    swTableAnnotation.SetRowHeight(0, trh / 1000, 0)
                    swTableAnnotation.SetRowHeight(1, trh / 1000, 0)
                    swTableAnnotation.SetRowHeight(2, trh / 1000, 0)
                    swTableAnnotation.SetRowHeight(3, trh / 1000, 0)
                    swTableAnnotation.SetRowHeight(4, trh / 1000, 0)
                    swTableAnnotation.SetRowHeight(5, trh / 1000, 0)
                    swTableAnnotation.SetRowHeight(6, trh / 1000, 0)
                End If
            Else
                ' Column-wise mirrors the row branch with row and column indices swapped, and
                ' InsertColumn adds one column per entry.
                If i >= 1 Then
                    swTableAnnotation.InsertColumn(4, i + 1, i + 1)

                ElseIf swTableAnnotation.ColumnCount = 1 Then
                    swTableAnnotation.InsertColumn(4, i + 1, i + 1)
                End If
                Dim a As Integer = i + 1
                swTableAnnotation.Text(0, a) = FormatNumber(DataCol(i)(0), Settings.eNumberFormat, 1)
                swTableAnnotation.Text(1, a) = CSeparator(DataCol(i)(1))
                swTableAnnotation.Text(2, a) = CSeparator(DataCol(i)(2))
                swTableAnnotation.Text(3, a) = CSeparator(DataCol(i)(3))
                If DataCol(i)(4) <> 0 Then
                    swTableAnnotation.Text(4, a) = CSeparator(DataCol(i)(4))
                    hasAngles = True
                Else
                    swTableAnnotation.Text(4, a) = ""
                End If
                swTableAnnotation.Text(5, a) = DataCol(i)(5)
                If DataCol(i)(5) = Chr(206) And i > 0 Then
                    swTableAnnotation.Text(5, a - 1) = String.Format(ChrW(916) & "{0}/2", swTableAnnotation(0, a))
                    swTableAnnotation.Text(5, a) = String.Format(ChrW(916) & "{0}/2", swTableAnnotation(0, a - 1))
                End If
                If DataCol(i)(6) <> "" Then
                    swTableAnnotation.Text(6, a) = DataCol(i)(6)
                    hasSuf = True
                End If
                If swTableTextFormat IsNot Nothing Then
                    swTableAnnotation.SetCellTextFormat(0, a, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(1, a, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(2, a, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(3, a, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(4, a, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(5, a, False, swTableTextFormat)
                    swTableAnnotation.SetCellTextFormat(6, a, False, swTableTextFormat)
                End If
            End If
        Next
        ' Columns 6 and 4 have an automatic mode. With bTableV7 (or bTableV5) False, the column
        ' shows only if some entry had a suffix (or a non-zero angle); with it True, the column is
        ' hidden. Columns 1, 2, 3 and 5 follow their settings directly, and column 0 is not hidden
        ' here.
        If Settings.bTableV7 = False Then
            If hasSuf = True Then
                swTableAnnotation.ColumnHidden(6) = False
            Else
                swTableAnnotation.ColumnHidden(6) = True
            End If
        Else
            swTableAnnotation.ColumnHidden(6) = Settings.bTableV7
        End If
        swTableAnnotation.ColumnHidden(5) = Settings.bTableV6

        If Settings.bTableV5 = False Then
            If hasAngles = False Then
                swTableAnnotation.ColumnHidden(4) = True
            Else
                swTableAnnotation.ColumnHidden(4) = False
            End If
        Else
            swTableAnnotation.ColumnHidden(4) = Settings.bTableV5
        End If

        swTableAnnotation.ColumnHidden(3) = Settings.bTableV4
        swTableAnnotation.ColumnHidden(2) = Settings.bTableV3
        swTableAnnotation.ColumnHidden(1) = Settings.bTableV2
        ' Keeping the annotation and its document lets the next call find and delete this table.
        swAnnotation = swTableAnnotation.GetAnnotation
        swAnnotationDoc = ctModelDoc
    End Sub
    ''' <summary>
    ''' Acts only on drawings with bLinkToAnchor on. It sets Anchored and an anchor type one above
    ''' iAnchorCorner, so 0 gives 1. Any exception is caught and ignored, so table creation goes on
    ''' without anchoring.
    ''' </summary>
    Private Sub ApplyAnchorSettings(tbl As TableAnnotation)
        Try
            If tbl IsNot Nothing And DirectCast(ctModelDoc, IModelDoc2).GetType = swDocumentTypes_e.swDocDRAWING Then
                If Settings.bLinkToAnchor = True Then
                    tbl.Anchored = Settings.bLinkToAnchor
                    tbl.AnchorType = Settings.iAnchorCorner + 1
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' When toggle 82 is off, both "." and "," are replaced by the string from preference 46; if
    ''' that string is ",", then "12.5" becomes "12,5". When the toggle is on, the value is returned
    ''' unchanged.
    ''' </summary>
    Public Function CSeparator(value As String) As String
        If _solidWorksApp.GetUserPreferenceToggle(82) = False Then
            Dim sep As String = _solidWorksApp.GetUserPreferenceStringValue(46)

            CSeparator = value.Replace(".", sep).Replace(",", sep)
        Else
            CSeparator = value
        End If
    End Function


    ''' <summary>
    ''' Only selectedOriginName is changed. In a drawing, element 1 of the first sheet's view list
    ''' is the first model view (element 0 is the sheet), and a section view is replaced by its base
    ''' view.
    ''' </summary>
    Public Sub SelectCoordSys(coordsysname As String)
        Dim swFeatureManager As FeatureManager = Nothing
        Select Case DirectCast(ctModelDoc, IModelDoc2).GetType
            Case swDocumentTypes_e.swDocPART
                swFeatureManager = ctModelDoc.FeatureManager
            Case swDocumentTypes_e.swDocASSEMBLY
                swFeatureManager = ctModelDoc.FeatureManager
            Case swDocumentTypes_e.swDocDRAWING
                Dim temp As View = DirectCast(DirectCast(ctModelDoc, DrawingDoc).GetViews()(0), Object)(1)
                If temp.Type = swDrawingViewTypes_e.swDrawingSectionView Then
                    temp = temp.GetBaseView
                End If
                swFeatureManager = DirectCast(CType(temp.ReferencedDocument, ModelDoc), Object).FeatureManager
        End Select
        selectedOriginName = coordsysname
    End Sub


    ''' <summary>
    ''' The list always begins with an empty entry. Every top-level CoordSys feature is then added,
    ''' except the one whose name matches the current selection of oPPage.cb_coordsys. If no feature
    ''' manager is found, only the empty entry remains.
    ''' </summary>
    Public Sub ReadCoordinateSystems(ByRef combobox As PropertyManagerPageCombobox)
        combobox.Clear()
        combobox.AddItems("")
        Dim swFeatureManager As FeatureManager = GetActiveFeatureManager()
        If swFeatureManager IsNot Nothing Then
            Dim sp As String = ""
            If Not oPPage.cb_coordsys(oPPage.cb_coordsys.CurrentSelection) = "" Then
                sp = oPPage.cb_coordsys(oPPage.cb_coordsys.CurrentSelection)
            Else
                sp = ""
            End If
            For Each feat As Feature In swFeatureManager.GetFeatures(True)
                If feat.GetTypeName2() = "CoordSys" And Not feat.Name = sp Then
                    combobox.AddItems(feat.Name)
                End If
            Next
        End If
    End Sub


    ''' <summary>
    ''' Parts and assemblies return their own feature manager. A drawing uses the first model view
    ''' of its first sheet (index 1, after the sheet at index 0), swaps a section view for its base
    ''' view and returns the referenced model's manager. It returns Nothing when there is no view or
    ''' no referenced document.
    ''' </summary>
    Private Function GetActiveFeatureManager() As FeatureManager
        Select Case DirectCast(ctModelDoc, IModelDoc2).GetType
            Case swDocumentTypes_e.swDocPART
                GetActiveFeatureManager = ctModelDoc.FeatureManager
                Exit Function
            Case swDocumentTypes_e.swDocASSEMBLY
                GetActiveFeatureManager = ctModelDoc.FeatureManager
                Exit Function
            Case swDocumentTypes_e.swDocDRAWING
                Dim views As Object() = DirectCast(ctModelDoc, DrawingDoc).GetViews()(0)
                Dim temp As View = Nothing
                If views.Length > 1 Then
                    temp = views(1)
                End If
                If temp IsNot Nothing Then
                    If temp.Type = swDrawingViewTypes_e.swDrawingSectionView Then
                        temp = temp.GetBaseView
                    End If
                    Dim m As ModelDoc = temp.ReferencedDocument
                    If IsNothing(m) = False Then
                        GetActiveFeatureManager = DirectCast(m, Object).FeatureManager
                        Exit Function
                    End If
                End If
        End Select
        GetActiveFeatureManager = Nothing
    End Function


    ''' <summary>
    ''' Keeps the first entry for each Label and removes the rest. ToDictionary builds all groups
    ''' before any removal, so removing from coordCol does not disturb the loop. For example, labels
    ''' A, B, A, A leave A, B.
    ''' </summary>
    Private Sub RemoveDuplicateCoordinates()
        Dim groups = coordCol.Cast(Of BaseCoordInfo)().GroupBy(Function(x) x.Label).Where(Function(y) y.Count > 1).ToDictionary(Function(x) x.Key, Function(y) y)

        For Each kvp In groups
            Dim y = kvp.Value
            For i As Integer = 1 To y.Count - 1
                coordCol.Remove(y(i))
            Next
        Next
    End Sub


    ''' <summary>
    ''' Removes each coordinate whose X, Y and Z equal fields 1 to 3 of a row returned by
    ''' ReadAttachmentRows for the path from ctPathstringTemp. After a removal the indices of
    ''' coordCol shift, so the method calls itself to start over and then exits; the recursion depth
    ''' equals the number of removals. For example, with three coordinates where only the second
    ''' matches, it removes that one, rescans the remaining two and returns.
    ''' </summary>
    Private Sub RemoveMatchingCoordinates()
        Dim numdecs As Integer = ctModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)

        Dim LinesTbl As New List(Of String())

        Dim LinesTblPath As String = String.Empty
        LinesTbl = ReadAttachmentRows(ctPathstringTemp(), LinesTblPath)
        Dim bi As BaseCoordInfo = Nothing
        Dim data As Object() = Nothing
        For l = 0 To coordCol.Count - 1
            bi = coordCol(l)
            For d As Integer = 0 To LinesTbl.Count - 1
                data = LinesTbl(d)
                If bi.X = data(1) And bi.Y = data(2) And bi.Z = data(3) Then
                    coordCol.RemoveAt(l)
                    RemoveMatchingCoordinates()
                    Exit Sub
                End If
            Next
        Next
    End Sub

End Class
