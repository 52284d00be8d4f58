' Drives a SolidWorks PropertyManager page that searches a drawing for inspection symbols, shows
' valid and invalid ones in two list boxes, selects and zooms to a picked symbol, and deletes
' symbols. Init must run first: it builds the page with CreatePage and then its controls with
' AddControls, which does nothing without a page. SearchForSymbols has the add-in's pruefsym
' object fill the two shared lists, sorts them, and Show and FillListBox copy them into the list
' boxes by each symbol's ListText. A pick works backwards from the list box text:
' GetCurrentSelection parses position and sheet from the selected line, and SelectSymbol finds the
' matching symbol, switching sheets and re-entering Show when needed.
Option Strict Off
Option Explicit On
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports PWInspect.DraveTra.PWInspect.Kernel

Namespace PWInspect
Public Class UserPMPageSearch

    ''' <summary>
    ''' Application and add-in set by Init; every later call reads them, so Init has to come before
    ''' Show, SearchForSymbols or DeleteSymbols.
    ''' </summary>
    Private m_swApp As SldWorks
    Private m_SwAddin As SwAddin

    ''' <summary>
    ''' Handler object passed to CreatePropertyManagerPage as the page's callback target; it is
    ''' initialised with the same application and add-in.
    ''' </summary>
    Private m_pmpage As PMPageSearchHandler
    Private m_Page As PropertyManagerPage2


    ' Group Ids
    Private m_lngGroup1 As Integer = 0
    ''' <summary>
    ''' Group ids passed to AddGroupBox; the two groups need distinct ids.
    ''' </summary>
    Private m_lngGroup2 As Integer = 1

    ' Control Ids for controls added to groups in dynamic proerty page
    Public pmpOptCurrentSheetID As Integer = 10
    ''' <summary>
    ''' Control ids handed to AddControl2; each must be unique on the page. The public ones are also
    ''' the values Show compares SelListBoxID against.
    ''' </summary>
    Public pmpOptAllSheetsID As Integer = 11
    Public pmpButtonSearchID As Integer = 12
    Private pmpLabelDummy1ID As Integer = 13
    Public pmpCheckZoomToSelectionID As Integer = 14
    Private pmpLabel1ID As Integer = 15
    Public pmpListboxPSID As Integer = 16
    Private pmpDummy2ID As Integer = 17
    Private pmpLabel2ID As Integer = 18
    Public pmpListboxInvalidPSID As Integer = 19
    ''' <summary>
    ''' Id of the delete button, the last control created in AddControls.
    ''' </summary>
    Public pmpButtonDeleteID As Integer = 20

    ' Define controls
    Public pmpOptCurrentSheet As PropertyManagerPageOption
    Public pmpOptAllSheets As PropertyManagerPageOption
    Public pmpButtonSearch As PropertyManagerPageButton
    Public pmpLabelDummy1 As PropertyManagerPageLabel
    Public pmpLabelDummy2 As PropertyManagerPageLabel
    Public pmpCheckZoomToSelection As PropertyManagerPageCheckbox
    Public pmpLabel1 As PropertyManagerPageLabel
    Public pmpLabel2 As PropertyManagerPageLabel
    Public pmpListboxPS As PropertyManagerPageListbox
    Public pmpListboxInvalidPS As PropertyManagerPageListbox
    Public pmpButtonDelete As PropertyManagerPageButton

    Private m_Group As PropertyManagerPageGroup
    Private m_Group2 As PropertyManagerPageGroup

    ''' <summary>
    ''' Both lists are created once and reused: Init, Show and DeleteSymbols clear them in place
    ''' rather than replacing them.
    ''' </summary>
    Private m_ValidSymbols As List(Of CInspectionSymbols) = New List(Of CInspectionSymbols)      ' Liste mit gültigen Kennzeichen (Sheetname, Pos-Nr, Symbolname)
    Private m_InvalidSymbols As List(Of CInspectionSymbols) = New List(Of CInspectionSymbols)      ' Liste mit ungültigen Kennzeichen (Sheetname, Pos-Nr, Symbolname)


    ''' <summary>
    ''' Returns the field's own list object, so code that fills or clears the returned list changes
    ''' what this page displays.
    ''' </summary>
    Public ReadOnly Property ValidSymbols() As List(Of CInspectionSymbols)
        Get
            ValidSymbols = m_ValidSymbols
        End Get
    End Property
    Public ReadOnly Property InvalidSymbols() As List(Of CInspectionSymbols)
        Get
            InvalidSymbols = m_InvalidSymbols
        End Get
    End Property

#Region "Methods"

    ''' <summary>
    ''' Clears the lists and then builds the page and its controls; CreatePage must precede
    ''' AddControls because AddControls exits when no page exists.
    ''' </summary>
    Public Sub Init(ByVal sw As SldWorks, ByVal addin As SwAddin)
        ValidSymbols.Clear()
        InvalidSymbols.Clear()
        m_swApp = sw
        m_SwAddin = addin
        CreatePage()
        AddControls()
    End Sub


    ''' <summary>
    ''' SelListBoxID picks the mode. -1 (the default) clears both lists and shows empty list boxes.
    ''' -2 refills the list boxes from the current lists without selecting anything. A value above
    ''' -1 also refills them and, if it matches one of the two list box ids, selects item
    ''' SelListBoxItem in that box. Example: Show(16, 3) fills both boxes, selects row 3 of the
    ''' valid list and calls SelectSymbol for it.
    ''' </summary>
    Public Sub Show(Optional ByVal SelListBoxID As Integer = -1, Optional ByVal SelListBoxItem As Integer = -1)

        Dim Options As COptions = m_SwAddin.pruefsym.GetOptions

        ' Aufruf von Form aus 
        If SelListBoxID = -1 Then

            ' Listen löschen
            ValidSymbols.Clear()
            InvalidSymbols.Clear()
        End If

        ' Werte aus ini-Datei übergeben
        pmpOptCurrentSheet.Checked = Options.OptSearchOnCurrentSheet
        ' The two options form one radio group, so the all-sheets option is simply set to the
        ' opposite of the current-sheet option.
        pmpOptAllSheets.Checked = Not pmpOptCurrentSheet.Checked
        pmpCheckZoomToSelection.Checked = Options.OptSearchZoomToSelection

        ' Listboxen löschen
        pmpListboxPS.Clear()
        pmpListboxInvalidPS.Clear()

        ' Label und Listboxen nur anzeigen bei Option search only on current sheet
        CType(pmpLabel2, PropertyManagerPageControl).Visible = Options.OptSearchOnCurrentSheet
        CType(pmpListboxInvalidPS, PropertyManagerPageControl).Visible = Options.OptSearchOnCurrentSheet
        CType(pmpButtonDelete, PropertyManagerPageControl).Visible = Options.OptSearchOnCurrentSheet

        ' The page is displayed before the list boxes are filled below.
        m_Page.Show2(0)

        ' Listen einfügen
        If SelListBoxID > -1 Or SelListBoxID = -2 Then

            FillListBox(pmpListboxPS, ValidSymbols)
            FillListBox(pmpListboxInvalidPS, InvalidSymbols)

            ' Select symbol after close dialog
            If (SelListBoxID > -1) Then
                If SelListBoxID = pmpListboxPSID Then

                    ' CurrentSelection is set before SelectSymbol because GetCurrentSelection
                    ' reads the selection from the list box, not from SelListBoxItem. CShort fails
                    ' for indexes outside the Short range.
                    pmpListboxPS.CurrentSelection = CShort(SelListBoxItem)
                    SelectSymbol(SelListBoxID, SelListBoxItem, pmpListboxPS, ValidSymbols)

                ElseIf SelListBoxID = pmpListboxInvalidPSID Then

                    pmpListboxInvalidPS.CurrentSelection = CShort(SelListBoxItem)
                    SelectSymbol(SelListBoxID, SelListBoxItem, pmpListboxInvalidPS, InvalidSymbols)
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Replaces the list box contents with one line per symbol, in list order, using each symbol's
    ''' ListText. A Nothing list box or list leaves everything untouched; an empty list leaves the
    ''' box cleared.
    ''' </summary>
    Public Sub FillListBox(ByVal oListBox As PropertyManagerPageListbox, ByVal oSymbols As List(Of CInspectionSymbols))

        Dim ltmpList As List(Of String)
        Dim aItems As String()

        If IsNothing(oListBox) Then Exit Sub
        If IsNothing(oSymbols) Then Exit Sub

        ' Clear List
        oListBox.Clear()

        ' List gefüllt ?
        If oSymbols.Count > 0 Then

            ltmpList = New List(Of String)

            For Each oSymbol As CInspectionSymbols In oSymbols

                ltmpList.Add(oSymbol.ListText)

            Next

            ' List umwandeln in Array
            aItems = ltmpList.ToArray

            oListBox.AddItems(aItems)

        End If

    End Sub

    ''' <summary>
    ''' Parses the selected list box line and returns the symbol position, with the sheet name and
    ''' caption through the ByRef arguments. The line must hold "&lt;pos&gt;]&lt;sheet&gt;
    ''' (&lt;caption&gt; (Sheet:"; for "5]Sheet2 (Hole (Sheet: Sheet2)" the result is 5, sheet
    ''' "Sheet2", caption "Hole". Returns -1 with no selection, a missing marker, or a non-numeric
    ''' position.
    ''' </summary>
    Private Function GetCurrentSelection(ByVal oListBox As PropertyManagerPageListbox, ByRef oSheetname As String, ByRef oCaption As String) As Integer


        oSheetname = ""
        oCaption = ""

        If IsNothing(oListBox) Then

            GetCurrentSelection = -1
            Exit Function

        End If

        Dim ltmpPos As Integer = -1
        Dim index As Short = oListBox.CurrentSelection

        ' Item aktiv ?
        If Not index = -1 Then

            Dim sTmp As String = oListBox.Item(index)


            ' Finds the last " (Sheet:" marker and then the nearest "(" before it, which starts
            ' the caption. A missing marker or a "(" not strictly before it fails the parse.
            Dim lengeVorgaengerSpalte As Integer = sTmp.LastIndexOf(" (Sheet:")
            Dim laengeAktSpalte As Integer = If(lengeVorgaengerSpalte >= 0, sTmp.LastIndexOf("("c, lengeVorgaengerSpalte), -1)


            If laengeAktSpalte = -1 Or lengeVorgaengerSpalte = -1 Or laengeAktSpalte >= lengeVorgaengerSpalte Then
                GetCurrentSelection = -1
                Exit Function
            End If

            ' Caption rausfiltern
            oCaption = sTmp.Substring(laengeAktSpalte + 1, lengeVorgaengerSpalte - laengeAktSpalte - 1)

            ' String links abschneiden
            sTmp = sTmp.Substring(0, laengeAktSpalte).Trim()

            ' Hole Position
            laengeAktSpalte = sTmp.IndexOf("]")

            If laengeAktSpalte = -1 Then
                GetCurrentSelection = -1
                Exit Function
            Else
                ' Everything after the first "]" is taken as the sheet name, not trimmed at its
                ' start, so it must match the drawing's sheet name exactly for SelectSymbol to
                ' treat it as the current sheet.
                oSheetname = sTmp.Substring(laengeAktSpalte + 1)
            End If

            Dim ltmpPosNum As String = sTmp.Substring(0, laengeAktSpalte)

            ' A position that is not a valid Int32 leaves ltmpPos at -1, which callers treat as
            ' "nothing selected".
            Try
                ltmpPos = System.Convert.ToInt32(ltmpPosNum)
            Catch
            End Try

        End If

        GetCurrentSelection = ltmpPos

    End Function

    ''' <summary>
    ''' Selects the drawing symbol matching the list box selection. If it lies on the active sheet,
    ''' the selection is replaced by that symbol's block instance and optionally zoomed. If not, the
    ''' symbol's sheet is activated and Show is called again with the same control and item, which
    ''' re-enters this method once that sheet is current. Only drawing documents are handled.
    ''' </summary>
    Public Sub SelectSymbol(ByVal ControlId As Integer, ByVal SelectedListboxItem As Integer, ByVal oListBox As PropertyManagerPageListbox, ByVal oSymbols As List(Of CInspectionSymbols))

        Dim ltmpOldPos As Integer = -1
        Dim ltmpOldSheetname As String = ""
        Dim loldCaption As String = ""

        If IsNothing(oListBox) Then Exit Sub
        If IsNothing(oSymbols) Then Exit Sub

        ltmpOldPos = GetCurrentSelection(oListBox, ltmpOldSheetname, loldCaption)

        ' Position gefunden
        If Not ltmpOldPos = -1 Then

            Dim lSwDoc As ModelDoc2 = CType(m_swApp.ActiveDoc, ModelDoc2)

            ' Dokument gefunden ?
            If Not IsNothing(lSwDoc) AndAlso lSwDoc.GetType = swDocumentTypes_e.swDocDRAWING Then

                Dim ltmpSwDraw As DrawingDoc = CType(lSwDoc, DrawingDoc)

                ' Kennzeichen auf aktuellem Sheet ?
                If ltmpSwDraw.GetCurrentSheet.GetName = ltmpOldSheetname Then

                    ' Anwahl im Dokument löschen
                    lSwDoc.ClearSelection2(True)

                    ' Das entsprechende Kennzeichen im Baum selektieren
                    Dim ltmpSymbol As CInspectionSymbols = oSymbols.Find(Function(o) o.Pos.Equals(ltmpOldPos) And o.Sheetname.Equals(ltmpOldSheetname))

                    If Not IsNothing(ltmpSymbol) Then
                        ' Select(False, ...) replaces any selection rather than appending. Because
                        ' And evaluates both sides, the symbol is selected whether or not zooming
                        ' is enabled.
                        If ltmpSymbol.BlockInstance.Select(False, Nothing) And Me.pmpCheckZoomToSelection.Checked Then
                            ' Zoom to selection
                            lSwDoc.ViewZoomToSelection()
                            ' Zoom out step by step (ViewZoomtofit won't zoom out enough)
                            For i As Integer = 1 To 13
                                lSwDoc.ViewZoomout()
                            Next
                        End If
                    End If

                Else
                    ' Fenster mit Sheet holen - Sheet aktivieren - bei Erfolg, aufrufen PMPage Search complete drawing
                    If ltmpSwDraw.ActivateSheet(ltmpOldSheetname) Then

                        ' Dialog aufrufen
                        Show(ControlId, SelectedListboxItem)

                    End If

                End If

            End If


        End If


    End Sub

    ''' <summary>
    ''' Searches the whole model when the current-sheet option is off, otherwise only the current
    ''' sheet, and sorts both lists with the default comparer of CInspectionSymbols. In
    ''' current-sheet mode Show(-2, -2) rebuilds the page so control visibility follows the option.
    ''' Otherwise only the list boxes are updated in place and the invalid box ends up empty.
    ''' </summary>
    Public Sub SearchForSymbols()

        Dim cPruefsymbols As cPruefsymbole = m_SwAddin.pruefsym
        Dim searchOnCompleteModel = Not (m_SwAddin.pruefsym.GetOptions.OptSearchOnCurrentSheet)

        cPruefsymbols.GetSymbols(searchOnCompleteModel, Me.ValidSymbols, Me.InvalidSymbols)

        Me.ValidSymbols.Sort()
        Me.InvalidSymbols.Sort()

        ' Diese Prozedur wird aufgerufen, um bei Optionsänderung die dyn. PM-Page neu aufzubauen
        If m_SwAddin.pruefsym.GetOptions.OptSearchOnCurrentSheet Then
            Show(-2, -2)
        Else
            FillListBox(pmpListboxPS, ValidSymbols)
            If m_SwAddin.pruefsym.GetOptions.OptSearchOnCurrentSheet Then
                FillListBox(pmpListboxInvalidPS, InvalidSymbols)
            Else
                pmpListboxInvalidPS.Clear()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Deletes the block instances of the symbols in oSymbols from the active drawing and then
    ''' refreshes the page. Each symbol with a block instance is appended to the selection; if none
    ''' could be selected, the list stays unchanged and the list box stays empty. Only oSymbols is
    ''' cleared, so the other list keeps its entries for the refresh.
    ''' </summary>
    Public Sub DeleteSymbols(ByVal oListBox As PropertyManagerPageListbox, ByVal oSymbols As List(Of CInspectionSymbols))

        If IsNothing(oListBox) Then Exit Sub
        If IsNothing(oSymbols) Then Exit Sub

        ' aktiver Document holen
        Dim lSwDoc As ModelDoc2 = CType(m_swApp.ActiveDoc, ModelDoc2)

        ' Dokument gefunden ?
        If Not IsNothing(lSwDoc) AndAlso lSwDoc.GetType = swDocumentTypes_e.swDocDRAWING Then

            oListBox.Clear()

            ' The selection is cleared first so that only the symbols appended below are deleted.
            lSwDoc.ClearSelection2(True)

            ' nur markierte Kennzeichen löschen

            Dim ltmpCount As Integer = 0

            ' Zähle Kennzeichen = Blockinstanzen
            For Each Kennzeichen As CInspectionSymbols In oSymbols
                If Not IsNothing(Kennzeichen.BlockInstance) Then
                    If CType(Kennzeichen.BlockInstance.Select(True, Nothing), Boolean) Then ltmpCount += 1
                End If
            Next

            ' Kennzeichen markiert ?
            If ltmpCount > 0 Then
                oSymbols.Clear()

                ' swDelete_Children also removes items that depend on the selected block
                ' instances.
                lSwDoc.Extension.DeleteSelection2(swDeleteSelectionOptions_e.swDelete_Children)

                ' Update
                Me.Show(-2, -2)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Creates the callback handler and then the page. The title carries the executing assembly's
    ''' version plus a beta suffix when the library reports a beta version. The error code returned
    ''' in errors is not checked, so a failed creation leaves m_Page Nothing and AddControls does
    ''' nothing.
    ''' </summary>
    Public Sub CreatePage()
        Dim errors As Integer

        m_pmpage = New PMPageSearchHandler
        m_pmpage.Init(m_swApp, m_SwAddin)

        Dim iStyle As Integer = 3 ' defaults

        ' Beta warning if beta version
        Dim boolstatus As Boolean = False

        Dim strStr As String = ""

        If (m_SwAddin.pruefsym.GetDraveTraLibrary.IsBetaVersion(boolstatus)) Then strStr = " Version [Beta] "

        m_Page = CType(m_swApp.CreatePropertyManagerPage(("Search Inspection Symbols      " + (System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString + strStr)), iStyle, m_pmpage, errors), PropertyManagerPage2)
    End Sub

    ''' <summary>
    ''' Adds two groups and the page controls; only the two radio options go into the first group,
    ''' and every other control goes into the second. Each control's reference is kept in its public
    ''' field, which Show and the other methods use later.
    ''' </summary>
    Public Sub AddControls()

        If IsNothing(m_Page) Then Exit Sub

        Dim piControlType As Short
        Dim piAlign As Short
        Dim iHeight As Integer = 12

        m_Group = CType(m_Page.AddGroupBox(m_lngGroup1, "Search Inspection Symbols", iHeight), PropertyManagerPageGroup)

        ' group for delete
        iHeight = 12
        m_Group2 = CType(m_Page.AddGroupBox(m_lngGroup2, "Delete Inspection Symbols of current sheet", iHeight), PropertyManagerPageGroup)


        ' search group
        Dim stdLaenge As Integer = 3

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Option, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, Short)
        pmpOptCurrentSheet = CType(m_Group.AddControl2(pmpOptCurrentSheetID, piControlType, "Search Inspection Symbols only on current sheet", piAlign, stdLaenge, "Select current sheet to search for inspection symbols"), PropertyManagerPageOption)
        If Not IsNothing(pmpOptCurrentSheet) Then
            ' FirstInGroup starts a new radio group, so the option added right after it becomes
            ' its alternative.
            pmpOptCurrentSheet.Style = swPropMgrPageOptionStyle_e.swPropMgrPageOptionStyle_FirstInGroup
        End If

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Option, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, Short)
        pmpOptAllSheets = CType(m_Group.AddControl2(pmpOptAllSheetsID, piControlType, "Search Inspection Symbols on all sheets", piAlign, stdLaenge, "Local search on all sheets"), PropertyManagerPageOption)

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Button, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, Short)
        pmpButtonSearch = CType(m_Group2.AddControl2(pmpButtonSearchID, piControlType, "Search Inspection Symbols", piAlign, stdLaenge, "Search for inspection symbols"), PropertyManagerPageButton)

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Checkbox, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, Short)
        pmpCheckZoomToSelection = CType(m_Group2.AddControl2(pmpCheckZoomToSelectionID, piControlType, "Zoom BOM Item automatically", piAlign, stdLaenge, "While choosing a BOM item from the tree, the item"), PropertyManagerPageCheckbox)

        ' list box symbol
        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Label, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, Short)
        pmpLabel1 = CType(m_Group2.AddControl2(pmpLabel1ID, piControlType, "Inspection Symbols in the drawing search list", piAlign, stdLaenge, ""), PropertyManagerPageLabel)

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Listbox, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, Short)
        pmpListboxPS = CType(m_Group2.AddControl2(pmpListboxPSID, piControlType, "", piAlign, stdLaenge, ""), PropertyManagerPageListbox)
        If Not IsNothing(pmpListboxPS) Then
            ' List box heights are fixed here, 140 for valid symbols and 90 for invalid ones.
            pmpListboxPS.Height = 140
        End If

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Label, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, Short)
        pmpLabel2 = CType(m_Group2.AddControl2(pmpLabel2ID, piControlType, "Invalid Inspection Symbols", piAlign, stdLaenge, ""), PropertyManagerPageLabel)

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Listbox, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_LeftEdge, Short)
        pmpListboxInvalidPS = CType(m_Group2.AddControl2(pmpListboxInvalidPSID, piControlType, "", piAlign, stdLaenge, "List of invalid inspection symbols"), PropertyManagerPageListbox)
        If Not IsNothing(pmpListboxInvalidPS) Then
            pmpListboxInvalidPS.Height = 90
        End If

        piControlType = CType(swPropertyManagerPageControlType_e.swControlType_Button, Short)
        piAlign = CType(swPropertyManagerPageControlLeftAlign_e.swControlAlign_Indent, Short)
        ' Added last; Show hides it together with the invalid-symbol list when searching all
        ' sheets.
        pmpButtonDelete = CType(m_Group2.AddControl2(pmpButtonDeleteID, piControlType, "Delete Inspection Symbols selected", piAlign, stdLaenge, "Delete the selected inspection symbols"), PropertyManagerPageButton)
    End Sub

#End Region

End Class
End Namespace
