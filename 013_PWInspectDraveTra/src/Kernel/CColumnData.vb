' Holds a table as eight parallel column lists, where index i of every list is one row. Add
' appends one value to each column and Clear empties them all, so rows stay aligned only while the
' lists are changed through these methods. Sort reorders whole rows with a bubble sort keyed on
' either the integer position column or the raster string column, which is compared with a
' digit-aware comparison. Clone returns an instance with new lists: the Integer and String columns
' are copied through an XML round trip, and the object column is copied by reference.
Imports System.IO
Imports System.Xml.Serialization

Namespace PWInspect.Kernel

Public Class CColumnData
    ''' <summary>
    ''' Integer sort key used when Sort is called with sort_pos_column True; the lists below hold
    ''' the other columns of the same rows.
    ''' </summary>
    Private mPosCol As New List(Of Integer)

    Private mNomCol As New List(Of String)
    Private mTolCol As New List(Of String)
    Private mTol2Col As New List(Of String)
    ''' <summary>
    ''' Key for the alternative sort, compared run by run in LogicalCompare.
    ''' </summary>
    Private mPosRasterCol As New List(Of String)
    Private mTestMethodCol As New List(Of String)
    Private mInspectionCol As New List(Of String)
    ''' <summary>
    ''' Per-row payload of any type; Clone copies only the references to these objects, never the
    ''' objects themselves.
    ''' </summary>
    Private mObjectDataCol As New List(Of Object)

    ''' <summary>
    ''' Deep-copies a list by serializing it to XML text with XmlSerializer and deserializing that
    ''' text into a new list, so T must be a type XmlSerializer can handle; here it is only used
    ''' with Integer and String.
    ''' </summary>
    Public Shared Function CopyList(Of T)(ByVal oldList As List(Of T)) As List(Of T)
        Dim tmpFilter As String = ""
        Dim str As New StringWriter()
        Dim xmlserial As XmlSerializer = New XmlSerializer(GetType(List(Of T)))
        xmlserial.Serialize(str, oldList)
        tmpFilter = str.ToString()
        Dim reader As New StringReader(tmpFilter)
        Dim newList As List(Of T) = CType(xmlserial.Deserialize(reader), List(Of T))
        reader.Close()
        Return newList
    End Function


    ''' <summary>
    ''' Shallow copy: the new list holds the same element references in the same order, so mutable
    ''' elements stay shared with the source list.
    ''' </summary>
    Public Shared Function CopyObjectList(Of T)(ByVal oldList As List(Of T)) As List(Of T)
        Dim ret As New List(Of T)(oldList.Count)
        For i = 0 To oldList.Count - 1
            ret.Add(oldList.ElementAt(i))
        Next

        Return ret
    End Function


    ''' <summary>
    ''' MemberwiseClone alone would leave both instances pointing at the same lists, so each list
    ''' field is replaced afterwards; editing rows of the clone then leaves the original untouched,
    ''' except for changes to the shared objects in ObjectDataCol.
    ''' </summary>
    Public Function Clone() As CColumnData
        Dim newColumnData As CColumnData = CType(Me.MemberwiseClone(), CColumnData)
        newColumnData.mPosCol = CopyList(Of Integer)(mPosCol)
        newColumnData.mNomCol = CopyList(Of String)(mNomCol)
        newColumnData.mTolCol = CopyList(Of String)(mTolCol)
        newColumnData.mTol2Col = CopyList(Of String)(mTol2Col)
        newColumnData.mPosRasterCol = CopyList(Of String)(mPosRasterCol)
        newColumnData.mTestMethodCol = CopyList(Of String)(mTestMethodCol)
        newColumnData.mInspectionCol = CopyList(Of String)(mInspectionCol)
        newColumnData.mObjectDataCol = CopyObjectList(Of Object)(mObjectDataCol)


        Return newColumnData
    End Function

#Region " Env "

    ''' <summary>
    ''' Each property returns the live list rather than a copy; changing one list directly without
    ''' the others shifts the row alignment that Sort assumes.
    ''' </summary>
    Public ReadOnly Property PosCol() As List(Of Integer)
        Get
            Return mPosCol
        End Get
    End Property

    Public ReadOnly Property NomCol() As List(Of String)
        Get
            Return mNomCol
        End Get
    End Property

    Public ReadOnly Property TolCol() As List(Of String)
        Get
            Return mTolCol
        End Get
    End Property

    Public ReadOnly Property Tol2Col() As List(Of String)
        Get
            Return mTol2Col
        End Get
    End Property

    Public ReadOnly Property PosRasterCol() As List(Of String)
        Get
            Return mPosRasterCol
        End Get
    End Property

    Public ReadOnly Property InspectionCol() As List(Of String)
        Get
            Return mInspectionCol
        End Get
    End Property

    Public ReadOnly Property TestMethodCol() As List(Of String)
        Get
            Return mTestMethodCol
        End Get
    End Property


    Public ReadOnly Property ObjectDataCol() As List(Of Object)
        Get
            Return mObjectDataCol
        End Get
    End Property

#End Region

#Region " funktions "

    ''' <summary>
    ''' Empties all eight columns together so they keep equal length.
    ''' </summary>
    Public Sub Clear()

        mPosCol.Clear()

        mNomCol.Clear()
        mTolCol.Clear()
        mTol2Col.Clear()
        mPosRasterCol.Clear()
        mInspectionCol.Clear()
        mTestMethodCol.Clear()
        mObjectDataCol.Clear()

    End Sub

    ''' <summary>
    ''' Appends one row by adding one value to each column at the same index, which keeps index i
    ''' meaning the same row in every list.
    ''' </summary>
    Public Sub Add(ByVal PosColInt As Integer, ByVal NomColText As String, ByVal TolColText As String, ByVal Tol2ColText As String,
                    ByVal PosRasterColText As String, ByVal TestmethodText As String, ByVal InspectionColText As String, ByVal ObjectData As Object)

        mPosCol.Add(PosColInt)

        mNomCol.Add(NomColText)
        mTolCol.Add(TolColText)
        mTol2Col.Add(Tol2ColText)
        mPosRasterCol.Add(PosRasterColText)
        mTestMethodCol.Add(TestmethodText)
        mInspectionCol.Add(InspectionColText)
        mObjectDataCol.Add(ObjectData)

    End Sub

    'less productive
    Public Sub Sort(ByVal ascending As Boolean, ByVal sort_pos_column As Boolean)

        ' The flag picks the key column; whichever key is used, rows move as a whole.
        If sort_pos_column Then
            SortPosColumn(ascending)
        Else
            SortPosRasterColumn(ascending)
        End If

    End Sub

    ''' <summary>
    ''' Bubble sort with Count-1 passes of adjacent comparisons; with 0 or 1 rows the loop bounds
    ''' are negative and nothing runs. A swap happens only on strict inequality, so equal keys keep
    ''' their order. Example, ascending on keys 3,1,2: the first pass gives 1,3,2 then 1,2,3, and
    ''' the second pass finds nothing to swap.
    ''' </summary>
    Private Sub SortPosColumn(ByVal ascending As Boolean)

        For i = 0 To mPosCol.Count - 2
            For j = 0 To mPosCol.Count - 2
                If ascending Then
                    If mPosCol.Item(j) > mPosCol.Item(j + 1) Then
                        ' Every column is swapped at the same indices as the key, keeping each row
                        ' together.
                        ColumnExchanger(mPosCol, j, j + 1)


                        ColumnExchanger(mNomCol, j, j + 1)
                        ColumnExchanger(mTolCol, j, j + 1)
                        ColumnExchanger(mTol2Col, j, j + 1)
                        ColumnExchanger(mPosRasterCol, j, j + 1)
                        ColumnExchanger(mTestMethodCol, j, j + 1)
                        ColumnExchanger(mInspectionCol, j, j + 1)
                        ColumnExchanger(mObjectDataCol, j, j + 1)
                    End If
                Else
                    If mPosCol.Item(j) < mPosCol.Item(j + 1) Then
                        ColumnExchanger(mPosCol, j, j + 1)


                        ColumnExchanger(mNomCol, j, j + 1)
                        ColumnExchanger(mTolCol, j, j + 1)
                        ColumnExchanger(mTol2Col, j, j + 1)
                        ColumnExchanger(mPosRasterCol, j, j + 1)
                        ColumnExchanger(mTestMethodCol, j, j + 1)
                        ColumnExchanger(mInspectionCol, j, j + 1)
                        ColumnExchanger(mObjectDataCol, j, j + 1)
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Same bubble sort as SortPosColumn, but keyed on the raster strings through LogicalCompare,
    ''' where only the sign of the result matters. LogicalCompare reports 0 whenever either value is
    ''' empty or Nothing, so such entries never cause a swap with a neighbour.
    ''' </summary>
    Private Sub SortPosRasterColumn(ByVal ascending As Boolean)

        For i = 0 To mPosRasterCol.Count - 2
            For j = 0 To mPosRasterCol.Count - 2
                If ascending Then
                    If LogicalCompare(mPosRasterCol.Item(j), mPosRasterCol.Item(j + 1)) > 0 Then
                        ColumnExchanger(mPosCol, j, j + 1)


                        ColumnExchanger(mNomCol, j, j + 1)
                        ColumnExchanger(mTolCol, j, j + 1)
                        ColumnExchanger(mTol2Col, j, j + 1)
                        ColumnExchanger(mPosRasterCol, j, j + 1)
                        ColumnExchanger(mTestMethodCol, j, j + 1)
                        ColumnExchanger(mInspectionCol, j, j + 1)
                        ColumnExchanger(mObjectDataCol, j, j + 1)
                    End If
                Else
                    If LogicalCompare(mPosRasterCol.Item(j), mPosRasterCol.Item(j + 1)) < 0 Then
                        ColumnExchanger(mPosCol, j, j + 1)


                        ColumnExchanger(mNomCol, j, j + 1)
                        ColumnExchanger(mTolCol, j, j + 1)
                        ColumnExchanger(mTol2Col, j, j + 1)
                        ColumnExchanger(mPosRasterCol, j, j + 1)
                        ColumnExchanger(mTestMethodCol, j, j + 1)
                        ColumnExchanger(mInspectionCol, j, j + 1)
                        ColumnExchanger(mObjectDataCol, j, j + 1)
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Swaps two entries. If either index is past the end of this particular list the swap is
    ''' skipped without an error, so a column shorter than the key column is left unchanged.
    ''' </summary>
    Private Sub ColumnExchanger(ByVal list As List(Of Integer), ByVal a As Integer, ByVal b As Integer)
        Dim AlistCount As Integer = list.Count - 1
        If (a > AlistCount Or b > AlistCount) Then
            Return
        End If

        Dim Temp As Integer = list(a)
        list(a) = list(b)
        list(b) = Temp

    End Sub

    Private Sub ColumnExchanger(ByVal list As List(Of String), ByVal a As Integer, ByVal b As Integer)
        Dim AlistCount As Integer = list.Count - 1
        If (a > AlistCount Or b > AlistCount) Then
            Return
        End If

        Dim Temp As String = list(a)
        list(a) = list(b)
        list(b) = Temp

    End Sub

    Private Sub ColumnExchanger(ByVal list As List(Of Object), ByVal a As Integer, ByVal b As Integer)
        Dim AlistCount As Integer = list.Count - 1
        If (a > AlistCount Or b > AlistCount) Then
            Return
        End If

        Dim Temp As Object = list(a)
        list(a) = list(b)
        list(b) = Temp

    End Sub


    ''' <summary>
    ''' Digit-aware comparison: both strings are split into alternating runs of digits and
    ''' non-digits, and the runs are compared pairwise from the start. When both runs are digits
    ''' they compare by integer value, so a run "2" ranks below "10" although plain text order would
    ''' put "10" first. Any other pair compares as text with String.CompareTo.
    ''' </summary>
    Private Function LogicalCompare(ByVal a As String, ByVal b As String) As Integer
        Dim sA As String = a
        Dim sB As String = b

        ' In Visual Basic a string equals Nothing when it is Nothing or empty, so either case
        ' makes the two strings count as equal.
        If sA = Nothing Then
            Return 0
        End If

        If sB = Nothing Then
            Return 0
        End If


        Dim aLen As Integer = sA.Length
        Dim bLen As Integer = sB.Length
        Dim aPos As Integer = 0
        Dim bPos As Integer = 0


        ' Each pass consumes one run from each string, so both positions advance together.
        While (aPos < aLen And bPos < bLen)
            Dim aCurrent As Char = sA(aPos)
            Dim bCurrent As Char = sB(bPos)

            'Substeln erzeugen und Wenn erstes Buchstabe oder Int ==1 und zweites Buchstabe oder int = 0 ist, dann Abbruch (-1,0,1)
            Dim aSubStr(aLen) As Char
            Dim aSubPos As Integer = 0
            Dim bSubStr(bLen) As Char
            Dim bSubPos As Integer = 0

            'Int mit Int vergleichen oder Buchstabe mit Buchstabe vergleichen
            Do
                ' The first character always starts the run. The loop then extends the run while
                ' the next character has the same digit-or-not kind as the run's first character,
                ' and it stops at the end of the string.
                aSubStr(aSubPos) = aCurrent
                aSubPos += 1
                aPos += 1
                If aPos >= aLen Then
                    Exit Do
                End If
                aCurrent = sA(aPos)
            Loop While Char.IsDigit(aCurrent) = Char.IsDigit(aSubStr(0))

            Do
                bSubStr(bSubPos) = bCurrent
                bSubPos += 1
                bPos += 1
                If bPos >= bLen Then
                    Exit Do
                End If
                bCurrent = sB(bPos)
            Loop While Char.IsDigit(bCurrent) = Char.IsDigit(bSubStr(0))

            Dim Astr As String = New String(aSubStr)
            Dim bStr As String = New String(bSubStr)
            Dim Comparsion As Integer


            If Char.IsDigit(aSubStr(0)) And Char.IsDigit(bSubStr(0)) Then
                ' Digit runs must fit in Integer; for longer numbers Integer.Parse throws
                ' OverflowException, which aborts the sort.
                Dim aCompNumber As Integer = Integer.Parse(Astr)
                Dim bCompNumber As Integer = Integer.Parse(bStr)
                Comparsion = aCompNumber.CompareTo(bCompNumber)
            Else
                Comparsion = Astr.CompareTo(bStr)
            End If

            ' The first unequal pair of runs decides the order, and later runs are not examined.
            If Comparsion <> 0 Then
                Return Comparsion
            End If
        End While

        ' Reached when one string ran out after all compared runs were equal, so the shorter
        ' string ranks first. For example, lengths 2 and 3 give 2 - 3 = -1.
        Return aLen - bLen
    End Function


#End Region

End Class

End Namespace
