' Connects to Excel, opens or reuses the inspection workbook, and rewrites its data area for a
' SolidWorks drawing. Start must run first. It sets xlApp, xlBook and xlSheet, settles the column
' layout in officeOptionValues and stores the first data row in m_StartRow; the row search and
' UpdateDocument rely on all of these. UpdateDocument finds the last data row by searching
' backwards for the description header text. It passes each existing position and test method to
' CProcessDocument.StoreTestMethod, copies those columns into arrays for the caller, clears the
' data columns, and then renumbers position cells through CProcessDocument.UpdatePositionNumber.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Microsoft.Office.Interop
Imports DraveTra.DraveTraTools

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

#Region "PartSupplier"

    Partial Private Class CExcelDocument

        ''' <summary>
        ''' Looks through the workbook's defined names for one that refers to cell D4 and derives
        ''' the first data row from it.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Function SearchHeaderRowIndex() As Integer
            Dim I As Object

            ' 2 is the result when the workbook has no names or none of them matches.
            SearchHeaderRowIndex = 2

            'Obtains the first column from defined name.
            Dim oNames As Object = xlBook.Names
            ' Names is a 1-based collection, so the loop runs from 1 to Count.
            If oNames IsNot Nothing AndAlso Not oNames.Count = 0 Then
                'Check if there is any defined name
                For index As Integer = 1 To oNames.Count
                    ' The address is compared as text against three spellings of D4. The first
                    ' name that matches ends the search.
                    Dim bGlitched As String = oNames(index).RefersToRange.Address
                    If bGlitched = "$D$4" Or bGlitched = "=$D$4:$D$4" Or bGlitched = "=D4" Then
                        I = xlSheet.Range(oNames(index).RefersToRange.Address)
                        If Not IsNothing(I) Then
                            ' The result is the Column of the named cell, so a name on D4 gives 4,
                            ' and Start stores that value as m_StartRow.
                            SearchHeaderRowIndex = I.Column
                            Exit Function
                        End If
                    End If
                Next
            End If
        End Function

        ''' <summary>
        ''' Returns the lowest cell in oRange whose whole value is the description header, or the
        ''' range's first column when no cell matches.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Shared Function FindLastDescriptionCell(ByVal oRange As Excel.Range) As Excel.Range
            Dim oFound As Excel.Range = Nothing

            With oRange
                ' The search starts after the range's first column and runs with xlPrevious, so it
                ' wraps to the bottom and returns the last match. xlWhole rejects cells that only
                ' contain the text.
                oFound = .Find("Descripción Elemento", .Range("A:A"), Excel.XlFindLookIn.xlValues, Excel.XlLookAt.xlWhole,
                               , Excel.XlSearchDirection.xlPrevious)
                If oFound Is Nothing Then
                    ' With no match, the fallback's Row is the top row of oRange, which
                    ' SearchLastRowIndex turns into m_StartRow - 1.
                    FindLastDescriptionCell = .Range("A:A")
                Else
                    FindLastDescriptionCell = oFound
                End If
            End With
        End Function

        ''' <summary>
        ''' Gives the row of the last header text in the position column, searched from one row
        ''' above m_StartRow down to the sheet's last used row.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Function SearchLastRowIndex() As Integer
            ' The last cell that Excel tracks can lie below the last row that still holds values,
            ' so IMaxRow is only an upper bound.
            Dim IMaxRow As Integer = xlSheet.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row, iTemplColumn As Integer = -1

            ' The column searched is PosCol, else NomCol. The value -1 marks that neither column
            ' is set.
            If officeOptionValues.PosCol > 0 Then
                iTemplColumn = officeOptionValues.PosCol
            Else
                If officeOptionValues.NomCol > 0 Then
                    iTemplColumn = officeOptionValues.NomCol
                End If
            End If

            If iTemplColumn = -1 Then
                ' With neither column set, column 1 is searched.
                iTemplColumn = 1
                For iRow As Integer = m_StartRow To IMaxRow
                    If xlSheet.Cells(iRow, 1).Value = Nothing Then
                        If Not CType(xlSheet.Cells(iRow, 1), Excel.Range).MergeCells Then
                            xlSheet.Cells(iRow, 1).EntireRow.Copy()
                        End If
                    End If
                Next
            End If

            ' The search range starts one row above the first data row. So when the header text is
            ' missing, the result is m_StartRow - 1, which callers treat as "no data rows".
            SearchLastRowIndex = FindLastDescriptionCell(xlSheet.Range _
                        (xlSheet.Cells(m_StartRow - 1, iTemplColumn), xlSheet.Cells(IMaxRow, iTemplColumn))) _
                        .Row
        End Function

        ''' <summary>
        ''' Attaches to Excel, opens the workbook and fixes the layout. UpdateDocument depends on
        ''' every field set here.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Public Sub Start()
            Try
                ' GetObject with no path attaches to an Excel instance that is already running. If
                ' none is running it throws, and a new instance is created instead.
                xlApp = GetObject(Nothing, FEXCEL)
            Catch exx As Exception
                Try
                    xlApp = CreateObject(FEXCEL)
                Catch ex As Exception
                    ' Both attempts failed. The message carries the error from GetObject, not the
                    ' one from CreateObject.
                    Throw New Exception(SWPWEXCELNOTFOUND & exx.Message)
                End Try
            End Try

            If IsNothing(xlApp) Then
                Throw New Exception(ERRORNOEXCEL)
            End If

            xlApp.Visible = True
            If exportOptionFlag Then
                xlApp.ActiveWindow.WindowState = Excel.XlWindowState.xlMaximized
            End If

            xlBook = Nothing

            ' A workbook already open under this name is reused, and saveInPlace records that.
            ' Otherwise the template is opened from its path.
            Try
                xlBook = xlApp.Workbooks.Item(targetFileName)
                saveInPlace = True
            Catch ex As Exception
                Try
                    ' SheetsInNewWorkbook is an application-wide setting, so it stays at 1 after
                    ' this call.
                    xlApp.SheetsInNewWorkbook = 1
                    xlBook = xlApp.Workbooks.Open(Filename:=templatePath)
                    saveInPlace = False
                Catch exxxx As Exception
                    Throw New Exception(exxxx.Message & SWPWCTEXCELPATH & ERRORCHECKTEMPLATE & templatePath)
                End Try
            End Try

            If xlBook Is Nothing Then
                Throw New Exception(ERRORCREATEXLS & SWPWCTEXCELPATH & ERRORCHECKTEMPLATE & templatePath)
            End If

            officeOptionValues.SetCols(xlBook)
            ' The layout falls back to columns 1 to 5 only when all five main columns are unset.
            ' TestMethodCol and PosRasterCol get no fallback, so the test-method steps in
            ' UpdateDocument stay off unless SetCols found that column.
            If officeOptionValues.PosCol <= 0 And officeOptionValues.InspectionCol <= 0 And officeOptionValues.NomCol <= 0 And officeOptionValues.TolCol _
                <= 0 And officeOptionValues.Tol2Col <= 0 Then
                officeOptionValues.PosCol = 1
                officeOptionValues.InspectionCol = 2
                officeOptionValues.NomCol = 3
                officeOptionValues.TolCol = 4
                officeOptionValues.Tol2Col = 5
            End If

            ' xlSheet must be assigned before SearchHeaderRowIndex, because that function reads
            ' ranges from it.
            xlSheet = xlBook.Worksheets.Item(1)
            m_StartRow = SearchHeaderRowIndex()
        End Sub

        ''' <summary>
        ''' Reads back and clears the sheet's data rows, and sets parentDocument.PSNewIndex to the
        ''' next position number.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Public Sub UpdateDocument(ByVal swModel As ModelDoc2, ByVal bOption As Boolean, ByRef posValues As Integer(,), ByRef testMethods As String(,))
            ' Both outputs stay Nothing unless data rows exist and both the position column and
            ' the test-method column are set.
            posValues = Nothing
            testMethods = Nothing
            Dim iDocType As Integer = swModel.GetType

            ' PSNewIndex starts at one more than the number of rows from m_StartRow to the last
            ' row. With m_StartRow 4 and last row 10 it is 10 - 4 + 2 = 8. It is 1 when the last
            ' row lies above m_StartRow.
            parentDocument.PSNewIndex = SearchLastRowIndex()
            If m_StartRow > parentDocument.PSNewIndex Then
                parentDocument.PSNewIndex = 1
            Else
                parentDocument.PSNewIndex = parentDocument.PSNewIndex - m_StartRow + 2
            End If

            'Modify template document
            Dim IPartNumber As String
            Dim bDeleteXLSIndex As Boolean = False
            ' This bound limits both the reading and the clearing below.
            Dim iMaxXLSRow As Integer = SearchLastRowIndex()

            ' Only a drawing whose workbook was already open has its rows handed back. Rows are
            ' walked bottom-up, and each non-empty position cell lowers PSNewIndex by one: with 7
            ' filled rows, the 8 above drops to 1.
            If iDocType = swDocumentTypes_e.swDocDRAWING And saveInPlace Then
                Dim swDraw As DrawingDoc = CType(swModel, DrawingDoc)
                For iXLSRow As Integer = iMaxXLSRow To m_StartRow Step -1
                    If officeOptionValues.PosCol > 0 Then
                        ' Trim of an empty cell yields an empty string, which the next check
                        ' skips.
                        IPartNumber = Trim(xlSheet.Cells(iXLSRow, officeOptionValues.PosCol).Value)
                    Else
                        IPartNumber = Trim(xlSheet.Cells(iXLSRow, 1).Value)
                    End If

                    If Not String.IsNullOrEmpty(IPartNumber) Then
                        ' The test method is passed on only when both the position column and the
                        ' test-method column exist.
                        If officeOptionValues.TestMethodCol > 0 And officeOptionValues.PosCol > 0 Then
                            CProcessDocument.StoreTestMethod _
                                (swDraw, bOption, Trim(xlSheet.Cells(iXLSRow, officeOptionValues.PosCol).Value),
                                 Trim(xlSheet.Cells(iXLSRow, officeOptionValues.TestMethodCol).Value))
                        End If
                        parentDocument.PSNewIndex -= 1
                        ' This flag is the only thing that enables the renumbering pass at the
                        ' end.
                        bDeleteXLSIndex = True
                    End If
                Next
            End If

            ' The columns are read before any of them is cleared. In the reverse order the arrays
            ' would hold only blanks.
            If iMaxXLSRow >= m_StartRow Then
                If officeOptionValues.PosCol > 0 And officeOptionValues.TestMethodCol > 0 Then
                    Dim oRng As Excel.Range = Nothing
                    oRng = xlSheet.Range _
                               (xlSheet.Cells(m_StartRow, officeOptionValues.PosCol), xlSheet.Cells(iMaxXLSRow,
                                                                                                   officeOptionValues.PosCol))
                    ReadIntegerValues(oRng, posValues) 'Dades de validació de la cel·la d'inspecció.

                    oRng = xlSheet.Range _
                               (xlSheet.Cells(m_StartRow, officeOptionValues.TestMethodCol),
                                xlSheet.Cells(iMaxXLSRow, officeOptionValues.TestMethodCol))
                    ReadStringValues(oRng, testMethods) 'Dades de validació de la cel·la d'inspecció.
                End If

                ' Test-method cells lose their validation list as well as their contents. Each
                ' column is cleared in its own Try, so an error on one column does not stop the
                ' others.
                If officeOptionValues.TestMethodCol > 0 Then
                    Try
                        Dim oRngLoc As Excel.Range = xlSheet.Range _
                                                         (xlSheet.Cells(m_StartRow, officeOptionValues.TestMethodCol),
                                                          xlSheet.Cells(iMaxXLSRow, officeOptionValues.TestMethodCol))
                        oRngLoc.Validation.Delete()
                        oRngLoc.ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If officeOptionValues.PosCol > 0 Then
                    Try
                        xlSheet.Range _
                                  (xlSheet.Cells(m_StartRow, officeOptionValues.PosCol),
                                   xlSheet.Cells(iMaxXLSRow, officeOptionValues.PosCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If officeOptionValues.TolCol > 0 Then
                    Try
                        xlSheet.Range _
                                  (xlSheet.Cells(m_StartRow, officeOptionValues.TolCol),
                                   xlSheet.Cells(iMaxXLSRow, officeOptionValues.TolCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If officeOptionValues.Tol2Col > 0 Then
                    Try
                        xlSheet.Range _
                                  (xlSheet.Cells(m_StartRow, officeOptionValues.Tol2Col),
                                   xlSheet.Cells(iMaxXLSRow, officeOptionValues.Tol2Col)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If officeOptionValues.NomCol > 0 Then
                    Try
                        xlSheet.Range _
                                  (xlSheet.Cells(m_StartRow, officeOptionValues.NomCol),
                                   xlSheet.Cells(iMaxXLSRow, officeOptionValues.NomCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If officeOptionValues.InspectionCol > 0 Then
                    Try
                        xlSheet.Range _
                                  (xlSheet.Cells(m_StartRow, officeOptionValues.InspectionCol),
                                   xlSheet.Cells(iMaxXLSRow, officeOptionValues.InspectionCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If officeOptionValues.PosRasterCol > 0 Then
                    Try
                        xlSheet.Range _
                                  (xlSheet.Cells(m_StartRow, officeOptionValues.PosRasterCol),
                                   xlSheet.Cells _
                                       (iMaxXLSRow, officeOptionValues.PosRasterCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' The last row is searched again because the columns above have just been cleared.
            iMaxXLSRow = SearchLastRowIndex()
            If iDocType = swDocumentTypes_e.swDocDRAWING Then
                If bDeleteXLSIndex Then
                    Dim swDraw As DrawingDoc = CType(swModel, DrawingDoc)
                    Dim iNewIndex As Integer = 1

                    If iMaxXLSRow >= m_StartRow Then
                        iNewIndex = 1
                        ' Numbering counts every non-empty position cell in sheet order. The cell
                        ' is overwritten only when CProcessDocument.UpdatePositionNumber reports a match, but the counter
                        ' advances either way.
                        For iXLSRow As Integer = m_StartRow To iMaxXLSRow
                            ' Without PosCol, the position is read from column 1.
                            Dim oCell As Excel.Range = xlSheet.Cells(iXLSRow, If(officeOptionValues.PosCol > 0, officeOptionValues.PosCol, 1))
                            IPartNumber = Trim(oCell.Value)
                            ' VB treats a String compared with Nothing as empty, so blank cells
                            ' are skipped and use up no number.
                            If IPartNumber <> Nothing Then
                                If CProcessDocument.UpdatePositionNumber(swDraw, bOption, IPartNumber, iNewIndex) Then
                                    oCell.Value = iNewIndex
                                End If
                                iNewIndex += 1
                            End If
                        Next
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Copies a range into a 0-based Integer array. The array is Nothing when oRange is
        ''' Nothing.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub ReadIntegerValues(ByVal oRange As Excel.Range, ByRef values As Integer(,))
            values = Nothing

            If Not IsNothing(oRange) Then
                If Not oRange.Rows.Count = 0 Then
                    ' A multi-row Range.Value is a 1-based 2D Object array. Here it is copied
                    ' shifted by one, so cell (1,1) lands at (0,0).
                    If oRange.Rows.Count > 1 Then
                        Dim oDatVa(,) As Object
                        oDatVa = CType(oRange.Value, Object(,))
                        Dim noRows As Integer = oDatVa.GetLength(0) - 1
                        Dim noCols As Integer = oDatVa.GetLength(1) - 1
                        ReDim values(noRows, noCols)
                        For x = 0 To noRows
                            For y = 0 To noCols
                                ' Under late binding each cell converts to Integer. An empty cell
                                ' becomes 0, a number is rounded, and text that is not a number
                                ' raises a cast error.
                                values(x, y) = oDatVa(x + 1, y + 1)
                            Next
                        Next
                    Else
                        ' For a single cell, Value is a scalar rather than an array, so it fills a
                        ' 1x1 array.
                        ReDim values(0, 0)
                        values(0, 0) = oRange.Value
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Same shape rules as ReadIntegerValues, but every cell becomes text.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub ReadStringValues(ByVal oRange As Excel.Range, ByRef values As String(,))
            values = Nothing

            If Not IsNothing(oRange) Then
                If Not oRange.Rows.Count = 0 Then
                    If oRange.Rows.Count > 1 Then
                        Dim oDatVa(,) As Object
                        oDatVa = CType(oRange.Value, Object(,))
                        Dim noRows As Integer = oDatVa.GetLength(0) - 1
                        Dim noCols As Integer = oDatVa.GetLength(1) - 1
                        ReDim values(noRows, noCols)
                        For x = 0 To noRows
                            For y = 0 To noCols
                                Dim s As Object = oDatVa(x + 1, y + 1)
                                ' Empty cells become String.Empty rather than Nothing, so every
                                ' element can be read as text. Other values go through ToString,
                                ' so the number 3 gives "3".
                                If IsNothing(s) Then
                                    values(x, y) = String.Empty
                                Else
                                    values(x, y) = s.ToString
                                End If
                            Next
                        Next
                    Else
                        ReDim values(0, 0)
                        If IsNothing(oRange.Value) Then
                            values(0, 0) = String.Empty
                        Else
                            values(0, 0) = oRange.Value.ToString
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Turns the cells into a drop-down list of test methods.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub FormatTestMethodCells(ByVal oRange As Excel.Range)
            ' Any Excel error raised while setting up validation is ignored, so the cells may be
            ' left with only part of the settings.
            Try
                With oRange.Validation
                    ' Existing validation is removed first because Excel refuses Add on a range
                    ' that already has validation.
                    .Delete()
                    ' The choices come from PSTESTMETHODLIST. Blanks are allowed, and with
                    ' ShowError False a typed value outside the list is not rejected.
                    .Add(Excel.XlDVType.xlValidateList, Excel.XlDVAlertStyle.xlValidAlertStop,
                         Excel.XlFormatConditionOperator.xlBetween, PSTESTMETHODLIST)
                    .IgnoreBlank = True
                    .InCellDropdown = True
                    .InputTitle = ""
                    .ErrorTitle = ""
                    .InputMessage = ""
                    .ErrorMessage = ""
                    .ShowInput = True
                    .ShowError = False
                End With
            Catch ex As Exception
            End Try
        End Sub
    End Class

#End Region

End Class
End Namespace
