' Builds and removes the add-in's command group, its tabs for each document type, the help and
' about menu entries and the drawing right-click entries. It also holds the methods those entries
' call and tracks the event handlers attached to each document. Enable methods report a state as
' an Integer: 0 disabled, 1 enabled, 3 enabled and shown pressed, and 4 for right-click entries
' that are to be hidden. The insert-only, edit and align modes live in the shared flags
' bInsertToggle, bEditPS and bAlignPS. The toggle commands set and clear these flags against each
' other, and RMB_addsymbol acts only when all three are off. AddPMP creates the property pages the
' commands open, and RemoveCommandMgr repeats the arguments AddCommandMgr used so each entry can
' be removed again.
Imports System.Runtime.InteropServices
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swpublished
Imports SolidWorksTools
Imports SolidWorksTools.File
Imports System.IO
Imports PWInspect.DraveTra.PWInspect.Kernel
Namespace PWInspect
    Partial Public Class SwAddin

#Region "variables"

        ''' <summary>
        ''' Property manager pages created in AddPMP, released in RemovePMP and opened by the
        ''' command methods. The plain, Insert and Search pages serve drawings, the Model,
        ''' ModelInsert and SearchModel pages serve parts and assemblies, and the EA page is opened
        ''' for one selected block instance.
        ''' </summary>
        Dim _userPMPage As UserPMPage
        Dim _userPMPageInsert As UserPMPageInsert
        Dim _userPMPageEA As UserPMPageEA
        Dim _userPMPageSearch As UserPMPageSearch
        Dim _userPMPageSearchModel As UserPMPageSearchModel
        Dim _userPMPageModel As UserPMPageModel
        Dim _userPMPageModelInsert As UserPMPageModelInsert
        ''' <summary>
        ''' Created on the first AddCommandMgr call and reused while it is set. It turns each
        ''' embedded bitmap resource into a file path for the command group, and RemoveCommandMgr
        ''' disposes it.
        ''' </summary>
        Dim iBmp As BitmapHandler
#End Region

#Region "Property"
        ''' <summary>
        ''' The seven page properties hand out the same instances the commands use, so setting one
        ''' replaces the page that the matching command opens.
        ''' </summary>
        Public Property getppage As UserPMPage
            Get
                Return Me._userPMPage
            End Get
            Set(ByVal value As UserPMPage)
                Me._userPMPage = value
            End Set
        End Property
        Public Property getppageInsert As UserPMPageInsert
            Get
                Return Me._userPMPageInsert
            End Get
            Set(ByVal value As UserPMPageInsert)
                Me._userPMPageInsert = value
            End Set
        End Property
        Public Property getppageModel As UserPMPageModel
            Get
                Return Me._userPMPageModel
            End Get
            Set(ByVal value As UserPMPageModel)
                Me._userPMPageModel = value
            End Set
        End Property
        Public Property getppageModelInsert As UserPMPageModelInsert
            Get
                Return Me._userPMPageModelInsert
            End Get
            Set(ByVal value As UserPMPageModelInsert)
                Me._userPMPageModelInsert = value
            End Set
        End Property
        Public Property getppageEA As UserPMPageEA
            Get
                Return Me._userPMPageEA
            End Get
            Set(ByVal value As UserPMPageEA)
                Me._userPMPageEA = value
            End Set
        End Property
        Public Property getppageSearch As UserPMPageSearch
            Get
                Return Me._userPMPageSearch
            End Get
            Set(ByVal value As UserPMPageSearch)
                Me._userPMPageSearch = value
            End Set
        End Property
        Public Property getppageSearchModel As UserPMPageSearchModel
            Get
                Return Me._userPMPageSearchModel
            End Get
            Set(ByVal value As UserPMPageSearchModel)
                Me._userPMPageSearchModel = value
            End Set
        End Property
#End Region

#Region "Public Methods"

        ' AddCommandMgr: Add command.item into Toolbar
        Sub AddCommandMgr()
            If iBmp Is Nothing Then
                iBmp = New BitmapHandler()
            End If

            Dim iCmdGroup As ICommandGroup
            Dim bAssembly As System.Reflection.Assembly
            Dim iCmdItem1 As Integer
            Dim iCmdItem2 As Integer
            Dim iCmdItem3 As Integer
            Dim iCmdItem4 As Integer
            Dim iCmdItem5 As Integer
            Dim iCmdItem6 As Integer
            Dim iCmdItem7 As Integer
            Dim iCmdItem8 As Integer
            Dim iCmdItem9 As Integer
            Dim iCmdItem10 As Integer
            Dim iCmdItem11 As Integer
            ' PRUEFPLAN serves as both the command group title and the tab name looked up in both
            ' tab loops below, so the two must stay equal.
            Dim title As String = PRUEFPLAN
            Dim hint As String = VersionEA.TOOLTIP
            ' Values 0 to 3 are swDocNONE, swDocPART, swDocASSEMBLY and swDocDRAWING. A tab and a
            ' pair of help/about menu entries are handled for each of these document types.
            Dim myToolbarArray As Integer() = {0, 1, 2, 3}

            bAssembly = System.Reflection.Assembly.GetAssembly(Me.GetType())

            Dim cmdGroupErr As Integer = 0
            Dim needToCreate As Boolean = False
            Dim retrievedId As Object = Nothing
            ' Reads the user IDs stored for this group from an earlier session into retrievedId.
            ' groupRetrieved is False when nothing was stored, as on a first load.
            Dim groupRetrieved As Boolean = myCmdMgr.GetGroupDataFromRegistry(mainCmdGroupID, retrievedId)
            ' The expected IDs are 0 to 10. The user IDs given to AddCommandItem2 below come in
            ' the order 0,1,2,9,3,4,5,8,7,6,10 and sort to the same set, so MatchIDs succeeds
            ' unless an item is added, dropped or renumbered.
            Dim validRegistryIds As Integer() = {mainItemID1, mainItemID2, mainItemID3, mainItemID4, mainItemID5, mainItemID6, mainItemID7, mainItemID8, mainItemID9, mainItemID10, mainItemID11}

            ' If the stored ID set differs from the current one, needToCreate is set. It is passed
            ' to CreateCommandGroup2 as the ignore-previous flag, and it forces the tab loop
            ' further down to delete and rebuild each tab.
            If groupRetrieved AndAlso Not MatchIDs(DirectCast(retrievedId, Integer()), validRegistryIds) Then

                needToCreate = True
            End If

            ' For each of the four document types, a tab named PRUEFPLAN left from an earlier
            ' session is removed. Command group 0 is removed with it; 0 is the value of
            ' mainCmdGroupID. Only then is the group created again.
            For Each nToolbarId As Integer In myToolbarArray
                Dim oCmdTab As ICommandTab = myCmdMgr.GetCommandTab(nToolbarId, PRUEFPLAN)

                If Not oCmdTab Is Nothing Then
                    myCmdMgr.RemoveCommandTab(CType(oCmdTab, CommandTab))
                    myCmdMgr.RemoveCommandGroup2(0, False)
                End If

            Next

            ' Arguments are the group ID, title, tooltip, an empty hint, position -1 and the
            ' ignore-previous flag. cmdGroupErr receives the error code from the call.
            iCmdGroup = myCmdMgr.CreateCommandGroup2(mainCmdGroupID, title, hint, "", -1, needToCreate, cmdGroupErr)

            ' A missing group or assembly aborts here with NullReferenceException, before any
            ' icons or items are added.
            If (iCmdGroup Is Nothing Or bAssembly Is Nothing) Then
                Throw New System.NullReferenceException
            End If


            Dim docTypes() As String = New String(5) {}
            Dim docMainTypes() As String = New String(5) {}

            ' The library's version number chooses the icon style. From 2016 on, the group gets
            ' two lists of six image files each, one for the commands and one for the main icon.
            ' Older versions get a single small/large pair of each.
            If pruefsym.GetDraveTraLibrary.GetSWXVersion() >= 2016 Then
                'only SW16 and higher supported
                docTypes(0) = iBmp.CreateFileFromResourceBitmap(ICON_TYPE_PART, bAssembly)
                docTypes(1) = iBmp.CreateFileFromResourceBitmap(ICON_TYPE_ASSEMBLY, bAssembly)
                docTypes(2) = iBmp.CreateFileFromResourceBitmap(ICON_TYPE_DRAWING, bAssembly)
                docTypes(3) = iBmp.CreateFileFromResourceBitmap(ICON_TYPE_PRESENTATION, bAssembly)
                docTypes(4) = iBmp.CreateFileFromResourceBitmap(ICON_TYPE_WELDMENT, bAssembly)
                docTypes(5) = iBmp.CreateFileFromResourceBitmap(ICON_TYPE_FAVORITE, bAssembly)
                ' Each entry is the path to an image strip. The image index passed to
                ' AddCommandItem2 picks a cell within that strip.
                iCmdGroup.IconList = docTypes

                docMainTypes(0) = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIcon20.bmp", bAssembly)
                docMainTypes(1) = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIcon32.bmp", bAssembly)
                docMainTypes(2) = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIcon40.bmp", bAssembly)
                docMainTypes(3) = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIcon64.bmp", bAssembly)
                docMainTypes(4) = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIcon96.bmp", bAssembly)
                docMainTypes(5) = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIcon128.bmp", bAssembly)
                iCmdGroup.MainIconList = docMainTypes
            Else
                ' Before 2016 the group gets one small and one large command strip, plus the two
                ' main icon files.
                iCmdGroup.SmallIconList = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.ToolbarSmall.bmp", bAssembly)
                iCmdGroup.LargeIconList = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.ToolbarLarge.bmp", bAssembly)
                iCmdGroup.SmallMainIcon = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIconSmall.bmp", bAssembly)
                iCmdGroup.LargeMainIcon = iBmp.CreateFileFromResourceBitmap("PspgMA32ti.MainIconLarge.bmp", bAssembly)
            End If
            Dim iconsType As Integer

            ' Each item is flagged as both a menu item and a toolbar item. HasMenu, set to False
            ' further down, turns off the group's own menu.
            iconsType = swCommandItemType_e.swMenuItem Or swCommandItemType_e.swToolbarItem

            ' Arguments are name, position, hint, tooltip, image index, callback name,
            ' enable-method name, user ID and item type. The returned value is an item index, not
            ' a command ID; the tab code converts it with CommandID. Positions run 0 to 9 in call
            ' order, while image indexes and user IDs follow their own order.
            iCmdItem1 = iCmdGroup.AddCommandItem2(CMDITEMAUTOMATICNAME, 0, CMDITEMAUTOMATICHINT, CMDITEMAUTOMATICNAME, 0, ICON_AUTOMATICINSERT, ICONMASTER_AUTOMATICINSERT_OFF, 0, iconsType)
            iCmdItem2 = iCmdGroup.AddCommandItem2(CMDITEMPSONLYNAME, 1, CMDITEMPSONLYHINT, CMDITEMPSONLYNAME, 1, ICON_PSONLY, ICONMASTER_PSONLY_OFF, 1, iconsType)
            iCmdItem3 = iCmdGroup.AddCommandItem2(CMDITEMPSEDIT, 2, CMDITEMPSEDITHINT, CMDITEMPSEDITNAME, 2, ICON_EDITPS, ICONMASTER_EDITPS_OFF, 2, iconsType)
            iCmdItem7 = iCmdGroup.AddCommandItem2(CMDITEMSEARCHPS, 3, CMDITEMSEARCHPSHINT, CMDITEMSEARCHPS, 9, ICON_SEARCHPS_ON, ICONMASTER_SEARCHPS_ON, 9, iconsType)
            iCmdItem8 = iCmdGroup.AddCommandItem2(CMDITEMDELETEPSNAME, 4, CMDITEMDELETEPSHINT, CMDITEMDELETEPSNAME, 3, ICON_DELETEPS_ON, ICONMASTER_DELETEPS_ON, 3, iconsType)
            iCmdItem9 = iCmdGroup.AddCommandItem2(CMDITEMUPDATETABLENAME, 5, CMDITEMUPDATETABLEHINT, CMDITEMUPDATETABLENAME, 4, ICON_UPDTABLE_OFF, ICONMASTER_UPDTABLE_OFF, 4, iconsType)
            iCmdItem4 = iCmdGroup.AddCommandItem2(CMDITEMALIGNPSNAME, 6, CMDITEMALIGNPSHINT, CMDITEMALIGNPSNAME, 5, ICON_ALIGNPS_OFF, ICONMASTER_ALIGNPS_OFF, 5, iconsType)
            iCmdItem5 = iCmdGroup.AddCommandItem2(CMDITEMALIGNALLPS, 7, CMDITEMALIGNALLPSHINT, CMDITEMALIGNALLPS, 8, ICON_ALIGNALLPS_OFF, ICONMASTER_ALIGNALLPS_OFF, 8, iconsType)
            iCmdItem6 = iCmdGroup.AddCommandItem2(PMPKEEPNRCAPTION, 8, PMPKEEPNRTIP, PMPKEEPNRCAPTION, 7, ICON_NADELSETZEN_ON, ICONMASTER_NADELSETZEN_ON, 7, iconsType)
            iCmdItem10 = iCmdGroup.AddCommandItem2(CMDITEMOPTIONSNAME, 9, CMDITEMOPTIONSHINT, CMDITEMOPTIONSNAME, 6, ICON_OPTIONS, ICONMASTER_OPTIONS, 6, iconsType)
            ' The auto-align item uses mainItemID11 (10) as its position, image index and user ID.
            iCmdItem11 = iCmdGroup.AddCommandItem2(CMDITEMAUTOALIGNALLPS, mainItemID11, CMDITEMAUTOALIGNALLPSHINT, CMDITEMAUTOALIGNALLPS, mainItemID11, ICON_AUTOALIGNPS, ICONMASTER_AUTOALIGNPS_ON, mainItemID11, iconsType)


            ' The group is offered in part, assembly and drawing documents.
            iCmdGroup.ShowInDocumentType = swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING

            iCmdGroup.HasToolbar = True
            iCmdGroup.HasMenu = False
            ' Activate registers the finished group. The CommandID calls in the tab loop below
            ' come after it and depend on it having run.
            iCmdGroup.Activate()

            ' The localized menu name returned for identifier 6 is joined to each entry name with
            ' a tab character. RemoveCommandMgr rebuilds the same strings to remove the entries.
            Dim titleHelp As String = SwApp.GetLocalizedMenuName(6)
            For Each nToolbarId As Integer In myToolbarArray
                Dim oCmdTab As ICommandTab = myCmdMgr.GetCommandTab(nToolbarId, title)
                Dim callbackHelp As String = CMDITEMHELPNAME & Global.Microsoft.VisualBasic.ChrW(9) & titleHelp
                Dim commandMenubarHelp As String = CALLBACK_HELP
                Dim userIDHelp = ""
                Dim tooltipHelp As String = CMDITEMHELPHINT
                ' Adds the help entry for this document type at position 0, with CALLBACK_HELP as
                ' its callback.
                SwApp.AddMenuItem4(nToolbarId,
                                       myCookie,
                                       callbackHelp,
                                       0,
                                       commandMenubarHelp,
                                       userIDHelp,
                                       tooltipHelp,
                                       "")

                Dim callbackInfo As String = CMDITEMINFONAME & Global.Microsoft.VisualBasic.ChrW(9) & titleHelp
                Dim commandMenubarInfo As String = CALLBACK_ABOUT
                Dim userIDInfo = ""
                Dim tooltipInfo As String = CMDITEMINFOHINT
                ' Adds the about entry with CALLBACK_ABOUT as its callback, named the same way as
                ' the help entry.
                SwApp.AddMenuItem4(nToolbarId,
                                       myCookie,
                                       callbackInfo,
                                       -1, '-1 entry is spacer /separator
                                       commandMenubarInfo,
                                       userIDInfo,
                                       tooltipInfo,
                                       "")


                ' An existing tab is removed when the group had no stored IDs or when the stored
                ' IDs no longer match. Either way it is then rebuilt against the command IDs of
                ' the group just created.
                If (oCmdTab IsNot Nothing And Not groupRetrieved) Or needToCreate Then
                    myCmdMgr.RemoveCommandTab(CType(oCmdTab, CommandTab))
                    oCmdTab = Nothing
                End If

                ' Only a missing or just-removed tab is built here. A tab carried over from the
                ' last session with matching IDs is left as it is.
                If oCmdTab Is Nothing Then

                    oCmdTab = myCmdMgr.AddCommandTab(nToolbarId, title)

                    If Not oCmdTab Is Nothing Then

                        Dim tabBox As ICommandTabBox = oCmdTab.AddCommandTabBox()

                        ' In VB the number in an array declaration is the upper bound.
                        ' inMarkArray(8) therefore holds nine commands and inMarkArray2(1) holds
                        ' two.
                        Dim inMarkArray(8) As Integer
                        Dim inMarkType(8) As Integer

                        Dim inMarkArray2(1) As Integer
                        Dim inMarkType2(1) As Integer

                        If tabBox IsNot Nothing Then

                            ' The first call adds, in box order, iCmdItem1, 2, 3, 7, 8, 9, 4, 5
                            ' and 11, each with its text below the icon. Changing this order
                            ' changes the layout of the tab.
                            inMarkArray(0) = iCmdGroup.CommandID(iCmdItem1)
                            inMarkType(0) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(1) = iCmdGroup.CommandID(iCmdItem2)
                            inMarkType(1) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(2) = iCmdGroup.CommandID(iCmdItem3)
                            inMarkType(2) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(3) = iCmdGroup.CommandID(iCmdItem7)
                            inMarkType(3) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(4) = iCmdGroup.CommandID(iCmdItem8)
                            inMarkType(4) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(5) = iCmdGroup.CommandID(iCmdItem9)
                            inMarkType(5) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(6) = iCmdGroup.CommandID(iCmdItem4)
                            inMarkType(6) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(7) = iCmdGroup.CommandID(iCmdItem5)
                            inMarkType(7) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            inMarkArray(8) = iCmdGroup.CommandID(iCmdItem11)
                            inMarkType(8) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextBelow

                            tabBox.AddCommands(inMarkArray, inMarkType)    ' Add command to current row

                            'add separator
                            inMarkArray2(0) = iCmdGroup.CommandID(iCmdItem6)
                            ' iCmdItem6 (the PMPKEEPNRCAPTION item) and iCmdItem10 (the options
                            ' item) are shown with horizontal text, unlike the nine commands
                            ' before them.
                            inMarkType2(0) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal

                            inMarkArray2(1) = iCmdGroup.CommandID(iCmdItem10)
                            inMarkType2(1) = swCommandTabButtonTextDisplay_e.swCommandTabButton_TextHorizontal

                            ' Add Separator and command items to begining of second row
                            tabBox.AddCommands(inMarkArray2, inMarkType2)    ' Add command to current row
                            ' The separator is placed before iCmdItem6. It divides that item and
                            ' iCmdItem10 from the nine commands added first.
                            oCmdTab.AddSeparator(tabBox, iCmdGroup.CommandID(iCmdItem6))   ' Add separator to current column first row
                        End If
                    End If
                End If
            Next

            ' Right-click entries for drawings, one for each selection type. Arguments are
            ' document type, cookie, selection type, entry name, callback, enable-method name,
            ' hint and bitmap. Most share RMBCAPTION and CALLBACK_RMB_ADDSYMBOL and differ in the
            ' enable method, which decides per type whether the entry is offered.
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDIMENSIONS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBDIMCAPTION, RMBDIMTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelGTOLS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBGTOLCAPTION, RMBGTOLTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelNOTES, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBTEXTCAPTION, RMBTEXTTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelSFSYMBOLS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBSFCAPTION, RMBSFTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDATUMTAGS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBDATUMCAPTION, RMBDATUMTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDTMTARGS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBDATUMTARGETCAPTION, RMBDATUMTARGETTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelWELDS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBWELDCAPTION, RMBWELDTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelOLEITEMS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBOLECAPTION, RMBOLETIP, "")
            ' Block instances get two entries: the shared add-symbol one, and an edit entry with
            ' its own name, callback and enable method.
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelSUBSKETCHINST, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBPS_BLOCK_CAPTION, RMBBLOCKTIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelSUBSKETCHINST, RMBPSEDITCAPTION, CALLBACK_RMB_EDITSYMBOL, CALLBACK_RMB_EDITSYMBOL_ENABLE, RMBPSEDITTIP, "")
            ' Hole table axes call CALLBACK_RMB_ADDSYMBOL_HOLETABLE, and drawing views call
            ' CALLBACK_RMB_VIEWALIGN, each with its own caption.
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelHOLETABLEAXES, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL_HOLETABLE, RMBCAPTIONHOLETABLE, RMBHOLETABLETIP, "")
            SwApp.AddMenuPopupItem3(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDRAWINGVIEWS, RMBVIEWCAPTION, CALLBACK_RMB_VIEWALIGN, RMBVIEWCAPTIONUPDATE, RMBVIEWTIP, "")

            bAssembly = Nothing
        End Sub

        ''' <summary>
        ''' Undoes AddCommandMgr. Popup and menu entries are removed with arguments that mirror the
        ''' add calls one for one; then the bitmap handler is disposed and the group removed. The
        ''' whole body is one Try with an empty Catch, so a call that throws skips every later step
        ''' and shows no message.
        ''' </summary>
        Sub RemoveCommandMgr()
            Try
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDIMENSIONS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBDIMCAPTION, RMBDIMTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelGTOLS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBGTOLCAPTION, RMBGTOLTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelNOTES, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBTEXTCAPTION, RMBTEXTTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelSFSYMBOLS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBSFCAPTION, RMBSFTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDATUMTAGS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBDATUMCAPTION, RMBDATUMTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDTMTARGS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBDATUMTARGETCAPTION, RMBDATUMTARGETTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelWELDS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBWELDCAPTION, RMBWELDTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelOLEITEMS, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBOLECAPTION, RMBOLETIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelSUBSKETCHINST, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL, RMBPS_BLOCK_CAPTION, RMBBLOCKTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelSUBSKETCHINST, RMBPSEDITCAPTION, CALLBACK_RMB_EDITSYMBOL, CALLBACK_RMB_EDITSYMBOL_ENABLE, RMBPSEDITTIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelHOLETABLEAXES, RMBCAPTION, CALLBACK_RMB_ADDSYMBOL_HOLETABLE, RMBCAPTIONHOLETABLE, RMBHOLETABLETIP, "")
                SwApp.RemoveMenuPopupItem2(swDocumentTypes_e.swDocDRAWING, myCookie, swSelectType_e.swSelDRAWINGVIEWS, RMBVIEWCAPTION, CALLBACK_RMB_VIEWALIGN, RMBVIEWCAPTIONUPDATE, RMBVIEWTIP, "")

                Dim titleHelp As String = SwApp.GetLocalizedMenuName(6)
                Dim callbackHelp As String
                Dim commandMenubarHelp As String
                Dim callbackInfo As String
                Dim commandMenubarInfo As String

                ' Uses the same four document types as myToolbarArray, and rebuilds each entry
                ' name exactly as AddCommandMgr composed it.
                For Each nToolbarId As Integer In New Integer() {0, 1, 2, 3}
                    callbackHelp = CMDITEMHELPNAME & Global.Microsoft.VisualBasic.ChrW(9) & titleHelp
                    commandMenubarHelp = CALLBACK_HELP
                    SwApp.RemoveMenu(nToolbarId, callbackHelp, commandMenubarHelp)

                    callbackInfo = CMDITEMINFONAME & Global.Microsoft.VisualBasic.ChrW(9) & titleHelp
                    commandMenubarInfo = CALLBACK_ABOUT
                    SwApp.RemoveMenu(nToolbarId, callbackInfo, commandMenubarInfo)
                Next

                iBmp.Dispose()

                'remove current command group
                myCmdMgr.RemoveCommandGroup(mainCmdGroupID)
            Catch ex As Exception

            End Try
        End Sub

        'compare arrays
        Private Function MatchIDs(retrievedIDs() As Integer, validIDs() As Integer) As Boolean
            ' Compares the two ID lists as sorted copies, so order does not matter but duplicates
            ' do. Stored {2,0,1} against expected {0,1,2} sorts to equal lists and returns True.
            ' {0,1} fails on the count check, and {0,0,2} fails at index 1. Copying leaves the
            ' caller's arrays unsorted.
            Dim registeredIndices = New List(Of Integer)(retrievedIDs)
            Dim expectedIndices = New List(Of Integer)(validIDs)
            expectedIndices.Sort()
            registeredIndices.Sort()

            If expectedIndices.Count <> registeredIndices.Count Then
                Return False
            End If

            For it As Integer = 0 To expectedIndices.Count - 1
                If expectedIndices(it) <> registeredIndices(it) Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Creates the seven pages and initialises each with the application and this add-in.
        ''' ConnectToSW calls it after the event handlers are attached, and every command that opens
        ''' a page relies on it having run.
        ''' </summary>
        Private Function AddPMP() As Boolean
            _userPMPage = New UserPMPage
            _userPMPage.Init(iSwApp, Me)
            _userPMPageInsert = New UserPMPageInsert
            _userPMPageInsert.Init(iSwApp, Me)
            _userPMPageModel = New UserPMPageModel
            _userPMPageModel.Init(iSwApp, Me)
            _userPMPageModelInsert = New UserPMPageModelInsert
            _userPMPageModelInsert.Init(iSwApp, Me)
            _userPMPageEA = New UserPMPageEA
            _userPMPageEA.Init(iSwApp, Me)
            _userPMPageSearch = New UserPMPageSearch
            _userPMPageSearch.Init(iSwApp, Me)
            _userPMPageSearchModel = New UserPMPageSearchModel
            _userPMPageSearchModel.Init(iSwApp, Me)
        End Function

        ''' <summary>
        ''' Clears the page references set in AddPMP. The page commands need AddPMP again before
        ''' they can open a page.
        ''' </summary>
        Private Function RemovePMP() As Boolean

            _userPMPage = Nothing
            _userPMPageInsert = Nothing
            _userPMPageModel = Nothing
            _userPMPageModelInsert = Nothing
            _userPMPageEA = Nothing
            _userPMPageSearch = Nothing
            _userPMPageSearchModel = Nothing
        End Function

#End Region

#Region "Event Methods"

        ''' <summary>
        ''' Runs AttachSWEvents, then attaches a handler to every document already open, so
        ''' documents loaded before the add-in connected are covered too.
        ''' </summary>
        Public Sub AttachEventHandlers()
            AttachSWEvents()
            'Attach other event handlers
            AttachEventsToAllDocuments()
        End Sub

        ''' <summary>
        ''' Runs DetachSWEvents, then asks each registered document handler to detach. The keys are
        ''' copied to an array first, so the loop never enumerates the Hashtable itself and is not
        ''' disturbed if a handler's detach removes its own entry.
        ''' </summary>
        Public Sub DetachEventHandlers()
            DetachSWEvents()

            'Detach events from all documents
            Dim nCount As Integer
            Dim swModel As ModelDoc2

            Dim docHandler As DocumentEventHandler

            nCount = myHandlers.Count
            If nCount > 0 Then
                Dim oKeys(nCount - 1) As Object

                myHandlers.Keys.CopyTo(oKeys, 0)
                For Each swModel In oKeys
                    docHandler = CType(myHandlers.Item(swModel), DocumentEventHandler)
                    docHandler.DetachEventHandlers()
                    swModel = Nothing
                Next
            End If
        End Sub

        ''' <summary>
        ''' Walks the open documents through GetFirstDocument and GetNext and attaches a handler to
        ''' each one not yet in myHandlers. Repeated calls from the new-file and open notifications
        ''' therefore leave documents that already have a handler alone.
        ''' </summary>
        Public Sub AttachEventsToAllDocuments()
            Dim swModel As ModelDoc2
            swModel = CType(iSwApp.GetFirstDocument(), ModelDoc2)

            While Not swModel Is Nothing
                If Not myHandlers.Contains(swModel) Then
                    AttachModelDocEventHandler(swModel)
                End If
                swModel = CType(swModel.GetNext(), ModelDoc2)
            End While
        End Sub

        ''' <summary>
        ''' Returns False for Nothing. For a document not yet in myHandlers, it picks the handler
        ''' class by document type and initialises it with the application, this add-in and the
        ''' document. It then attaches the handler's events and records it under the document as
        ''' key, the key that the duplicate check and DetachModelEventHandler use.
        ''' </summary>
        Public Function AttachModelDocEventHandler(ByVal modDoc As ModelDoc2) As Boolean

            If modDoc Is Nothing Then
                Return False
            End If

            Dim docHandler As DocumentEventHandler = Nothing

            If Not myHandlers.Contains(modDoc) Then
                ' The IModelDoc2 cast makes GetType the document-type query, whose result is
                ' compared with swDocumentTypes_e values; it is not Object.GetType.
                Select Case CType(modDoc, IModelDoc2).GetType
                    Case swDocumentTypes_e.swDocPART
                        docHandler = New PartEventHandler()
                    Case swDocumentTypes_e.swDocASSEMBLY
                        docHandler = New AssemblyEventHandler()
                    Case swDocumentTypes_e.swDocDRAWING
                        docHandler = New DrawingEventHandler()
                End Select

                docHandler.Init(iSwApp, Me, modDoc)
                docHandler.AttachEventHandlers()

                myHandlers.Add(modDoc, docHandler)

            End If
        End Function

        ''' <summary>
        ''' Removes the document's entry from myHandlers. An exception from the lookup or the
        ''' removal is only written to the console.
        ''' </summary>
        Public Sub DetachModelEventHandler(ByVal modDoc As ModelDoc2)

            Dim docHandler As DocumentEventHandler
            Try

                docHandler = CType(myHandlers.Item(modDoc), DocumentEventHandler)
                myHandlers.Remove(modDoc)
                modDoc = Nothing

            Catch ex As Exception


                Console.WriteLine(ex.Message)

            End Try

        End Sub

        Public Function SldWorks_ActiveDocChangeNotify() As Integer
            Return 0
        End Function

        Public Function SldWorks_DocumentLoadNotify2(ByVal docTitle As String, ByVal docPath As String) As Integer

        End Function

        ''' <summary>
        ''' Re-scans all open documents so the newly created one gets a handler; documents already
        ''' in myHandlers are skipped.
        ''' </summary>
        Public Function SldWorks_FileNewNotify2(ByVal newDoc As Object, ByVal doctype As Integer, ByVal templateName As String) As Integer
            AttachEventsToAllDocuments()
        End Function

        Public Function SldWorks_ActiveModelDocChangeNotify() As Integer
            'The active model document has changed (either different doc was made active
            'or a new doc was created)

        End Function

        ''' <summary>
        ''' Same re-scan after a file is opened, so the opened document gets its handler.
        ''' </summary>
        Public Function SldWorks_FileOpenPostNotify(ByVal FileName As String) As Integer
            AttachEventsToAllDocuments()
        End Function

        ''' <summary>
        ''' Opens the search page that matches the active document: the drawing page for drawings,
        ''' the model page for parts and assemblies, and nothing for other documents.
        ''' </summary>
        Public Sub searchps()

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                _userPMPageSearch.Show(-1, -1)
            ElseIf cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) Then
                _userPMPageSearchModel.Show(-1, -1)
            End If
        End Sub

        ''' <summary>
        ''' Enable state for the search command: 1 for part, assembly or drawing documents, 0
        ''' otherwise. updatedeletepsEnable, updatetableEnable, alignallpstoggle, insertpsEnable and
        ''' PMPEnable use the same test and the same two values.
        ''' </summary>
        Public Function searchpsEnable() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' In drawings, flips OptKeepNr and writes the settings at once, so the choice persists
        ''' past the session. In other documents the click does nothing.
        ''' </summary>
        Public Sub KeepNrOption()

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                pruefsym.GetOptions.OptKeepNr = Not pruefsym.GetOptions.OptKeepNr
                pruefsym.GetOptions.writesettings()
            End If

        End Sub

        ''' <summary>
        ''' Returns 3 (shown pressed) while OptKeepNr is on and 1 while it is off. Parts and
        ''' assemblies get 0, and any other case falls through to the Integer default, which is also
        ''' 0.
        ''' </summary>
        Public Function KeepNrOptionEnable() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptKeepNr Then
                    Return 3
                Else
                    Return 1
                End If
            ElseIf cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) Then
                Return 0
            End If
        End Function

        Public Function updatedeletepsEnable() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' In drawings, removes the symbol block definitions from the active document through
        ''' DeletePS_BlockDefs. In parts and assemblies, removes the annotations through pruefsym.
        ''' Returns 0 in every case.
        ''' </summary>
        Public Function deleteps() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then

                cPruefsymbole.DeletePS_BlockDefs(iSwApp, iSwApp.ActiveDoc, False)
            ElseIf cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) Then
                pruefsym.DeletePSAnnotations()

            End If
            Return 0
        End Function

        ''' <summary>
        ''' Ends insert, edit and align modes before the table is rebuilt, so no mode stays active
        ''' across the update.
        ''' </summary>
        Public Sub updatetable()
            bInsertToggle = False
            bEditPS = False
            bAlignPS = False
            pruefsym.UpdateTableOnly()

        End Sub

        Public Function updatetableEnable() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Returns 3 (pressed) while bAlignPS is set and 1 otherwise in part, assembly and drawing
        ''' documents, and 0 elsewhere.
        ''' </summary>
        Public Function alignpstoggle() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If bAlignPS Then
                    Return 3
                Else
                    Return 1
                End If
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Toggles align mode and ends insert mode; switching align on also sets the status bar
        ''' text. bEditPS is left as it is.
        ''' </summary>
        Public Function alignps() As Integer

            bInsertToggle = False
            If bAlignPS = True Then
                'Cancel
                bAlignPS = False
            Else
                'Select PS = On
                SBPane.Text = SBPANEEDITPSTEXT
                bAlignPS = True
            End If
            Return 0

        End Function

        ''' <summary>
        ''' For drawings, activates each view of the current sheet in turn and runs
        ''' RMB_ViewalignPSsymbol on it, since that method works on the active view. It then
        ''' reactivates the view that was active before. Parts and assemblies align all annotations
        ''' through AlignPSAnnotation(Nothing). A missing document, sheet or view list ends the
        ''' method early with 0.
        ''' </summary>
        Public Function alignallps() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Dim mfd As ModelDoc2 = iSwApp.ActiveDoc
                Dim vname As String = ""
                If IsNothing(mfd) Then
                    Return 0
                End If
                Dim drw As DrawingDoc = CType(mfd, DrawingDoc)
                Dim drwv As View = CType(drw.ActiveDrawingView, View)
                If Not IsNothing(drwv) Then
                    vname = drwv.Name
                End If
                Dim currentsh As Sheet = CType(drw.GetCurrentSheet, Sheet)
                If IsNothing(currentsh) Then
                    Return 0
                End If
                Dim varr As Object = currentsh.GetViews
                If IsNothing(varr) Then
                    Return 0
                End If
                Dim i As Integer
                For i = 0 To UBound(varr)
                    Dim v As View = CType(varr(i), View)
                    Dim vnameA As String
                    ' Section views are activated by their GetUniqueName value and all other views
                    ' by GetName2.
                    If v.Type = swViewTypes_e.swDrawingSectionView Then
                        vnameA = v.GetUniqueName
                    Else
                        vnameA = v.GetName2
                    End If
                    ' A view that does not activate is skipped, because RMB_ViewalignPSsymbol
                    ' would otherwise act on whichever view is active.
                    If drw.ActivateView(vnameA) = True Then
                        RMB_ViewalignPSsymbol()
                    End If
                Next
                ' vname stays empty when no view was active at the start, and then no view is
                ' reactivated.
                If Not String.IsNullOrEmpty(vname) Then
                    drw.ActivateView(vname)
                End If
            Else
                If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) Then

                    pruefsym.AlignPSAnnotation(Nothing)

                End If
            End If
            Return 0
        End Function

        Public Function alignallpstoggle() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Only flips the auto-align flag that AutoAlignAllSymbols exposes; the click itself aligns
        ''' nothing.
        ''' </summary>
        Public Function autoalignallps() As Integer

            bAutoAlignAllPS = Not bAutoAlignAllPS
            Return 0
        End Function

        ''' <summary>
        ''' Returns 3 or 1 according to the flag in parts and assemblies. Drawings and other
        ''' documents get 0, so the command is disabled there.
        ''' </summary>
        Public Function autoalignallpstoggle() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) Then
                If bAutoAlignAllPS Then
                    Return 3
                Else
                    Return 1
                End If
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Edit mode is offered only in drawings: 3 while bEditPS is set, 1 otherwise, and 0 for
        ''' every other document.
        ''' </summary>
        Public Function editpstoggle() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If bEditPS Then
                    Return 3
                Else
                    Return 1
                End If
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Toggles edit mode and ends insert mode; switching edit on shows SBPANEEDITPSTEXT in the
        ''' status bar. bAlignPS is left as it is.
        ''' </summary>
        Public Function editps() As Integer

            bInsertToggle = False
            If bEditPS = True Then
                'Cancel
                bEditPS = False
            Else
                'Edit PS = On
                SBPane.Text = SBPANEEDITPSTEXT
                bEditPS = True
            End If
            Return 0

        End Function

        ''' <summary>
        ''' Shows the insert-only command pressed (3) while bInsertToggle is set, released (1)
        ''' otherwise, and disabled (0) outside part, assembly and drawing documents.
        ''' </summary>
        Public Function insertpsonlytoggle() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If bInsertToggle Then
                    Return 3
                Else
                    Return 1
                End If
            Else
                Return 0
            End If
        End Function

        Public Function insertpsEnable() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' Clears edit and align modes first, then toggles insert-only mode. Switching it on shows
        ''' SBPANEPSONLYTEXT in the status bar.
        ''' </summary>
        Public Function insertpsonly() As Integer

            bEditPS = False
            bAlignPS = False

            If bInsertToggle = True Then
                'Cancel
                bInsertToggle = False
            Else
                'Set PSBLock
                SBPane.Text = SBPANEPSONLYTEXT
                bInsertToggle = True
            End If
            Return 0

        End Function

        ''' <summary>
        ''' Enable method for a right-click entry: 1 in drawings while OptDim is set, otherwise 0.
        ''' The GTOL, text, surface finish, datum, datum target, weld, OLE and hole table variants
        ''' below follow the same pattern, each with its own option.
        ''' </summary>
        Public Function RMB_optionDimActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptDim Then
                    Return 1
                End If
            End If
            Return 0
        End Function

        Public Function RMB_optionGTOLActive() As Integer


            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptGTOL Then
                    Return 1
                End If
            End If
            Return 0
        End Function

        Public Function RMB_optionTextActive() As Integer


            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptText Then
                    Return 1
                End If
            End If
            Return 0
        End Function

        Public Function RMB_optionSurfaceFinishActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptSurfaceFinish Then
                    Return 1
                End If
            End If
            Return 0
        End Function

        Public Function RMB_optionDatumActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptDatum Then
                    Return 1
                End If
            End If

            Return 0
        End Function

        Public Function RMB_optionDatumTargetActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptDatumTarget Then
                    Return 1
                End If
            End If

            Return 0
        End Function

        Public Function RMB_optionWeldActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptWeld Then
                    Return 1
                End If
            End If

            Return 0
        End Function

        ''' <summary>
        ''' Returns 1 for drawings only while OptOle is set; parts, assemblies and a cleared option
        ''' give 0.
        ''' </summary>
        Public Function RMB_optionOLEActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptOle Then
                    Return 1
                End If
            End If
            Return 0
        End Function
        Public Function IsPSBlock() As Boolean
            Dim bresult = False
            Dim swModel As ModelDoc2 = iSwApp.ActiveDoc

            If Not swModel Is Nothing Then
                Dim swSelMgr As SelectionMgr = swModel.SelectionManager

                If swSelMgr.GetSelectedObjectCount2(-1) = 1 Then

                    Dim blockInstance As Object = swSelMgr.GetSelectedObject6(1, -1)

                    If Not blockInstance Is Nothing Then
                        If CType(blockInstance.GetName2(), String).IndexOf("@") = 0 Then
                            bresult = True
                        End If
                    End If
                End If
            End If
            Return bresult
        End Function

        ''' <summary>
        ''' Returns 1 for a selected block that IsPSBlock accepts in a drawing, and 4 (hidden) in
        ''' every other case, including other document types.
        ''' </summary>
        Public Function RMB_optionPSBlockActive() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If IsPSBlock() Then
                    Return 1
                End If
            End If
            Return 4

        End Function
        ''' <summary>
        ''' A block that IsPSBlock accepts gets 4 here, while RMB_optionPSBlockActive gives it 1, so
        ''' the two entries are never enabled together. Other selections in a drawing depend on
        ''' OptBlock.
        ''' </summary>
        Public Function RMB_optionBlockActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If IsPSBlock() Then
                    Return 4
                End If
                If pruefsym.GetOptions.OptBlock Then
                    Return 1
                End If
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Returns 1 in drawings while OptHoletable is set, otherwise 0.
        ''' </summary>
        Public Function RMB_optionHoleTableActive() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                If pruefsym.GetOptions.OptHoletable Then
                    Return 1
                End If
            End If
            Return 0
        End Function
        ''' <summary>
        ''' In a drawing, gathers the hole tables, then walks the drawing views and adds to the
        ''' selection each note whose text FindTableEntry finds in one of the tables. Select3 is
        ''' called with append True, so earlier selections stay and matches from all views build up
        ''' before symbols are inserted.
        ''' </summary>
        Public Function selectholetablenotes() As Boolean
            Dim swModel As ModelDoc2 = iSwApp.ActiveDoc
            If (Not swModel Is Nothing) AndAlso CType(swModel, IModelDoc2).GetType = swDocumentTypes_e.swDocDRAWING Then
                Dim holeTables As New Collection
                cPruefsymbole.GetHoleTables(CType(swModel, DrawingDoc), holeTables)
                ' GetFirstView returns the sheet itself, so the walk starts at the view after it,
                ' the first drawing view.
                Dim swView As View = CObj(swModel).GetFirstView()
                swView = swView.GetNextView()
                Dim swoNotesInView As Object
                Dim swSelMgr As SelectionMgr = swModel.SelectionManager
                While Not swView Is Nothing

                    swoNotesInView = swView.GetNotes
                    Dim swSelDataPNo As SelectData = swSelMgr.CreateSelectData()
                    Dim swAnnotationInView As Annotation
                    ' A view without notes gives Nothing.
                    If Not IsNothing(swoNotesInView) Then
                        For Each swNoteInView As Note In swoNotesInView
                            swAnnotationInView = swNoteInView.GetAnnotation()
                            ' A non-empty result means the note text matched an entry in one of
                            ' the gathered hole tables.
                            If cPruefsymbole.FindTableEntry(swNoteInView.GetText(), holeTables) <> "" Then
                                swSelDataPNo = swSelMgr.CreateSelectData()
                                swSelDataPNo.View = swView
                                If Not swAnnotationInView Is Nothing Then
                                    swAnnotationInView.Select3(True, swSelDataPNo)
                                End If
                            End If
                        Next
                    End If
                    swView = swView.GetNextView()
                End While
            End If

        End Function
        ''' <summary>
        ''' Selects the matching hole-table notes and then inserts symbols, but only when insert,
        ''' edit and align modes are all off. Returns 0 either way.
        ''' </summary>
        Public Function RMB_addsymbol_HoleTable() As Integer
            Dim iresult As Integer = 0
            If Not bInsertToggle AndAlso Not bEditPS AndAlso Not bAlignPS Then
                selectholetablenotes()
                pruefsym.InsertPruefsymbolOnly()

            End If
            Return iresult

        End Function

        ''' <summary>
        ''' Enable method for the drawing-view entry; it returns 1 in every case.
        ''' </summary>
        Public Function RMB_ViewalignPSsymbolActive() As Integer

            Return 1
        End Function
        ''' <summary>
        ''' Clears the selection and selects every block instance in the active view's sketch whose
        ''' name starts with PSBLOCKNAME, then passes that selection to RMB_alignPSsymbol. bAlignPS
        ''' and bActiveAlignPS are raised only while the blocks are being selected, and both are
        ''' lowered before the alignment runs.
        ''' </summary>
        Public Function RMB_ViewalignPSsymbol() As Integer

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Dim swDrg As DrawingDoc = iSwApp.ActiveDoc
                If Not swDrg Is Nothing Then
                    Dim swView As View = swDrg.ActiveDrawingView
                    If Not IsNothing(swView) Then
                        Dim oSketch As Sketch = swView.GetSketch
                        If Not IsNothing(oSketch) Then
                            Dim oBlocks As Object = oSketch.GetSketchBlockInstances
                            If Not IsNothing(oBlocks) Then
                                bAlignPS = True
                                bActiveAlignPS = True
                                CObj(swDrg).ClearSelection2(False)
                                For Each oBlock As SketchBlockInstance In oBlocks
                                    ' Compares the first four characters of the instance name with
                                    ' PSBLOCKNAME; RMB_alignPSsymbol filters its selection with
                                    ' the same test.
                                    If oBlock.Name.Substring(0, 4) = PSBLOCKNAME Then

                                        oBlock.Select(True, Nothing)
                                    End If

                                Next

                                bAlignPS = False
                                bActiveAlignPS = False


                                RMB_alignPSsymbol()


                            End If
                        End If
                    End If
                End If
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Moves each selected symbol block next to the item it belongs to. The balloon file is
        ''' resolved first. Each selected block whose name has the PSBLOCKNAME prefix is collected,
        ''' and its stored key is looked up through GetItemPos. A position and angle are computed
        ''' for the item's type from the current align options, and SetBlockSWX places the block
        ''' there at scale 1. bActiveAlignPS is set while this runs.
        ''' </summary>
        Public Function RMB_alignPSsymbol() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Dim oblockinst As SketchBlockInstance
                Dim oblockinstselection As New Microsoft.VisualBasic.Collection
                bInsertToggle = False
                bEditPS = False
                bActiveAlignPS = True
                Try
                    Dim i As Integer
                    Dim e As String = ""
                    Dim bfn As String = ""
                    Dim ln As String = ""
                    ' On failure, shows the returned message e, or SC_PLEASE_START_AGAIN when e is
                    ' empty, and skips the alignment. A GoTo out of the Try still runs Finally,
                    ' which clears bActiveAlignPS.
                    If Not cPruefsymbole.GetBalloonFilename(pruefsym.GetOptions.OptDataFolder, pruefsym.GetOptions.OptBalloonType, bfn, ln, e) Then
                        If Not String.IsNullOrEmpty(e) Then
                            iSwApp.SendMsgToUser2(e, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                        Else
                            iSwApp.SendMsgToUser2(SC_PLEASE_START_AGAIN, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
                        End If
                        GoTo aps_end
                    End If
                    oblockinstselection.Clear()
                    Dim SwSelMgr As SelectionMgr
                    Dim SwModel As ModelDoc2
                    SwModel = iSwApp.ActiveDoc
                    If SwModel Is Nothing Then
                        GoTo aps_end
                    End If
                    SwSelMgr = SwModel.SelectionManager
                    ' Selection indexes start at 1; the -1 mark argument counts and reads selected
                    ' objects regardless of their mark.
                    For i = 1 To SwSelMgr.GetSelectedObjectCount2(-1)
                        If SwSelMgr.GetSelectedObjectType3(i, -1) = swSelectType_e.swSelSUBSKETCHINST Then
                            oblockinst = SwSelMgr.GetSelectedObject6(i, -1)
                            If oblockinst.Name.Substring(0, 4) = PSBLOCKNAME Then
                                oblockinstselection.Add(oblockinst, Nothing, Nothing, Nothing)
                            End If
                        End If

                    Next i

                    For Each oblockinst In oblockinstselection
                        ' A Nothing entry ends the whole method through aps_end, rather than
                        ' skipping just that block.
                        If oblockinst Is Nothing Then
                            GoTo aps_end
                        End If

                        Dim v As ITEMTYPE = ITEMTYPE.UNKNOWN
                        ' The key is normalised before the lookup: "@" is removed, line feeds
                        ' become tabs and carriage returns become "___". For example, "A@B"
                        ' followed by CR, LF and "C" becomes "AB", CR, tab, "C", and then "AB___",
                        ' tab, "C". GetItemPos returns the matching item and sets v to its type.
                        Dim bn As String = oblockinst.GetAttributeValue(RANDOMNRPROP)
                        bn = bn.Replace("@", "")
                        bn = bn.Replace(vbLf, Global.Microsoft.VisualBasic.ChrW(9))
                        bn = bn.Replace(vbCr, "___")
                        Dim o As Object = Nothing
                        ' A block with an empty key, or with an item GetItemPos cannot find, is
                        ' skipped and keeps its place.
                        If bn <> "" Then
                            o = pruefsym.GetItemPos(bn, v)
                            If o Is Nothing Then
                                Continue For
                            End If
                        Else
                            ' So does a block without an item key: no position is computed for it.
                            Continue For
                        End If


                        Dim px As Double, py As Double, pz As Double, pa As Double
                        ' Each item type has its own GetPos routine, fed the align, scale, balloon
                        ' type, rotation and offset options. Each routine writes x, y, z and angle
                        ' into px, py, pz and pa. The BLOCK case takes the document instead of the
                        ' two offsets.
                        Select Case v
                            Case ITEMTYPE.DIMENSION
                                Dim dimension1 As DisplayDimension = CType(o, DisplayDimension)

                                ' Dimensions pass their own Inspection flag as the second argument
                                ' and Nothing as the last.
                                CProcessDocument.GetPosForTEXT(dimension1.GetAnnotation, dimension1.Inspection,
                                                                                    pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec, pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, pruefsym.GetOptions.OptAlignXOffset, pruefsym.GetOptions.OptAlignYOffset, px, py, pz, pa, Nothing)
                            Case ITEMTYPE.GTOL
                                Dim tmpGtol As Gtol = CType(o, Gtol)
                                CProcessDocument.GetPosForGTOL(tmpGtol, pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec, pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, pruefsym.GetOptions.OptAlignXOffset, pruefsym.GetOptions.OptAlignYOffset, px, py, pz, pa)


                            Case ITEMTYPE.TEXT
                                Dim tmpNote As Note = CType(o, Note)
                                ' Notes use the same routine as dimensions, with False in place of
                                ' the Inspection flag.
                                CProcessDocument.GetPosForTEXT(tmpNote.GetAnnotation, False,
                                                                                    pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec, pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, pruefsym.GetOptions.OptAlignXOffset, pruefsym.GetOptions.OptAlignYOffset, px, py, pz, pa, Nothing)
                            Case ITEMTYPE.SF

                                Dim sfSymbol As SFSymbol = CType(o, SFSymbol)
                                CProcessDocument.GetPosForSF(sfSymbol, pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec, pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, pruefsym.GetOptions.OptAlignXOffset, pruefsym.GetOptions.OptAlignYOffset, px, py, pz, pa)

                            Case ITEMTYPE.DATUM
                                Dim cDatum As DatumTag = CType(o, DatumTag)
                                CProcessDocument.GetPosForDatum(cDatum, pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec, pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, pruefsym.GetOptions.OptAlignXOffset, pruefsym.GetOptions.OptAlignYOffset, px, py, pz, pa)
                            Case ITEMTYPE.DATUMTARGET
                                Dim tmpDatumTarget As DatumTargetSym = CType(o, DatumTargetSym)
                                CProcessDocument.GetPosForDatumTarget(tmpDatumTarget, pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec, pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, pruefsym.GetOptions.OptAlignXOffset, pruefsym.GetOptions.OptAlignYOffset, px, py, pz, pa)
                            Case ITEMTYPE.WELD
                                Dim swWeldSymbol As SolidWorks.Interop.sldworks.WeldSymbol = CType(o, SolidWorks.Interop.sldworks.WeldSymbol)
                                CProcessDocument.GetPosForWeld(swWeldSymbol, pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec, pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, pruefsym.GetOptions.OptAlignXOffset, pruefsym.GetOptions.OptAlignYOffset, px, py, pz, pa)

                            Case ITEMTYPE.BLOCK
                                Dim swBlockInst As SketchBlockInstance = CType(o, SketchBlockInstance)
                                ' swModel here is the SwModel declared above, because VB names are
                                ' not case-sensitive.
                                CProcessDocument.GetPosForBlock(swModel, swBlockInst, pruefsym.GetOptions.OptPSAlign, pruefsym.GetOptions.OptBlockScaleDec,
                                                                                    pruefsym.GetOptions.OptBalloonType, pruefsym.GetOptions.OptPSRotate, px, py, pz, pa)
                        End Select

                        ' Places the symbol block at the computed point and angle, at scale 1.0,
                        ' using the balloon file bfn found at the start.
                        pruefsym.SetBlockSWX(swModel, oblockinst, px, py, pz, 1.0, pa, bfn)



                    Next


                Catch ex As Exception
                Finally
                    ' Runs on every exit from the Try, including the GoTo jumps and exceptions the
                    ' empty Catch absorbs.
                    bActiveAlignPS = False

                End Try
            End If
aps_end:
            Return 0
        End Function

        ''' <summary>
        ''' In a drawing, clears insert and align modes and opens the EA page for the single
        ''' selected block instance. bActiveEditPS is set for the call and cleared on each return
        ''' path: no active document, a selection count other than 1, an empty selection, or after
        ''' Show returns.
        ''' </summary>
        Public Function RMB_EditPSsymbol() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                bInsertToggle = False
                bAlignPS = False
                bActiveEditPS = True
                Dim SwModel As ModelDoc2 = iSwApp.ActiveDoc
                If SwModel Is Nothing Then
                    bActiveEditPS = False
                    Return 0
                End If
                Dim SwSelMgr As SelectionMgr = SwModel.SelectionManager
                If SwSelMgr.GetSelectedObjectCount2(-1) <> 1 Then
                    bActiveEditPS = False
                    Return 0
                End If

                Dim swBlockInst As SketchBlockInstance = SwSelMgr.GetSelectedObject6(1, -1)
                If swBlockInst Is Nothing Then
                    bActiveEditPS = False
                    Return 0
                End If

                _userPMPageEA.Show(swBlockInst)


                bActiveEditPS = False

            End If
            Return 0
        End Function

        ''' <summary>
        ''' Right-click add-symbol callback. It inserts symbols only when insert, edit and align
        ''' modes are all off, otherwise it does nothing, and it returns 0 either way.
        ''' </summary>
        Public Function RMB_addsymbol() As Integer
            Dim iresult As Integer = 0
            If Not bInsertToggle AndAlso Not bEditPS AndAlso Not bAlignPS Then


                pruefsym.InsertPruefsymbolOnly()

            End If
            Return iresult
        End Function

        ''' <summary>
        ''' Ends all three modes, then starts insertion for the active document type. Drawings
        ''' either open the insert page or insert at once; parts and assemblies open the model
        ''' insert page. Any exception is shown with the IPS_ERROR prefix.
        ''' </summary>
        Public Function insertps() As Integer

            bInsertToggle = False
            bEditPS = False
            bAlignPS = False

            Try
                If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then


                    ' = binds tighter than And, so this reads OptProcessViews And (OptAllSheets =
                    ' 0). The page opens when views are processed and OptAllSheets is 0; otherwise
                    ' symbols are inserted directly with Nothing as the argument.
                    If pruefsym.GetOptions.OptProcessViews And pruefsym.GetOptions.OptAllSheets = 0 Then
                        _userPMPageInsert.Show()
                    Else
                        pruefsym.InsertPruefsymbole(Nothing)
                    End If
                ElseIf cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) Then
                    ' The model insert page is given the document type, part or assembly, of the
                    ' active document.
                    Dim swModel As ModelDoc2 = CType(Me.iSwApp.ActiveDoc, ModelDoc2)
                    _userPMPageModelInsert.Show(CType(CType(swModel, IModelDoc2).GetType, swDocumentTypes_e))

                End If

            Catch ex As Exception
                iSwApp.SendMsgToUser2(IPS_ERROR & ex.Message, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End Try

            Return 0
        End Function

        ''' <summary>
        ''' Opens _userPMPage for drawings and _userPMPageModel for parts and assemblies; other
        ''' documents get nothing.
        ''' </summary>
        Public Sub ShowPMP()

            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                _userPMPage.Show()
            ElseIf cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY) Then
                _userPMPageModel.Show()
            End If

        End Sub

        Public Function PMPEnable() As Integer
            If cPruefsymbole.IsValidDocumentType(iSwApp, swDocTemplateTypes_e.swDocTemplateTypePART Or swDocTemplateTypes_e.swDocTemplateTypeASSEMBLY Or swDocTemplateTypes_e.swDocTemplateTypeDRAWING) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        ''' <summary>
        ''' GetDirectoryName returns the add-in folder without a trailing separator, so HELPFILE is
        ''' appended as is and has to carry its own. Process.Start opens the file with its
        ''' associated program; a missing file or program is reported to the user.
        ''' </summary>
        Public Sub ShowHelp()
            Dim c As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location) & HELPFILE
            Try
                Process.Start(c) ' Wenn du das pdf-File darstellen willst.
            Catch ex As Exception
                iSwApp.SendMsgToUser2(ex.Message, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End Try

        End Sub

        ''' <summary>
        ''' ShowLicense fills mylic; when it stays empty, no message is shown.
        ''' </summary>
        Public Sub showabout()

            Dim mylic As String = ""
            pruefsym.ShowLicense(mylic)
            If mylic <> "" Then
                iSwApp.SendMsgToUser2(mylic, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
            End If
        End Sub

#End Region

    End Class
End Namespace
