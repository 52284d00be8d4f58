' Writes a list of point records into an Excel workbook saved next to the active model, and
' measures how wide a text renders as a model note. ExportToExcel works out the output path in
' _cachedText, opens that file or else the template, and finds the sheet named PWCoordToolSheet.
' It then writes a header and one row per point, lets FormatColumns size and hide columns, saves
' in a format chosen from the file extension, and releases the Excel COM objects. The early exits
' go through CloseExcel instead. When bClickRefresh is False, the path stored by an earlier call
' is reused.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Math

Partial Public Class CoordTool

  Private Function ExportToExcel(points As List(Of String())) As Boolean
    If AddinState.bClickRefresh = True Then 'Aktualisierung-Button und kein durch Excel ausgelöster worksheet-change
      ' An unsaved model has an empty path, so there is no folder to put the workbook in.
      If String.IsNullOrEmpty(Me.ctModelDoc.GetPathName) Then
        Me._solidWorksApp.SendMsgToUser("Dokument ist noch nicht gespeichert.")
        Return False
      End If

      ' The document name is the text between the last separator and the last dot of the model
      ' path. For example, "C:\parts\Bracket.SLDPRT" with format "[Dokument]_coords" gives
      ' "Bracket_coords".
      Dim fileName As String = Me.Settings.sOutputFileFormat.Replace("[Dokument]", Me.ctModelDoc.GetPathName.Substring(Me.ctModelDoc.GetPathName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1, Me.ctModelDoc.GetPathName.LastIndexOf(".") - Me.ctModelDoc.GetPathName.LastIndexOf(IO.Path.DirectorySeparatorChar) - 1)).Replace("[Model]", Me.ctDocument)

      ' The output goes in the model's folder and takes the template's extension. Continuing the
      ' example with template "Vorlage.xlsx", it becomes "C:\parts\Bracket_coords.xlsx".
      Me._cachedText = IO.Path.Combine(Me.ctModelDoc.GetPathName.Substring(0, Me.ctModelDoc.GetPathName.LastIndexOf(IO.Path.DirectorySeparatorChar)), fileName + Settings.sExcelVorlage.Substring(Settings.sExcelVorlage.LastIndexOf("."), Settings.sExcelVorlage.Length - Settings.sExcelVorlage.LastIndexOf(".")))
    End If

    ' CreateObject starts a separate Excel instance through late binding, so every export opens
    ' and quits its own process.
    Dim swXLsApp As Microsoft.Office.Interop.Excel.Application = CreateObject("Excel.Application")

    If swXLsApp Is Nothing Then
      Return True
    End If
    swXLsApp.Visible = False


    Dim swXLsWorkBook As Microsoft.Office.Interop.Excel.Workbook
    Dim swXLsWorkSheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
    ' The first export builds the file from the template, and later exports reopen the saved file
    ' and overwrite its columns.
    If IO.File.Exists(Me._cachedText) = False Then

      Dim templatePath As String = ""
      AddinState.GetDataPath("PWCoordToolTemplates", templatePath)
      ' The template is searched for by the name in Settings.sExcelVorlage, inside the folder held
      ' in templatePath.
      If IO.File.Exists(IO.Path.Combine(templatePath, Settings.sExcelVorlage)) = False Then
        Me._solidWorksApp.SendMsgToUser("Excel-Vorlage nicht vorhanden: " + IO.Path.Combine(templatePath, Settings.sExcelVorlage))
        CloseExcel(swXLsApp, Nothing, Nothing)
        Return False
      End If
      swXLsWorkBook = swXLsApp.Workbooks.Open(IO.Path.Combine(templatePath, Settings.sExcelVorlage))
    Else
      swXLsWorkBook = swXLsApp.Workbooks.Open(Me._cachedText)
    End If
    If swXLsWorkBook Is Nothing Then
      Me._solidWorksApp.SendMsgToUser("Excel konnte nicht geöffnet werden")
      Return False
    End If

    Dim swXLsCurrentWorksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
    ' Excel sheet indexes are 1-based. Sheet names are unique within a workbook, so at most one
    ' sheet can match.
    For cursheet As Integer = 1 To swXLsWorkBook.Worksheets.Count
      swXLsCurrentWorksheet = swXLsWorkBook.Worksheets(cursheet)
      If swXLsCurrentWorksheet IsNot Nothing Then
        If swXLsCurrentWorksheet.Name = "PWCoordToolSheet" Then
          swXLsWorkSheet = swXLsCurrentWorksheet
        End If
      End If
    Next
    If swXLsWorkSheet Is Nothing Then
      Me._solidWorksApp.SendMsgToUser("Useable Workbook nicht gefunden.")
      CloseExcel(swXLsApp, swXLsWorkBook, Nothing)
      Return False
    End If
    Dim swXLsStartCell As Microsoft.Office.Interop.Excel.Range
    Try
      ' Asking for a named range that does not exist throws, and the catch turns that into the
      ' fallback to cell A1.
      swXLsStartCell = swXLsWorkSheet.Range("PWCoordToolStartCell")
    Catch ex As Exception
      swXLsStartCell = Nothing
    End Try
    If swXLsStartCell Is Nothing Then
      swXLsStartCell = swXLsWorkSheet.Cells(1, 1)
    End If

    'Vorhandene Einträge löschen
    swXLsWorkSheet.Range(swXLsWorkSheet.Columns(swXLsStartCell.Column), swXLsWorkSheet.Columns(swXLsStartCell.Column + 6)).ClearContents()

    'Kopfzeile
    swXLsWorkSheet.Cells(swXLsStartCell.Row, swXLsStartCell.Column + 0) = Me.Settings.sTableC1
    ' The header row fills seven adjacent columns starting at the start cell. These are the same
    ' seven columns that were just cleared and that FormatColumns later formats.
    swXLsWorkSheet.Cells(swXLsStartCell.Row, swXLsStartCell.Column + 1) = Me.Settings.sTableC2
    swXLsWorkSheet.Cells(swXLsStartCell.Row, swXLsStartCell.Column + 2) = Me.Settings.sTableC3
    swXLsWorkSheet.Cells(swXLsStartCell.Row, swXLsStartCell.Column + 3) = Me.Settings.sTableC4
    swXLsWorkSheet.Cells(swXLsStartCell.Row, swXLsStartCell.Column + 4) = Me.Settings.sTableC5
    swXLsWorkSheet.Cells(swXLsStartCell.Row, swXLsStartCell.Column + 5) = Me.Settings.sTableC6
    swXLsWorkSheet.Cells(swXLsStartCell.Row, swXLsStartCell.Column + 6) = Me.Settings.sTableC7

    CType(Me._solidWorksApp.ActiveDoc, ModelDoc2).GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swUnitsLinearDecimalPlaces) 'Einheit

    Dim hasNominalValues As Boolean = False
    Dim hasAlternatePositionText As Boolean = False

    Dim swStatusBar As Frame = Me._solidWorksApp.Frame
    ' The status bar shows progress as a 1-based count, for example "Export in Arbeit 3 von 10".
    For ipoint As Integer = 0 To points.Count - 1
      swStatusBar.SetStatusBarText("Export in Arbeit " & ipoint + 1 & " von " & points.Count)

      ' Data starts one row below the header. With the start cell at C5, point 0 goes to row 6 and
      ' point 4 to row 10.
      Dim iCurRow As Integer = swXLsStartCell.Row + 1 + ipoint
      swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 0) = FormatNumber(CInt(points(ipoint)(0)), Settings.eNumberFormat, 1)
      ' Converting to Double makes Excel store numbers instead of text, so the conversion follows
      ' the current culture's decimal separator.
      swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 1).Value = Convert.ToDouble(points(ipoint)(1).ToString)
      swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 2).Value = Convert.ToDouble(points(ipoint)(2).ToString)
      swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 3).Value = Convert.ToDouble(points(ipoint)(3).ToString)
      ' The string is compared with 0 as a number, so a value of "0" leaves the cell blank. Any
      ' other value is written and marks the nominal column as used.
      If points(ipoint)(4) <> 0 Then
        swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 4) = points(ipoint)(4)
        hasNominalValues = True
      Else
        swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 4) = ""
      End If
      swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 5) = points(ipoint)(5)
      ' The marker "[]" rewrites column 5 in this row and in the row above. The ipoint > 0 check
      ' keeps the header row from being overwritten.
      If points(ipoint)(5) = "[]" And ipoint > 0 Then 'Alternativstext Nennmaß/Toleranz
        swXLsWorkSheet.Cells(iCurRow - 1, swXLsStartCell.Column + 5) = String.Format("[Nennmaß.Look]", CType(swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 0), Microsoft.Office.Interop.Excel.Range).Value())
        swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 5) = String.Format("[Nummer.Look]", CType(swXLsWorkSheet.Cells(iCurRow - 1, swXLsStartCell.Column + 0), Microsoft.Office.Interop.Excel.Range).Value())
      End If
      ' An empty text is skipped because the column was already cleared.
      If points(ipoint)(6) <> "" Then
        swXLsWorkSheet.Cells(iCurRow, swXLsStartCell.Column + 6) = points(ipoint)(6)
        hasAlternatePositionText = True
      End If
    Next
    ' The two flags tell FormatColumns whether the optional columns got any content.
    Call FormatColumns(swXLsWorkSheet, swXLsStartCell.Column, hasNominalValues, hasAlternatePositionText)  'Anpassungen Spaltenbreite etc.
    ' With alerts off, SaveAs replaces an existing file without asking.
    swXLsApp.DisplayAlerts = False
    Try
      Dim fileFormat As Integer = 51 'Excel 2007-2013 workbook
      ' The extension is the text after the last dot. An extension not listed keeps the default
      ' value set above, and the match is case-sensitive.
      Select Case Me._cachedText.Substring(Me._cachedText.LastIndexOf(".") + 1, Me._cachedText.Length - Me._cachedText.LastIndexOf(".") - 1)
        Case "xlsm"
          fileFormat = 52 'macro-enabled workbook (*.xlsm)
        Case "xlsx"
          fileFormat = 51 'workbook (*.xlsx)
        Case "xlsb"
          ' Ab Excel 2007... : 50 = Die Datei als binäre Excel-Arbeitsmappe (*.xlsb) speichern 
          fileFormat = 50 'binary (*.xlsb)
        Case "xls"
          ' Excel 2007 bis 2013 : 56 = Die Datei als Microsoft Excel 97-2003-Arbeitsmappe (*.xls) speichern 
          fileFormat = 56 'Excel 97-2003 (*.xls)
      End Select
      swXLsWorkBook.SaveAs(filename:=Me._cachedText, FileFormat:=fileFormat)
    Catch sldWexp As Exception
      Me._solidWorksApp.SendMsgToUser(sldWexp.Message)
      CloseExcel(swXLsApp, swXLsWorkBook, swXLsWorkSheet)
      Return False
    End Try
    swXLsApp.DisplayAlerts = True

    Try
      swXLsApp.DisplayAlerts = False 'excel beenden, ansonsten gibt es einen Disposed Object Error
      ' The file is saved again on close under the same path, without routing.
      swXLsWorkBook.Close(True, Me._cachedText, False)
      swXLsApp.DisplayAlerts = True
      swXLsApp.Quit()
    Catch swExp As Exception
    Finally
      Try
        ' The worksheet, workbook and application wrappers are released child before parent. Each
        ' release sits in its own Try, so one failure does not skip the rest.
        If System.Runtime.InteropServices.Marshal.IsComObject(swXLsWorkSheet) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(swXLsWorkSheet)
        swXLsWorkSheet = Nothing
      Catch Exp1 As Exception
        swXLsWorkSheet = Nothing
      End Try
      Try
        If System.Runtime.InteropServices.Marshal.IsComObject(swXLsWorkBook) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(swXLsWorkBook)
        swXLsWorkBook = Nothing
      Catch Exp2 As Exception
        swXLsWorkBook = Nothing
      End Try
      Try
        If System.Runtime.InteropServices.Marshal.IsComObject(swXLsApp) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(swXLsApp)
        swXLsApp = Nothing
      Catch Exp3 As Exception
        swXLsApp = Nothing
      End Try
      ' The first collection queues finalizers of leftover COM wrappers, and the second collects
      ' what those finalizers freed.
      GC.Collect()
      GC.WaitForPendingFinalizers()
      GC.Collect()
      GC.WaitForPendingFinalizers()
    End Try

    Return True
  End Function

  ''' <summary>
  ''' Cleanup for the early exits. The workbook and worksheet may be Nothing, and the workbook is
  ''' closed with its changes discarded. Errors from closing or quitting are swallowed so that the
  ''' releases still run.
  ''' </summary>
  Private Sub CloseExcel(swXLsApp As Microsoft.Office.Interop.Excel.Application, swXLsWorkBook As Microsoft.Office.Interop.Excel.Workbook, swXLsWorkSheet As Microsoft.Office.Interop.Excel.Worksheet)
    Try
      swXLsApp.DisplayAlerts = False
      If swXLsWorkBook IsNot Nothing Then
        swXLsWorkBook.Close(False)
      End If
      swXLsApp.Quit()
    Catch ex As Exception
    End Try
    ' As in ExportToExcel's cleanup, only COM wrappers are released.
    For Each comObject As Object In {swXLsWorkSheet, swXLsWorkBook, swXLsApp}
      If comObject IsNot Nothing AndAlso System.Runtime.InteropServices.Marshal.IsComObject(comObject) Then System.Runtime.InteropServices.Marshal.ReleaseComObject(comObject)
    Next
    GC.Collect()
    GC.WaitForPendingFinalizers()
    GC.Collect()
    GC.WaitForPendingFinalizers()
  End Sub

  ''' <summary>
  ''' Sets font size 12 and autofits all seven columns, then decides which columns to hide. The
  ''' first column is always left visible.
  ''' </summary>
  Private Sub FormatColumns(swXLsWorkSheet As Microsoft.Office.Interop.Excel.Worksheet, swXlStartcolumn As Integer, bNominal As Boolean, bAltpos As Boolean)

    With CType(swXLsWorkSheet.Range(swXLsWorkSheet.Columns(swXlStartcolumn), swXLsWorkSheet.Columns(swXlStartcolumn + 6)), Microsoft.Office.Interop.Excel.Range) ' Worksheet.Range
      .EntireColumn.Font.Size = 12
      .EntireColumn.AutoFit()
    End With
    ' For the last column, a True setting hides it. A False setting shows it only if some point
    ' had alternate text, so for example bTableV7 = False with bAltpos = False hides it.
    If Settings.bTableV7 = False Then
      If bAltpos = True Then
        swXLsWorkSheet.Columns(swXlStartcolumn + 6).Hidden = False
      Else
        swXLsWorkSheet.Columns(swXlStartcolumn + 6).Hidden = True
      End If
    Else
      swXLsWorkSheet.Columns(swXlStartcolumn + 6).Hidden = Settings.bTableV7
    End If

    swXLsWorkSheet.Columns(swXlStartcolumn + 5).Hidden = Settings.bTableV6

    ' The nominal column follows the same rule, using bTableV5 and bNominal.
    If Settings.bTableV5 = False Then
      If bNominal = True Then
        swXLsWorkSheet.Columns(swXlStartcolumn + 4).Hidden = False
      Else
        swXLsWorkSheet.Columns(swXlStartcolumn + 4).Hidden = True
      End If
    Else
      swXLsWorkSheet.Columns(swXlStartcolumn + 4).Hidden = Settings.bTableV5
    End If
    ' These columns follow their settings directly, whatever the data.
    swXLsWorkSheet.Columns(swXlStartcolumn + 3).Hidden = Settings.bTableV4
    swXLsWorkSheet.Columns(swXlStartcolumn + 2).Hidden = Settings.bTableV3
    swXLsWorkSheet.Columns(swXlStartcolumn + 1).Hidden = Settings.bTableV2
  End Sub

  ''' <summary>
  ''' Builds a temporary note at the origin with Arial and a height of Round(iTableCharHeight ×
  ''' 1.15) points, for example 12 → 13.8 → 14. It reads the note's extent and deletes the note
  ''' again.
  ''' </summary>
  Private Function MeasureTextWidth(IDtext As String) As Double
    Dim swTempNote As Note = CType(Me.ctModelDoc.InsertNote(IDtext), Note)
    Dim swTempAnno As Annotation = CType(swTempNote.GetAnnotation, Annotation)
    swTempAnno.SetPosition(0, 0, 0)
    Dim txtfrmt As TextFormat = CType(swTempAnno.GetTextFormat(0), TextFormat)
    txtfrmt.CharHeightInPts = CInt(Round((Me.Settings.iTableCharHeight * 1.15), 0))
    txtfrmt.TypeFaceName = "Arial"
    swTempAnno.SetTextFormat(0, False, txtfrmt)
    Dim text_extent(5) As Double
    text_extent = swTempNote.GetExtent
    ' GetExtent gives two opposite corners as six values. The result is the straight-line distance
    ' between them, so it includes the text height as well as the width.
    Dim laenge As Double = (Math.Sqrt(((text_extent(0) - text_extent(3)) ^ 2) + ((text_extent(1) - text_extent(4)) ^ 2) + ((text_extent(2) - text_extent(5)) ^ 2)))
    ' Selecting with Append = False makes the note the only selection, so EditDelete removes just
    ' this note and leaves the model as it was.
    swTempAnno.Select2(False, -1)
    Me.ctModelDoc.EditDelete()

    Return laenge
  End Function

End Class
