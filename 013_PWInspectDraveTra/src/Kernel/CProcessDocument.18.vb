Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports Microsoft.Office.Interop
Imports DraveTra.DraveTraTools

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

#Region "PartSupplier"

    Partial Private Class CExcelDocument
        Private ReadOnly vgkWj2JE3o As CProcessDocument
        Private eSHWyl4Lvk As Object
        Private gdwW6sk6IW As Excel.Worksheet
        Private prmWsDVOQr As Excel.Workbook
        Private ReadOnly y2DWWqtJDR As Boolean
        Private ReadOnly x19Wo2UEcT As COfficeOptions
        Private ReadOnly SLSWlVhKm2 As String
        Private ReadOnly nyFWONvGJy As String
        Private lAjWRpwqTx As Boolean
        Private mHWWeutQq6 As Integer

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Function n75W7UQJaS() As Integer
            Dim I As Object

            ' Default start value when no workbook name refers to D4. The first matching name
            ' wins.
            n75W7UQJaS = 2

            'Obtains the first column from defined name.
            Dim oNames As Object = prmWsDVOQr.Names
            If oNames IsNot Nothing AndAlso Not oNames.Count = 0 Then
                'Check if there is any defined name
                For index As Integer = 1 To oNames.Count
                    Dim bGlitched As String = oNames(index).RefersToRange.Address
                    If bGlitched = "=$D$4:$D$4" Or bGlitched = "=D4" Then
                        I = gdwW6sk6IW.Range(oNames(index).RefersToRange.ToString())
                        If Not IsNothing(I) Then
                            n75W7UQJaS = I.Column
                            Exit Function
                        End If
                    End If
                Next
            End If
        End Function

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Shared Function ysSWddrbt9(ByVal oRange As Excel.Range) As Excel.Range
            Dim oFound As Excel.Range = Nothing

            With oRange
                oFound = .Find("Descripción Elemento", .Range("A:A"), Excel.XlFindLookIn.xlValues, Excel.XlLookAt.xlWhole,
                               , Excel.XlSearchDirection.xlPrevious)
                If oFound Is Nothing Then
                    ysSWddrbt9 = .Range("A:A")
                Else
                    ysSWddrbt9 = oFound
                End If
            End With
        End Function

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Function ePyWDAt9U1() As Integer
            Dim IMaxRow As Integer = gdwW6sk6IW.Cells.SpecialCells(Excel.XlCellType.xlCellTypeLastCell).Row, iTemplColumn As Integer = -1

            ' The header search column is the position column, then the nominal column, then
            ' column 1.
            If x19Wo2UEcT.PosCol > 0 Then
                iTemplColumn = x19Wo2UEcT.PosCol
            Else
                If x19Wo2UEcT.NomCol > 0 Then
                    iTemplColumn = x19Wo2UEcT.NomCol
                End If
            End If

            If iTemplColumn = -1 Then
                iTemplColumn = 1
                For iRow As Integer = mHWWeutQq6 To IMaxRow
                    If gdwW6sk6IW.Cells(iRow, 1).Value = Nothing Then
                        If Not CType(gdwW6sk6IW.Cells(iRow, 1), Excel.Range).MergeCells Then
                            gdwW6sk6IW.Cells(iRow, 1).EntireRow.Copy()
                        End If
                    End If
                Next
            End If

            ' The search range starts one row above the first data row. So when the header text is
            ' missing, the result is mHWWeutQq6 - 1, which callers treat as "no data rows".
            ePyWDAt9U1 = ysSWddrbt9(gdwW6sk6IW.Range _
                        (gdwW6sk6IW.Cells(mHWWeutQq6 - 1, iTemplColumn), gdwW6sk6IW.Cells(IMaxRow, iTemplColumn))) _
                        .Row
        End Function

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Public Sub W3DWCa5lNU()
            Try
                ' Attaches to a running Excel instance first and starts a new one only if that
                ' fails.
                eSHWyl4Lvk = GetObject(Nothing, FEXCEL)
            Catch exx As Exception
                Try
                    eSHWyl4Lvk = CreateObject(FEXCEL)
                Catch ex As Exception
                    ' The message carries the failure from attaching, not from starting.
                    Throw New Exception(SWPWEXCELNOTFOUND & exx.Message)
                End Try
            End Try

            If IsNothing(eSHWyl4Lvk) Then
                Throw New Exception(ERRORNOEXCEL)
            End If

            eSHWyl4Lvk.Visible = True
            If y2DWWqtJDR Then
                eSHWyl4Lvk.ActiveWindow.WindowState = Excel.XlWindowState.xlMaximized
            End If

            prmWsDVOQr = Nothing

            ' A workbook already open under this name is reused, and lAjWRpwqTx records that.
            ' Otherwise the template is opened from its path.
            Try
                prmWsDVOQr = eSHWyl4Lvk.Workbooks.Item(nyFWONvGJy)
                lAjWRpwqTx = True
            Catch ex As Exception
                Try
                    eSHWyl4Lvk.SheetsInNewWorkbook = 1
                    prmWsDVOQr = eSHWyl4Lvk.Workbooks.Open(Filename:=SLSWlVhKm2)
                    lAjWRpwqTx = False
                Catch exxxx As Exception
                    Throw New Exception(exxxx.Message & SWPWCTEXCELPATH & ERRORCHECKTEMPLATE & SLSWlVhKm2)
                End Try
            End Try

            If prmWsDVOQr Is Nothing Then
                Throw New Exception(ERRORCREATEXLS & SWPWCTEXCELPATH & ERRORCHECKTEMPLATE & SLSWlVhKm2)
            End If

            x19Wo2UEcT.SetCols(prmWsDVOQr)
            ' When the workbook defines none of these columns, a fixed layout of columns 1 to 5 is
            ' assumed.
            If x19Wo2UEcT.PosCol <= 0 And x19Wo2UEcT.InspectionCol <= 0 And x19Wo2UEcT.NomCol <= 0 And x19Wo2UEcT.TolCol _
                <= 0 And x19Wo2UEcT.Tol2Col <= 0 Then
                x19Wo2UEcT.PosCol = 1
                x19Wo2UEcT.InspectionCol = 2
                x19Wo2UEcT.NomCol = 3
                x19Wo2UEcT.TolCol = 4
                x19Wo2UEcT.Tol2Col = 5
            End If

            ' Only the first worksheet is used.
            gdwW6sk6IW = prmWsDVOQr.Worksheets.Item(1)
            mHWWeutQq6 = n75W7UQJaS()
        End Sub

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Public Sub MxNW2snXqU(ByVal swModel As ModelDoc2, ByVal bOption As Boolean, ByRef posValues As Integer(,), ByRef testMethods As String(,))
            posValues = Nothing
            testMethods = Nothing
            Dim iDocType As Integer = swModel.GetType

            vgkWj2JE3o.PSNewIndex = ePyWDAt9U1()
            ' This happens only when the header text was not found. Otherwise the count is the
            ' header row minus the start row plus 2. For example, start row 5 and header at row 9
            ' give 6.
            If mHWWeutQq6 > vgkWj2JE3o.PSNewIndex Then
                vgkWj2JE3o.PSNewIndex = 1
            Else
                vgkWj2JE3o.PSNewIndex = vgkWj2JE3o.PSNewIndex - mHWWeutQq6 + 2
            End If

            'Modify template document
            Dim IPartNumber As String
            Dim bDeleteXLSIndex As Boolean = False
            Dim iMaxXLSRow As Integer = ePyWDAt9U1()

            ' Drawing annotations are processed only when the workbook was already open in Excel,
            ' not freshly opened from the template path.
            If iDocType = swDocumentTypes_e.swDocDRAWING And lAjWRpwqTx Then
                Dim swDraw As DrawingDoc = CType(swModel, DrawingDoc)
                ' Walks bottom-up from the header row to the first data row. Each non-empty
                ' position decrements PSNewIndex once.
                For iXLSRow As Integer = iMaxXLSRow To mHWWeutQq6 Step -1
                    ' Falls back to column 1 when no position column is configured.
                    If x19Wo2UEcT.PosCol > 0 Then
                        IPartNumber = Trim(gdwW6sk6IW.Cells(iXLSRow, x19Wo2UEcT.PosCol).Value)
                    Else
                        IPartNumber = Trim(gdwW6sk6IW.Cells(iXLSRow, 1).Value)
                    End If

                    If Not String.IsNullOrEmpty(IPartNumber) Then
                        ' Runs only when both the position and test-method columns exist. A row
                        ' with a position is still counted without them.
                        If x19Wo2UEcT.TestMethodCol > 0 And x19Wo2UEcT.PosCol > 0 Then
                            SNpTJ7NG9E _
                                (swDraw, bOption, Trim(gdwW6sk6IW.Cells(iXLSRow, x19Wo2UEcT.PosCol).Value),
                                 Trim(gdwW6sk6IW.Cells(iXLSRow, x19Wo2UEcT.TestMethodCol).Value))
                        End If
                        vgkWj2JE3o.PSNewIndex -= 1
                        bDeleteXLSIndex = True
                    End If
                Next
            End If

            ' Nothing is cleared when the header search found no data rows.
            If iMaxXLSRow >= mHWWeutQq6 Then
                If x19Wo2UEcT.PosCol > 0 And x19Wo2UEcT.TestMethodCol > 0 Then
                    Dim oRng As Excel.Range = Nothing
                    oRng = gdwW6sk6IW.Range _
                               (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.PosCol), gdwW6sk6IW.Cells(iMaxXLSRow,
                                                                                                   x19Wo2UEcT.PosCol))
                    ' Positions and test methods are read before the clearing below, so the caller
                    ' gets the old values. Both arrays stay Nothing unless both columns are
                    ' configured.
                    H5kWSo9QFL(oRng, posValues) 'Dades de validació de la cel·la d'inspecció.

                    oRng = gdwW6sk6IW.Range _
                               (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.TestMethodCol),
                                gdwW6sk6IW.Cells(iMaxXLSRow, x19Wo2UEcT.TestMethodCol))
                    VR4WJPL1A2(oRng, testMethods) 'Dades de validació de la cel·la d'inspecció.
                End If

                ' Each column is cleared in its own Try, so a failure on one column does not stop
                ' the others.
                If x19Wo2UEcT.TestMethodCol > 0 Then
                    Try
                        Dim oRngLoc As Excel.Range = gdwW6sk6IW.Range _
                                                         (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.TestMethodCol),
                                                          gdwW6sk6IW.Cells(iMaxXLSRow, x19Wo2UEcT.TestMethodCol))
                        ' Validation is removed together with the contents, so the test-method
                        ' column is left without a dropdown.
                        oRngLoc.Validation.Delete()
                        oRngLoc.ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If x19Wo2UEcT.PosCol > 0 Then
                    Try
                        gdwW6sk6IW.Range _
                                  (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.PosCol),
                                   gdwW6sk6IW.Cells(iMaxXLSRow, x19Wo2UEcT.PosCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If x19Wo2UEcT.TolCol > 0 Then
                    Try
                        gdwW6sk6IW.Range _
                                  (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.TolCol),
                                   gdwW6sk6IW.Cells(iMaxXLSRow, x19Wo2UEcT.TolCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If x19Wo2UEcT.Tol2Col > 0 Then
                    Try
                        gdwW6sk6IW.Range _
                                  (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.Tol2Col),
                                   gdwW6sk6IW.Cells(iMaxXLSRow, x19Wo2UEcT.Tol2Col)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If x19Wo2UEcT.NomCol > 0 Then
                    Try
                        gdwW6sk6IW.Range _
                                  (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.NomCol),
                                   gdwW6sk6IW.Cells(iMaxXLSRow, x19Wo2UEcT.NomCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If x19Wo2UEcT.InspectionCol > 0 Then
                    Try
                        gdwW6sk6IW.Range _
                                  (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.InspectionCol),
                                   gdwW6sk6IW.Cells(iMaxXLSRow, x19Wo2UEcT.InspectionCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If

                If x19Wo2UEcT.PosRasterCol > 0 Then
                    Try
                        gdwW6sk6IW.Range _
                                  (gdwW6sk6IW.Cells(mHWWeutQq6, x19Wo2UEcT.PosRasterCol),
                                   gdwW6sk6IW.Cells _
                                       (iMaxXLSRow, x19Wo2UEcT.PosRasterCol)).ClearContents()
                    Catch ex As Exception
                    End Try
                End If
            End If

            ' Recomputed because the clearing above can change what the header search finds.
            iMaxXLSRow = ePyWDAt9U1()
            If iDocType = swDocumentTypes_e.swDocDRAWING Then
                If bDeleteXLSIndex Then
                    Dim swDraw As DrawingDoc = CType(swModel, DrawingDoc)
                    Dim iNewIndex As Integer = 1

                    If iMaxXLSRow >= mHWWeutQq6 Then
                        iNewIndex = 1
                        ' Numbering counts every non-empty position cell in sheet order. The cell
                        ' is overwritten only when YkRTSfEjn3 reports a match, but the counter
                        ' advances either way.
                        For iXLSRow As Integer = mHWWeutQq6 To iMaxXLSRow
                            Dim oCell As Excel.Range = gdwW6sk6IW.Cells(iXLSRow, x19Wo2UEcT.PosCol)
                            IPartNumber = oCell.Value.ToString.Trim
                            If IPartNumber <> Nothing Then
                                If YkRTSfEjn3(swDraw, bOption, IPartNumber, iNewIndex) Then
                                    oCell.Value = iNewIndex
                                End If
                                iNewIndex += 1
                            End If
                        Next
                    End If
                End If
            End If
        End Sub

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub H5kWSo9QFL(ByVal oRange As Excel.Range, ByRef values As Integer(,))
            values = Nothing

            If Not IsNothing(oRange) Then
                If Not oRange.Rows.Count = 0 Then
                    If oRange.Rows.Count > 1 Then
                        Dim oDatVa(,) As Object
                        ' A multi-cell Value is a 1-based two-dimensional array, and it is shifted
                        ' into a 0-based result. A single cell returns a scalar, which is why the
                        ' other branch exists.
                        oDatVa = CType(oRange.Value, Object(,))
                        Dim noRows As Integer = oDatVa.GetLength(0) - 1
                        Dim noCols As Integer = oDatVa.GetLength(1) - 1
                        ReDim values(noRows, noCols)
                        For x = 0 To noRows
                            For y = 0 To noCols
                                ' An empty cell converts to 0.
                                values(x, y) = oDatVa(x + 1, y + 1)
                            Next
                        Next
                    Else
                        ' A one-row range yields a 1x1 array.
                        ReDim values(0, 0)
                        values(0, 0) = oRange.Value
                    End If
                End If
            End If
        End Sub

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub VR4WJPL1A2(ByVal oRange As Excel.Range, ByRef values As String(,))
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
                                ' Empty cells become String.Empty so that callers never see
                                ' Nothing.
                                Dim s As Object = oDatVa(x + 1, y + 1)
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

        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)>
        Private Sub VYiWxBC7vC(ByVal oRange As Excel.Range)
            Try
                With oRange.Validation
                    ' Existing validation is deleted first because Excel rejects Add on a cell
                    ' that already has validation.
                    .Delete()
                    .Add(Excel.XlDVType.xlValidateList, Excel.XlDVAlertStyle.xlValidAlertStop,
                         Excel.XlFormatConditionOperator.xlBetween, PSTESTMETHODLIST)
                    .IgnoreBlank = True
                    .InCellDropdown = True
                    .InputTitle = ""
                    .ErrorTitle = ""
                    .InputMessage = ""
                    .ErrorMessage = ""
                    .ShowInput = True
                    ' ShowError is False, so entries outside the list are still accepted. Any
                    ' failure here is ignored.
                    .ShowError = False
                End With
            Catch ex As Exception
            End Try
        End Sub
    End Class

#End Region

End Class
End Namespace
