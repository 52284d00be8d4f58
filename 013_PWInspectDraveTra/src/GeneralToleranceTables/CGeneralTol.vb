' Loads one general-tolerance table from a text file into memory. The constructor calls
' ReadItemsFromList, which skips leading ";" lines and reads "#" directive lines into ShowSpace
' and Desc. It then passes the first remaining line to SplitClasses as the header of class labels
' and turns each later line into a CGenTolRow through SplitBounds. Each row pairs a nominal-size
' range with one tolerance value per class, so one class number indexes both TolClasses and the
' row's values. Columns are separated by en spaces (U+2002), while em and thin spaces become
' ordinary spaces.
Imports System.IO
Imports System.Text.RegularExpressions
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace GeneralToleranceTables
Public Class CGeneralTol
#Region "Компоненты класса"
    'Классы частей

    Public TolClasses As ArrayList = New ArrayList
    ''' <summary>
    ''' Rows keep file order, which is the order the lookup in CGeneralTolTables tests them, so the
    ''' first matching range wins.
    ''' </summary>
    Public TolTableRows As ArrayList = New ArrayList
    Private _gentoldoublevalue As Double
    Private _gentolstrvalue As String
    Private _TolName As String
    Private _showspace As Boolean = False
    Private _desc As String = ""
#End Region
#Region "Методы класса"
    ''' <summary>
    ''' The em space is turned into an ordinary space before splitting, so only the en space
    ''' separates labels; thin spaces inside a label become ordinary spaces afterwards. Labels are
    ''' appended in column order, so label i sits at index i.
    ''' </summary>
    Private Sub SplitClasses(ByVal item As String, ByRef cArr As ArrayList)

        item = item.Trim.Replace(ChrW(&H2003), ChrW(&H20))
        Dim actdata() As String = Regex.Split(item, ChrW(&H2002))
        For i As Integer = 0 To actdata.GetUpperBound(0)
            cArr.Add(actdata(i).Replace(ChrW(&H2009), ChrW(&H20)))
        Next
    End Sub
    ''' <summary>
    ''' Parses one data line of the form "range : values"; the part after the first colon must
    ''' exist, otherwise bSplit(1) throws and reading stops.
    ''' </summary>
    Private Sub SplitBounds(ByVal sTemp As String, ByRef TolTableRow As CGenTolRow)
        sTemp = sTemp.Replace(ChrW(&H2003), ChrW(&H20))
        Dim bSplit As String() = sTemp.Split(New Char() {":"})
        Dim SplitBoundargs As String()
        Dim ActBoundStr As String = bSplit(0).Trim

        SplitBoundargs = ActBoundStr.Split(New Char() {" "})

        ' A single bound token serves both ends, so "5" becomes ≥5 and ≤5 and matches only the
        ' size 5.
        If SplitBoundargs.GetUpperBound(0) < 1 Then

            Array.Resize(SplitBoundargs, SplitBoundargs.Length + 1)

            SplitBoundargs(1) = SplitBoundargs(0)

        End If

        Dim cMin As Boolean = True
        Dim infSO As Boolean = False
        Dim tempstring As String
        tempstring = SplitBoundargs(0).Trim
        Dim ActBound As String

        ' A token may start with <, ≤, > or ≥; the prefix sets the comparison and is stripped
        ' before parsing, and a bare number falls to greaterequal below. Numbers use the invariant
        ' culture, so the decimal separator is a point on any locale, and non-numeric text throws
        ' FormatException.
        If tempstring.Replace(ChrW(&H20), "").StartsWith("<") Then
            cMin = False

            TolTableRow.LowCompOp = CGenTolRow.CompOP.less

            ActBound = tempstring.Replace("<", "")
            TolTableRow.LowBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If

        If tempstring.Replace(ChrW(&H20), "").StartsWith(ChrW(&H2264)) Then
            cMin = False
            TolTableRow.LowCompOp = CGenTolRow.CompOP.lessequal
            ActBound = tempstring.Replace(ChrW(&H2264), "")
            TolTableRow.LowBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If

        If tempstring.Replace(ChrW(&H20), "").StartsWith(">") Then
            cMin = False
            TolTableRow.LowCompOp = CGenTolRow.CompOP.greater
            ActBound = tempstring.Replace(">", "")
            TolTableRow.LowBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If

        If tempstring.Replace(ChrW(&H20), "").StartsWith(ChrW(&H2265)) Then
            cMin = False

            TolTableRow.LowCompOp = CGenTolRow.CompOP.greaterequal

            ActBound = tempstring.Replace(ChrW(&H2265), "")
            TolTableRow.LowBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If


        If cMin Then
            TolTableRow.LowCompOp = CGenTolRow.CompOP.greaterequal
            ActBound = tempstring.Replace(ChrW(&H20), "")
            TolTableRow.LowBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If


        cMin = True
        infSO = False
        tempstring = SplitBoundargs(1).Trim

        If tempstring.Replace(ChrW(&H20), "").StartsWith("<") Then
            cMin = False

            TolTableRow.HighCompOp = CGenTolRow.CompOP.less

            ActBound = tempstring.Replace("<", "")
            TolTableRow.HighBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If

        If tempstring.Replace(ChrW(&H20), "").StartsWith(ChrW(&H2264)) Then
            cMin = False

            TolTableRow.HighCompOp = CGenTolRow.CompOP.lessequal

            ActBound = tempstring.Replace(ChrW(&H2264), "")
            TolTableRow.HighBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If

        If tempstring.Replace(ChrW(&H20), "").StartsWith(">") Then
            cMin = False

            TolTableRow.HighCompOp = CGenTolRow.CompOP.greater

            ActBound = tempstring.Replace(">", "")
            TolTableRow.HighBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If

        If tempstring.Replace(ChrW(&H20), "").StartsWith(ChrW(&H2265)) Then
            cMin = False

            TolTableRow.HighCompOp = CGenTolRow.CompOP.greaterequal


            ActBound = tempstring.Replace(ChrW(&H2265), "")
            TolTableRow.HighBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If
        ' A bare high bound is inclusive too: "1 3" covers 1 ≤ size ≤ 3 and ">3 ≤6" covers 3 <
        ' size ≤ 6, so neighbouring rows can both name 3 without both matching.
        If cMin Then
            TolTableRow.HighCompOp = CGenTolRow.CompOP.lessequal
            ActBound = tempstring.Replace(ChrW(&H20), "")

            TolTableRow.HighBound = Convert.ToDouble(ActBound, System.Globalization.CultureInfo.InvariantCulture)
        End If


        ' Values after the colon are split on en spaces like the header and passed to the row in
        ' column order, keeping value i aligned with label i.
        tempstring = bSplit(1).Trim.Replace(ChrW(&H2003), ChrW(&H20))
        Dim tempargs As String()

        tempargs = Regex.Split(tempstring, ChrW(&H2002))

        For i As Integer = 0 To tempargs.GetUpperBound(0)
            TolTableRow.addtolvalues(tempargs(i))
        Next


    End Sub

    ''' <summary>
    ''' The file is decoded with Encoding.Default unless the StreamReader finds a byte order mark.
    ''' </summary>
    Private Sub ReadItemsFromList(ByVal sFilename As String)
        Dim tr As StreamReader
        tr = New StreamReader(sFilename, System.Text.Encoding.Default)
        Try
        Dim sTemp As String = ""
        Dim pTable As Boolean = False
        sTemp = tr.ReadLine

        ' An empty file leaves both lists empty; the Finally block still closes the reader.
        If sTemp Is Nothing Then Exit Sub
        sTemp = sTemp.Trim
        Desc = ""
        ' Leading ";" lines are skipped first, then "#" directive lines are read. Both loops
        ' expect non-empty lines until the first table line or the end of the file.
        Do While (sTemp IsNot Nothing AndAlso sTemp.Substring(0, 1) = ";")
            sTemp = tr.ReadLine
            If sTemp IsNot Nothing Then sTemp = sTemp.Trim
        Loop
        ' ShowSpace is reset here so it is True only when some "#" line contains SHOWSPACE in any
        ' letter case.
        ShowSpace = False
        Do While (sTemp IsNot Nothing AndAlso sTemp.Substring(0, 1) = "#")

            If sTemp.ToUpper.LastIndexOf("SHOWSPACE") >= 0 Then
                ShowSpace = True
            End If
            ' The DESC test ignores case but the removal of "#Desc" does not, so only that exact
            ' spelling is stripped from the text kept in Desc.
            If sTemp.ToUpper.LastIndexOf("DESC") >= 0 Then
                Desc = sTemp.Replace("#Desc", "").Trim
            End If
            sTemp = tr.ReadLine
            If sTemp IsNot Nothing Then sTemp = sTemp.Trim
        Loop


        Dim TolTableRow As CGenTolRow
        Do While (sTemp IsNot Nothing)
            sTemp = sTemp.Trim
            If Not String.IsNullOrEmpty(sTemp) Then
                If (Not (sTemp.Substring(0, 1) = ";")) Then

                    ' pTable is False until the header is read, so the first non-blank, non-";"
                    ' table line fills TolClasses and every later one becomes a row; testing for
                    ' rows first keeps the header line from also being parsed as a row.
                    If sTemp IsNot Nothing And pTable = True Then
                        TolTableRow = New CGenTolRow

                        SplitBounds(sTemp, TolTableRow)
                        TolTableRows.Add(TolTableRow)
                    End If
                    If pTable = False Then
                        SplitClasses(sTemp, TolClasses)

                        pTable = True

                    End If
                End If
            End If
            sTemp = tr.ReadLine


        Loop
        Finally
            tr.Close()
        End Try

    End Sub
#Region "Конструктор"

    ''' <summary>
    ''' Reading happens before TolName is set, and any parse or I/O exception propagates out of the
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal sFilename As String, ByVal sTolNameX As String)

        MyBase.New()
        ReadItemsFromList(sFilename)
        TolName = sTolNameX

    End Sub

#End Region
#Region "Свойства"
    Public Property Desc() As String
        Get
            Return _desc
        End Get
        Set(ByVal value As String)
            _desc = value
        End Set
    End Property

    Public Property ShowSpace() As Boolean
        Get
            Return _showspace
        End Get
        Set(ByVal value As Boolean)
            _showspace = value
        End Set
    End Property
    Public Property TolName() As String
        Get
            Return _TolName
        End Get
        Set(ByVal Value As String)
            _TolName = Value
        End Set
    End Property


    Public Property gentoldoublevalue() As Double
        Get
            Return _gentoldoublevalue
        End Get
        Set(ByVal Value As Double)
            _gentoldoublevalue = Value
        End Set
    End Property

    Public Property gentolstrvalue() As String
        Get
            Return _gentolstrvalue
        End Get
        Set(ByVal Value As String)
            _gentolstrvalue = Value
        End Set
    End Property

#End Region
#End Region

End Class
End Namespace
