' Fills report tables with inspection positions and test methods. A partial Excel class writes
' whole columns of values in one call. The Word class attaches to a running Word or starts one,
' opens the existing report or creates it from a template, and finds the target table, its columns
' and its header row. UpdateDocument reads the old positions and test methods into arrays and
' clears the rows; AddNewPositions and AddNewTestMethod write arrays back starting at the header
' row. The Word, document and table references and the header row index are shared state, so Start
' must run before the table methods, followed by Save and Close.
Imports Microsoft.Office.Interop
Imports SolidWorks.Interop.sldworks
Imports System.Runtime.InteropServices

Namespace PWInspect.Kernel


	Partial Public Class CProcessDocument
		Partial Private Class CExcelDocument
			''' <summary>
			''' First worksheet row that both Write methods fill downward from.
			''' </summary>
			Private m_StartRow As Integer

			''' <summary>
			''' Writes a one-column integer array into column iCol from m_StartRow down; a column of
			''' zero or less writes nothing, and the result is True either way.
			''' </summary>
			Public Function WritePositions(ByVal iCol As Integer, ByVal aValues As Integer(,)) As Boolean
				Dim iRow As Integer = Me.m_StartRow
				If iCol > 0 Then
					Dim sheet As Excel._Worksheet = Me.xlSheet
					' The range spans as many rows as the array's first dimension, e.g. m_StartRow
					' 5 with 4 values covers rows 5 to 8 of iCol.
					Dim range As Excel.Range = sheet.Range(Me.xlSheet.Cells(iRow, iCol), Me.xlSheet.Cells((iRow + aValues.GetLength(0)) - 1, iCol))
					' Assigning the 2D array to the range's Value fills every cell in one interop
					' call, so the array's second dimension has to be 1 to match the single-column
					' range.
					range.Value(System.Reflection.Missing.Value) = aValues
				End If
				Return True
			End Function

			''' <summary>
			''' Same single-column write as WritePositions but for strings; only the configured test
			''' method column gets the extra cell formatting.
			''' </summary>
			Public Function WriteTestMethods(ByVal iCol As Integer, ByVal aValues As String(,)) As Boolean
				Dim iRow As Integer = Me.m_StartRow
				If iCol > 0 Then
					Dim range As Excel.Range = Me.xlSheet.Range(Me.xlSheet.Cells(iRow, iCol), Me.xlSheet.Cells((iRow + aValues.GetLength(0)) - 1, iCol))
					range.Value(System.Reflection.Missing.Value) = aValues
					If iCol = Me.officeOptionValues.TestMethodCol Then
						FormatTestMethodCells(range)
					End If
				End If
				Return True
			End Function

		End Class


		''' <summary>
		''' Drives one Word report: locating its table, harvesting and clearing old rows, writing
		''' new rows back, and saving and releasing the COM objects.
		''' </summary>
		Private Class CWordDocument
			Private ReadOnly m_Owner As CProcessDocument
			Private m_WordApp As Word.Application
			Private m_WordDoc As Word.Document
			Private m_WordTable As Word.Table
			Private ReadOnly m_KeepWindowState As Boolean
			Private ReadOnly m_Options As COfficeOptions
			Private m_TemplatePath As String
			Private m_DocumentPath As String
			Private m_IsExisting As Boolean
			''' <summary>
			''' Table row where data begins; it defaults to 2 until Start finds a marking bookmark.
			''' </summary>
			Private m_HeaderRowIndex As Integer
			Private ReadOnly m_Option1 As Boolean
			Private ReadOnly m_Option2 As Boolean

			<DllImport("user32.dll", EntryPoint:="FindWindow", SetLastError:=True)>
			Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
			End Function

			<DllImport("user32.dll", EntryPoint:="SetForegroundWindow")>
			Public Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
			End Function

			Public ReadOnly Property DocumentPath As String
				Get
					Return Me.m_DocumentPath
				End Get
			End Property

			Public ReadOnly Property WordDocument As Word.Document
				Get
					Return Me.m_WordDoc
				End Get
			End Property

			Public ReadOnly Property WordOptions As COfficeOptions
				Get
					Return Me.m_Options
				End Get
			End Property

			''' <summary>
			''' Every field is first reset to a default and then overwritten from the arguments, so
			''' the owner, options and paths come only from this call.
			''' </summary>
			Public Sub New(ByVal owner As CProcessDocument, ByVal templatePath As String, ByVal templateFolder As String, ByVal suffix As String, ByVal baseName As String, ByVal keepWindowState As Boolean, ByVal option1 As Boolean, ByVal option2 As Boolean)
				Me.m_Owner = Nothing
				Me.m_WordApp = Nothing
				Me.m_WordDoc = Nothing
				Me.m_WordTable = Nothing
				Me.m_KeepWindowState = False
				Me.m_Options = New COfficeOptions
				Me.m_TemplatePath = ""
				Me.m_DocumentPath = ""
				Me.m_IsExisting = False
				Me.m_HeaderRowIndex = 2
				Me.m_Option1 = True
				Me.m_Option2 = True
				Me.m_Owner = owner
				' An empty templatePath falls back to the default template file inside
				' templateFolder.
				If (templatePath = "") Then
					Me.m_TemplatePath = IO.Path.Combine(templateFolder, Messages.TXTWORDTEMPLATE)
				Else
					Me.m_TemplatePath = templatePath
				End If
				' The report path is built from the arguments, e.g. baseName A and suffix B give
				' A_PW_B, and Start tries to open that path before using the template.
				Me.m_DocumentPath = (baseName & "_PW_" & suffix)
				Me.m_KeepWindowState = keepWindowState
				Me.m_Option1 = option1
				Me.m_Option2 = option2
			End Sub

			''' <summary>
			''' With bClose False, Word and the document stay open for the user and only this
			''' object's COM references are released.
			''' </summary>
			Public Sub Close(ByVal bClose As Boolean)
				If Not IsNothing(Me.m_WordDoc) Then
					If bClose Then
						DirectCast(Me.m_WordDoc, Word._Document).Close(System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
					End If
					System.Runtime.InteropServices.Marshal.ReleaseComObject(Me.m_WordDoc)
					Me.m_WordDoc = Nothing
				End If
				If Not IsNothing(Me.m_WordApp) Then
					If bClose Then
						DirectCast(Me.m_WordApp, Word._Application).Quit(System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
					End If
					System.Runtime.InteropServices.Marshal.ReleaseComObject(Me.m_WordApp)
					Me.m_WordApp = Nothing
				End If
				' Collecting twice with finalizers in between lets the released runtime wrappers
				' finish, so Word is not held open by lingering references.
				GC.Collect()
				GC.WaitForPendingFinalizers()
				GC.Collect()
				GC.WaitForPendingFinalizers()
			End Sub

			''' <summary>
			''' Returns True with a status message when saving succeeds; a document created from the
			''' template is saved under DocumentPath.
			''' </summary>
			Public Function Save(ByRef sMessage As String) As Boolean
				sMessage = ""
				Dim flag As Boolean = False
				If Not Me.m_IsExisting Then
					Try
						' SaveAs failures are caught and reported through sMessage with a False
						' result.
						Me.m_WordDoc.SaveAs(Me.DocumentPath, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
						sMessage = (Me.m_WordDoc.Name.ToString & Messages.MSGDONE)
						flag = True
					Catch exception As Exception
						sMessage = (Me.DocumentPath & Messages.ERRORMSG)
					End Try
				Else
					' An opened report is saved in place; errors from Save are not caught here and
					' reach the caller.
					Me.m_WordDoc.Save()
					sMessage = (Me.m_WordDoc.Name.ToString & Messages.MSGAKTUALISIERT)
					flag = True
				End If
				Return flag
			End Function

			Public Function SearchWindow() As IntPtr
				Return FindWindow(GetResourceString(49000), Nothing)
			End Function

			''' <summary>
			''' Returns the row of the first bookmark whose upper-cased name matches either resource
			''' name, or 2 when none matches; selecting the bookmark moves Word's selection as a
			''' side effect.
			''' </summary>
			Private Function SearchHeaderRowIndex() As Integer
				Dim index As Integer = 2
				For Each current As Word.Bookmark In Me.m_WordDoc.Bookmarks
					Dim str As String = current.Name.ToUpper
					If (str = GetResourceString(48550)) Or (str = GetResourceString(48582)) Then
						current.Select()
						' The header row is the index of the first table row that the selected
						' bookmark covers.
						index = Me.m_WordDoc.Application.Selection.Rows.Item(1).Index
						Exit For
					End If
				Next
				Return index
			End Function

			''' <summary>
			''' Walks up from the table's last row to the last row with a filled position cell,
			''' never returning less than the header row.
			''' </summary>
			Private Function SearchLastRowIndex() As Integer
				Dim posCol As Long = Me.m_Options.PosCol
				Dim i As Long = Me.m_WordTable.Rows.Count
				' A Word cell's range text ends with the two-character end-of-cell marker, so an
				' empty cell has length 2; e.g. with 10 rows and position cells filled up to row
				' 7, the loop stops at 7.
				Do While (Me.m_WordTable.Cell(CInt(i), CInt(posCol)).Range.Text.Length < 3)
					i -= 1
					If (i < Me.m_HeaderRowIndex) Then
						Exit Do
					End If
				Loop
				Dim iNewLastRowIndex As Integer = CInt(i)
				If (iNewLastRowIndex < Me.m_HeaderRowIndex) Then
					iNewLastRowIndex = Me.m_HeaderRowIndex
				End If
				Return iNewLastRowIndex
			End Function

			''' <summary>
			''' Must run before any table method, since it sets the Word, document and table
			''' references, the column layout and the header row; each failure throws with a
			''' message.
			''' </summary>
			Public Sub Start()
				Try
					' GetObject attaches to a running Word; only if that fails is a new instance
					' created.
					Me.m_WordApp = CType(GetObject(, GetResourceString(49018)), Word.Application)
				Catch exception As Exception
					Try
						Me.m_WordApp = CType(CreateObject(GetResourceString(49018), ""), Word.Application)
					Catch exception2 As Exception
						Throw New Exception(GetResourceString(49054) & exception2.Message)
					End Try
				End Try
				If IsNothing(Me.m_WordApp) Then
					Throw New Exception(Messages.ERRORNOWORD)
				End If
				Me.m_WordApp.Visible = True
				If Not Me.m_KeepWindowState Then
					Me.m_WordApp.Application.WindowState = Word.WdWindowState.wdWindowStateMaximize
				End If
				Me.m_WordDoc = Nothing
				Try
					' A successful Open marks the report as existing, which makes Save write in
					' place and UpdateDocument harvest the old rows.
					Me.m_WordDoc = Me.m_WordApp.Documents.Open(Me.m_DocumentPath, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
					Me.m_IsExisting = True
				Catch exception4 As Exception
					Try
						' When no report exists at the path, a new document is created from the
						' template and will later be saved with SaveAs.
						Me.m_WordDoc = Me.m_WordApp.Documents.Add(Me.m_TemplatePath, System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value)
						Me.m_IsExisting = False
					Catch exception7 As Exception
						Throw New Exception(exception7.Message & GetResourceString(24862) & Messages.ERRORCHECKTEMPLATE & Me.m_TemplatePath)
					End Try
				End Try
				If (Me.m_WordDoc Is Nothing) Then
					Throw New Exception(Messages.ERRORNOWORDDOC & GetResourceString(20474) & Messages.ERRORCHECKTEMPLATE & Me.m_TemplatePath)
				End If
				Try
					' Moves the selection to a named target and takes the table containing it; if
					' that fails, the first table of the active document is used.
					Me.m_WordApp.Selection.GoTo(System.Reflection.Missing.Value, System.Reflection.Missing.Value, System.Reflection.Missing.Value, GetResourceString(39978))
					Me.m_WordTable = Me.m_WordApp.Selection.Tables.Item(1)
				Catch exception9 As Exception
					Try
						Me.m_WordTable = Me.m_WordApp.ActiveDocument.Tables.Item(1)
					Catch exception11 As Exception
						Throw New Exception(exception11.Message & GetResourceString(20474) & Messages.ERRORNOTABLEINWORD)
					End Try
				End Try
				If Me.m_WordTable Is Nothing Then
					Throw New Exception(Messages.ERRORNOTABLEINWORD)
				End If
				Me.m_Options.SetCols(Me.m_WordDoc)
				' Only when all five main columns are unset does the fixed layout 1 to 5 apply; a
				' partly configured layout is kept as it is.
				If (Me.m_Options.PosCol <= 0) And (Me.m_Options.InspectionCol <= 0) And (Me.m_Options.NomCol <= 0) And (Me.m_Options.TolCol <= 0) And (Me.m_Options.Tol2Col <= 0) Then
					Me.m_Options.PosCol = 1
					Me.m_Options.InspectionCol = 2
					Me.m_Options.NomCol = 3
					Me.m_Options.TolCol = 4
					Me.m_Options.Tol2Col = 5
				End If
				' Any configured column beyond the table's width aborts here, so later Cell calls
				' in those columns stay within the table.
				Dim maxColumns As Integer = Me.m_WordTable.Columns.Count
				Dim flag As Boolean = False
				If (Me.m_Options.PosCol > maxColumns) Then
					flag = True
				End If
				If (Me.m_Options.InspectionCol > maxColumns) Then
					flag = True
				End If
				If (Me.m_Options.NomCol > maxColumns) Then
					flag = True
				End If
				If (Me.m_Options.TolCol > maxColumns) Then
					flag = True
				End If
				If (Me.m_Options.Tol2Col > maxColumns) Then
					flag = True
				End If
				If (Me.m_Options.TestMethodCol > maxColumns) Then
					flag = True
				End If
				If flag Then
					Throw New Exception(Messages.ERRORWORDCOLUMNS & GetResourceString(20474) & Messages.ERRORSELECTWORDTABLE)
				End If
				' Runs last because it needs the opened document's bookmarks.
				Me.m_HeaderRowIndex = Me.SearchHeaderRowIndex
			End Sub

			''' <summary>
			''' Reads the old positions and test methods into aOldPosition and aOldTestMethod,
			''' indexed from the header row, clears those rows, and for drawings renumbers the
			''' position cells that are still filled.
			''' </summary>
			Public Sub UpdateDocument(ByVal oModelDoc As ModelDoc2, ByVal bMerge As Boolean, ByRef aOldPosition As Integer(,), ByRef aOldTestMethod As String(,))
				Dim nType As Integer = oModelDoc.GetType
				Me.m_Owner.PSNewIndex = Me.SearchLastRowIndex
				If (Me.m_HeaderRowIndex <= Me.m_Owner.PSNewIndex) Then
					' The owner's next index is the filled-row count plus one, e.g. header row 2
					' and last filled row 7 give 7 - 2 + 2 = 7.
					Me.m_Owner.PSNewIndex = ((Me.m_Owner.PSNewIndex - Me.m_HeaderRowIndex) + 2)
					Me.m_Owner.PSNewWordIndex = Me.m_Owner.PSNewIndex
				Else
					Me.m_Owner.PSNewIndex = 1
					Me.m_Owner.PSNewWordIndex = Me.m_Owner.PSNewIndex
				End If
				Dim bCleared As Boolean = False
				Dim iLastRow As Integer
				If Me.m_IsExisting Then
					iLastRow = Me.SearchLastRowIndex
					' Both arrays get one entry per row from the header to the last filled row,
					' e.g. rows 2 to 7 give six entries, indices 0 to 5.
					ReDim aOldPosition((iLastRow - Me.m_HeaderRowIndex), 0)
					ReDim aOldTestMethod((iLastRow - Me.m_HeaderRowIndex), 0)
					' Rows are processed from the bottom up, and each cleared row lowers the
					' owner's PSNewWordIndex by one.
					For j As Integer = iLastRow To Me.m_HeaderRowIndex Step -1
						' Calculate evaluates the cell's text as a number, and the result is
						' converted to an integer further down.
						Dim sOld As String = Me.m_WordTable.Cell(j, Me.m_Options.PosCol).Range.Calculate.ToString
						If ((Me.m_Options.TestMethodCol > 0) And (Me.m_Options.PosCol > 0)) Then
							Dim range1 As Word.Range = Me.m_WordTable.Cell(j, Me.m_Options.TestMethodCol).Range
							' Trimming one character drops the end-of-cell marker so that only the
							' test method text is stored.
							range1.MoveEnd(Word.WdUnits.wdCharacter, -1)
							' Only a drawing document is handled as a drawing. The DirectCast to
							' DrawingDoc depends on this check.
							If (nType = swconst.swDocumentTypes_e.swDocDRAWING) Then
								CProcessDocument.StoreTestMethod(DirectCast(oModelDoc, DrawingDoc), bMerge, sOld, range1.Text)
							End If
							aOldPosition((j - Me.m_HeaderRowIndex), 0) = CInt(sOld)
							aOldTestMethod((j - Me.m_HeaderRowIndex), 0) = range1.Text
						End If
						If (Me.m_Options.TestMethodCol > 0) Then
							Me.m_WordTable.Cell(j, Me.m_Options.TestMethodCol).Range.Text = ""
						End If
						If (Me.m_Options.PosCol > -1) Then
							Me.m_WordTable.Cell(j, Me.m_Options.PosCol).Range.Text = ""
						End If
						If (Me.m_Options.InspectionCol > -1) Then
							Me.m_WordTable.Cell(j, Me.m_Options.InspectionCol).Range.Text = ""
						End If
						If (Me.m_Options.NomCol > -1) Then
							Me.m_WordTable.Cell(j, Me.m_Options.NomCol).Range.Text = ""
						End If
						If (Me.m_Options.TolCol > -1) Then
							Me.m_WordTable.Cell(j, Me.m_Options.TolCol).Range.Text = ""
						End If
						If (Me.m_Options.Tol2Col > -1) Then
							Me.m_WordTable.Cell(j, Me.m_Options.Tol2Col).Range.Text = ""
						End If
						If (Me.m_Options.PosRasterCol > -1) Then
							Me.m_WordTable.Cell(j, Me.m_Options.PosRasterCol).Range.Text = ""
						End If
						Me.m_Owner.PSNewWordIndex = (Me.m_Owner.PSNewWordIndex - 1)
						bCleared = True
					Next
				End If
				' The last row is searched again because the loop above may have emptied the
				' position cells.
				If (nType = swconst.swDocumentTypes_e.swDocDRAWING) Then
					Dim drawing As DrawingDoc = DirectCast(oModelDoc, DrawingDoc)
					iLastRow = Me.SearchLastRowIndex
					Dim k As Integer = 1
					If bCleared Then
						For i As Integer = Me.m_HeaderRowIndex To iLastRow
							Dim s As String = Me.m_WordTable.Cell(i, Me.m_Options.PosCol).Range.Text
							' Only filled position cells take part, so k counts them consecutively
							' from 1 and empty rows are skipped without using a number.
							If (s.Length > 2) Then
								s = Me.m_WordTable.Cell(i, Me.m_Options.PosCol).Range.Calculate.ToString
								If CProcessDocument.UpdatePositionNumber(drawing, bMerge, s, k) Then
									Me.m_WordTable.Cell(i, Me.m_Options.PosCol).Range.Text = CStr(k)
								End If
								k += 1
							End If
						Next
					End If
				End If
			End Sub

			''' <summary>
			''' Writes aOldPosition into column iOldRowIndices from the header row down, first
			''' adding rows so that every array entry has a table row.
			''' </summary>
			Public Function AddNewPositions(ByVal iOldRowIndices As Integer, ByVal aOldPosition As Integer(,)) As Boolean
				Dim length As Integer = aOldPosition.GetLength(0)
				Dim index As Integer = Me.m_HeaderRowIndex
				Dim num2 As Integer = Me.m_WordTable.Rows.Count
				' Rows available are Rows.Count - header + 1; e.g. 10 entries, 8 rows and header 2
				' give 10 - 7 = 3 rows to insert.
				Dim iInsertRows As Integer = (length - ((num2 - index) + 1))
				If (iInsertRows > 0) Then
					' New rows are inserted below the selected last row, so they extend the table
					' at its end.
					Me.m_WordTable.Rows.Item(Me.m_WordTable.Rows.Count).Select()
					Dim selection As Word.Selection = Me.m_WordApp.Selection
					selection.InsertRowsBelow(iInsertRows)
				End If
				Dim i As Integer = index
				' A column of zero or less only adds the rows and writes no values.
				If (iOldRowIndices > 0) Then
					For num1 As Integer = 0 To length - 1
						Me.m_WordTable.Cell((i + num1), iOldRowIndices).Range.Text = aOldPosition(num1, 0).ToString
					Next
				End If
				Return True
			End Function

			''' <summary>
			''' Writes the strings into iTestMethodCol from the header row down; it adds no rows, so
			''' the table must already reach row header + count - 1.
			''' </summary>
			Public Function AddNewTestMethod(ByVal iTestMethodCol As Integer, ByVal aOldTestMethod As String(,)) As Boolean
				Dim length As Integer = aOldTestMethod.GetLength(0)
				Dim index As Integer = Me.m_HeaderRowIndex
				If (iTestMethodCol > 0) Then
					For j As Integer = 0 To length - 1
						Me.m_WordTable.Cell((index + j), iTestMethodCol).Range.Text = aOldTestMethod(j, 0)
					Next
				End If
				Return True
			End Function

		End Class


	End Class

End Namespace
