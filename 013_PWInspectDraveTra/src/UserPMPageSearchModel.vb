' Builds and drives a SolidWorks PropertyManager page that lists symbols found in the active part
' or assembly, split into two dictionaries of CAnnoData, and lets the user select, zoom to or
' delete them. Init must run first: it stores the application and add-in, then CreatePage makes
' the page and its callback handler, and AddControls places the group, buttons, checkbox and list
' boxes on it. SearchForSymbols fills both dictionaries through the add-in and writes them into
' the list boxes as "id. key" lines. GetSelectedSymbol parses such a line back into its key, which
' is the dictionary lookup that SelectSymbol uses. DeleteSymbols removes the annotations from the
' model and redraws the page through Show.
Imports PWInspect.DraveTra.PWInspect.Kernel
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect
Public Class UserPMPageSearchModel

    Private m_SwApp As SldWorks
    Private m_Addin As SwAddin

    Private m_PropertyCallBackHdlrSearch As PMPageSearchModelHandler

    Private m_UserPMPage As PropertyManagerPage2

    ''' <summary>
    ''' Keyed by the text that appears after "id. " in the list box, so a list line can be mapped
    ''' back to its entry; entries with id 0 or less are stored but never listed.
    ''' </summary>
    Private m_pieceValidSymbols As Dictionary(Of String, CAnnoData) = New Dictionary(Of String, CAnnoData)
    Private m_pieceInvalidSymbols As Dictionary(Of String, CAnnoData) = New Dictionary(Of String, CAnnoData)

    Private m_GroupSearch As PropertyManagerPageGroup
    Public pmpButtonSearch As PropertyManagerPageButton
    Public pmpLabelDummy1 As PropertyManagerPageLabel
    Public pmpLabelDummy2 As PropertyManagerPageLabel
    Public pmpCheckZoomToSelection As PropertyManagerPageCheckbox
    Public pmpLabel1 As PropertyManagerPageLabel
    Public pmpLabel2 As PropertyManagerPageLabel
    Public pmpListboxPS As PropertyManagerPageListbox
    Public pmpListboxInvalidPS As PropertyManagerPageListbox
    Public pmpButtonDelete As PropertyManagerPageButton

    ''' <summary>
    ''' Each control is created with the ID from these fields; Show compares its SelListBoxID
    ''' argument against pmpListboxPSID and pmpListboxInvalidPSID to decide which list box to select
    ''' in.
    ''' </summary>
    Private GroupId As Integer = 1
    Public pmpButtonSearchID As Integer = 12
    Private pmpLabelDummy1ID As Integer = 13
    Public pmpCheckZoomToSelectionID As Integer = 14
    Private pmpLabel1ID As Integer = 15
    Public pmpListboxPSID As Integer = 16
    Private pmpLabelDummy2ID As Integer = 17
    Private pmpLabel2ID As Integer = 18
    Public pmpListboxInvalidPSID As Integer = 19
    Public pmpButtonDeleteID As Integer = 20

    ''' <summary>
    ''' The setter replaces the dictionary object itself, so later fills and clears act on the new
    ''' instance.
    ''' </summary>
    Property ValidSymbols() As Dictionary(Of String, CAnnoData)
        Get
            Return m_pieceValidSymbols
        End Get
        Set(value As Dictionary(Of String, CAnnoData))
            m_pieceValidSymbols = value
        End Set
    End Property
    Property InvalidSymbols() As Dictionary(Of String, CAnnoData)
        Get
            Return m_pieceInvalidSymbols
        End Get
        Set(value As Dictionary(Of String, CAnnoData))
            m_pieceInvalidSymbols = value
        End Set
    End Property
    ''' <summary>
    ''' Clears any earlier results before creating the page. CreatePage must come before AddControls
    ''' because the controls are added to m_UserPMPage, and both need m_SwApp and m_Addin set first.
    ''' </summary>
    Public Sub Init(ByVal sw As SldWorks, ByVal addin As SwAddin)
        ValidSymbols.Clear()
        InvalidSymbols.Clear()

        m_SwApp = sw
        m_Addin = addin

        CreatePage()
        AddControls()
    End Sub
    ''' <summary>
    ''' SelListBoxID chooses the mode. -1, the default, empties both dictionaries and shows empty
    ''' lists. -2 refills both lists from the kept dictionaries without selecting anything. An ID of
    ''' 0 or more refills the lists and, if it matches a list box ID, selects that item there and in
    ''' the model; for example Show(16, 2) sets pmpListboxPS.CurrentSelection to 2 and selects that
    ''' entry's annotation.
    ''' </summary>
    Public Sub Show(Optional ByVal SelListBoxID As Integer = -1, Optional ByVal SelListBoxItem As Integer = -1)

        Dim options As COptions = m_Addin.pruefsym.GetOptions

        If SelListBoxID = -1 Then
            ValidSymbols.Clear()
            InvalidSymbols.Clear()
        End If

        ' The zoom checkbox is reset from the stored options each time the page opens.
        pmpCheckZoomToSelection.Checked = options.OptSearchZoomToSelection

        pmpListboxPS.Clear()
        pmpListboxInvalidPS.Clear()
        ' The invalid-symbol label, list and delete button are made visible on every show.
        CType(pmpLabel2, PropertyManagerPageControl).Visible = True
        CType(pmpListboxInvalidPS, PropertyManagerPageControl).Visible = True
        CType(pmpButtonDelete, PropertyManagerPageControl).Visible = True

        ' Lists are filled only after Show2, with the page already displayed.
        m_UserPMPage.Show2(0)
        If SelListBoxID > -1 Or SelListBoxID = -2 Then
            FillListBox(pmpListboxPS, ValidSymbols)
            FillListBox(pmpListboxInvalidPS, InvalidSymbols)
            If SelListBoxID > -1 Then
                If SelListBoxID = pmpListboxPSID Then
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
    ''' Rebuilds the list from scratch. A null list box or dictionary leaves it untouched, and an
    ''' empty dictionary leaves it cleared. Lines follow the dictionary's enumeration order; for
    ''' example, id 3 with key "A1" becomes "3. A1".
    ''' </summary>
    Public Sub FillListBox(ByVal oListBox As PropertyManagerPageListbox, ByVal oSymbols As Dictionary(Of String, CAnnoData))
        If Not IsNothing(oListBox) Then
            If Not IsNothing(oSymbols) Then

                oListBox.Clear()
                If oSymbols.Count > 0 Then

                    Dim validSymbolsWS As New List(Of String)
                    For Each entry In oSymbols
                        ' Entries with id 0 or below are skipped, so they stay in the dictionary
                        ' but cannot be picked from the list.
                        If entry.Value.id > 0 Then

                            validSymbolsWS.Add(entry.Value.id.ToString & ". " & entry.Key)
                        End If
                    Next
                    Dim itemArr As String() = validSymbolsWS.ToArray()
                    oListBox.AddItems(itemArr)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the numeric id before the first ". " of the selected line and puts the rest in Key;
    ''' "3. A1" gives 3 and Key "A1". It returns -1 with Key empty when there is no list box, no
    ''' selection or no separator. If the prefix is not an integer, the conversion error is
    ''' swallowed and -1 is returned, but Key is still set.
    ''' </summary>
    Private Function GetSelectedSymbol(ByVal oListBox As PropertyManagerPageListbox, ByRef Key As String) As Integer
        Key = ""
        If IsNothing(oListBox) Then
            Return -1
        End If

        Dim nr As Integer = -1
        If oListBox.CurrentSelection <> -1 Then
            Dim separator As String = ". "
            Dim itemText As String = oListBox.Item(oListBox.CurrentSelection)
            ' IndexOf finds the first separator, so a key that itself contains ". " is kept whole.
            Dim pos As Integer = itemText.IndexOf(separator)

            If pos = -1 Then
                Return -1
            End If
            Dim sid As String = itemText.Substring(0, pos)
            Try
                nr = Convert.ToInt32(sid)
            Catch
            End Try
            Key = itemText.Substring(pos + separator.Length)
        End If
        Return nr
    End Function

    ''' <summary>
    ''' Works only on an active part or assembly. The entry is found by the key parsed from the list
    ''' box's current selection, not from SelectedListboxItem. Its symbol annotation is preferred,
    ''' and the plain annotation is used only when the symbol annotation is null. Select2 with False
    ''' replaces the current selection.
    ''' </summary>
    Public Sub SelectSymbol(ByVal ControlId As Integer, ByVal SelectedListboxItem As Integer, ByVal oListBox As PropertyManagerPageListbox, ByVal oSymbols As Dictionary(Of String, CAnnoData))
        If Not IsNothing(oListBox) Then
            If Not IsNothing(oSymbols) Then
                Dim model As ModelDoc2 = m_SwApp.ActiveDoc
                If Not IsNothing(model) Then
                    Select Case CType(model, IModelDoc2).GetType()
                        Case swDocumentTypes_e.swDocPART, swDocumentTypes_e.swDocASSEMBLY
                            Dim key As String = ""
                            If GetSelectedSymbol(oListBox, key) <> -1 Then
                                If oSymbols.ContainsKey(key) Then
                                    Dim bExecute As Boolean = False
                                    If Not IsNothing(oSymbols.Item(key).SymbolAnnoObject) Then
                                        bExecute = oSymbols.Item(key).SymbolAnnoObject.Select2(False, -1)
                                    Else
                                        If Not IsNothing(oSymbols.Item(key).AnnoObject) Then
                                            bExecute = oSymbols.Item(key).AnnoObject.Select2(False, -1)
                                        End If
                                    End If
                                    ' Zooms only if the selection succeeded and the checkbox is
                                    ' on. Graphics updates are paused so the zoom to selection and
                                    ' the 13 zoom-out steps that follow redraw once, then switched
                                    ' back on.
                                    If bExecute And pmpCheckZoomToSelection.Checked Then

                                        Dim modView As ModelView = model.ActiveView
                                        modView.EnableGraphicsUpdate = False
                                        model.ViewZoomToSelection()
                                        For indexx As Integer = 1 To 13
                                            model.ViewZoomout()
                                        Next
                                        modView.EnableGraphicsUpdate = True
                                    End If
                                End If
                            End If
                    End Select
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The add-in fills both dictionaries, and each is passed to CModelAnnotations.SortAnnotations
    ''' before being written into its list box.
    ''' </summary>
    Public Sub SearchForSymbols()

        With m_Addin.pruefsym
            .GetSymbols(ValidSymbols, InvalidSymbols)
        End With

        Call CModelAnnotations.SortAnnotations(ValidSymbols, True)
        Call CModelAnnotations.SortAnnotations(InvalidSymbols, True)

        FillListBox(pmpListboxPS, ValidSymbols)
        FillListBox(pmpListboxInvalidPS, InvalidSymbols)
    End Sub

    ''' <summary>
    ''' Only for part or assembly documents. Each entry's AnnoObject, not its SymbolAnnoObject, is
    ''' appended to a freshly cleared selection, and successful selections are counted. If at least
    ''' one was selected, the dictionary is emptied, the selection is deleted together with its
    ''' children, and Show(-2, -2) refills both lists from the dictionaries. If nothing could be
    ''' selected, the dictionary is kept, although the list box has already been cleared.
    ''' </summary>
    Public Sub DeleteSymbols(ByVal oListBox As PropertyManagerPageListbox, ByVal oSymbols As Dictionary(Of String, CAnnoData))

        If Not IsNothing(oListBox) Then
            If Not IsNothing(oSymbols) Then
                Dim model As ModelDoc2 = m_SwApp.ActiveDoc
                If Not IsNothing(model) Then
                    Select Case CType(model, IModelDoc2).GetType()
                        Case swDocumentTypes_e.swDocPART, swDocumentTypes_e.swDocASSEMBLY
                            oListBox.Clear()

                            model.ClearSelection2(True)
                            Dim iCnt As Integer = 0
                            For Each entry In oSymbols
                                If Not IsNothing(entry.Value.AnnoObject) Then
                                    If entry.Value.AnnoObject.Select2(True, -1) Then
                                        iCnt += 1
                                    End If
                                End If
                            Next
                            If iCnt > 0 Then
                                oSymbols.Clear()
                                model.Extension.DeleteSelection2(swDeleteSelectionOptions_e.swDelete_Children)
                                Show(-2, -2)
                            End If
                    End Select
                End If
            End If
        End If
    End Sub

    Public Sub CreatePage()

        m_PropertyCallBackHdlrSearch = New PMPageSearchModelHandler()
        m_PropertyCallBackHdlrSearch.Init(m_SwApp, m_Addin)

        ' OK and Cancel are combined as separate flag values of the options enumeration.
        Dim options As Integer = swPropertyManagerPageOptions_e.swPropertyManagerOptions_OkayButton + swPropertyManagerPageOptions_e.swPropertyManagerOptions_CancelButton
        Dim pageHandler = m_PropertyCallBackHdlrSearch
        Dim errors As Integer
        Dim spIsBeta As Boolean = False
        Dim spTitleBeta As String = ""
        ' The title suffix depends on the method's return value, not on the flag it fills.
        If m_Addin.pruefsym.GetDraveTraLibrary.IsBetaVersion(spIsBeta) Then
            spTitleBeta = " (BETA-Version)"
        End If
        ' The title carries the running assembly's version, and the handler created above receives
        ' the page's callbacks.
        m_UserPMPage = CType(m_SwApp.CreatePropertyManagerPage("Suche Symbole (v" & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() & spTitleBeta, options, pageHandler, errors), PropertyManagerPage2)
    End Sub

    Public Sub AddControls()

        ' Does nothing if no page was created, which leaves every control field Nothing.
        If Not IsNothing(m_UserPMPage) Then

            ' All controls go into this one visible, expanded group, and the order in which they
            ' are added is their order on the page.
            m_GroupSearch = CType(m_UserPMPage.AddGroupBox(GroupId, "Symbole suchen", swAddGroupBoxOptions_e.swGroupBoxOptions_Visible + swAddGroupBoxOptions_e.swGroupBoxOptions_Expanded), PropertyManagerPageGroup)

            Dim controlOptions As Integer

            Dim controlType22 As Short
            Dim alignment22 As Short

            controlType22 = swControlType_e.swControlType_Button
            alignment22 = swControlAlign_e.swControlAlign_Indent
            controlOptions = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
            pmpButtonSearch = CType(m_GroupSearch.AddControl2(pmpButtonSearchID, controlType22, "zur suche am Zeichnungsblatt", alignment22, controlOptions, "Details"), PropertyManagerPageButton)

            controlType22 = swControlType_e.swControlType_Checkbox
            alignment22 = swControlAlign_e.swControlAlign_LeftEdge
            controlOptions = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
            pmpCheckZoomToSelection = CType(m_GroupSearch.AddControl2(pmpCheckZoomToSelectionID, controlType22, "Zoom to selection", alignment22, controlOptions, "Auswahl anzeigen mit Focus"), PropertyManagerPageCheckbox)

            controlType22 = swControlType_e.swControlType_Label
            alignment22 = swControlAlign_e.swControlAlign_LeftEdge
            controlOptions = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
            pmpLabel1 = CType(m_GroupSearch.AddControl2(pmpLabel1ID, controlType22, "", alignment22, controlOptions, ""), PropertyManagerPageLabel)

            controlType22 = swControlType_e.swControlType_Listbox
            alignment22 = swControlAlign_e.swControlAlign_LeftEdge
            controlOptions = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
            ' Height is set only when creation returned a list box; the valid list gets 140 and
            ' the invalid list 90.
            pmpListboxPS = CType(m_GroupSearch.AddControl2(pmpListboxPSID, controlType22, "", alignment22, controlOptions, ""), PropertyManagerPageListbox)
            If Not IsNothing(pmpListboxPS) Then
                pmpListboxPS.Height = 140
            End If

            controlType22 = swControlType_e.swControlType_Label
            alignment22 = swControlAlign_e.swControlAlign_LeftEdge
            controlOptions = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
            pmpLabel2 = CType(m_GroupSearch.AddControl2(pmpLabel2ID, controlType22, "", alignment22, controlOptions, ""), PropertyManagerPageLabel)

            controlType22 = swControlType_e.swControlType_Listbox
            alignment22 = swControlAlign_e.swControlAlign_LeftEdge
            controlOptions = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
            pmpListboxInvalidPS = CType(m_GroupSearch.AddControl2(pmpListboxInvalidPSID, controlType22, "", alignment22, controlOptions, "Liste der nicht gefunden Symbole"), PropertyManagerPageListbox)
            If Not IsNothing(pmpListboxInvalidPS) Then
                pmpListboxInvalidPS.Height = 90
            End If

            controlType22 = swControlType_e.swControlType_Button
            alignment22 = swControlAlign_e.swControlAlign_Indent
            controlOptions = swAddControlOptions_e.swControlOptions_Visible + swAddControlOptions_e.swControlOptions_Enabled
            pmpButtonDelete = CType(m_GroupSearch.AddControl2(pmpButtonDeleteID, controlType22, "Box löschen", alignment22, controlOptions, "Entfernt die von Inspect gefundenen Symbole und deren enthaltene Fehlerpositionierungen aus dem Part-Dokument"), PropertyManagerPageButton)

        End If


    End Sub
End Class


End Namespace
