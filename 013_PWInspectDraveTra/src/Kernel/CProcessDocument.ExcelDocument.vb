' Drives an export of the active SolidWorks document to an Excel workbook, a second exporter
' (CWordDocument, fed from the Access settings) and a cQDAS target, and holds the Excel wrapper
' used for it. StartExport is compiled only when OTHER_VARIANT is defined. It resolves the output
' folder and builds each enabled exporter. It then runs the sheet or model transfer, saves, shows
' the result texts in the add-in status bar and closes the exporters. CExcelDocument keeps the
' Excel application, workbook and sheet as fields: CloseAll releases them in that reverse order,
' and SaveWorkbook writes the book under the derived target name or in place.
Imports System.Runtime.InteropServices
Imports DraveTraLibrary
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument
    ''' <summary>
    ''' Optional add-in whose status bar pane receives the combined result text at the end of
    ''' StartExport; when it is Nothing, no text is shown.
    ''' </summary>
    Private m_StatusBarAddin As SwAddin
    ''' <summary>
    ''' Created only when the XML option is set; StartExport sets it back to Nothing at the end of
    ''' the run.
    ''' </summary>
    Private m_XmlExport As cQDAS
    ''' <summary>
    ''' StartExport sets this to False before it decides whether to ask about selected dimensions.
    ''' </summary>
    Private m_bDataTransferred As Boolean               'zeigt an ob ein Datenübertrag (Bemaßung in Tabelle) durchgeführt wurde


#If OTHER_VARIANT Then
    ''' <summary>
    ''' Hauptfunktion: Starten der Exports
    ''' </summary>
Private Sub StartExport()

        'Pfad der Zeichnung
        Dim drawingPath As String
        'Pfad für die exportierten Dateien
        Dim outputPath As String
        Dim interactiveMode As Boolean
        Dim allSheetsSinglePlan As Boolean
        Dim exportOption As Boolean
        Dim excelDataSearch, accessDataSearch, xmlDataSearch As String
        Dim doSelected As Boolean

        'Pfad des Dokumentes
        drawingPath = w5YmbOeHSK().GetPathName

        'Pfad des Dokumentes validieren
        If drawingPath = "" Then
            ' An unsaved document has no path, so no output file name could be derived from it.
            Throw New Exception(MSGTXTSAVEDRW)
        End If

        If rxGm5a1PSq().OutputPathEqualDrawingPath Then
            'Dokumenten-Pfad als Exportpfad für die exportierten Dateien verwenden
            outputPath = System.IO.Path.GetDirectoryName(drawingPath)
        Else
            'Ausgabepfad aus der Definitionsdatei verwenden
            outputPath = rxGm5a1PSq().OutputPath
        End If

        'Ausgabepfad validieren
        If System.IO.Directory.Exists(outputPath) = False Then
            Throw New Exception(ERROR_OUTPUT_PATH_NOT_EXISTS)
        End If

        'exportierte Sheetnummern
        Dim anzahlSheetsToExport As Integer
        ' Defaults are one sheet and no combined plan; only a drawing can change them below.
        anzahlSheetsToExport = 1
        allSheetsSinglePlan = False

        ' Type 3 is handled as a drawing, since it is cast to DrawingDoc. Example: a 4-sheet
        ' drawing with the single-plan setting and cs2tIW1bG5 off gives 4 sheets and
        ' allSheetsSinglePlan True. With cs2tIW1bG5 on, the count stays 4 but the flag is False.
        ' Any other setting drops the count back to 1.
        If EN7miWqYMQ() = 3 Then
            'Blattnummer aller Seiten
            anzahlSheetsToExport = CType(w5YmbOeHSK(), SolidWorks.Interop.sldworks.DrawingDoc).GetSheetCount
            allSheetsSinglePlan = (rxGm5a1PSq().AUy0aviYyf = ALLSHEETSTYPE.ALL_SHEETS_SINGLE_INSPECTIONPLAN) _
                        And (rxGm5a1PSq().cs2tIW1bG5 = False) _
                        And (anzahlSheetsToExport > 1)
            If rxGm5a1PSq().AUy0aviYyf <> ALLSHEETSTYPE.ALL_SHEETS_SINGLE_INSPECTIONPLAN Then
                anzahlSheetsToExport = 1
            End If
        End If

        ' Holds only when cs2tIW1bG5 is off and VKW8aI9PEF is set; it is passed to both document
        ' exporters.
        exportOption = (rxGm5a1PSq().cs2tIW1bG5 = False) AndAlso rxGm5a1PSq().VKW8aI9PEF

        If rxGm5a1PSq().Excel Then
            excelDataSearch = CDlgOptionsFileformatDef.ResolveAll(w5YmbOeHSK(), rxGm5a1PSq().ExcelDataSearch, True)
            ' The target stem is the drawing file name without extension, placed in outputPath;
            ' the resolved data-search text is appended to it by the constructor.
            m_ExcelExport = New CExcelDocument(Me, rxGm5a1PSq().ExcelTemplate,
                               rxGm5a1PSq().SWDim, excelDataSearch, System.IO.Path.Combine(outputPath, System.IO.Path.GetFileNameWithoutExtension(drawingPath)), exportOption,
                               rxGm5a1PSq().ExcelDialog, rxGm5a1PSq().ClearFields)

            ' These two calls run in this order on the new exporter. The second receives the
            ' document, the combined-plan flag and the Excel annotation-id and test-method fields.
            m_ExcelExport.W3DWCa5lNU()
            m_ExcelExport.MxNW2snXqU(w5YmbOeHSK(), allSheetsSinglePlan, m_ExcelAnnotationIds, m_ExcelTestMethods)
        End If

        If rxGm5a1PSq().Access Then
            accessDataSearch = CDlgOptionsFileformatDef.ResolveAll(w5YmbOeHSK(), rxGm5a1PSq().AccessDataSearch, True)
            ' Built like the Excel exporter but with the Access template and data search; it still
            ' receives the ExcelDialog setting.
            m_WordExport = New CProcessDocument.CWordDocument(Me, rxGm5a1PSq().AccessTemplate,
                               rxGm5a1PSq().SWDim, accessDataSearch, System.IO.Path.Combine(outputPath, System.IO.Path.GetFileNameWithoutExtension(drawingPath)), exportOption,
                               rxGm5a1PSq().ExcelDialog, rxGm5a1PSq().ClearFields)

            m_WordExport.sb8WMdE4ii()
            m_WordExport.AMsWhd44Pw(w5YmbOeHSK(), allSheetsSinglePlan, m_WordAnnotationIds, m_WordTestMethods)
        End If

        If rxGm5a1PSq().XML Then
            xmlDataSearch = CDlgOptionsFileformatDef.ResolveAll(w5YmbOeHSK(), rxGm5a1PSq().XMLDataSearch, True)

            ' cQDAS gets the resolved pattern and the plain output folder, not the drawing-based
            ' file stem.
            m_XmlExport = New cQDAS(xmlDataSearch, outputPath)
        End If

        m_bDataTransferred = False
        doSelected = False

        ' With cs2tIW1bG5 set, the selected dimensions are used without asking. Otherwise the
        ' dialog appears only when V3uTd3sN5h() is true and m_bQuiet is False.
        If rxGm5a1PSq().cs2tIW1bG5 Then
            doSelected = True
        ElseIf V3uTd3sN5h() And (m_bDataTransferred = False) And (m_bQuiet = False) Then
            Dim dlgDoSelected As New DialogDoSelected
            If dlgDoSelected.ShowDialog = DialogResult.OK Then
                doSelected = True
            Else
                doSelected = False
            End If
        Else
            doSelected = False
        End If

        ' The run is interactive unless bDylg0YPZmbFbuYVin is set; the value goes to both transfer
        ' routines.
        interactiveMode = Not (rxGm5a1PSq().bDylg0YPZmbFbuYVin)

        If EN7miWqYMQ() = 3 Then
            Dim currentDrawing As SolidWorks.Interop.sldworks.DrawingDoc
            Dim currentLayer As String
            currentDrawing = CType(w5YmbOeHSK(), SolidWorks.Interop.sldworks.DrawingDoc)
            currentLayer = ETtTDhatdB(currentDrawing, rxGm5a1PSq().FeatureItems, rxGm5a1PSq().FeatureLayer)

            Dim applySelectionFilter As Boolean
            ' The selection-filter state is saved and switched off around the sheet transfer, then
            ' restored. The layer string from ETtTDhatdB is made current again after the transfer.
            applySelectionFilter = xJEm9HuqM4().GetApplySelectionFilter

            xJEm9HuqM4().SetApplySelectionFilter(False)

            T6UTGWgsve(allSheetsSinglePlan, anzahlSheetsToExport, doSelected, interactiveMode)

            currentDrawing.SetCurrentLayer(currentLayer)

            xJEm9HuqM4().SetApplySelectionFilter(applySelectionFilter)

            'Layer wieder auf den ursprünglichen Layer zurücksetzen
            currentDrawing.SetCurrentLayer(currentLayer)
        Else
            ' Documents that are not drawings take this single transfer path with no sheet count.
            JJWTWTnmHr(doSelected, interactiveMode)
        End If

        w5YmbOeHSK().WindowRedraw()

        Dim ExcelPath_WBuffer As String
        Dim AccessPath_WBuffer As String
        Dim PPPath_WBuffer As String
        Dim bExcelError As Boolean
        ExcelPath_WBuffer = ""
        AccessPath_WBuffer = ""
        PPPath_WBuffer = ""
        bExcelError = False

        If rxGm5a1PSq().Excel Then
            If rxGm5a1PSq().cs2tIW1bG5 = False Then
                Dim excelWindow As IntPtr
                ' Excel is brought to the front only outside cs2tIW1bG5 mode, and only if a window
                ' of class XLMAIN is found.
                excelWindow = m_ExcelExport.GetExcelWindow()
                If excelWindow <> IntPtr.Zero Then
                    CExcelDocument.SetForegroundWindow(excelWindow)
                End If
            End If

            Dim updatedCount As Integer
            updatedCount = 0

            If EN7miWqYMQ() = 3 Then
                Dim currentDrawing As SolidWorks.Interop.sldworks.DrawingDoc
                currentDrawing = CType(w5YmbOeHSK(), SolidWorks.Interop.sldworks.DrawingDoc)
                ' The count from lWYT352JCo (drawing) or JExTjiOZDc (other types) decides whether
                ' the warning below appears.
                updatedCount = lWYT352JCo(currentDrawing)
            Else
                updatedCount = JExTjiOZDc(w5YmbOeHSK())
            End If

            ' The warning appears only when m_bQuiet is False and at least one item was counted.
            If (m_bQuiet = False) And (updatedCount > 0) Then
                xJEm9HuqM4().SendMsgToUser2(ERRORUPDATEPROPINEXCEL & vbNewLine & m_ExcelExport.ExportFileName, swMessageBoxIcon_e.swMbWarning, swMessageBoxBtn_e.swMbOk)
            End If

            'Excel speichern
            bExcelError = m_ExcelExport.SaveWorkbook(ExcelPath_WBuffer)

            ' SaveWorkbook returns True on success. The stop message therefore appears only for a
            ' failed save, when the buffer holds the target name plus ERRORMSG.
            If (m_bQuiet = False) AndAlso ((bExcelError = False) And (ExcelPath_WBuffer <> "")) Then
                xJEm9HuqM4().SendMsgToUser2(ERRORSAVEDOCUMENT & vbNewLine & ExcelPath_WBuffer, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If

        End If

        If rxGm5a1PSq().Access Then
            If rxGm5a1PSq().cs2tIW1bG5 = False Then
                Dim accessWindow As IntPtr
                accessWindow = m_WordExport.gLuWFVVP6S()
                If accessWindow <> IntPtr.Zero Then
                    CProcessDocument.CWordDocument.OaUW4Ziu8o(accessWindow)
                End If
            End If

            ' These two calls run on the document before the second exporter saves; its save
            ' result reuses bExcelError.
            zRvT6FPduL(w5YmbOeHSK())
            eFlTyfZwD0(w5YmbOeHSK())

            bExcelError = m_WordExport.Fq9W83VUhV(AccessPath_WBuffer)

            If (m_bQuiet = False) AndAlso ((bExcelError = False) And (AccessPath_WBuffer <> "")) Then
                xJEm9HuqM4().SendMsgToUser2(ERRORSAVEDOCUMENT & vbNewLine & AccessPath_WBuffer, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If

        End If

        ' The status text is MSGPRUEFPLAN plus the Excel text, trimmed, then a space and the
        ' second exporter's text. With neither export, both buffers are empty and the result is
        ' the trimmed MSGPRUEFPLAN followed by one space.
        PPPath_WBuffer = MSGPRUEFPLAN & ExcelPath_WBuffer
        PPPath_WBuffer = PPPath_WBuffer.Trim()
        PPPath_WBuffer = PPPath_WBuffer & " " & AccessPath_WBuffer

        If IsNothing(m_StatusBarAddin) = False Then
            m_StatusBarAddin.SBPane.Text = PPPath_WBuffer
        End If

        'Objekte schließen
        If IsNothing(m_ExcelExport) = False Then
            ' m_bQuiet decides whether the workbook and Excel are closed without saving.
            ' Resetting the fields to Nothing means the next run creates new exporters.
            m_ExcelExport.CloseAll(m_bQuiet)
            m_ExcelExport = Nothing
        End If

        If IsNothing(m_WordExport) = False Then
            ' Closed with the same quiet flag as the Excel exporter.
            m_WordExport.rIfWKEdm6H(m_bQuiet)
            m_WordExport = Nothing
        End If

        ' The cQDAS object has no close call here; only the reference is dropped.
        If IsNothing(m_XmlExport) = False Then
            m_XmlExport = Nothing
        End If

    End Sub
#End If


    Partial Private Class CExcelDocument
        Private ReadOnly parentDocument As CProcessDocument = Nothing
        ''' <summary>
        ''' xlApp is declared as Object, so DisplayAlerts, Quit and Application.Interactive on it
        ''' are late-bound, while the book and sheet are typed interop objects.
        ''' </summary>
        Private xlApp As Object = Nothing
        Private xlSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Private xlBook As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Private ReadOnly exportOptionFlag As Boolean = False
        Private ReadOnly officeOptionValues As COfficeOptions = New COfficeOptions()
        Private ReadOnly templatePath As String = ""
        Private ReadOnly targetFileName As String = ""
        ''' <summary>
        ''' When True, SaveWorkbook saves the open book in place instead of calling SaveAs with the
        ''' target name.
        ''' </summary>
        Private saveInPlace As Boolean = False
        Private exportMode As Integer = 2
        Private ReadOnly showExcelDialog As Boolean = True
        Private ReadOnly clearFieldValues As Boolean = True

        ''' <summary>
        ''' GetExcelWindow passes Nothing for the title, so any top-level window of class XLMAIN
        ''' matches; IntPtr.Zero means none was found.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="FindWindow", SetLastError:=True)>
        Private Shared Function FindWindow(ByVal p0 As String, ByVal p1 As String) As IntPtr
        End Function

        ''' <summary>
        ''' Shared and public so StartExport can call it with the handle from GetExcelWindow.
        ''' </summary>
        <DllImport("user32.dll", EntryPoint:="SetForegroundWindow")>
        Public Shared Function SetForegroundWindow(ByVal p0 As IntPtr) As Boolean
        End Function

        Public ReadOnly Property ExportFileName As String
            Get
                Return targetFileName
            End Get
        End Property

        Public ReadOnly Property Sheet As Microsoft.Office.Interop.Excel.Worksheet
            Get
                Return xlSheet
            End Get
        End Property

        Public ReadOnly Property Book As Microsoft.Office.Interop.Excel.Workbook
            Get
                Return xlBook
            End Get
        End Property

        Public ReadOnly Property OfficeOptions As COfficeOptions
            Get
                Return officeOptionValues
            End Get
        End Property

        Public Sub New(ByVal parent As CProcessDocument, ByVal template As String, ByVal swDimPath As String, ByVal dataSearch As String,
                           ByVal outputPath As String, ByVal exportOption As Boolean, ByVal showDialog As Boolean, ByVal clearFields As Boolean)
            parentDocument = parent
            ' An empty template falls back to TXTXLSTEMPLATE inside the swDimPath folder.
            If template = "" Then

                templatePath = System.IO.Path.Combine(swDimPath, TXTXLSTEMPLATE)

            Else
                templatePath = template
            End If

            ' The parts are joined with "_" and no path separator. For example, "C:\Out\Part" and
            ' "4711" give "C:\Out\Part_4711".
            targetFileName = outputPath & "_" & dataSearch
            exportOptionFlag = exportOption
            showExcelDialog = showDialog
            clearFieldValues = clearFields
        End Sub

        ''' <summary>
        ''' Schliesen aller COM-Objekte, optional ohne Speichern
        ''' </summary>
Public Sub CloseAll(ByVal closeWithoutSaving As Boolean)
            ' Each reference is set to Nothing after release, so a second call finds nothing left
            ' to release.
            If IsNothing(xlSheet) = False Then
                If System.Runtime.InteropServices.Marshal.IsComObject(xlSheet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlSheet)
                xlSheet = Nothing
            End If

            If IsNothing(xlBook) = False Then
                ' The book is closed only when discarding, with alerts off so Excel does not ask
                ' to save. Otherwise it stays open in Excel and only the reference is released.
                If closeWithoutSaving = True Then
                    xlApp.DisplayAlerts = False
                    xlBook.Close()
                    xlApp.DisplayAlerts = True
                End If

                If System.Runtime.InteropServices.Marshal.IsComObject(xlBook) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlBook)
                xlBook = Nothing
            End If

            If IsNothing(xlApp) = False Then
                If closeWithoutSaving = True Then
                    xlApp.DisplayAlerts = False

                    xlApp.Quit()

                    xlApp.DisplayAlerts = True
                End If
                ' Interactive is switched back on in both cases before the application reference
                ' is released.
                xlApp.Application.Interactive = True
                If System.Runtime.InteropServices.Marshal.IsComObject(xlApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(xlApp)
                xlApp = Nothing

            End If

            ' Two collect-and-wait passes: the first finalizes the released wrappers, and the
            ' second collects objects freed by those finalizers, so no leftover wrapper keeps a
            ' COM reference.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

        End Sub

        Public Function GetExcelWindow() As IntPtr
            Return FindWindow("XLMAIN", Nothing)
        End Function


        ''' <summary>
        ''' Speichert die aktive Excel-Arbeitsmappe
        ''' </summary>
        Public Function SaveWorkbook(ByRef resultText As String) As Boolean
            ' resultText is cleared first, so callers get an empty string unless a branch fills
            ' it.
            resultText = ""

            Dim saved As Boolean
            saved = False

            ' SaveAs failures are caught and reported through resultText with a False return. The
            ' in-place Save has no Try, so its exceptions reach the caller.
            If saveInPlace = False Then
                Try
                    xlBook.SaveAs(ExportFileName)
                    resultText = xlBook.Name.ToString() & MSGDONE
                    saved = True
                Catch ex As Exception
                    resultText = ExportFileName & ERRORMSG
                End Try
            Else
                xlBook.Save()
                resultText = xlBook.Name.ToString() & MSGAKTUALISIERT
                saved = True
            End If

            Return saved

        End Function

    End Class
End Class
End Namespace
