' Handles the events of a property manager page on which the user edits one placed symbol block
' instance. The page, the kernel and the shared flags all live on the SwAddin passed to Init, so
' Init must run before any event arrives. While the page is open, the format button opens a format
' dialog chosen by the item type. The tolerance table combo refills the class combo, and the
' checkbox enables or disables both tolerance combos. Only an OK close writes the page's values
' into the block's attributes, while every close clears the editing flag.
Namespace PWInspect
Public Class PMPageEAHandler
    Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9
    Dim swApp As SolidWorks.Interop.sldworks.SldWorks
    Dim m_swAddin As SwAddin

    ''' <summary>
    ''' Stores the references that all handlers use. The function sets no result, so it always
    ''' returns 0.
    ''' </summary>
    Public Function Init(ByVal sw As SolidWorks.Interop.sldworks.SldWorks, ByVal addin As SwAddin) As Integer
        swApp = sw
        m_swAddin = addin
    End Function

    ''' <summary>
    ''' Clearing the flag tells the add-in that this page is no longer shown.
    ''' </summary>
    Sub AfterClose() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.AfterClose
        Dim i As Integer
        i = Debug.IndentSize
        m_swAddin.bActivePageEA = False
    End Sub

    ''' <summary>
    ''' The id argument is not checked, so a change on any checkbox of the page re-syncs the two
    ''' tolerance combos with the general tolerance checkbox.
    ''' </summary>
    Sub OnCheckboxCheck(id As Integer, status As Boolean) _
            Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnCheckboxCheck


        Dim app As SwAddin = m_swAddin

        With app.getppageEA

            ' A stored checkbox id of 0 ends the handler before the checkbox control is read.
            If .pmpEACheckUseGenTolID = 0 Then Return

            Dim bStatus As Boolean = .pmpEACheckUseGenTol.Checked

            ' Both combos follow the checkbox together. Unchecking it disables the table combo and
            ' the class combo at once.
            CType(.pmpEACBTolGENTOL, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Enabled = bStatus
            CType(.pmpEACBTolGENTOLCLASS, SolidWorks.Interop.sldworks.PropertyManagerPageControl).Enabled = bStatus
        End With


    End Sub

    ''' <summary>
    ''' Takes the block being edited from the page. On any reason other than Okay the block is left
    ''' unchanged, yet the editing flag is cleared in every case.
    ''' </summary>
    Sub OnClose(reason As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnClose
        Dim i As Integer
        i = Debug.IndentSize

        Dim AppAddin As SwAddin = m_swAddin

        With AppAddin.getppageEA
            Dim block As SolidWorks.Interop.sldworks.SketchBlockInstance

            block = .getblock

            If reason = SolidWorks.Interop.swconst.swPropertyManagerPageCloseReasons_e.swPropertyManagerPageClose_Okay Then
                ' On OK the block must exist. Debug.Assert checks this only in debug builds.
                Debug.Assert(Not block Is Nothing)
                ' Symbol and format text are stored without leading or trailing spaces. The
                ' attribute names come from numbered string resources.
                block.SetAttributeValue(StringResources.GetString(16042), Trim$(.pmpEATBSymbol.Text))
                block.SetAttributeValue(StringResources.GetString(16072), Trim$(.pmpEATBFormat.Text))
                ' Reads the text of the entry at the table combo's current selection.
                Dim tol As String = .pmpEACBTolGENTOL(.pmpEACBTolGENTOL.CurrentSelection)

                ' A chosen table is marked with a trailing "(!)", so an entry "A" is stored as
                ' "A(!)". An empty selection is stored empty.
                If tol <> "" Then
                    tol = tol & "(!)"
                End If

                block.SetAttributeValue(StringResources.GetString(16172), tol)
                ' The class attribute holds the selected class index while general tolerances are
                ' in use, and "-1" when they are not.
                If .pmpEACheckUseGenTol.Checked Then 'the checkbox is checked
                    block.SetAttributeValue(StringResources.GetString(16188), .pmpEACBTolGENTOLCLASS.CurrentSelection)
                Else
                    block.SetAttributeValue(StringResources.GetString(16188), "-1")
                End If 'Values in attributes
            End If

            AppAddin.bActiveEditPS = False

        End With

    End Sub

    Sub OnComboboxEditChanged(id As Integer, text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnComboboxEditChanged

    End Sub

    Function OnActiveXControlCreated(id As Integer, status As Boolean) As Integer _
            Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnActiveXControlCreated

        Return -1
    End Function

    ''' <summary>
    ''' Only the format button acts. Its current text is handed to the dialog for the page's item
    ''' type, and the edited text is copied back only when that dialog returns OK.
    ''' </summary>
    Sub OnButtonPress(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnButtonPress
        Dim OFD As New Windows.Forms.OpenFileDialog
        Dim page As UserPMPageEA

        Dim DimFormatDL As New DialogDIMFormat(False)
        Dim GTOLFormatDL As New DialogGTOLFormat(False)
        Dim TextFormatDL As New DialogTextFormat(False)
        Dim SFFormatDL As New DialogSFFormat(False)
        Dim DATUMFormatDL As New DialogDATUMFormat(False)
        Dim DATUMTARGETFormatDL As New DialogDATUMTARGETFormat(False)
        Dim WELDFormatDL As New DialogWELDFormat(False)
        Dim BLOCKFormatDL As New DialogBLOCKFormat()
        Dim HTFormatDL As New DialogHTFormat()

        With m_swAddin.pruefsym.GetOptions

            page = m_swAddin.getppageEA

            If id = page.pmpEABButtonFormatID Then
                ' OLE has no dialog, and item types not listed here do nothing. Exit Sub on cancel
                ' leaves the text box as it was.
                Select Case page.nItemTypeX
                    Case ITEMTYPE.OLE
                    Case ITEMTYPE.DIMENSION
                        DimFormatDL.rowtext = page.pmpEATBFormat.Text
                        If DimFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = DimFormatDL.rowtext
                    Case ITEMTYPE.GTOL
                        GTOLFormatDL.rowtext = page.pmpEATBFormat.Text
                        If GTOLFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = GTOLFormatDL.rowtext
                    Case ITEMTYPE.TEXT
                        TextFormatDL.rowtext = page.pmpEATBFormat.Text
                        If TextFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = TextFormatDL.rowtext
                    Case ITEMTYPE.SF
                        SFFormatDL.rowtext = page.pmpEATBFormat.Text
                        If SFFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = SFFormatDL.rowtext
                    Case ITEMTYPE.DATUM
                        DATUMFormatDL.rowtext = page.pmpEATBFormat.Text
                        If DATUMFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = DATUMFormatDL.rowtext
                    Case ITEMTYPE.DATUMTARGET
                        DATUMTARGETFormatDL.rowtext = page.pmpEATBFormat.Text
                        If DATUMTARGETFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = DATUMTARGETFormatDL.rowtext
                    Case ITEMTYPE.WELD
                        WELDFormatDL.rowtext = page.pmpEATBFormat.Text
                        If WELDFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = WELDFormatDL.rowtext
                    Case ITEMTYPE.BLOCK
                        BLOCKFormatDL.rowtext = page.pmpEATBFormat.Text
                        If BLOCKFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = BLOCKFormatDL.rowtext
                    Case ITEMTYPE.HOLE
                        HTFormatDL.rowtext = page.pmpEATBFormat.Text
                        If HTFormatDL.ShowDialog() <> DialogResult.OK Then
                            Exit Sub
                        End If
                        page.pmpEATBFormat.Text = HTFormatDL.rowtext
                End Select

            End If

        End With

    End Sub

    ''' <summary>
    ''' Reacts only to the general tolerance table combo, and only when the kernel has tables
    ''' loaded. It finds the chosen table, refills the class combo with that table's classes and
    ''' restores the earlier class index.
    ''' </summary>
    Sub OnComboboxSelectionChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnComboboxSelectionChanged
        With m_swAddin.pruefsym.GetOptions
            Dim page As UserPMPageEA = m_swAddin.getppageEA

            Dim GenTolTabs As GeneralToleranceTables.CGeneralTolTables

            GenTolTabs = m_swAddin.pruefsym.GetGeneralTolTables

            Dim GenTols As ArrayList

            If Not GenTolTabs Is Nothing Then
                GenTols = GenTolTabs.GenTols
                If id = page.pmpEACBGenTolID Then
                    Dim Show As Boolean
                    'get current selection (important for editing leftover selection dots)
                    Dim lastTolSelection As Short = page.pmpEACBTolGENTOLCLASS.CurrentSelection

                    Dim Tol As GeneralToleranceTables.CGeneralTol = Nothing
                    For Each gtol As GeneralToleranceTables.CGeneralTol In GenTols
                        ' The combo entries are table names cut before their last separator, so
                        ' the table is the first whose name starts with the entry, ignoring case,
                        ' as the page's Show finds it. Every combo entry must have a matching
                        ' table, because the code below reads Tol without a check.
                        If gtol.TolName.ToUpper().IndexOf(page.pmpEACBTolGENTOL(page.pmpEACBTolGENTOL.CurrentSelection).ToUpper()) = 0 Then
                            Tol = gtol
                            Exit For
                        End If
                    Next gtol

                    Show = Tol.ShowSpace
                    Dim TolList(Tol.TolClasses.Count - 1) As String

                    ' The class list is cleared and refilled from TolClasses. The index read
                    ' before the change is then applied again, so an index of 2 picks the third
                    ' class of the new table.
                    page.pmpEACBTolGENTOLCLASS.Clear()
                    TolList = Tol.TolClasses.ToArray(GetType(String))

                    page.pmpEACBTolGENTOLCLASS.AddItems(TolList)
                    'reassign gentol selection so that it goes through both left and right combos
                    page.pmpEACBTolGENTOLCLASS.CurrentSelection = lastTolSelection
                    ' The chosen table's ShowSpace flag is pushed to the space label after the
                    ' class list is rebuilt.
                    page.pmpEASpaceLabel.Value = Tol.ShowSpace

                End If

            End If
        End With
    End Sub

    Sub OnGroupCheck(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnGroupCheck

    End Sub

    Sub OnGroupExpand(id As Integer, status As Boolean) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnGroupExpand

    End Sub

    ''' <summary>
    ''' Shows the add-in's help and returns True to report that help was handled.
    ''' </summary>
    Function OnHelp() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnHelp
        m_swAddin.ShowHelp()
        OnHelp = True
    End Function

    Sub OnListboxSelectionChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnListboxSelectionChanged

    End Sub

    ''' <summary>
    ''' Returning True lets the page move on. OnPreviousPage below does the same.
    ''' </summary>
    Function OnNextPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnNextPage
        OnNextPage = True
    End Function

    ''' <summary>
    ''' Uses the add-in's other page (getppage, not getppageEA) and ignores id and val. Any number
    ''' box change rebuilds the layer color option from the three color fields, so 255, 0 and 128
    ''' give "255 0 128".
    ''' </summary>
    Sub OnNumberboxChanged(id As Integer, val As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnNumberboxChanged
        With m_swAddin.pruefsym.GetOptions
            Dim page As UserPMPage = m_swAddin.getppage

            .OptLayerColor = page.pmpRColor.Text _
                            & " " _
                            & page.pmpGColor.Text _
                            & " " _
                            & page.pmpBColor.Text
        End With
    End Sub

    Sub OnOptionCheck(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnOptionCheck
    End Sub
    Function OnPreviousPage() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPreviousPage
        OnPreviousPage = True
    End Function

    Sub OnSelectionboxCalloutCreated(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxCalloutCreated

    End Sub

    Sub OnSelectionboxCalloutDestroyed(id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxCalloutDestroyed

    End Sub

    Sub OnSelectionboxFocusChanged(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxFocusChanged

    End Sub

    Sub OnSelectionboxListChanged(id As Integer, item As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSelectionboxListChanged

    End Sub

    Sub OnTextboxChanged(id As Integer, text As String) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnTextboxChanged

    End Sub

    Sub AfterActivation() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.AfterActivation

    End Sub

    ''' <summary>
    ''' Functions with an empty body, here and below, return their type's default value, False or 0.
    ''' </summary>
    Function OnKeystroke(Wparam As Integer, Message As Integer, Lparam As Integer, Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnKeystroke

    End Function

    Sub OnPopupMenuItem(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPopupMenuItem

    End Sub

    Sub OnPopupMenuItemUpdate(Id As Integer, ByRef retval As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPopupMenuItemUpdate

    End Sub

    Function OnPreview() As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnPreview

    End Function

    Sub OnSliderPositionChanged(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSliderPositionChanged

    End Sub

    Sub OnSliderTrackingCompleted(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSliderTrackingCompleted

    End Sub

    Function OnSubmitSelection(Id As Integer, Selection As Object, SelType As Integer, ByRef ItemText As String) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnSubmitSelection

    End Function

    Function OnTabClicked(Id As Integer) As Boolean Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnTabClicked

    End Function

    Sub OnUndo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnUndo

    End Sub

    Sub OnWhatsNew() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnWhatsNew

    End Sub

    Sub OnRedo() Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnRedo

    End Sub

    Sub OnGainedFocus(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnGainedFocus

    End Sub

    Sub OnLostFocus(Id As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnLostFocus

    End Sub

    Function OnWindowFromHandleControlCreated(Id As Integer, Status As Boolean) As Integer Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnWindowFromHandleControlCreated

    End Function

    Sub OnListboxRMBUp(Id As Integer, PosX As Integer, PosY As Integer) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnListboxRMBUp

    End Sub

    Sub OnNumberBoxTrackingCompleted(Id As Integer, Value As Double) Implements SolidWorks.Interop.swpublished.PropertyManagerPage2Handler9.OnNumberBoxTrackingCompleted

    End Sub
End Class
End Namespace
