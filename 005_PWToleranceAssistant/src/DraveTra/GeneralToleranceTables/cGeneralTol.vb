' Reads a plain-text general tolerance table file into a list of tolerance class names and a list
' of size-range rows. The constructor calls loadtolfile, which skips leading apostrophe comment
' lines, reads double-quote header lines for flags and the description, then treats the first
' remaining non-comment line as the class list and each later one as a row. Each row line goes
' through parserowdesc, which fills a new cGenTolRow with its bounds, comparison operators and
' tolerance values before it is appended to TolTableRows. TolName is set only after the whole file
' has loaded.
Imports System.Text.RegularExpressions
Imports System.Globalization

Namespace DraveTra.GeneralToleranceTables
    Public Class cGeneralTol
        ''' <summary>
        ''' Class names in file order, taken from the first non-comment line after the header lines.
        ''' </summary>
        Public TolClasses As New ArrayList
        ''' <summary>
        ''' One cGenTolRow per data line, kept in file order.
        ''' </summary>
        Public TolTableRows As New ArrayList
        Public Property Desc As String
        ''' <summary>
        ''' True when any header line contains SHOWBLANKSPACE, in any letter case.
        ''' </summary>
        Public Property ShowSpace As Boolean
        Public Property TolName As String ' Tol Table Name 
        Public Property gentoldoublevalue As Double
        Public Property gentolstrvalue As String

        Private Sub parsetolclasses(ByVal inString As String, ByRef tclist As ArrayList)
            'parses a string containing the list of tolerance classes into the Array list
            inString = inString.Trim.Replace(ControlChars.Quote, " ")
            Dim str As String()
            str = Regex.Split(inString, ";")
            Dim index As Integer
            For index = 0 To str.GetUpperBound(0)
                tclist.Add(str(index).Replace(" ", " "))
            Next
        End Sub


        ''' <summary>
        ''' Expects "range : values", where the range is one or two space-separated bounds, each
        ''' optionally prefixed with &lt;, &lt;=, &gt; or &gt;=.
        ''' </summary>
        Private Sub parserowdesc(ByVal Stringtobeparsed As String, ByRef crowitem As cGenTolRow)


            Stringtobeparsed = Stringtobeparsed.Replace(ControlChars.Quote, " ")
            Dim segments As String()
            segments = Stringtobeparsed.Split(":"c)
            Dim tolrangestring As String
            tolrangestring = segments(0).Trim
            Dim tolrangesegments As String()
            tolrangesegments = tolrangestring.Split(" "c)
            ' A single bound is copied into both slots, so "30: ..." gives LowBound 30 with >= and
            ' HighBound 30 with <=.
            If tolrangesegments.GetUpperBound(0) < 1 Then
                ReDim Preserve tolrangesegments(tolrangesegments.Length)
                tolrangesegments(1) = tolrangesegments(0)
            End If
            Dim tempstring As String
            Dim compopdone As Boolean
            compopdone = True
            tempstring = tolrangesegments(0).Trim
            ' Each "<" and ">" test excludes its "or equal" form, so at most one of the four
            ' branches matches a token. Example: "<3" gives LowCompOp less and LowBound 3, parsed
            ' with the invariant culture so the decimal point is always a dot.
            If (tempstring.Replace(" ", "")).StartsWith("<") AndAlso Not (tempstring.Replace(" ", "")).StartsWith("<=") Then
                compopdone = False
                crowitem.LowCompOp = cGenTolRow.CompOP.less
                Dim substr As String
                substr = tempstring.Replace("<", "")

                crowitem.LowBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            If (tempstring.Replace(" ", "")).StartsWith("<=") Then
                compopdone = False
                crowitem.LowCompOp = cGenTolRow.CompOP.lessequal
                Dim substr As String
                substr = tempstring.Replace("<=", "")

                crowitem.LowBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            If (tempstring.Replace(" ", "")).StartsWith(">") AndAlso Not (tempstring.Replace(" ", "")).StartsWith(">=") Then
                compopdone = False
                crowitem.LowCompOp = cGenTolRow.CompOP.greater
                Dim substr As String
                substr = tempstring.Replace(">", "")

                crowitem.LowBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            If (tempstring.Replace(" ", "")).StartsWith(">=") Then
                compopdone = False
                crowitem.LowCompOp = cGenTolRow.CompOP.greaterequal
                Dim substr As String
                substr = tempstring.Replace(">=", "")

                crowitem.LowBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            ' With no operator the low bound is inclusive: "3 6: ..." yields 3 with greaterequal.
            If compopdone = True Then
                crowitem.LowCompOp = cGenTolRow.CompOP.greaterequal
                Dim substr As String
                substr = tempstring.Replace(" ", "")

                crowitem.LowBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If
            compopdone = True
            tempstring = tolrangesegments(1).Trim
            If (tempstring.Replace(" ", "")).StartsWith("<") AndAlso Not (tempstring.Replace(" ", "")).StartsWith("<=") Then
                compopdone = False
                crowitem.HighCompOp = cGenTolRow.CompOP.less
                Dim substr As String
                substr = tempstring.Replace("<", "")
                crowitem.HighBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            If (tempstring.Replace(" ", "")).StartsWith("<=") Then
                compopdone = False
                crowitem.HighCompOp = cGenTolRow.CompOP.lessequal
                Dim substr As String
                substr = tempstring.Replace("<=", "")
                crowitem.HighBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            If (tempstring.Replace(" ", "")).StartsWith(">") AndAlso Not (tempstring.Replace(" ", "")).StartsWith(">=") Then
                compopdone = False
                crowitem.HighCompOp = cGenTolRow.CompOP.greater
                Dim substr As String
                substr = tempstring.Replace(">", "")
                crowitem.HighBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            If (tempstring.Replace(" ", "")).StartsWith(">=") Then
                compopdone = False
                crowitem.HighCompOp = cGenTolRow.CompOP.greaterequal
                Dim substr As String
                substr = tempstring.Replace(">=", "")
                crowitem.HighBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            ' With no operator the high bound is inclusive: "3 6: ..." yields 6 with lessequal, so
            ' the row covers 3 through 6.
            If compopdone = True Then
                crowitem.HighCompOp = cGenTolRow.CompOP.lessequal
                Dim substr As String
                substr = tempstring.Replace(" ", "")
                crowitem.HighBound = Convert.ToDouble(substr, CultureInfo.InvariantCulture)
            End If

            ' Only the text between the first and second colon is used; each semicolon-separated
            ' value is passed to addtolvalues in order, matching the separator of the class list.
            tempstring = segments(1).Trim.Replace(ControlChars.Quote, " ")
            Dim tolclassstr As String()
            tolclassstr = Regex.Split(tempstring, ";")
            Dim index As Integer
            For index = 0 To tolclassstr.GetUpperBound(0)
                crowitem.addtolvalues(tolclassstr(index))
            Next
        End Sub


        Private Sub loadtolfile(ByVal sFilename As String)


            ' The file is read with the platform's default encoding rather than an explicit one.
            Dim strReader As New System.IO.StreamReader(sFilename, System.Text.Encoding.Default)
            Dim gtolrowitem As cGenTolRow
            Dim Linein As String = ""
            Dim ClassesDone As Boolean = False

            Linein = strReader.ReadLine()
            Linein = Linein.Trim
            Desc = ""
            ' An apostrophe in the first column marks a comment; this loop skips only the leading
            ' ones, and later ones are skipped in the main loop.
            Do While Linein.Substring(0, 1) = "'"
                Linein = strReader.ReadLine()
                If Not Linein Is Nothing Then Linein = Linein.Trim
            Loop

            ShowSpace = False
            ' Header lines start with a double quote and end at the first line that does not.
            Do While Linein.Substring(0, 1) = """"
                If Linein.ToUpper.LastIndexOf("SHOWBLANKSPACE") >= 0 Then
                    ShowSpace = True
                End If
                If Linein.ToUpper.LastIndexOf("DESCRIPTION") >= 0 Then
                    ' Detection ignores case but only the exact word "Description" is removed, so
                    ' the leading quote and other casings stay in Desc; a later description line
                    ' overwrites an earlier one.
                    Desc = Linein.Replace("Description", "").Trim
                End If
                Linein = strReader.ReadLine()
                If Not Linein Is Nothing Then Linein = Linein.Trim
            Loop

            Do Until Linein Is Nothing
                If Not Linein.Substring(0, 1) = "'" Then
                    ' The row check runs before ClassesDone is set, so the first non-comment line
                    ' is parsed only as the class list and never as a row.
                    If Linein IsNot Nothing And ClassesDone = True Then
                        gtolrowitem = New cGenTolRow
                        parserowdesc(Linein, gtolrowitem)
                        TolTableRows.Add(gtolrowitem)
                    End If
                    If ClassesDone = False Then
                        parsetolclasses(Linein, TolClasses)
                        ClassesDone = True
                    End If
                End If
                Linein = strReader.ReadLine()
                If Not Linein Is Nothing Then Linein = Linein.Trim
            Loop
            strReader.Close()
        End Sub


        ''' <summary>
        ''' Any read or parse exception from loadtolfile leaves the constructor before TolName is
        ''' assigned.
        ''' </summary>
        Sub New(ByVal sFilename As String, ByVal sTolNameX As String)
            loadtolfile(sFilename)
            TolName = sTolNameX
        End Sub
    End Class

End Namespace
