' Records which table column holds each field in a Word document and in an Excel workbook, so
' other code can find position, inspection text, Nom, Tol, Tol2, test method and position raster
' values by column. setWordCols and setXLSCols each reset their own seven column numbers to -1,
' then walk the document's bookmarks or the workbook's names and map each recognised name to a
' column number. The two sets are independent, so each setter must run on its own document before
' its columns are read. A value of -1 after the call means no matching name was found.
Imports Microsoft.Office.Interop

Namespace PWInspect
    Public Class CWordXLSOptions

        ''' <summary>
        ''' Word column numbers come from Column.Index, the column's 1-based position in its table,
        ''' and stay -1 when no usable bookmark exists.
        ''' </summary>
        Private m_nWordPosCol As Integer = -1
        Private m_nWordInspectionCol As Integer = -1
        Private m_nWordTestMethodCol As Integer = -1
        Private m_nWordNomCol As Integer = -1
        Private m_nWordTolCol As Integer = -1
        Private m_nWordTol2Col As Integer = -1
        Private m_nWordPosRasterCol As Integer = -1

        ''' <summary>
        ''' Excel column numbers come from Range.Column, 1-based, so column A gives 1, and stay -1
        ''' when the workbook has no matching name.
        ''' </summary>
        Private m_nXLSPosCol As Integer = -1
        Private m_nXLSInspectionCol As Integer = -1
        Private m_nXLSNomCol As Integer = -1
        Private m_nXLSTolCol As Integer = -1
        Private m_nXLSTol2Col As Integer = -1
        Private m_nXLSTestMethodCol As Integer = -1
        Private m_nXLSPosRasterCol As Integer = -1


        ''' <summary>
        ''' The properties pass values straight through with no range check, so a caller may store
        ''' any number, including -1.
        ''' </summary>
        Public Property nWordPosCol As Integer
            Get
                Return m_nWordPosCol
            End Get
            Set(value As Integer)
                m_nWordPosCol = value
            End Set
        End Property

        Public Property nWordInspectionCol As Integer
            Get
                Return m_nWordInspectionCol
            End Get
            Set(value As Integer)
                m_nWordInspectionCol = value
            End Set

        End Property

        Public Property nWordTestMethodCol As Integer
            Get
                Return m_nWordTestMethodCol
            End Get
            Set(value As Integer)
                m_nWordTestMethodCol = value
            End Set

        End Property

        Public Property nWordNomCol As Integer
            Get
                Return m_nWordNomCol
            End Get
            Set(value As Integer)
                m_nWordNomCol = value
            End Set
        End Property

        Public Property nWordTolCol As Integer
            Get
                Return m_nWordTolCol
            End Get
            Set(value As Integer)
                m_nWordTolCol = value
            End Set
        End Property

        Public Property nWordTol2Col As Integer
            Get
                Return m_nWordTol2Col
            End Get
            Set(value As Integer)
                m_nWordTol2Col = value
            End Set
        End Property

        Public Property nWordPosRasterCol As Integer
            Get
                Return m_nWordPosRasterCol
            End Get
            Set(value As Integer)
                m_nWordPosRasterCol = value
            End Set

        End Property

        Public Property nXLSPosCol As Integer
            Get
                Return m_nXLSPosCol
            End Get
            Set(value As Integer)
                m_nXLSPosCol = value
            End Set
        End Property

        Public Property nXLSInspectionCol As Integer
            Get
                Return m_nXLSInspectionCol
            End Get
            Set(value As Integer)
                m_nXLSInspectionCol = value
            End Set

        End Property

        Public Property nXLSTestMethodCol As Integer
            Get
                Return m_nXLSTestMethodCol
            End Get
            Set(value As Integer)
                m_nXLSTestMethodCol = value
            End Set

        End Property


        Public Property nXLSPosRasterCol As Integer
            Get
                Return m_nXLSPosRasterCol
            End Get
            Set(value As Integer)
                m_nXLSPosRasterCol = value
            End Set
        End Property

        Public Property nXLSNomCol As Integer
            Get
                Return m_nXLSNomCol
            End Get
            Set(value As Integer)
                m_nXLSNomCol = value
            End Set
        End Property

        Public Property nXLSTolCol As Integer
            Get
                Return m_nXLSTolCol
            End Get
            Set(value As Integer)
                m_nXLSTolCol = value
            End Set
        End Property

        Public Property nXLSTol2Col As Integer
            Get
                Return m_nXLSTol2Col
            End Get
            Set(value As Integer)
                m_nXLSTol2Col = value
            End Set
        End Property


        ' 22.02.2013
        ' Fehler bei Umwandeln von Textblock mit fehlenden Spalten
        Public Function setXLSCols(ByRef xlwb As Excel.Workbook) As Boolean
            ' Named ranges are looked up through the workbook's active sheet at call time, not
            ' through a fixed sheet.
            Dim xlsws As Excel.Worksheet = xlwb.ActiveSheet
            Dim xlRange As Excel.Range
            Dim sName As String

            ' The result is True whenever the method finishes, so a missing column is reported
            ' only by its field staying -1.
            setXLSCols = True

            ' 22.02.2013
            ' neu, da durch Spaltenwerte vom vorherhigen Dok ohne Spalteninformation anderen Spalten um Umrechnung gemacht wird!
            ' Position muss im Worddokument nicht immer vorhanden sein (kann aber in der Tabelle vorkommen!)
            nXLSPosCol = -1
            nXLSInspectionCol = -1
            nXLSNomCol = -1
            nXLSTolCol = -1
            nXLSTol2Col = -1
            nXLSTestMethodCol = -1
            nXLSPosRasterCol = -1

            ' für die geselektierten Spalten die Spaltennummer auslesen!
            For Each xlBookmark In xlwb.Names
                ' Names are upper-cased before matching, so "Nummer" and "NUMMER" both hit the
                ' first case. The label MAß keeps its lowercase ß, which ToUpper leaves unchanged.
                sName = xlBookmark.Name.ToUpper
                ' Some fields accept two names, such as PMI_LANGTEXT and DRUCKPUNKT. If both
                ' exist, the one enumerated later overwrites the other. Names that match no case
                ' are ignored.
                Select Case sName
                    Case "NUMMER"
                        xlRange = xlsws.Range(sName)
                        ' Range.Column returns the leftmost column of the named range. For
                        ' example, a name covering C2:E10 gives 3.
                        nXLSPosCol = xlRange.Column
                    Case "PMI_LANGTEXT", "DRUCKPUNKT"
                        xlRange = xlsws.Range(sName)
                        nXLSInspectionCol = xlRange.Column
                    ' The workbook name for this column is XLS_NOM, while setWordCols looks for
                    ' NOM, so a workbook name NOM is ignored here.
                    Case "XLS_NOM", "MAß"
                        xlRange = xlsws.Range(sName)
                        nXLSNomCol = xlRange.Column
                    Case "TOL", "SOLL"
                        xlRange = xlsws.Range(sName)
                        nXLSTolCol = xlRange.Column
                    ' IST fills the Tol2 column; there is no separate field for it.
                    Case "IST"
                        xlRange = xlsws.Range(sName)
                        nXLSTol2Col = xlRange.Column
                    Case "TESTMETHOD"
                        xlRange = xlsws.Range(sName)
                        nXLSTestMethodCol = xlRange.Column
                    Case "POSRASTER"
                        xlRange = xlsws.Range(sName)
                        nXLSPosRasterCol = xlRange.Column
                End Select
            Next

        End Function


        ''' <summary>
        ''' Unlike setXLSCols, this method moves the Word selection onto each matching bookmark, so
        ''' the selection left behind is the last matched bookmark, not the user's.
        ''' </summary>
        Public Function setWordCols(ByRef worddocx As Word.Document) As Boolean

            ' The result is True whenever the method finishes; missing or multi-column bookmarks
            ' show up only as -1.
            setWordCols = True

            ' 22.02.2013
            nWordPosCol = -1
            nWordInspectionCol = -1
            nWordNomCol = -1
            nWordTolCol = -1
            nWordTol2Col = -1
            nWordTestMethodCol = -1
            nWordPosRasterCol = -1

            ' für die geselektierten Spalten die Spaltennummer auslesen!
            For Each wordBookmark As Word.Bookmark In worddocx.Bookmarks
                ' Matching uses the same upper-cased names as setXLSCols, except that the Nom
                ' column is found by NOM instead of XLS_NOM.
                Select Case wordBookmark.Name.ToUpper
                    Case "NUMMER"
                        ' Bei der Suche nach dem Text werden nur 1-zellige Bereiche gefunden
                        wordBookmark.Select()
                        ' The column is taken only when the selection spans exactly one table
                        ' column. A bookmark spanning two or more columns leaves the field at -1,
                        ' or at the value from an earlier matching bookmark.
                        If (worddocx.Application.Selection.Columns.Count = 1) Then
                            nWordPosCol = worddocx.Application.Selection.Columns.Item(1).Index
                        End If

                    Case "PMI_LANGTEXT", "DRUCKPUNKT"
                        wordBookmark.Select()
                        If (worddocx.Application.Selection.Columns.Count = 1) Then
                            nWordInspectionCol = worddocx.Application.Selection.Columns.Item(1).Index
                        End If

                    Case "NOM", "MAß"
                        wordBookmark.Select()
                        If (worddocx.Application.Selection.Columns.Count = 1) Then
                            nWordNomCol = worddocx.Application.Selection.Columns.Item(1).Index
                        End If
                    ' TOL and SOLL both map to the Tol column; whichever bookmark is enumerated
                    ' later wins.
                    Case "TOL", "SOLL"
                        wordBookmark.Select()
                        If (worddocx.Application.Selection.Columns.Count = 1) Then
                            nWordTolCol = worddocx.Application.Selection.Columns.Item(1).Index
                        End If
                    ' As in setXLSCols, IST sets the Tol2 column.
                    Case "IST"
                        wordBookmark.Select()
                        If (worddocx.Application.Selection.Columns.Count = 1) Then
                            nWordTol2Col = worddocx.Application.Selection.Columns.Item(1).Index
                        End If
                    Case "TESTMETHOD"
                        wordBookmark.Select()
                        If (worddocx.Application.Selection.Columns.Count = 1) Then
                            nWordTestMethodCol = worddocx.Application.Selection.Columns.Item(1).Index
                        End If
                    ' Bookmarks that match no case fall through without being selected, so only
                    ' recognised names move the selection.
                    Case "POSRASTER"
                        wordBookmark.Select()
                        If (worddocx.Application.Selection.Columns.Count = 1) Then
                            nWordPosRasterCol = worddocx.Application.Selection.Columns.Item(1).Index
                        End If
                End Select
            Next


        End Function

    End Class
End Namespace
