' Builds and maintains a fit-tolerance table on SolidWorks drawings. Metric and fit-toleranced
' dimensions, and optionally hole-callout variables, are read from the drawing views. Their fit
' designations are split and turned into numeric deviations through the cTabDINENISO286 and
' cTabDIN7172 lookups, then collected as deduplicated entries joined by ': '. The entries are
' sorted by nominal value and written into a table inserted from a template, whose placeholder
' cells are filled row by row. checkforupdate and updateallsheets find an existing table by its
' feature-name prefix, rebuild the entry list without inserting, and replace the table only when
' an entry is no longer found or an update is forced. The decimal separators, the update-check
' flag and the anchor flag are instance state that insertTableAnnotation and checkforupdate set
' before the other methods read them.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports DraveTraLibrary.Interface
Imports System.Runtime.InteropServices
Imports App.Localization

Namespace PWToleranceTable.DraveTra.PWToleranceTable.Kernel
''' <summary>
''' One instance holds the SolidWorks application, the options, the library interface and the
''' licensing state. The table itself is built only from inside checkforupdate, which calls the
''' private insertTableAnnotation.
''' </summary>
Public Class cTolTab

    Public Const REGPATH_PWTOLTAB As String = "SOFTWARE\DraveTra\PWTools\PWToleranceTable" 'Relative path in Registry

    ''' <summary>
    ''' Nominal value of the dimension that ProcessDimension handled last. For ordinary dimensions
    ''' it is the system value in metres, for callout lengths the raw callout length, and for
    ''' callout angles a value in degrees.
    ''' </summary>
    Private _dimwert As Double
    ''' <summary>
    ''' untenoa and untenua hold the upper and lower deviation text computed for the first fit part
    ''' (before the point) in CalculateDimTolerance; obenoa and obenua hold the same for the second
    ''' part. An invalid part sets both of its fields to the localized invalid message.
    ''' </summary>
    Public untenoa As String
    Public untenua As String
    Public obenoa As String
    Public obenua As String
    Private _mess As String
    ''' <summary>
    ''' Through untencs and obencs these keep the first and second fit parts of the last tolerance
    ''' string, with ': ' removed; both become empty when the string has no point.
    ''' </summary>
    Private _untencs As String
    Private _obencs As String


    ''' <summary>
    ''' Result flags of the last CalculateDimTolerance call: lowerisvalid covers the first fit part
    ''' and upperisvalid the second. Both are reset to False once the dimension size has been
    ''' accepted.
    ''' </summary>
    Public upperisvalid As Boolean = False
    Public lowerisvalid As Boolean = False

    ''' <summary>
    ''' Set by checkforupdate when a generated entry is not found in the existing table or when an
    ''' update is forced; True makes it delete and reinsert the table.
    ''' </summary>
    Private adjust As Boolean
    ''' <summary>
    ''' While True, insertTableAnnotation scans and sorts the entries but skips the table insertion
    ''' and returns Nothing.
    ''' </summary>
    Private bUpdateCheck As Boolean
    ''' <summary>
    ''' Batch flag: suppresses every message box and the license form, and makes
    ''' insertTableAnnotation return at once when unlicensed.
    ''' </summary>
    Private silent As Boolean = False
    ''' <summary>
    ''' When True, IsLicensed reports a license whatever the license checks returned.
    ''' </summary>
    Private _permanent As Boolean = False

    Private _swApplication As SldWorks
    Private _Options As cOptions

    ''' <summary>
    ''' Set by the silent license check at construction; InitAndCheckValidLicense and ShowLicense
    ''' overwrite it later.
    ''' </summary>
    Private _licensed As Boolean = False


    Private _PWLibraryInterface As IDraveTraLibrary

    ''' <summary>
    ''' Both separators start as "." and only insertTableAnnotation refreshes them: the system one
    ''' from the current culture, the document one from the application preferences. Text produced
    ''' with the current culture is converted by replacing the system separator with the document
    ''' separator.
    ''' </summary>
    Private System_Decimal_Separator As String = "."
    Private Document_Decimal_Separator As String = "."

    ''' <summary>
    ''' Table returned by the last checkforupdate run. updateallsheets and checkforupdate clear it
    ''' first, and it stays Nothing when no table was inserted.
    ''' </summary>
    Private _tAnndbl As TableAnnotation = Nothing

    ''' <summary>
    ''' Passed as the anchor flag to InsertTableAnnotation2. checkforupdate loads it from
    ''' OptUseAnchor and then takes the Anchored state of an existing table; while it is True,
    ''' getmidofsheet leaves the position untouched.
    ''' </summary>
    Private anchor_tolerancetable As Boolean = False


    ''' <summary>
    ''' silent_batch_mode and permanent go straight into the silent and _permanent fields. Any
    ''' failure while creating the library interface or reading the options propagates out of the
    ''' constructor.
    ''' </summary>
    Public Sub New(swapp As ISldWorks,
                   Optional ByVal silent_batch_mode As Boolean = False,
                   Optional ByVal permanent As Boolean = False)
        MyBase.New()
        Call Objekterzeugung(swapp, silent_batch_mode, permanent)
    End Sub

    ''' <summary>
    ''' Order matters: the library interface must exist before the beta and license checks and
    ''' before cOptions is created, because all of them use it.
    ''' </summary>
    Private Sub Objekterzeugung(ByVal o As ISldWorks,
                                ByVal s As Boolean,
                                ByVal t As Boolean)


        _swApplication = CType(o, SldWorks)
        silent = s
        _permanent = t


        ' The informational version is used for the full revision only when it contains a plus
        ' sign; otherwise the assembly's own version string is used.
        Dim AssemblyInformationalVersionAttributeCollection() As System.Reflection.AssemblyInformationalVersionAttribute = System.Reflection.Assembly.GetExecutingAssembly.GetCustomAttributes(GetType(System.Reflection.AssemblyInformationalVersionAttribute), False)
        Dim tmpRev As String = ""
        If AssemblyInformationalVersionAttributeCollection.Length > 0 Then
            tmpRev = AssemblyInformationalVersionAttributeCollection(0).InformationalVersion()
        End If

        ' The product name is the assembly name followed by a space and the major version number
        ' only.
        Dim ProductName As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & " " & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major.ToString


        Dim ProductRevisionFullVersion As String = CType(IIf(tmpRev.Contains("+"), tmpRev, System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString), String)
        Dim ProductRevision As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Name & " " & ProductRevisionFullVersion

        ' Any culture other than en-US is passed to the library as the German variant.
        Dim IsGermanVersion As Boolean = (CultureInfoHolder.Culture.Name <> "en-US")
        Dim DraveTraLibraryFolderName As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\DraveTraLibrary"

        Try
            ' The library receives the application, the language flag, the names and revisions,
            ' and a subfolder located next to the executing assembly.
            _PWLibraryInterface = New DraveTraLibrary.Interface.cDraveTraLibrary(_swApplication, IsGermanVersion, ProductName, ProductRevisionFullVersion, ProductRevision, DraveTraLibraryFolderName, "")
            'Check for beta version
            Dim isBetaVersion As Boolean = False
            ' The beta flag is only looked at when IsBetaVersion itself returns True. A beta build
            ' then stops construction with an exception.
            If GetDraveTraLibrary.IsBetaVersion(isBetaVersion) Then
                If isBetaVersion = True Then
                    Throw New Exception(ProductRevision & " : Beta version is not authorized to run")
                End If
            End If

            'Check for license
            Dim err_msg As String = ""
            ' The silent check sets the initial license state without showing any UI; its message
            ' is discarded here.
            _licensed = GetDraveTraLibrary.CheckForLicenseSilent(err_msg)

        Catch ex As Exception
            ' Rethrowing keeps the original stack trace, so a failed library or license setup
            ' aborts construction.
            Throw
        End Try


        Try
            ' Options are read once, at construction. Later methods read _Options and do not
            ' reload it.
            _Options = New cOptions(_PWLibraryInterface)
            _Options.readOptions("")
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Returns whatever checkforupdate stored last, which is Nothing after a check that inserted no
    ''' table.
    ''' </summary>
    Public ReadOnly Property GetInsertedTableAnnotation() As TableAnnotation
        Get
            Return _tAnndbl
        End Get
    End Property

    Public ReadOnly Property GetDraveTraLibrary() As IDraveTraLibrary
        Get
            Return _PWLibraryInterface
        End Get
    End Property

    Public ReadOnly Property getoptions() As cOptions
        Get
            Return _Options
        End Get
    End Property

    Public Property Dimwert As Double
        Get
            Return _dimwert
        End Get
        Set(ByVal value As Double)
            _dimwert = value
        End Set
    End Property

    Public Property Message As String
        Get
            Return _mess
        End Get
        Set(ByVal value As String)
            _mess = value
        End Set
    End Property

    Public Property untencs As String
        Get
            Return _untencs
        End Get
        Set(ByVal value As String)
            _untencs = value
        End Set
    End Property

    Public Property obencs As String
        Get
            Return _obencs
        End Get
        Set(ByVal value As String)
            _obencs = value
        End Set
    End Property

    ''' <summary>
    ''' _permanent overrides the stored result, so a permanent instance never shows the license form
    ''' from insertTableAnnotation and fills every table row.
    ''' </summary>
    Public ReadOnly Property IsLicensed As Boolean
        Get
            If _permanent Then
                Return True
            Else
                Return _licensed
            End If
        End Get
    End Property

    ''' <summary>
    ''' Method to check the validity of the license to use the shell / dialog
    ''' </summary>
    Public Function InitAndCheckValidLicense(ByRef err_msg As String) As Boolean
        Dim b_Result As Boolean = False
        err_msg = ""
        'Check for license
        If Not _licensed Then
            ' The interactive check runs only while no license is known. Once licensed, later
            ' calls return True without contacting the library and leave err_msg empty.
            _licensed = _PWLibraryInterface.CheckForLicense(err_msg)
        End If

        b_Result = _licensed
        Return b_Result
    End Function

    Public Function ShowLicense(ByRef err_msg As String) As Boolean
        Dim b_Result As Boolean = False
        'Show license
        If Not silent Then 'Disable error message in case of silent mode
            ' In silent mode the form is skipped and the current state is returned unchanged, with
            ' err_msg as the caller passed it; otherwise the form's result replaces the stored
            ' state.
            _licensed = GetDraveTraLibrary.ShowLicenseForm(err_msg)
        End If
        b_Result = _licensed
        Return b_Result
    End Function

    ''' <summary>
    ''' Drops the fractional tail of a formatted number when that tail, from the last separator on,
    ''' consists only of the separator and the decoded character at index 4858. Any other tail
    ''' returns the string unchanged.
    ''' </summary>
    Private Function Removebehind(ByVal St As String) As String
        Dim tmp_St As String
        Dim pos As Integer

        ' A comma found after the first character wins over a point, so when both are present the
        ' split happens at the last comma.
        tmp_St = "."
        If St.LastIndexOf(".") > 0 Then
            tmp_St = "."
        End If
        If St.LastIndexOf(",") > 0 Then
            tmp_St = ","
        End If
        pos = St.LastIndexOf(tmp_St)

        ' With no separator at all, the input is returned as is.
        If pos > -1 Then
            Dim tmpml As String = St.Substring(pos)
            ' SpanIncluding keeps only the characters from the allowed set. If that filtered copy
            ' differs from the tail, the tail holds some other character and is kept.
            If Not SpanIncluding(tmpml, tmp_St & StringDecoder.bB7HFnTS4x(4858)) = tmpml Then
                Removebehind = St
            Else
                Removebehind = St.Substring(0, pos)
            End If
        Else
            Removebehind = St
        End If
    End Function

    ''' <summary>
    ''' Appends thisstring, the low text and the up text joined by ': ' to ResultList, but only if
    ''' the identical entry is not already there, so repeated dimensions with the same fit and
    ''' deviations produce one row. extractpsbarray and RemoveUpperLowerLast later split this joined
    ''' form again.
    ''' </summary>
    Private Sub Addunterscheidungstext(ByVal thisstring As String, ByRef ResultList As System.Collections.Generic.List(Of String), ByVal Low_text As String, ByVal Up_text As String)
        Dim suche As Boolean = True
        Dim testtext As String

        testtext = thisstring & ": " & Low_text & ": " & Up_text
        For q As Long = 0 To (ResultList.Count - 1)
            If ResultList(q) = testtext Then
                suche = False
                Exit For
            End If
        Next
        If suche Then
            ResultList.Add(testtext)
        End If

    End Sub


    ''' <summary>
    ''' Classifies a nominal size into two indices. The value is scaled by 1000 and rounded; sizes
    ''' in (0, 3150] set ok_with_decimal_point and use the first set of bands, sizes in (3150,
    ''' 10000] clear it and use the second. The return value is the fine band index and zz the
    ''' coarser group. Example: 0.025 becomes 25, which falls in (24, 30], giving zz 4 and a return
    ''' of 6.
    ''' </summary>
    Private Function CheckDimensionenzuordnung(ByVal defined_tol_precision As Double, ByRef zz As Integer, ByRef ok_with_decimal_point As Boolean) As Integer
        Dim ds_large As Integer = -1

        ' Rounding after the scaling removes floating-point noise, so a product such as
        ' 30.000000000000004 is compared as 30 and stays in the (24, 30] band.
        Dim dimensToltmp As Double = Math.Round(defined_tol_precision * 1000, 4)

        zz = -1
        ok_with_decimal_point = True
        If (dimensToltmp > 0.0 And dimensToltmp <= 3150) Then
            ok_with_decimal_point = True
            If (dimensToltmp > 0 And dimensToltmp <= 3) Then
                zz = 0
                ds_large = 0
            ElseIf (dimensToltmp > 3 And dimensToltmp <= 6) Then
                zz = 1
                ds_large = 1
            ElseIf (dimensToltmp > 6 And dimensToltmp <= 10) Then
                zz = 2
                ds_large = 2
            ElseIf (dimensToltmp > 10 And dimensToltmp <= 14) Then
                zz = 3
                ds_large = 3
            ElseIf (dimensToltmp > 14 And dimensToltmp <= 18) Then
                ' Fine bands are narrower than the coarse groups, so neighbouring fine indices can
                ' share a zz value, as 3 and 4 do here.
                zz = 3
                ds_large = 4
            ElseIf (dimensToltmp > 18 And dimensToltmp <= 24) Then
                zz = 4
                ds_large = 5
            ElseIf (dimensToltmp > 24 And dimensToltmp <= 30) Then
                zz = 4
                ds_large = 6
            ElseIf (dimensToltmp > 30 And dimensToltmp <= 40) Then
                zz = 5
                ds_large = 7
            ElseIf (dimensToltmp > 40 And dimensToltmp <= 50) Then
                zz = 5
                ds_large = 8
            ElseIf (dimensToltmp > 50 And dimensToltmp <= 65) Then
                zz = 6
                ds_large = 9
            ElseIf (dimensToltmp > 65 And dimensToltmp <= 80) Then
                zz = 6
                ds_large = 10
            ElseIf (dimensToltmp > 80 And dimensToltmp <= 100) Then
                zz = 7
                ds_large = 11
            ElseIf (dimensToltmp > 100 And dimensToltmp <= 120) Then
                zz = 7
                ds_large = 12
            ElseIf (dimensToltmp > 120 And dimensToltmp <= 140) Then
                zz = 8
                ds_large = 13
            ElseIf (dimensToltmp > 140 And dimensToltmp <= 160) Then
                zz = 8
                ds_large = 14
            ElseIf (dimensToltmp > 160 And dimensToltmp <= 180) Then
                zz = 8
                ds_large = 15
            ElseIf (dimensToltmp > 180 And dimensToltmp <= 200) Then
                zz = 9
                ds_large = 16
            ElseIf (dimensToltmp > 200 And dimensToltmp <= 225) Then
                zz = 9
                ds_large = 17
            ElseIf (dimensToltmp > 225 And dimensToltmp <= 250) Then
                zz = 9
                ds_large = 18
            ElseIf (dimensToltmp > 250 And dimensToltmp <= 280) Then
                zz = 10
                ds_large = 19
            ElseIf (dimensToltmp > 280 And dimensToltmp <= 315) Then
                zz = 10
                ds_large = 20
            ElseIf (dimensToltmp > 315 And dimensToltmp <= 355) Then
                zz = 11
                ds_large = 21
            ElseIf (dimensToltmp > 355 And dimensToltmp <= 400) Then
                zz = 11
                ds_large = 22
            ElseIf (dimensToltmp > 400 And dimensToltmp <= 450) Then
                zz = 12
                ds_large = 23
            ElseIf (dimensToltmp > 450 And dimensToltmp <= 500) Then
                zz = 12
                ds_large = 24
            ElseIf (dimensToltmp > 500 And dimensToltmp <= 560) Then
                zz = 13
                ds_large = 25
            ElseIf (dimensToltmp > 560 And dimensToltmp <= 630) Then
                zz = 13
                ds_large = 26
            ElseIf (dimensToltmp > 630 And dimensToltmp <= 710) Then
                zz = 14
                ds_large = 27
            ElseIf (dimensToltmp > 710 And dimensToltmp <= 800) Then
                zz = 14
                ds_large = 28
            ElseIf (dimensToltmp > 800 And dimensToltmp <= 900) Then
                zz = 15
                ds_large = 29
            ElseIf (dimensToltmp > 900 And dimensToltmp <= 1000) Then
                zz = 15
                ds_large = 30
            ElseIf (dimensToltmp > 1000 And dimensToltmp <= 1120) Then
                zz = 16
                ds_large = 31
            ElseIf (dimensToltmp > 1120 And dimensToltmp <= 1250) Then
                zz = 16
                ds_large = 32
            ElseIf (dimensToltmp > 1250 And dimensToltmp <= 1400) Then
                zz = 17
                ds_large = 33
            ElseIf (dimensToltmp > 1400 And dimensToltmp <= 1600) Then
                zz = 17
                ds_large = 34
            ElseIf (dimensToltmp > 1600 And dimensToltmp <= 1800) Then
                zz = 18
                ds_large = 35
            ElseIf (dimensToltmp > 1800 And dimensToltmp <= 2000) Then
                zz = 18
                ds_large = 36
            ElseIf (dimensToltmp > 2000 And dimensToltmp <= 2240) Then
                zz = 19
                ds_large = 37
            ElseIf (dimensToltmp > 2240 And dimensToltmp <= 2500) Then
                zz = 19
                ds_large = 38
            ElseIf (dimensToltmp > 2500 And dimensToltmp <= 2800) Then
                zz = 20
                ds_large = 39
            ElseIf (dimensToltmp > 2800 And dimensToltmp <= 3150) Then
                zz = 20
                ds_large = 40
            End If
        ElseIf (dimensToltmp > 3150 And dimensToltmp <= 10000) Then
            ok_with_decimal_point = False
            If (dimensToltmp > 3150 And dimensToltmp <= 4000) Then
                zz = 0
            ElseIf (dimensToltmp > 4000 And dimensToltmp <= 5000) Then
                zz = 1
            ElseIf (dimensToltmp > 5000 And dimensToltmp <= 6300) Then
                zz = 2
            ElseIf (dimensToltmp > 6300 And dimensToltmp <= 8000) Then
                zz = 3
            ElseIf (dimensToltmp > 8000 And dimensToltmp <= 10000) Then
                zz = 4
            End If


            If (dimensToltmp > 3150 And dimensToltmp <= 3550) Then
                ds_large = 0
            ElseIf (dimensToltmp > 3550 And dimensToltmp <= 4000) Then
                ds_large = 1
            ElseIf (dimensToltmp > 4000 And dimensToltmp <= 4500) Then
                ds_large = 2
            ElseIf (dimensToltmp > 4500 And dimensToltmp <= 5000) Then
                ds_large = 3
            ElseIf (dimensToltmp > 5000 And dimensToltmp <= 5600) Then
                ds_large = 4
            ElseIf (dimensToltmp > 5600 And dimensToltmp <= 6300) Then
                ds_large = 5
            ElseIf (dimensToltmp > 6300 And dimensToltmp <= 7100) Then
                ds_large = 6
            ElseIf (dimensToltmp > 7100 And dimensToltmp <= 8000) Then
                ds_large = 7
            ElseIf (dimensToltmp > 8000 And dimensToltmp <= 9000) Then
                ds_large = 8
            ElseIf (dimensToltmp > 9000 And dimensToltmp <= 10000) Then
                ds_large = 9
            End If

        Else
            ' Zero, negative and oversized values end here with zz still at -1; callers treat a
            ' negative return or zz as an unsupported size.
            Return -1

        End If

        Return ds_large
    End Function


    ''' <summary>
    ''' Splits a fit designation into its letter part (characters from the decoded set at index
    ''' 5806) and the grade text after it, then maps the pair to a deviation type typ. With dw True
    ''' the grade may be OK or 0 to 18 and is stored plus one; with dw False it must be 5 to 16 and
    ''' is stored minus five. The Boolean result tells which letter group matched, and the caller
    ''' uses it to choose between berechneabweichung and berechneabweichung_welle.
    ''' </summary>
    Private Function combiabweichung(ByVal dw As Boolean, ByVal si As String, ByRef typ As Integer, ByRef dsgross_large As Integer) As Boolean
        Dim zz As Boolean = False
        Dim isleft As String
        Dim isright As String

        ' isright is cut off by length, so it is the remainder only when the matching characters
        ' form a leading run. If the first two characters are in the set and the rest are not,
        ' isleft holds those two and isright the rest.
        isleft = SpanIncluding(si, StringDecoder.bB7HFnTS4x(5806))
        isright = si.Substring(isleft.Length)
        typ = -1
        dsgross_large = -1
        If dw Then
            ' In this branch the literal grade OK counts as stored grade 0.
            If isright = "OK" Then
                dsgross_large = 0
            Else
                Try
                    dsgross_large = CInt(isright)
                    ' A non-numeric grade makes CInt throw, and a grade outside 0 to 18 is
                    ' rejected; both return False with typ still -1.
                    If dsgross_large < 0 Or dsgross_large > 18 Then
                        Return zz
                    End If
                    ' A grade of 7 in the text becomes stored grade 8, and the stored value is
                    ' what berechneabweichung later receives as tolwert.
                    dsgross_large = dsgross_large + 1
                Catch e As Exception
                    Return zz
                End Try
            End If
            Select Case isleft
                Case StringDecoder.bB7HFnTS4x(5902)
                    typ = 0
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5908)
                    typ = 1
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5914)
                    typ = 2
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5920)
                    typ = 3
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5926)
                    typ = 4
                    zz = True
                Case "n"
                    typ = 5
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5938)
                    typ = 6
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5944)
                    typ = 7
                    zz = True
                ' For some letter groups the type also depends on the stored grade. Here stored
                ' grade 8 selects type 9, and grades outside 7 to 9 leave typ at -1, so the caller
                ' reports the part as invalid.
                Case StringDecoder.bB7HFnTS4x(5950)
                    typ = -1
                    If dsgross_large = 7 Then typ = 8
                    If dsgross_large = 8 Then typ = 9
                    If dsgross_large = 9 Then typ = 10
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5956)
                    typ = 11
                    zz = True
                ' In this group, stored grades of 10 and above share one type index, grades 4 to 9
                ' each have their own, and grades 1 to 3 stay invalid.
                Case StringDecoder.bB7HFnTS4x(5964)
                    typ = -1
                    If dsgross_large = 4 Then typ = 63
                    If dsgross_large = 5 Then typ = 64
                    If dsgross_large = 6 Then typ = 12
                    If dsgross_large = 7 Then typ = 13
                    If dsgross_large = 8 Then typ = 14
                    If dsgross_large = 9 Then typ = 15
                    If dsgross_large >= 10 Then typ = 65
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5970)
                    typ = -1
                    If dsgross_large = 4 Then typ = 66
                    If dsgross_large = 5 Then typ = 67
                    If dsgross_large = 6 Then typ = 68
                    If dsgross_large = 7 Then typ = 16
                    If dsgross_large = 8 Then typ = 17
                    If dsgross_large = 9 Then typ = 18
                    If dsgross_large >= 10 Then typ = 19
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5976)
                    typ = -1
                    If dsgross_large = 4 Then typ = 69
                    If dsgross_large = 5 Then typ = 70
                    If dsgross_large = 6 Then typ = 71
                    If dsgross_large = 7 Then typ = 20
                    If dsgross_large = 8 Then typ = 21
                    If dsgross_large = 9 Then typ = 22
                    If dsgross_large >= 10 Then typ = 23
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5982)
                    typ = -1
                    If dsgross_large = 4 Then typ = 72
                    If dsgross_large = 5 Then typ = 73
                    If dsgross_large = 6 Then typ = 74
                    If dsgross_large = 7 Then typ = 24
                    If dsgross_large = 8 Then typ = 36
                    If dsgross_large >= 9 Then typ = 48
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5988)
                    typ = -1
                    If dsgross_large = 4 Then typ = 75
                    If dsgross_large = 5 Then typ = 76
                    If dsgross_large = 6 Then typ = 77
                    If dsgross_large = 7 Then typ = 25
                    If dsgross_large = 8 Then typ = 37
                    If dsgross_large >= 9 Then typ = 49
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5994)
                    typ = -1
                    If dsgross_large = 4 Then typ = 78
                    If dsgross_large = 5 Then typ = 79
                    If dsgross_large = 6 Then typ = 80
                    If dsgross_large = 7 Then typ = 26
                    If dsgross_large = 8 Then typ = 38
                    If dsgross_large >= 9 Then typ = 50
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6000)
                    typ = -1
                    If dsgross_large = 4 Then typ = 81
                    If dsgross_large = 5 Then typ = 82
                    If dsgross_large = 6 Then typ = 83
                    If dsgross_large = 7 Then typ = 27
                    If dsgross_large = 8 Then typ = 39
                    If dsgross_large >= 9 Then typ = 51
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6006)
                    typ = -1
                    If dsgross_large = 4 Then typ = 84
                    If dsgross_large = 5 Then typ = 85
                    If dsgross_large = 6 Then typ = 86
                    If dsgross_large = 7 Then typ = 28
                    If dsgross_large = 8 Then typ = 40
                    If dsgross_large >= 9 Then typ = 52
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6012)
                    typ = -1
                    If dsgross_large = 4 Then typ = 87
                    If dsgross_large = 5 Then typ = 88
                    If dsgross_large = 6 Then typ = 89
                    If dsgross_large = 7 Then typ = 29
                    If dsgross_large = 8 Then typ = 41
                    If dsgross_large >= 9 Then typ = 53
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6018)
                    typ = -1
                    If dsgross_large = 4 Then typ = 90
                    If dsgross_large = 5 Then typ = 91
                    If dsgross_large = 6 Then typ = 92
                    If dsgross_large = 7 Then typ = 30
                    If dsgross_large = 8 Then typ = 42
                    If dsgross_large >= 9 Then typ = 54
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6024)
                    typ = -1
                    If dsgross_large = 4 Then typ = 93
                    If dsgross_large = 5 Then typ = 94
                    If dsgross_large = 6 Then typ = 95
                    If dsgross_large = 7 Then typ = 31
                    If dsgross_large = 8 Then typ = 43
                    If dsgross_large >= 9 Then typ = 55
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6030)
                    typ = -1
                    If dsgross_large = 4 Then typ = 96
                    If dsgross_large = 5 Then typ = 97
                    If dsgross_large = 6 Then typ = 98
                    If dsgross_large = 7 Then typ = 32
                    If dsgross_large = 8 Then typ = 44
                    If dsgross_large >= 9 Then typ = 56
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6036)
                    typ = -1
                    If dsgross_large = 4 Then typ = 99
                    If dsgross_large = 5 Then typ = 100
                    If dsgross_large = 6 Then typ = 101
                    If dsgross_large = 7 Then typ = 33
                    If dsgross_large = 8 Then typ = 45
                    If dsgross_large >= 9 Then typ = 57
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6044)
                    typ = -1
                    If dsgross_large = 4 Then typ = 102
                    If dsgross_large = 5 Then typ = 103
                    If dsgross_large = 6 Then typ = 104
                    If dsgross_large = 7 Then typ = 34
                    If dsgross_large = 8 Then typ = 46
                    If dsgross_large >= 9 Then typ = 58
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6052)
                    typ = -1
                    If dsgross_large = 4 Then typ = 105
                    If dsgross_large = 5 Then typ = 106
                    If dsgross_large = 6 Then typ = 107
                    If dsgross_large = 7 Then typ = 35
                    If dsgross_large = 8 Then typ = 47
                    If dsgross_large >= 9 Then typ = 59
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6060)
                    typ = 60
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6068)
                    typ = 61
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6076)
                    typ = 62
                    zz = True
                ' From here on the matched groups return False, which routes them to
                ' berechneabweichung_welle. Their typ numbers restart at 0 and index the values
                ' read through grundabmw.
                Case StringDecoder.bB7HFnTS4x(6084)
                    typ = 0
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6090)
                    typ = 1
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6096)
                    typ = 2
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6102)
                    typ = 3
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6108)
                    typ = 4
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6114)
                    typ = 5
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6120)
                    typ = 6
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6126)
                    typ = 7
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6132)
                    typ = -1
                    If dsgross_large = 6 Then typ = 8
                    If dsgross_large = 7 Then typ = 8
                    If dsgross_large = 8 Then typ = 9
                    If dsgross_large = 9 Then typ = 27
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6138)
                    typ = 10
                    zz = False
                ' Stored grades 5 to 8 pick type 11; grade 4 or grades of 9 and above pick type
                ' 12. Grades 1 to 3 remain invalid.
                Case StringDecoder.bB7HFnTS4x(6146)
                    typ = -1
                    If dsgross_large >= 5 And dsgross_large <= 8 Then typ = 11
                    If dsgross_large = 4 Or dsgross_large >= 9 Then typ = 12
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6152)
                    typ = 13
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6158)
                    typ = 14
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6164)
                    typ = 15
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6170)
                    typ = 16
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6176)
                    typ = 17
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6182)
                    typ = 18
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6188)
                    typ = 19
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6194)
                    typ = 20
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6200)
                    typ = 21
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6206)
                    typ = 22
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6212)
                    typ = 23
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6218)
                    typ = 24
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6226)
                    typ = 25
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6234)
                    typ = 26
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6242)
                    typ = 28
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6250)
                    typ = 29
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6258)
                    typ = 30
                    zz = False
            End Select
        Else
            ' For the larger size range the grade must be 5 to 16 and is shifted down by five, so
            ' grade 7 becomes 2. Each letter group then accepts only certain shifted grades.
            Try
                dsgross_large = CInt(isright)
                If dsgross_large < 5 Or dsgross_large > 16 Then
                    Return zz
                End If
                dsgross_large = dsgross_large - 5
            Catch e As Exception
                Return zz
            End Try

            Select Case isleft
                Case StringDecoder.bB7HFnTS4x(5920)
                    ' typ is set only when the shifted grade lies inside the listed window, but
                    ' the result is True either way. A grade outside the window leaves typ at -1,
                    ' and the caller reports the part invalid.
                    If dsgross_large > 0 And dsgross_large < 6 Then typ = 0
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5926)
                    If dsgross_large > 0 And dsgross_large < 5 Then typ = 1
                    zz = True
                Case "n"
                    If dsgross_large > 0 And dsgross_large < 5 Then typ = 2
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5938)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 3
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5944)
                    If dsgross_large >= 0 And dsgross_large <= 11 Then typ = 4
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5956)
                    If dsgross_large >= 0 And dsgross_large <= 11 Then typ = 5
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5964)
                    If dsgross_large > 0 And dsgross_large < 5 Then typ = 6
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5970)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 7
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5976)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 8
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5982)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 9
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5988)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 10
                    zz = True
                Case StringDecoder.bB7HFnTS4x(5994)
                    If dsgross_large = 2 Then typ = 11
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6000)
                    If dsgross_large = 2 Then typ = 12
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6006)
                    If dsgross_large = 2 Then typ = 13
                    zz = True
                Case StringDecoder.bB7HFnTS4x(6102)
                    If dsgross_large > 0 And dsgross_large < 6 Then typ = 0
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6108)
                    If dsgross_large > 0 And dsgross_large < 5 Then typ = 1
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6114)
                    If dsgross_large > 0 And dsgross_large < 5 Then typ = 2
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6120)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 3
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6126)
                    If dsgross_large >= 0 And dsgross_large <= 11 Then typ = 4
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6138)
                    If dsgross_large >= 0 And dsgross_large <= 11 Then typ = 5
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6146)
                    If dsgross_large > 0 And dsgross_large < 5 Then typ = 6
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6152)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 7
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6158)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 8
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6164)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 9
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6170)
                    If dsgross_large > 0 And dsgross_large < 3 Then typ = 10
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6176)
                    If dsgross_large = 2 Then typ = 11
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6182)
                    If dsgross_large = 2 Then typ = 12
                    zz = False
                Case StringDecoder.bB7HFnTS4x(6188)
                    If dsgross_large = 2 Then typ = 13
                    zz = False
            End Select

        End If
        ' The Boolean tells which letter group matched, not whether typ is usable; callers test
        ' typ for that.
        Return zz
    End Function


    ''' <summary>
    ''' Computes the deviations a1 and a2 for a type from the group routed here. dimg is the fine
    ''' size index, tolg the coarse group and tolwert the stored grade. In the first size range the
    ''' cTabDINENISO286 grade tolerance is divided by 10 and combined with grundabm by type range;
    ''' in the second range the cTabDIN7172 values are used unscaled. In every branch a1 exceeds a2
    ''' by exactly that tolerance, and setting typ to -1 is the only failure signal.
    ''' </summary>
    Private Sub berechneabweichung(ByVal dwert_gross As Boolean, ByVal dimg As Integer, ByVal tolg As Integer, ByRef typ As Integer, ByRef a1 As Double, ByRef a2 As Double, ByVal tolwert As Integer)
        Dim toleranz As Double

        If dwert_gross Then 'Big
            ' Only stored grades up to 19 have a tolerance here; a larger grade invalidates the
            ' part before any table lookup.
            If tolwert > 19 Then
                typ = -1
                Exit Sub
            Else
                toleranz = cTabDINENISO286.grundtol(tolg, tolwert)
                ' Types 0 to 7 and 60 to 62 use the fundamental value as the lower deviation. With
                ' grundabm 0 and grundtol 25, a1 becomes 2.5 and a2 becomes 0.
                If (typ >= 0 And typ <= 7) Or typ = 60 Or typ = 61 Or typ = 62 Then
                    Dim tmp As Double = cTabDINENISO286.grundabm(typ, dimg)

                    a1 = tmp + toleranz / 10
                    a2 = tmp
                    ' A fundamental value of -1 is treated as missing. The deviations have already
                    ' been written, but typ -1 makes the caller ignore them.
                    If tmp = -1 Then
                        typ = -1
                    End If
                ElseIf (typ >= 8 And typ <= 10) Then
                    Dim tmp As Double = cTabDINENISO286.grundabm(typ, dimg)

                    a1 = tmp
                    a2 = tmp - toleranz / 10
                    If tmp = -1 Then
                        typ = -1
                    End If

                ElseIf typ = 11 Then
                    ' Type 11 is symmetric: a grade tolerance of 25 gives +1.25 and -1.25.
                    a1 = (toleranz / 10) / 2
                    a2 = -(toleranz / 10) / 2


                ElseIf (typ >= 12 And typ <= 15) Or (typ >= 63 And typ <= 64) Then
                    Dim tmp As Double = cTabDINENISO286.grundabm(typ, dimg)

                    a1 = tmp
                    a2 = tmp - toleranz / 10
                    If tmp = -1 Then
                        typ = -1
                    End If
                ElseIf typ = 65 Then
                    Dim tmp As Double = cTabDINENISO286.grundabm(typ, dimg)

                    a1 = tmp
                    a2 = tmp - toleranz / 10
                    If tmp = -1 Then
                        typ = -1
                    End If

                ElseIf typ >= 16 And typ <= 17 Then
                    ' Types 16 and 17 negate the fundamental value. With grundabm 3 and grundtol
                    ' 20, a1 is -3 and a2 is -5.
                    Dim tmp As Double = cTabDINENISO286.grundabm(typ, dimg)

                    a1 = -tmp
                    a2 = -tmp - toleranz / 10
                    If tmp = -1 Then
                        typ = -1
                    End If
                ElseIf typ = 18 Or (typ >= 66 And typ <= 68) Or (typ >= 69 And typ <= 71) Then
                    Dim tmp As Double = cTabDINENISO286.grundabm(typ, dimg)

                    a1 = tmp
                    a2 = tmp - toleranz / 10
                    If tmp = -1 Then
                        typ = -1
                    End If

                ElseIf typ >= 19 Then
                    Dim tmp As Double = cTabDINENISO286.grundabm(typ, dimg)

                    a1 = -tmp
                    a2 = -tmp - toleranz / 10
                    If tmp = -1 Then
                        typ = -1
                    End If


                End If
                ' The two highest stored grades are refused for the smallest coarse groups even
                ' after a deviation was computed: 18 for groups 0 and 1, and 19 for groups 0 to 2.
                If tolwert = 18 Then
                    If tolg >= 0 And tolg <= 1 Then
                        typ = -1
                        Exit Sub
                    End If
                ElseIf tolwert = 19 Then
                    If tolg >= 0 And tolg <= 2 Then
                        typ = -1
                        Exit Sub
                    End If
                End If

            End If
        Else ' Small

            ' The second size range accepts stored grades 0 to 11 only, which matches the shift
            ' applied in combiabweichung.
            If tolwert < 0 Or tolwert > 11 Then
                'Fehler
                typ = -1
                Exit Sub
            Else
                Dim tmp As Double = cTabDIN7172.grundtol(tolg, tolwert)
                ' Types 0 to 4 put the zone above the fundamental value, type 5 is symmetric, and
                ' every other type puts it below; no division by 10 is applied here. Example:
                ' grundabm 0.2 and grundtol 0.5 for type 2 give a2 = 0.2 and a1 = 0.7.
                If typ >= 0 And typ <= 4 Then
                    a2 = cTabDIN7172.grundabm(typ, dimg)
                    a1 = a2 + tmp
                    Exit Sub
                ElseIf typ = 5 Then
                    a1 = tmp / 2
                    a2 = -tmp / 2
                    Exit Sub
                Else
                    a1 = cTabDIN7172.grundabm(typ, dimg)
                    a2 = a1 - tmp
                    Exit Sub
                End If

            End If
        End If



    End Sub


    ''' <summary>
    ''' Counterpart of berechneabweichung for the letter groups that combiabweichung reports as
    ''' False, reading fundamental values through grundabmw. Types 0 to 7 and 28 to 30 put the zone
    ''' below -grundabmw, types 8, 9 and 27 put it above -grundabmw, and the remaining types from 11
    ''' upward put it above +grundabmw. As before, a1 exceeds a2 by the grade tolerance, and typ -1
    ''' marks failure.
    ''' </summary>
    Private Sub berechneabweichung_welle(ByVal dwert_gross As Boolean, ByVal dimg As Integer, ByVal tolg As Integer, ByRef typ As Integer, ByRef a1 As Double, ByRef a2 As Double, ByVal tolwert As Integer)
        Dim toleranz As Double

        If dwert_gross Then 'Big
            ' Stored grades outside 0 to 19 invalidate the part.
            If tolwert < 0 Or tolwert > 19 Then
                typ = -1
                Exit Sub
            Else
                toleranz = cTabDINENISO286.grundtol(tolg, tolwert)
                ' With grundabmw 5 and grundtol 30 for type 3, a1 becomes -5 and a2 becomes -8.
                If (typ >= 0 And typ <= 7) Or typ = 28 Or typ = 29 Or typ = 30 Then
                    Dim tmp As Double = cTabDINENISO286.grundabmw(typ, dimg)

                    a1 = -tmp
                    a2 = -tmp - toleranz / 10
                    If tmp = -1 Then
                        typ = -1
                        Exit Sub
                    End If
                ElseIf (typ >= 8 And typ <= 9) Then
                    Dim tmp As Double = cTabDINENISO286.grundabmw(typ, dimg)

                    a1 = -tmp + toleranz / 10
                    a2 = -tmp
                    If tmp = -1 Then
                        typ = -1
                        Exit Sub
                    End If

                ElseIf typ = 10 Then
                    a1 = (toleranz / 10) / 2
                    a2 = -(toleranz / 10) / 2
                ElseIf typ = 27 Then
                    Dim tmp As Double = cTabDINENISO286.grundabmw(typ, dimg)

                    a1 = -tmp + toleranz / 10
                    a2 = -tmp
                    If tmp = -1 Then
                        typ = -1
                        Exit Sub
                    End If
                ElseIf (typ >= 11 And (Not typ = 27)) Then
                    Dim tmp As Double = cTabDINENISO286.grundabmw(typ, dimg)

                    a1 = tmp + toleranz / 10
                    a2 = tmp

                    If tmp = -1 Then
                        typ = -1
                    End If
                    ' Grade 18 fails for coarse groups 0 and 1, and grade 19 for groups 0 to 2;
                    ' these limits are applied only to the types in this branch.
                    If tolwert = 18 Then
                        If tolg >= 0 And tolg <= 1 Then
                            typ = -1
                        End If
                    End If

                    If tolwert = 19 Then
                        If tolg >= 0 And tolg <= 2 Then
                            typ = -1
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Else ' Small

            If tolwert < 0 Or tolwert > 11 Then
                'Fehler
                typ = -1
                Exit Sub
            Else
                Dim tmp As Double = cTabDIN7172.grundtol(tolg, tolwert)
                ' In the second size range the first five types put the fundamental value at the
                ' top of the zone, the reverse of berechneabweichung.
                If typ >= 0 And typ <= 4 Then
                    a1 = cTabDIN7172.grundabmw(typ, dimg)
                    a2 = a1 - tmp
                    Exit Sub
                ElseIf typ = 5 Then
                    a1 = tmp / 2
                    a2 = -tmp / 2
                    Exit Sub
                Else
                    a2 = cTabDIN7172.grundabmw(typ, dimg)
                    a1 = a2 + tmp
                    Exit Sub
                End If


            End If
        End If

    End Sub

    ''' <summary>
    ''' Chooses the calculator by dorder (the letter group from combiabweichung) and renders both
    ''' deviations with CStr, adding a plus sign to positive values. The outputs are crossed:
    ''' laenge_a2 receives the upper deviation a1 and laenge_a1 the lower deviation a2. Example: a1
    ''' = 0.025 and a2 = 0 give laenge_a2 "+0.025" and laenge_a1 "0" in a culture that uses a point.
    ''' </summary>
    Private Sub Toleranzformat(ByVal dagross As Boolean,
                               ByVal dimindex As Integer,
                               ByVal toleranzindex As Integer,
                               ByRef typ As Integer,
                               ByVal dorder As Boolean,
                               ByVal tolwert As Integer,
                               ByRef laenge_a1 As String,
                               ByRef laenge_a2 As String)
        Dim dwert1 As Double = 0
        Dim dwert2 As Double = 0

        If dorder = True Then
            berechneabweichung(dagross, dimindex, toleranzindex, typ, dwert1, dwert2, tolwert)
        Else
            berechneabweichung_welle(dagross, dimindex, toleranzindex, typ, dwert1, dwert2, tolwert)
        End If

        ' Zero and negative values get no added sign. CStr writes negatives with their minus sign
        ' and uses the current culture's separator, which the table code later replaces with the
        ' document separator.
        laenge_a2 = CStr(dwert1)
        If dwert1 > 0 Then
            laenge_a2 = "+" & laenge_a2
        End If
        laenge_a1 = CStr(dwert2)
        If dwert2 > 0 Then
            laenge_a1 = "+" & laenge_a1
        End If

    End Sub

    ''' <summary>
    ''' Berechnung der Toleranz
    ''' </summary>
    ''' <param name="lstResult">Liste mit unterschiedenen Spalten</param>
    Public Sub CalculateDimTolerance(ByVal sToleranceFitValues As String, ByVal dimwert As Double, ByVal dimformatedstr As String, ByVal delete_decimal_zeroes As Boolean, ByRef maxlentol As Integer, ByRef lstResult As Generic.List(Of String))
        ' Turns one dimension into up to two list entries. The fit text is split at its first
        ' point, the nominal text is trimmed if requested, and each part whose first character is
        ' an ASCII letter goes through combiabweichung and Toleranzformat. Each non-empty part
        ' adds an entry to lstResult: the dimension text, the part and the two deviations, or else
        ' the invalid message. maxlentol grows to the longest part seen.
        Dim laenge_a1 As String = ""
        Dim laenge_a2 As String = ""
        Dim tmpstring As String = dimformatedstr
        ' The split point is the first point, the same separator ProcessDimension places between
        ' hole fit and shaft fit when it builds callout strings.
        Dim lenWord As Integer = sToleranceFitValues.IndexOf(".")
        Dim lenlength As String = sToleranceFitValues.Length


        Dim ok_with_decimal_point As Boolean = True
        Dim typ As Integer = -1
        Dim dsgross_large As Integer = -1
        Dim toleranzgross_large As Integer = -1
        ' The fine index from the size lookup is kept as gotoleranz and the coarse group goes into
        ' dsgross_large. The first selects fundamental values; the second selects the grade
        ' tolerance.
        Dim gotoleranz As Integer = CheckDimensionenzuordnung(dimwert, dsgross_large, ok_with_decimal_point)
        ' An unsupported size produces no entries at all, only a message naming the dimension
        ' text, unless silent.
        If gotoleranz < 0 Or dsgross_large < 0 Then
            If Not silent Then
                Dim issmg As String = LocalizedStrings.MESSAGENENN & ": " & tmpstring & ": " & LocalizedStrings.MESSAGEISINVALID
                Me._swApplication.SendMsgToUser2(issmg, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
        Else

#Region "DimensionstextunterteilungLaenderung"

            ' A string without a point leaves both parts empty, so the dimension adds nothing to
            ' the list. A string whose first character is the point yields only a second part.
            If Not sToleranceFitValues = "" And lenWord >= 0 Then
                laenge_a1 = sToleranceFitValues.Substring(0, lenWord)
                laenge_a1 = laenge_a1.Replace(": ", "")
                untencs = laenge_a1
                laenge_a2 = sToleranceFitValues.Substring(lenWord + 1)
                laenge_a2 = laenge_a2.Replace(": ", "")
                obencs = laenge_a2
            Else
                laenge_a1 = ""
                laenge_a2 = ""
                untencs = ""
                obencs = ""
            End If


            ' maxlentol is shared across all dimensions of one scan and later sets the padding of
            ' the fit column, so it only ever grows here.
            Dim tmpL1 As Integer = untencs.Length
            If tmpL1 > maxlentol Then
                maxlentol = tmpL1
            End If
            tmpL1 = obencs.Length
            If tmpL1 > maxlentol Then
                maxlentol = tmpL1
            End If

#End Region


#Region "Dimensionstext ermitteln"

            tmpstring = dimformatedstr

            If delete_decimal_zeroes Then
                ' Trimming only runs when the decimal separator occurs after the first character,
                ' so whole numbers keep their trailing characters. System_Decimal_Separator is
                ' "." until insertTableAnnotation has run.
                If tmpstring.IndexOf(Me.System_Decimal_Separator) > 0 Then
                    Do While (tmpstring.Substring(tmpstring.Length - 1) = StringDecoder.bB7HFnTS4x(4858) And tmpstring.Length > 0)
                        tmpstring = tmpstring.Substring(0, tmpstring.Length - 1)
                    Loop
                End If
                ' After the trimming, a trailing system separator is removed as well.
                If (tmpstring.Substring(tmpstring.Length - 1) = Me.System_Decimal_Separator) Then
                    tmpstring = tmpstring.Substring(0, tmpstring.Length - 1)
                End If
            End If


#End Region


#Region "Dimensionstoleranzeintragung_1"

            ' Both flags are reset once the size has been accepted; an empty part keeps its flag
            ' False.
            lowerisvalid = False
            upperisvalid = False
            If Not laenge_a1 = "" Then
                Dim ab As String
                ' Only parts that start with an ASCII letter are interpreted. For the first part,
                ' any other first character keeps typ at -1, so the part is reported invalid.
                ab = laenge_a1.Substring(0, 1)
                Dim ogross As String = ""
                Dim ugross As String = ""

                If Asc(ab) >= 65 And Asc(ab) <= 90 Or Asc(ab) >= 97 And Asc(ab) <= 122 Then
                    ' isValid is the letter-group result, not a validity flag; it decides which
                    ' calculator Toleranzformat calls.
                    Dim isValid As Boolean = combiabweichung(ok_with_decimal_point, laenge_a1, typ, toleranzgross_large)
                    If typ > -1 Then
                        ' ugross receives the lower deviation text and ogross the upper.
                        Toleranzformat(ok_with_decimal_point, gotoleranz, dsgross_large, typ, isValid, toleranzgross_large, ugross, ogross)
                    End If
                End If

                ' Invalid parts are still listed, with the localized message appended and empty
                ' deviation fields, so they can appear as error rows in the table.
                If typ = -1 Then
                    Dim ergtext As String = tmpstring & ": " & laenge_a1 & ": " & LocalizedStrings.MESSAGEISINVALID
                    lowerisvalid = False
                    untenoa = LocalizedStrings.MESSAGEINVALID
                    untenua = LocalizedStrings.MESSAGEINVALID
                    Addunterscheidungstext(ergtext, lstResult, "", "")
                Else
                    ' A valid entry carries four fields: dimension text, fit part, lower deviation
                    ' and upper deviation.
                    Dim ergtext As String = tmpstring & ": " & laenge_a1
                    lowerisvalid = True
                    untenoa = ogross
                    untenua = ugross
                    Addunterscheidungstext(ergtext, lstResult, ugross, ogross)
                End If
            End If
#End Region

#Region "Dimensionstoleranzeintragung_2"
            ' The second part repeats the same steps and fills the upper-side fields.
            If Not laenge_a2 = "" Then
                Dim ab As String = laenge_a2.Substring(0, 1)
                Dim ogross As String = ""
                Dim ugross As String = ""


                If Asc(ab) >= 65 And Asc(ab) <= 90 Or Asc(ab) >= 97 And Asc(ab) <= 122 Then
                    Dim isValid As Boolean = combiabweichung(ok_with_decimal_point, laenge_a2, typ, toleranzgross_large)
                    If typ > -1 Then
                        Toleranzformat(ok_with_decimal_point, gotoleranz, dsgross_large, typ, isValid, toleranzgross_large, ugross, ogross)
                    End If
                End If

                If typ = -1 Then
                    Dim ergtext As String = tmpstring & ": " & laenge_a2 & ": " & LocalizedStrings.MESSAGEISINVALID
                    upperisvalid = False
                    obenoa = LocalizedStrings.MESSAGEINVALID
                    obenua = LocalizedStrings.MESSAGEINVALID
                    Addunterscheidungstext(ergtext, lstResult, "", "")
                Else
                    Dim ergtext As String = tmpstring & ": " & laenge_a2
                    upperisvalid = True
                    obenoa = ogross
                    obenua = ugross
                    Addunterscheidungstext(ergtext, lstResult, ugross, ogross)
                End If
            End If
#End Region

        End If
    End Sub


    ''' <param name="lstResult">Liste der einzelnen unterschiedenen Spalten</param>
    Public Function ProcessDimension(ByVal swModel As ModelDoc2, ByVal ddimobj As DisplayDimension,
                                     delete_decimal_zeroes As Boolean, bAnalyseHoleCallouts As Boolean, ByRef maxlentol As Integer, ByRef lstResult As Generic.List(Of String)) As Boolean

        ' Feeds one display dimension into CalculateDimTolerance. A plain dimension, or a hole
        ' callout without readable variables, is processed when its tolerance type is metric, fit
        ' or fit-with-tolerance, its value is not near zero and it has fit values. A hole callout
        ' with variables is processed only when bAnalyseHoleCallouts is set; each length or angle
        ' variable with fits then becomes its own call. The return value stays False; results come
        ' back through lstResult and maxlentol.
        Dim swDim As Dimension
        Dim tolval As String
        Dim ttype As Long
        Dim dimstring As String
        Dim precision As Long
        Dim precfmt As String


        Dim bReturn As Boolean = False

        If swModel IsNot Nothing AndAlso ddimobj IsNot Nothing Then
            Dim holecalloutvars As Object

            ' The Dimension object is released as soon as its values are copied, before the
            ' callout branch runs.
            swDim = ddimobj.GetDimension()
            tolval = swDim.GetToleranceFitValues()
            ttype = swDim.GetToleranceType()
            dimstring = ""
            ' GetSystemValue2 returns system units (metres), which is why both the dimension text
            ' and the size lookup scale by 1000.
            Dimwert = swDim.GetSystemValue2("")

            ' A negative display precision is replaced by the document's integer user preference
            ' 24.
            precision = ddimobj.GetPrimaryPrecision2()
            If precision < 0 Then
                precision = (swModel.GetUserPreferenceIntegerValue(24))
            End If

            ' The .NET n format adds group separators and the given number of decimals. With
            ' precision 2, a value of 0.025 becomes 25.00 in a culture that uses a point.
            precfmt = "n" & precision.ToString()
            If Marshal.IsComObject(swDim) Then Marshal.ReleaseComObject(swDim)
            swDim = Nothing
            ' A hole callout whose variables cannot be read is treated like a normal dimension.
            Dim blnChangeTableperDim As Boolean = ddimobj.IsHoleCallout()
            holecalloutvars = Nothing
            If blnChangeTableperDim = True Then 'Test if hole callout or not
                holecalloutvars = ddimobj.GetHoleCalloutVariables()
            End If

            If blnChangeTableperDim = False Or (blnChangeTableperDim = True And IsNothing(holecalloutvars)) Then
                If ttype = swTolType_e.swTolMETRIC Or ttype = swTolType_e.swTolFITWITHTOL Or ttype = swTolType_e.swTolFIT Then
                    dimstring = (Dimwert * 1000).ToString(precfmt)
                    dimstring = Removebehind(dimstring)
                    ' Radial and diameter dimensions get a prefix. Diametric ones get the decoded
                    ' marker at 6272; the others get their own prefix text or, if that is empty,
                    ' the marker at 5988.
                    If ddimobj.Type2 = swDimensionType_e.swRadialDimension Or ddimobj.Type2 = swDimensionType_e.swDiameterDimension Then
                        If ddimobj.Diametric Then
                            dimstring = StringDecoder.bB7HFnTS4x(6272) & dimstring
                        Else
                            Dim tmpdsstring As String = ddimobj.GetText(1)
                            If tmpdsstring = "" Then
                                dimstring = StringDecoder.bB7HFnTS4x(5988) & dimstring
                            Else
                                dimstring = Replace(tmpdsstring, ": ", "") & dimstring
                            End If
                        End If

                    Else
                        ' Other dimension types get a prefix only when their upper-cased prefix
                        ' text contains the decoded string at 6278 or equals the one at 5988.
                        Dim tmpdsstring As String = ddimobj.GetText(1).Trim.ToUpper
                        If tmpdsstring.Contains(StringDecoder.bB7HFnTS4x(6278)) Then
                            dimstring = StringDecoder.bB7HFnTS4x(6272) & dimstring
                        ElseIf tmpdsstring = StringDecoder.bB7HFnTS4x(5988) Then
                            dimstring = StringDecoder.bB7HFnTS4x(5988) & dimstring
                        End If


                    End If

                    ' Values below 0.00001 in magnitude and dimensions without fit values are
                    ' skipped.
                    If Math.Abs(Dimwert) >= 0.00001 AndAlso tolval <> "" Then
                        Call CalculateDimTolerance(tolval, Dimwert, dimstring, delete_decimal_zeroes, maxlentol, lstResult)
                    End If
                End If


            Else 'Hole blnChangeTableperDim is True and holecalloutvars is True
                If bAnalyseHoleCallouts Then
                    Dim strtol As String

                    Dim variable As CalloutVariable
                    Dim amax As Integer
                    Dim i As Integer
                    ' UBound gives the last index of the returned array, so every variable from 0
                    ' up to it is examined.
                    amax = UBound(holecalloutvars)

                    For i = 0 To amax
                        Dimwert = 0.0
                        Dim tmp_anz_dim As Double = 0

                        variable = holecalloutvars(i)


                        ' Variable type 1 is handled as a length and type 2 as an angle; other
                        ' types are ignored.
                        Dim tmp_ct As Integer = variable.Type
                        Dim tmp_cv2 As Integer = variable.VariableType()
                        If tmp_ct = 1 Then 'LENGTH

                            Dim CalloutLengthVariable As CalloutLengthVariable = variable
                            Dimwert = CalloutLengthVariable.Length

                            tmp_anz_dim = Dimwert * 1000
                            dimstring = tmp_anz_dim.ToString(precfmt)
                            dimstring = Removebehind(dimstring)
                            ' A variable whose name starts with the decoded string at 6302 and
                            ' contains Anz further on gets the diameter marker.
                            If InStr(variable.VariableName, StringDecoder.bB7HFnTS4x(6302)) = 1 And InStr(variable.VariableName, "Anz") > 1 Then 'Diameter
                                dimstring = StringDecoder.bB7HFnTS4x(6272) & dimstring
                            End If


                            ' MyCallOutGet is called with angle conversion off and 3 as the
                            ' decimal-digit count; only its hole-fit and shaft-fit outputs are
                            ' used below.
                            Dim decimaloption_psb As Integer = 0
                            Dim unit_option_psb As Integer = 3
                            Dim psb_tol_value1 As Double = 0
                            Dim psb_tol_value2 As Double = 0
                            Dim psb_tol_showreplacedbyvalue As String = ""
                            Dim psb_tol_replacedbyvalue As String = ""
                            Dim psb_tol_prefix As String = ""
                            Dim psb_tol_suffix As String = ""
                            MyCallOutGet(variable, False, CType(decimaloption_psb, swAngleUnit_e), unit_option_psb, Dimwert, psb_tol_suffix, psb_tol_value1, psb_tol_value2, psb_tol_prefix, psb_tol_showreplacedbyvalue, psb_tol_replacedbyvalue)

                            strtol = ""
                            ' The tolerance string is rebuilt as hole fit, point, shaft fit, the
                            ' shape CalculateDimTolerance splits at the first point. When both
                            ' fits are empty, the variable is skipped.
                            If Not String.IsNullOrEmpty(psb_tol_showreplacedbyvalue) Then
                                strtol = psb_tol_showreplacedbyvalue & "."
                            End If
                            If Not String.IsNullOrEmpty(psb_tol_prefix) Then
                                strtol = strtol + psb_tol_prefix
                            End If


                            If Not String.IsNullOrEmpty(strtol) Then
                                Call CalculateDimTolerance(strtol, Dimwert, dimstring, delete_decimal_zeroes, maxlentol, lstResult)
                            End If

                        ElseIf tmp_ct = 2 Then 'Angle
                            Dim CalloutAngleVariable As CalloutAngleVariable = variable

                            ' The callout angle is converted from radians to degrees, and the
                            ' degree value is passed on as the nominal.
                            Dimwert = CalloutAngleVariable.Angle * 180 / Math.PI
                            ' Converting a Double to text uses the current culture, so its
                            ' separator is swapped for the document separator before Removebehind
                            ' runs.
                            dimstring = Replace(Dimwert & StringDecoder.bB7HFnTS4x(6322), Me.System_Decimal_Separator, Me.Document_Decimal_Separator)
                            dimstring = Removebehind(dimstring)

                            Dim decimaloption_psb As Integer = 3
                            Dim unit_option_psb As Integer = 3
                            Dim psb_tol_value1 As Double = 0
                            Dim psb_tol_value2 As Double = 0
                            Dim psb_tol_showreplacedbyvalue As String = ""
                            Dim psb_tol_replacedbyvalue As String = ""
                            Dim psb_tol_prefix As String = ""
                            Dim psb_tol_suffix As String = ""
                            ' For angles the raw radian value is passed, and MyCallOutGet converts
                            ' the tolerances to degrees rounded to 3 digits.
                            MyCallOutGet(variable, True, CType(decimaloption_psb, swAngleUnit_e), unit_option_psb, CalloutAngleVariable.Angle, psb_tol_suffix, psb_tol_value1, psb_tol_value2, psb_tol_prefix, psb_tol_showreplacedbyvalue, psb_tol_replacedbyvalue)

                            strtol = ""
                            If Not String.IsNullOrEmpty(psb_tol_showreplacedbyvalue) Then
                                strtol = psb_tol_showreplacedbyvalue & "."
                            End If
                            If Not String.IsNullOrEmpty(psb_tol_prefix) Then
                                strtol = strtol + psb_tol_prefix
                            End If

                            If Not String.IsNullOrEmpty(strtol) Then
                                Call CalculateDimTolerance(strtol, Dimwert, dimstring, delete_decimal_zeroes, maxlentol, lstResult)
                            End If


                        End If


                    Next

                End If 'end of bAnalyseHoleCallouts
            End If

        End If

        Return bReturn
    End Function


    ''' <summary>
    ''' Reads a callout variable's tolerance and fit data into the ByRef outputs. All outputs are
    ''' reset first, so a Nothing variable or an unsupported tolerance type yields empty strings and
    ''' zeros. Only the metric and fit types fill sTolReplacedbyValue (hole fit) and strPrefix
    ''' (shaft fit). Both build strSuffix from the fits, followed by the two tolerances when they
    ''' are not both near zero.
    ''' </summary>
    Private Sub MyCallOutGet(ByVal vCalloutVariable As CalloutVariable, ByVal bAnyToleranceType As Boolean,
                             ByVal nAngleUnits As swAngleUnit_e, ByVal nDecimalDigits As Integer, ByVal dValue As Double,
                             ByRef strSuffix As String, ByRef dTolerance1 As Double, ByRef dTolerance2 As Double,
                             ByRef strPrefix As String, ByRef sTolReplacedbyValue As String, ByRef sReplacementbyVariable As String)
        strSuffix = ""
        dTolerance1 = 0
        dTolerance2 = 0
        strPrefix = ""
        sTolReplacedbyValue = ""
        sReplacementbyVariable = ""
        If (Not IsNothing(vCalloutVariable)) Then
            Dim tmp_dimty As swDimensionType_e = GetDimensionStyleFromCalloutVariableType(vCalloutVariable.VariableType)
            Dim nToleranceType As Integer = vCalloutVariable.ToleranceType
            Dim tmp_check_for_null As Boolean = False
            ' Min and max are read only for tolerance types other than none, basic, min and max.
            ' Angles are converted to degrees and rounded; lengths are multiplied by 1000, so
            ' 0.000021 becomes 0.021.
            If nToleranceType <> swTolType_e.swTolNONE And Not nToleranceType = swTolType_e.swTolBASIC And Not nToleranceType = swTolType_e.swTolMIN And Not nToleranceType = swTolType_e.swTolMAX Then
                strSuffix = ""
                dTolerance1 = vCalloutVariable.ToleranceMin
                dTolerance2 = vCalloutVariable.ToleranceMax
                If bAnyToleranceType Then
                    dTolerance1 = Math.Round(dTolerance1 * 180 / Math.PI, nDecimalDigits)
                    dTolerance2 = Math.Round(dTolerance2 * 180 / Math.PI, nDecimalDigits)

                Else
                    dTolerance1 = dTolerance1 * 1000
                    dTolerance2 = dTolerance2 * 1000
                End If
            Else
                dTolerance1 = 0
                dTolerance2 = 0
            End If

            Select Case nToleranceType
                Case swTolType_e.swTolMETRIC
                    sReplacementbyVariable = ""
                    sTolReplacedbyValue = Trim(vCalloutVariable.HoleFit)
                    strPrefix = Trim(vCalloutVariable.ShaftFit)
                    ' Trim removes only the outer spaces, so with an empty shaft fit the result is
                    ' the hole fit followed by a colon.
                    sReplacementbyVariable = Trim(sTolReplacedbyValue & ": " & strPrefix)

                    ' When both tolerances are below 0.00001 in magnitude they count as absent,
                    ' and strSuffix holds only the fit text.
                    If ((Math.Abs(dTolerance2) < 0.00001) And (Math.Abs(dTolerance1) < 0.00001)) Then
                        tmp_check_for_null = True
                    End If
                    If (tmp_check_for_null = False) Then

                        If (bAnyToleranceType) Then
                            strSuffix = sReplacementbyVariable & ": " & dTolerance1 & StringDecoder.bB7HFnTS4x(6328) & dTolerance2 & StringDecoder.bB7HFnTS4x(6338)
                        Else
                            strSuffix = sReplacementbyVariable & ": " & dTolerance1 & ": " & dTolerance2

                        End If
                    Else
                        strSuffix = sReplacementbyVariable

                    End If

                    ' The separators are converted because the tolerances were turned into text
                    ' with the current culture.
                    strSuffix = Replace(strSuffix, Me.System_Decimal_Separator, Me.Document_Decimal_Separator)

                ' The fit type is handled exactly like the metric type.
                Case swTolType_e.swTolFIT
                    sReplacementbyVariable = ""
                    sTolReplacedbyValue = Trim(vCalloutVariable.HoleFit)
                    strPrefix = Trim(vCalloutVariable.ShaftFit)
                    sReplacementbyVariable = Trim(sTolReplacedbyValue & ": " & strPrefix)

                    If ((Math.Abs(dTolerance2) < 0.00001) And (Math.Abs(dTolerance1) < 0.00001)) Then

                        tmp_check_for_null = True
                    End If

                    If (tmp_check_for_null = False) Then


                        If (bAnyToleranceType) Then
                            strSuffix = sReplacementbyVariable & ": " & dTolerance1 & StringDecoder.bB7HFnTS4x(6328) & dTolerance2 & StringDecoder.bB7HFnTS4x(6338)
                        Else
                            strSuffix = sReplacementbyVariable & ": " & dTolerance1 & ": " & dTolerance2

                        End If
                    Else
                        strSuffix = sReplacementbyVariable

                    End If

                    strSuffix = Replace(strSuffix, Me.System_Decimal_Separator, Me.Document_Decimal_Separator)

                ' Every other tolerance type leaves the fit outputs empty, so ProcessDimension
                ' skips the variable.
                Case Else
                    strSuffix = ""
            End Select
        End If


    End Sub


    ''' <summary>
    ''' Maps the listed callout angle variables to the angular style, the listed diameter variables
    ''' to the diameter style, and everything else to linear.
    ''' </summary>
    Private Function GetDimensionStyleFromCalloutVariableType(ByVal nType As swCalloutVariable_e) As swDimensionType_e
        Dim nDimStyle As swDimensionType_e

        Select Case nType
            Case swCalloutVariable_e.swCalloutVariable_Counterdrill_Angle, swCalloutVariable_e.swCalloutVariable_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Drill_Angle, swCalloutVariable_e.swCalloutVariable_Far_Side_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Middle_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Near_Side_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Thread_Angle, swCalloutVariable_e.swCalloutVariable_AH_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_AH_DrillPoint_Angle
                nDimStyle = swDimensionType_e.swAngularDimension
            Case swCalloutVariable_e.swCalloutVariable_Counterbore_Diameter, swCalloutVariable_e.swCalloutVariable_Counterdrill_Diameter, swCalloutVariable_e.swCalloutVariable_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Diameter, swCalloutVariable_e.swCalloutVariable_Far_Side_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Hole_Diameter, swCalloutVariable_e.swCalloutVariable_Major_Diameter, swCalloutVariable_e.swCalloutVariable_Middle_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Minor_Diameter, swCalloutVariable_e.swCalloutVariable_Near_Side_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_Thread_Diameter, swCalloutVariable_e.swCalloutVariable_Thru_Hole_Diameter, swCalloutVariable_e.swCalloutVariable_Thru_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_Thread_Diameter_Only, swCalloutVariable_e.swCalloutVariable_AH_Counterbore_Diameter, swCalloutVariable_e.swCalloutVariable_AH_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_AH_StraightThread_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_AH_StraightThread_Major_Diameter, swCalloutVariable_e.swCalloutVariable_AH_TaperedThread_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_AH_TaperedThread_Major_Diameter, swCalloutVariable_e.swCalloutVariable_AH_Straight_Diameter
                nDimStyle = swDimensionType_e.swDiameterDimension
            Case Else
                nDimStyle = swDimensionType_e.swLinearDimension
        End Select

        Return nDimStyle
    End Function


    ''' <summary>
    ''' Scans the active drawing for toleranced dimensions, sorts the resulting entries and, unless
    ''' bUpdateCheck is set, inserts the table at Boffset. unterscheidungsliste is cleared first and
    ''' returned filled and sorted, which is what checkforupdate compares against. When a table is
    ''' inserted, iBoffset_dez comes back with the decimal count of the last entry parsed.
    ''' </summary>
    Private Function insertTableAnnotation(ByRef Boffset() As Double, ByRef iBoffset_dez As Integer, ByRef unterscheidungsliste As Generic.List(Of String)) As TableAnnotation
        Dim swTableAnnotation As TableAnnotation = Nothing
        Dim swDisplayDimension As DisplayDimension = Nothing
        Dim swNext As DisplayDimension = Nothing
        Dim swPartDoc As ModelDoc2
        Dim tablevorhanden As Boolean = False
        Dim i_Boffset_gro As Integer = 0
        Dim swDrawing As DrawingDoc

        ' Without a license, a silent run returns Nothing at once. An interactive run shows the
        ' license form and continues either way; the table then fills only the first five entries.
        If Not Me.IsLicensed Then
            If silent Then
                Return swTableAnnotation
            End If
            Dim msg1 As String = ""
            Me.ShowLicense(msg1)
            If msg1 <> "" Then
                Me._swApplication.SendMsgToUser2(msg1, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
            End If
        End If



        ' The separators are refreshed on every scan, before any dimension text is built, because
        ' CalculateDimTolerance and the table code depend on them.
        Me.System_Decimal_Separator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator


        ' When application toggle preference 82 is on, the document separator equals the system
        ' one; otherwise the application's string preference 46 supplies it.
        If Me._swApplication.GetUserPreferenceToggle(82) Then

            Me.Document_Decimal_Separator = Me.System_Decimal_Separator
        Else
            Me.Document_Decimal_Separator = Me._swApplication.GetUserPreferenceStringValue(46)
        End If

        iBoffset_dez = 0
        i_Boffset_gro = 0

        unterscheidungsliste.Clear()

        swPartDoc = Me._swApplication.ActiveDoc
        ' A missing document, or one never saved (empty path), stops the scan with a message, and
        ' Nothing is returned.
        If swPartDoc Is Nothing Then
            If Not silent Then
                Dim i_a_as As Long = Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRING3, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
        ElseIf swPartDoc.GetPathName = "" Then
            If Not silent Then
                Dim i_a_as As Long = Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRINGS10, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
        Else
            swPartDoc.SelectByID("", StringDecoder.bB7HFnTS4x(6346), 0, 0, 0)

            swDrawing = CType(swPartDoc, DrawingDoc)


            Try
                ' GetFirstView returns the sheet itself. With OptAnalyseSheet off, the sheet is
                ' skipped, so only dimensions placed in drawing views are collected.
                Dim thisshet As SolidWorks.Interop.sldworks.View = swDrawing.GetFirstView()

                If _Options.OptAnalyseSheet() = False Then
                    If Not thisshet Is Nothing Then
                        thisshet = thisshet.GetNextView()
                    End If
                End If


                ' Views are visited until GetNextView returns Nothing.
                While Not thisshet Is Nothing
                    swDisplayDimension = thisshet.GetFirstDisplayDimension5()

                    While Not swDisplayDimension Is Nothing
                        ' Each dimension adds its entries to the shared list, and i_Boffset_gro
                        ' accumulates the longest fit-part length.
                        Call ProcessDimension(swPartDoc, swDisplayDimension, _Options.OptDeleteDecimalZeroes, _Options.OptAnalyseHoleCallouts, i_Boffset_gro, unterscheidungsliste)
                        swNext = Nothing
                        ' GetNext3 walks the dimensions of the same view; the inner loop ends when
                        ' it returns Nothing.
                        swNext = swDisplayDimension.GetNext3
                        swDisplayDimension = swNext
                    End While
                    If (Not swDisplayDimension Is Nothing) Then
                        If Marshal.IsComObject(swDisplayDimension) Then Marshal.ReleaseComObject(swDisplayDimension)
                    End If
                    swDisplayDimension = Nothing

                    thisshet = thisshet.GetNextView()
                End While
            Catch ex As Exception
            End Try
            'Cleanup
            If (Not swNext Is Nothing) Then
                ' Any exception during the walk ends the scan early. The entries collected so far
                ' are still sorted and used, and any COM references still held are released here.
                If Marshal.IsComObject(swNext) Then Marshal.ReleaseComObject(swNext)
            End If
            swNext = Nothing
            If (Not swDisplayDimension Is Nothing) Then
                If Marshal.IsComObject(swDisplayDimension) Then Marshal.ReleaseComObject(swDisplayDimension)
            End If

            swDisplayDimension = Nothing

            ' Sorting also decides whether a table is inserted: tablevorhanden is True only when
            ' at least one entry was collected.
            Call ordnenunterscheidungsliste(tablevorhanden, unterscheidungsliste)
            If Not Me.bUpdateCheck Then
                If tablevorhanden Then
                    'insert

                    Dim cc As Double
                    ' OptUseMicrometer keeps the deviations as computed (factor 1); otherwise they
                    ' are scaled by 0.001 when the table is filled.
                    If Me._Options.OptUseMicrometer Then
                        cc = 1
                    Else
                        cc = 0.001
                    End If

                    ' The two counters are handed over crosswise. The maximum fit-text length
                    ' becomes the padding width of the fit column, and iBoffset_dez receives the
                    ' decimal count that extractpsbarray reports.
                    swTableAnnotation = insertTableAnnotationD(swDrawing, Boffset, iBoffset_dez, i_Boffset_gro, cc, unterscheidungsliste)
                End If
            End If

            swDrawing = Nothing
            swPartDoc = Nothing
        End If


        Return swTableAnnotation

    End Function

    ''' <summary>
    ''' Deletes the tolerance table from the active sheet, or from every sheet when bAllSheets is
    ''' set, after checking that an editable drawing is open. Returns the OR of the per-sheet
    ''' results and restores the sheet that was active.
    ''' </summary>
    Public Function DeleteTable(ByVal bAllSheets As Boolean) As Boolean
        Dim swModel As ModelDoc2
        Dim bRet As Boolean

        bRet = False
        swModel = Me._swApplication.ActiveDoc

        '~~> Check if model is loaded
        If swModel Is Nothing Then
            If Not silent Then
                Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRING3, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            Exit Function
        End If

        If (swModel.GetType() <> swDocumentTypes_e.swDocDRAWING) Then
            If Not silent Then
                Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRING3, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            Exit Function
        End If

        If swModel.IsOpenedViewOnly() Then
            If Not silent Then
                Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGQUICKVIEWMODEACTIVE, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            Exit Function
        End If


        If bAllSheets Then
            Dim swDraw As DrawingDoc = CType(swModel, DrawingDoc)
            Dim iSheetCount As Integer = swDraw.GetSheetCount
            Dim sActiveSheet As String = swDraw.GetCurrentSheet.GetName
            Dim j As Integer

            'Goto First sheet to avoid looping sheet issue 
            For j = 1 To iSheetCount
                ' Stepping back once per sheet reaches the first sheet from any starting position,
                ' so the next loop can visit the sheets in order.
                swDraw.SheetPrevious()
            Next j

            For j = 1 To iSheetCount
                ' DeleteTableonPage works on the currently active sheet, so the sheet is advanced
                ' after each call.
                bRet = bRet Or DeleteTableonPage(swModel)
                swDraw.SheetNext()
            Next j

            ' Reactivating by name returns the user to the sheet that was active before.
            swDraw.ActivateSheet(sActiveSheet)
        Else
            bRet = DeleteTableonPage(swModel)
        End If


        Return bRet
    End Function

    ''' <summary>
    ''' Finds the first table annotation on the active sheet whose upper-cased feature name starts
    ''' with the decoded prefix at 6378, and deletes that feature through the selection. Because the
    ''' name is upper-cased before the comparison, the prefix can match only if it has no lower-case
    ''' letters. Returns True whenever a model is given, whether or not a table was found.
    ''' </summary>
    Private Function DeleteTableonPage(ByVal swModel As ModelDoc2) As Boolean
        Dim bRet As Boolean = False
        Dim swTAnn As TableAnnotation = Nothing
        Dim swFeat As Feature = Nothing
        Dim swGeneralTableFeature As GeneralTableFeature
        Dim bFound As Boolean = False
        Dim tn As String = StringDecoder.bB7HFnTS4x(6378)

        If Not swModel Is Nothing Then
            Dim swView As SolidWorks.Interop.sldworks.View = CType(swModel, DrawingDoc).GetFirstView()
            ' The inner Exit While leaves only the annotation loop. The bFound test in this
            ' condition stops the view loop as well, leaving swFeat on the match.
            While Not swView Is Nothing And bFound = False
                swTAnn = swView.GetFirstTableAnnotation()
                While Not swTAnn Is Nothing And bFound = False
                    swGeneralTableFeature = swTAnn.GeneralTableFeature
                    If Not swGeneralTableFeature Is Nothing Then
                        swFeat = swGeneralTableFeature.GetFeature()
                        If Not swFeat Is Nothing Then
                            If swFeat.Name.ToUpper.IndexOf(tn) = 0 Then
                                bFound = True
                                Exit While
                            End If
                        End If
                    End If
                    swTAnn = swTAnn.GetNext()
                End While
                swView = swView.GetNextView()
            End While
            If bFound Then
                If (Not (swFeat) Is Nothing) Then
                    ' DeleteSelection runs only when selecting the feature succeeded.
                    If (swFeat.Select2(False, -1)) Then
                        swModel.DeleteSelection(False)
                    End If
                End If

            End If
            bRet = True
        End If


        Return bRet
    End Function

    ''' <summary>
    ''' Derives, from the header position, where data rows start and in which direction they grow.
    ''' With a header at the top (or none) and one header row, the first data row is 0 + 1 + 1 = 2
    ''' and rowdir is 1. A bottom header counts back from the last row and sets rowdir to -1. A
    ''' Nothing table gives all zeros.
    ''' </summary>
    Private Sub tabellenid_aufbau(ByRef currtableann As TableAnnotation, ByRef rowidx_zell_t As Integer, ByRef rowidx_zell_end As Integer, ByRef rowdir As Integer, ByRef header_a As Integer)
        rowidx_zell_t = 0
        rowidx_zell_end = 0
        rowdir = 0
        header_a = 0
        If Not currtableann Is Nothing Then
            rowidx_zell_t = 0
            rowidx_zell_end = currtableann.RowCount() - 1
            rowdir = 1
            header_a = currtableann.GetHeaderCount()
            Dim tHAP As swTableHeaderPosition_e = currtableann.GetHeaderStyle()
            Select Case tHAP
                Case swTableHeaderPosition_e.swTableHeader_None, swTableHeaderPosition_e.swTableHeader_Top
                    rowidx_zell_t = rowidx_zell_t + header_a + 1
                    rowdir = 1
                Case swTableHeaderPosition_e.swTableHeader_Bottom
                    rowidx_zell_t = rowidx_zell_end - header_a - 1
                    rowidx_zell_end = 0
                    rowdir = -1
            End Select
        End If
    End Sub


    ''' <summary>
    ''' Anmerkungstabelle für Zeichnung einfügen
    ''' </summary>
    ''' <param name="swDraw">Aktuelles Dokument als Zeichnung</param>
    ''' <param name="Boffset">Offset für die Tabellenposition</param>
    Private Function insertTableAnnotationD(ByRef swDraw As DrawingDoc, ByRef Boffset() As Double, ByRef ioffset_gro As Integer, ByVal ioffset_dez As Integer, ByVal GrenzMassstab As Double, ByRef Unterscheidungsliste As Generic.List(Of String)) As TableAnnotation
        ' Inserts the template table, names its feature after the current sheet and fills one row
        ' per entry of Unterscheidungsliste. A template row holds placeholder text per column;
        ' each entry is parsed by extractpsbarray and the placeholders are replaced by dimension,
        ' fit, deviation and limit values. Rows whose numbers could not be produced are recorded
        ' and hidden unless OptShowTableErrors is set. Returns the table, or Nothing with a
        ' message when insertion fails.
        Dim swTableAnnotation As TableAnnotation = Nothing
        Dim i_haupttabellenhandle As TableAnnotation
        Dim swGeneralTableFeature As GeneralTableFeature
        Dim swFeat As Feature
        Dim swSheet As Sheet
        Dim sheetname As String
        Dim tabellenname As String
        ' extractpsbarray fills slots 0 to 5: dimension text, fit, lower deviation, upper
        ' deviation, and nominal plus each deviation.
        Dim tabellen_col_array(6) As String
        Dim ctext As String
        Dim Table_Unterscheidungs_Liste As New Generic.List(Of String)
        ' tabellen_col_werte refers to the same array object, so values that extractpsbarray
        ' writes through it are read back through tabellen_col_array.
        Dim tabellen_col_werte() As String = tabellen_col_array

        ' The table is placed at Boffset(0), Boffset(1), using the anchor type from the options
        ' and the template path.
        i_haupttabellenhandle = swDraw.InsertTableAnnotation2(anchor_tolerancetable, Boffset(0), Boffset(1), CInt(_Options.OptInsertPoint), _Options.OptTemplatePath, 2, 1)
        If Not i_haupttabellenhandle Is Nothing Then
            i_haupttabellenhandle.AnchorType = CInt(_Options.OptInsertPoint)
            swGeneralTableFeature = i_haupttabellenhandle.GeneralTableFeature
            If Not swGeneralTableFeature Is Nothing Then
                swFeat = swGeneralTableFeature.GetFeature()
                If Not swFeat Is Nothing Then
                    swSheet = swDraw.GetCurrentSheet()
                    If Not swSheet Is Nothing Then
                        sheetname = swSheet.GetName()
                        ' The feature name is the decoded string at 6394 followed by the sheet
                        ' name.
                        tabellenname = StringDecoder.bB7HFnTS4x(6394)
                        tabellenname = tabellenname & sheetname
                        swFeat.Name = tabellenname
                    End If
                End If
            Else
                If Not silent Then
                    Dim i_a_as As Long = Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRING14, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                End If
                Return swTableAnnotation
            End If
        Else
            If Not silent Then
                Dim i_a_as As Long = Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRING14, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            Return swTableAnnotation
        End If

        If Not i_haupttabellenhandle Is Nothing Then
            i_haupttabellenhandle.BorderLineWeight = _Options.OptBorderLines
            i_haupttabellenhandle.GridLineWeight = _Options.OptGridlines
        End If

        Dim colcount As Integer = 0
        If Not i_haupttabellenhandle Is Nothing Then
            colcount = i_haupttabellenhandle.ColumnCount
            Dim tmp_zell_Inhalt As String = ""
            Dim str_temp As String = ""
            Dim dblv As Double = 0
            Dim strv As String = ""
            Dim i_temp As Integer
            Dim i_htab_positions_c As New Generic.List(Of Integer)
            Dim i_row_idx_zell_t As Integer = 1
            Dim i_row_idx_zell_2 As Integer = 1
            Dim i_rowlaufr As Integer = 1
            Dim i_header As Integer = 0

            ' rowdir and the header count decide the target row below. With a top header, rows
            ' grow downward from header + 1; with a bottom header, each entry is written to row 0.
            tabellenid_aufbau(i_haupttabellenhandle, i_row_idx_zell_t, i_row_idx_zell_2, i_rowlaufr, i_header)

            ' The template texts are read once, before any cell is written, because the first
            ' entry overwrites the very row that holds the placeholders.
            For icol As Integer = 0 To colcount - 1
                If i_rowlaufr > 0 Then
                    ctext = i_haupttabellenhandle.Text2(i_header + 1, icol, False)
                Else
                    ctext = i_haupttabellenhandle.Text2(0, icol, False)
                End If
                Table_Unterscheidungs_Liste.Add(ctext)
            Next

            For irow As Integer = 0 To Unterscheidungsliste.Count - 1
                Dim i_infowahr As Boolean = False
                ' ioffset_gro is overwritten with each entry's decimal count; the fit-column
                ' padding width is ioffset_dez instead.
                extractpsbarray(Unterscheidungsliste(irow), tabellen_col_werte, ioffset_gro)

                For icol As Integer = 0 To colcount - 1
                    tmp_zell_Inhalt = Table_Unterscheidungs_Liste(icol).ToLower()
                    Dim stextzelltxt As String
                    Dim storedwert As Double

                    ' The template text is lower-cased, so placeholders are found only if their
                    ' decoded forms are lower case, and any fixed text in the cell ends up lower
                    ' case too.
                    If tmp_zell_Inhalt.IndexOf(StringDecoder.bB7HFnTS4x(6412)) >= 0 Then
                        ' Unlicensed instances fill only entries 0 to 4. In later rows, every cell
                        ' with a placeholder gets the decoded notice string at 6420.
                        If Not IsLicensed And irow > 4 Then
                            tmp_zell_Inhalt = StringDecoder.bB7HFnTS4x(6420)
                        Else
                            Dim txtdim As String = tabellen_col_array(0)
                            ' Unless OptUseDiameterRadiusBeforeDim is set, the two prefix markers
                            ' that ProcessDimension adds are stripped from the dimension text.
                            If Not _Options.OptUseDiameterRadiusBeforeDim Then
                                txtdim = txtdim.Replace(StringDecoder.bB7HFnTS4x(6272), "")
                                txtdim = txtdim.Replace(StringDecoder.bB7HFnTS4x(5988), "")
                            End If
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6412), txtdim)
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(Me.System_Decimal_Separator, Me.Document_Decimal_Separator)
                        End If
                    End If

                    If tmp_zell_Inhalt.IndexOf(StringDecoder.bB7HFnTS4x(6432)) >= 0 Then
                        If Not IsLicensed And irow > 4 Then
                            tmp_zell_Inhalt = StringDecoder.bB7HFnTS4x(6420)
                        Else
                            str_temp = tabellen_col_array(1)
                            i_temp = str_temp.Length
                            ' One ': ' pair is appended per missing character, so a fit of length
                            ' 3 with width 5 gets two pairs.
                            If i_temp < ioffset_dez Then
                                For i_pad As Integer = 1 To ioffset_dez - i_temp
                                    str_temp = str_temp & ": "
                                Next
                            End If
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6432), str_temp)
                        End If
                    End If

                    If tmp_zell_Inhalt.IndexOf(StringDecoder.bB7HFnTS4x(6440)) >= 0 Then
                        If Not IsLicensed And irow > 4 Then
                            tmp_zell_Inhalt = StringDecoder.bB7HFnTS4x(6420)
                        ElseIf GrenzMassstab <> 1 Then
                            Try
                                dblv = CDbl(tabellen_col_array(2)) * GrenzMassstab
                                strv = dblv.ToString(StringDecoder.bB7HFnTS4x(6448))
                            Catch ex1 As Exception
                                strv = StringDecoder.bB7HFnTS4x(6456)
                                i_infowahr = True
                            End Try
                            If dblv > 0 Then
                                strv = "+" & strv
                            End If
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6440), strv)
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(Me.System_Decimal_Separator, Me.Document_Decimal_Separator)
                        Else
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6440), tabellen_col_array(2))
                        End If
                    End If

                    If tmp_zell_Inhalt.IndexOf(StringDecoder.bB7HFnTS4x(6502)) >= 0 Then
                        If Not IsLicensed And irow > 4 Then
                            tmp_zell_Inhalt = StringDecoder.bB7HFnTS4x(6420)
                        ElseIf GrenzMassstab <> 1 Then
                            Try
                                dblv = CDbl(tabellen_col_array(3)) * GrenzMassstab
                                strv = dblv.ToString(StringDecoder.bB7HFnTS4x(6448))
                            Catch ex2 As Exception
                                strv = StringDecoder.bB7HFnTS4x(6510)
                                i_infowahr = True
                            End Try
                            If dblv > 0 Then
                                strv = "+" & strv
                            End If
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6502), strv)
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(Me.System_Decimal_Separator, Me.Document_Decimal_Separator)
                        Else
                            tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6502), tabellen_col_array(3))
                        End If
                    End If

                    ' The limit placeholders need the nominal as a number, so the prefix markers
                    ' are removed first. If the remainder does not convert, the outer Catch writes
                    ' the decoded error text at 6646 into the cell and flags the row.
                    stextzelltxt = Replace(tabellen_col_array(0), StringDecoder.bB7HFnTS4x(6272), "")
                    stextzelltxt = Replace(stextzelltxt, StringDecoder.bB7HFnTS4x(5988), "")
                    storedwert = 0
                    Try
                        storedwert = CDbl(stextzelltxt)
                        If tmp_zell_Inhalt.IndexOf(StringDecoder.bB7HFnTS4x(6554)) >= 0 Then
                            If Not IsLicensed And irow > 4 Then
                                tmp_zell_Inhalt = StringDecoder.bB7HFnTS4x(6420)
                            Else
                                Try
                                    ' Deviations count as thousandths of the nominal's unit: a
                                    ' nominal of 25 with an upper field of 21 gives 25 + 21 ×
                                    ' 0.001 = 25.021. The next placeholder does the same with the
                                    ' lower field.
                                    dblv = storedwert + CDbl(tabellen_col_array(3)) * 0.001
                                    strv = dblv.ToString(StringDecoder.bB7HFnTS4x(6448))
                                Catch ex3 As Exception
                                    strv = StringDecoder.bB7HFnTS4x(6562)
                                    i_infowahr = True
                                End Try
                                tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6554), strv)
                                tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(Me.System_Decimal_Separator, Me.Document_Decimal_Separator)
                            End If
                        End If
                        If tmp_zell_Inhalt.IndexOf(StringDecoder.bB7HFnTS4x(6598)) >= 0 Then
                            If Not IsLicensed And irow > 4 Then
                                tmp_zell_Inhalt = StringDecoder.bB7HFnTS4x(6420)
                            Else
                                Try
                                    dblv = storedwert + CDbl(tabellen_col_array(2)) * 0.001
                                    strv = dblv.ToString(StringDecoder.bB7HFnTS4x(6448))
                                Catch ex4 As Exception
                                    strv = StringDecoder.bB7HFnTS4x(6606)
                                    i_infowahr = True
                                End Try
                                tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(StringDecoder.bB7HFnTS4x(6598), strv)
                                tmp_zell_Inhalt = tmp_zell_Inhalt.Replace(Me.System_Decimal_Separator, Me.Document_Decimal_Separator)
                            End If
                        End If
                    Catch ex5 As Exception
                        tmp_zell_Inhalt = StringDecoder.bB7HFnTS4x(6646)
                        i_infowahr = True
                    End Try

                    ' Top-header tables write each entry into the row after the previous one.
                    ' Bottom-header tables always write row 0, because a new first row is inserted
                    ' before the next entry.
                    If i_rowlaufr > 0 Then
                        i_haupttabellenhandle.Text2(irow + 1 + i_header, icol, False) = tmp_zell_Inhalt
                    Else
                        i_haupttabellenhandle.Text2(0, icol, False) = tmp_zell_Inhalt
                    End If
                Next

                ' For bottom-header tables, each inserted first row pushes the rows written so far
                ' down by one, so the recorded error-row indices are shifted before the current
                ' row is recorded at 0.
                If i_rowlaufr <= 0 Then
                    For k As Integer = 0 To i_htab_positions_c.Count - 1
                        i_htab_positions_c(k) = i_htab_positions_c(k) + 1
                    Next
                End If

                If i_infowahr Then
                    If i_rowlaufr > 0 Then
                        i_htab_positions_c.Add(irow + 1 + i_header)
                    Else
                        i_htab_positions_c.Add(0)
                    End If
                End If

                ' No row is inserted after the last entry, so no empty row is left at the end.
                If irow < Unterscheidungsliste.Count - 1 Then
                    If i_rowlaufr > 0 Then
                        i_haupttabellenhandle.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_After, irow + 1 + i_header)
                    Else
                        i_haupttabellenhandle.InsertRow(swTableItemInsertPosition_e.swTableItemInsertPosition_First, 0)
                    End If
                End If
            Next

            ' Hiding runs from the last recorded index back to the first. checkforupdate makes
            ' hidden rows visible again when the row counts differ.
            If Not _Options.OptShowTableErrors Then
                For k As Integer = i_htab_positions_c.Count - 1 To 0 Step -1
                    i_haupttabellenhandle.RowHidden(i_htab_positions_c(k)) = True
                Next
            End If

            swTableAnnotation = i_haupttabellenhandle
        End If

        Return swTableAnnotation
    End Function

    ''' <summary>
    ''' Returns the second ': ' field of an entry (the fit part, which keeps the separator's space)
    ''' and puts the first field, stripped of the two prefix markers, into gg1 as a number. CDbl
    ''' throws when that first field is not a number. The sort uses gg1 as its main key and the
    ''' returned text to break ties.
    ''' </summary>
    Private Function RemoveUpperLowerLast(ByRef gg1 As Double, ByVal St As String) As String
        Dim tmp_St As String
        Dim posges As Integer
        Dim poslang As Integer
        Dim posabw_langu As String
        Dim tmp_2abweid As String


        posges = St.IndexOf(": ")
        tmp_St = St.Substring(0, posges)

        poslang = St.IndexOf(": ", posges + 1)
        tmp_2abweid = St.Substring(posges + 1, poslang - posges - 1)

        posabw_langu = Replace(tmp_St, StringDecoder.bB7HFnTS4x(6272), "")
        posabw_langu = Replace(posabw_langu, StringDecoder.bB7HFnTS4x(5988), "")
        gg1 = CDbl(posabw_langu)
        RemoveUpperLowerLast = tmp_2abweid
    End Function


    ''' <summary>
    ''' Sorts lstResult in place by inserting each entry into untenstringlist. The helper list
    ''' starts with one empty string per entry; these always stay behind the real entries and act as
    ''' the end marker while searching and while copying back. The key is the numeric nominal,
    ''' ascending when OptSortOrder is set and descending otherwise, and equal nominals are ordered
    ''' by fit text in the same direction.
    ''' </summary>
    Private Sub ordnenunterscheidungsliste(ByRef tableexist As Boolean, ByRef lstResult As Generic.List(Of String))
        Dim cc_count As Integer
        Dim ilauf As Integer
        Dim zaehler As Integer
        Dim r As Integer
        Dim isinserted As New Generic.List(Of Integer)
        Dim minstring As String
        Dim loopstring As String
        Dim cmp_minstring As String
        Dim cmp_loopstring As String
        Dim tmp_gr_value As Double
        Dim loopgr_value As Double
        Dim mingr_value As Double
        Dim cmpgr_value As Double
        Dim untenstringlist As New Generic.List(Of String)
        Dim inserted As Boolean
        Dim first As Boolean
        Dim r_inserted As Boolean

        For ilauf = 0 To lstResult.Count - 1
            isinserted.Add(-1)
            untenstringlist.Add("")
        Next

        ilauf = 0
        first = True

        'Durchlauf durch die Liste
        Do While ilauf < lstResult.Count
            Dim ctext As String = lstResult(ilauf)

            ' With OptSortOrder set, entries with nominals 10, 25 and 16 are inserted at positions
            ' 0, 1 and then 1 again, ending as 10, 16, 25.
            minstring = RemoveUpperLowerLast(tmp_gr_value, lstResult(ilauf))

            zaehler = 0
            inserted = False
            Do While Not inserted
                If first Then
                    untenstringlist.Insert(zaehler, lstResult(ilauf))
                    first = False
                    inserted = True
                Else
                    loopstring = RemoveUpperLowerLast(loopgr_value, untenstringlist(zaehler))
                    If Me.getoptions.OptSortOrder Then
                        mingr_value = tmp_gr_value
                        cmpgr_value = loopgr_value
                    Else
                        mingr_value = loopgr_value
                        cmpgr_value = tmp_gr_value
                    End If

                    ' A key that comes before the entry at zaehler, in the chosen direction, is
                    ' inserted in front of it. A key that comes after moves on and is inserted
                    ' only when the next slot is the empty end marker.
                    If mingr_value < cmpgr_value Then
                        untenstringlist.Insert(zaehler, lstResult(ilauf))
                        inserted = True

                    ElseIf (mingr_value = cmpgr_value) Then
                        ' For equal nominals the scan continues from the same position, comparing
                        ' fit texts. It stops at the first entry whose fit text sorts later or
                        ' whose nominal differs, or in front of the end marker.
                        r = zaehler
                        r_inserted = False
                        Do While Not r_inserted
                            loopstring = RemoveUpperLowerLast(loopgr_value, untenstringlist(r))
                            If Me.getoptions.OptSortOrder Then
                                cmp_minstring = minstring
                                cmp_loopstring = loopstring
                                mingr_value = tmp_gr_value
                                cmpgr_value = loopgr_value
                            Else
                                cmp_minstring = loopstring
                                cmp_loopstring = minstring
                                mingr_value = loopgr_value
                                cmpgr_value = tmp_gr_value
                            End If

                            If cmp_minstring < cmp_loopstring And mingr_value = cmpgr_value Then
                                untenstringlist.Insert(r, lstResult(ilauf))
                                r_inserted = True
                            ElseIf (mingr_value < cmpgr_value) Then
                                untenstringlist.Insert(zaehler, lstResult(ilauf))
                                r_inserted = True
                            ElseIf untenstringlist(r + 1) = "" Then
                                untenstringlist.Insert((r + 1), lstResult(ilauf))
                                r_inserted = True
                            Else
                                r = r + 1
                            End If
                        Loop
                        inserted = True

                    Else
                        If untenstringlist(zaehler + 1) = "" Then
                            untenstringlist.Insert((zaehler + 1), lstResult(ilauf))
                            inserted = True
                        End If
                    End If
                End If
                zaehler = zaehler + 1
            Loop
            ilauf = ilauf + 1
        Loop

        ' An empty list shows a message (unless silent) and prevents the table insertion.
        If ilauf = 0 Then
            If Not silent Then
                Dim i_a_as As Long = Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRINGS13, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            tableexist = False
        Else
            tableexist = True
        End If


        cc_count = 0

        If untenstringlist.Count > 0 Then
            ' Copying stops at the first empty string, where the padding starts, so exactly the
            ' original number of entries is written back.
            Do While (Not untenstringlist(cc_count) = "")
                Dim ccc_stringtab As String = untenstringlist(cc_count)
                lstResult(cc_count) = untenstringlist(cc_count)
                cc_count = cc_count + 1
            Loop
        End If

    End Sub

    ''' <summary>
    ''' Runs checkforupdate on every sheet of the active drawing by activating each sheet by name,
    ''' then reactivates the original sheet. Returns True once the sheet loop has run, whatever the
    ''' individual checks found; _tAnndbl ends up holding the last sheet's result.
    ''' </summary>
    Public Function updateallsheets(ByVal forceupdate As Boolean, Optional ByVal x As Double = 0, Optional ByVal y As Double = 0) As Boolean
        ' Cleared first, so a call that processes no sheet leaves no table from an earlier call.
        _tAnndbl = Nothing  'Clear tableann
        Dim bRetval As Boolean = False
        Dim swModel As ModelDoc2 = Me._swApplication.ActiveDoc
        Dim swDrawing As DrawingDoc

        If swModel IsNot Nothing Then
            If swModel.GetType = swDocumentTypes_e.swDocDRAWING Then
                If swModel.IsOpenedViewOnly Then
                    If Not silent Then Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGQUICKVIEWMODEACTIVE, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
                Else
                    swDrawing = swModel
                    If Not swDrawing Is Nothing Then
                        Dim current_sheet As Sheet
                        Dim current_sheet_name As String
                        Dim numsheet As Long
                        Dim sheetnames As Object
                        current_sheet = swDrawing.GetCurrentSheet()
                        If Not current_sheet Is Nothing Then
                            current_sheet_name = current_sheet.GetName
                            numsheet = swDrawing.GetSheetCount()
                            sheetnames = swDrawing.GetSheetNames
                            For i As Long = 0 To numsheet - 1
                                Dim sheetname As String = sheetnames(i)
                                ' Sheets that cannot be activated are skipped.
                                If swDrawing.ActivateSheet(sheetname) = True Then

                                    Call checkforupdate(forceupdate, x, y)

                                End If

                            Next
                            swDrawing.ActivateSheet(current_sheet_name)
                            bRetval = True
                        End If

                    End If
                End If
            End If

        End If

        Return bRetval
    End Function


    ''' <summary>
    ''' Looks for an existing tolerance table on the active sheet and decides whether to rebuild it.
    ''' Without forceupdate, a missing table returns False; otherwise the entries are regenerated
    ''' without inserting and each one is searched for in the existing cells, and one miss triggers
    ''' a rebuild. A rebuild keeps the old table's position and anchoring (or uses x, y when either
    ''' is nonzero), deletes the old feature and inserts a new table. Returns True when a table
    ''' existed or a rebuild ran.
    ''' </summary>
    Public Function checkforupdate(ByVal forceupdate As Boolean, Optional ByVal x As Double = 0, Optional ByVal y As Double = 0) As Boolean
        Dim iBoffset As Integer
        Dim swModel As ModelDoc2
        Dim swFeat As Feature
        Dim swTAnn As TableAnnotation
        Dim swGeneralTableFeature As GeneralTableFeature
        Dim tableName As String = StringDecoder.bB7HFnTS4x(6378)
        Dim swView As SolidWorks.Interop.sldworks.View
        Dim swAnnotation As Annotation
        Dim bFound As Boolean = False

        Dim position(2) As Double

        Dim preCheckdimval As New Generic.List(Of String)
        Dim rowshiddenlist As New Generic.List(Of Integer)


        _tAnndbl = Nothing
        ' The anchor flag starts from the options and is replaced by the existing table's anchored
        ' state when a table is found.
        anchor_tolerancetable = Me._Options.OptUseAnchor

        position(0) = 0
        position(1) = 0
        position(2) = 0

        swModel = Me._swApplication.ActiveDoc
        If swModel Is Nothing Then
            If Not silent Then
                Dim i_a_as As Long = Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRING3, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            Return False
        End If

        If (swModel.GetType() <> swDocumentTypes_e.swDocDRAWING) Then
            If Not silent Then
                Dim i_a_as As Long = Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGSTRING3, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            Return False
        End If

        If swModel.IsOpenedViewOnly() Then
            If Not silent Then
                Me._swApplication.SendMsgToUser2(LocalizedStrings.MSGQUICKVIEWMODEACTIVE, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End If
            Return False
        End If


        swView = CType(swModel, DrawingDoc).GetFirstView()
        swTAnn = Nothing
        swFeat = Nothing
        ' Uses the same name-prefix search as DeleteTableonPage, leaving swTAnn and swFeat on the
        ' match; bFound in the outer condition ends both loops.
        While Not swView Is Nothing And bFound = False
            swTAnn = swView.GetFirstTableAnnotation()

            While Not swTAnn Is Nothing And bFound = False
                swGeneralTableFeature = swTAnn.GeneralTableFeature
                If Not swGeneralTableFeature Is Nothing Then
                    swFeat = swGeneralTableFeature.GetFeature()
                    If Not swFeat Is Nothing Then
                        If swFeat.Name.ToUpper.IndexOf(tableName) = 0 Then
                            bFound = True
                            Exit While
                        End If
                    End If
                End If

                swTAnn = swTAnn.GetNext()
            End While
            swView = swView.GetNextView()
        End While

        If forceupdate = False Then
            Dim PrecheckDimension(6) As String
            ' Without forceupdate, nothing is inserted when no table exists yet, and the result is
            ' False.
            If bFound = False Or swTAnn Is Nothing Then
                checkforupdate = bFound
                Exit Function
            End If

            Dim PrecheckDimensionvalarr() As String = PrecheckDimension
            'check if dimension changed
            adjust = False

            If bFound Then
                ' bUpdateCheck makes insertTableAnnotation only build and sort the entries into
                ' preCheckdimval instead of inserting. It is reset right after the call.
                bUpdateCheck = True
                _tAnndbl = insertTableAnnotation(position, iBoffset, preCheckdimval)
                bUpdateCheck = False
                Dim collength As Integer = swTAnn.ColumnCount
                Dim rowlength As Integer = swTAnn.RowCount
                Dim generatedlength As Integer = preCheckdimval.Count
                ' When the visible row count differs from the number of generated entries, every
                ' hidden row is made visible so the search below sees all cells, and those indices
                ' are recorded.
                If (rowlength <> generatedlength) Then
                    rowlength = swTAnn.TotalRowCount
                    For rowindex As Integer = 0 To rowlength - 1
                        If (swTAnn.RowHidden(rowindex)) Then
                            rowshiddenlist.Add(rowindex)
                            swTAnn.RowHidden(rowindex) = False
                        End If

                    Next
                End If

                ' Each generated entry must be found in the table, with its dimension text and its
                ' fit text in the same cell. The first entry without such a cell sets adjust and
                ' ends the check.
                For ii As Integer = 0 To generatedlength - 1
                    'check if dim is available
                    Dim tmp_tolstring As String = preCheckdimval(ii)
                    Call extractpsbarray(tmp_tolstring, PrecheckDimensionvalarr, iBoffset)
                    Dim fnfound As Boolean = False
                    Dim wnfound As Boolean = False
                    For rowindex As Integer = 0 To rowlength - 1
                        For colindex As Integer = 0 To collength - 1
                            Dim comparestr As String = swTAnn.Text(rowindex, colindex)
                            If comparestr.IndexOf(PrecheckDimensionvalarr(0)) > -1 Then
                                fnfound = True
                                ' A cell containing the dimension text counts only when the comma
                                ' and point characters that SpanIncluding collects from it equal
                                ' the dimension text.
                                If SpanIncluding(comparestr, "," & ".") <> PrecheckDimensionvalarr(0) Then
                                    fnfound = False
                                End If
                            End If
                            If comparestr.IndexOf(PrecheckDimensionvalarr(1)) > -1 Then
                                wnfound = True
                            End If
                            If fnfound And wnfound Then
                                Exit For
                            End If
                            fnfound = False
                            wnfound = False
                        Next
                        If fnfound And wnfound Then
                            Exit For
                        End If
                    Next

                    If (fnfound = False) Or (wnfound = False) Then
                        adjust = True
                        Exit For
                    End If

                Next



            End If

        Else
            ' A forced update skips the comparison and always rebuilds.
            adjust = True
        End If

        If adjust Then 'force update
            Dim isanchor As Boolean
            ' x and y both zero mean that no position was supplied; any nonzero coordinate is used
            ' as the new position.
            isanchor = Not ((x = 0) And (y = 0))
            position(0) = 0
            position(1) = 0
            position(2) = 0

            If bFound Then
                'get offset from anchor of dimension.
                anchor_tolerancetable = swTAnn.Anchored
                If Not isanchor Then 'dimensionposition
                    swAnnotation = swTAnn.GetAnnotation()
                    If Not swAnnotation Is Nothing Then
                        ' GetPosition returns the annotation's coordinates as an array, which
                        ' replaces the whole position array; a Nothing result falls back to the
                        ' origin.
                        Dim getgrafix As Object = swAnnotation.GetPosition
                        If IsNothing(getgrafix) Then
                            position(0) = 0 : position(1) = 0 : position(2) = 0
                        Else
                            position = getgrafix
                        End If
                    End If
                Else
                    'position calculated
                    position(0) = x : position(1) = y : position(2) = 0

                End If

                'delete feat
                If swFeat IsNot Nothing Then
                    'delete
                    swModel.ClearSelection2(True)
                    If swFeat.Select2(False, -1) = True Then
                        ' The swDelete_Absorbed option also deletes the features absorbed by the
                        ' selected table feature.
                        swModel.Extension.DeleteSelection2(swDeleteSelectionOptions_e.swDelete_Absorbed)
                    End If

                    'refresh
                    If rowshiddenlist.Count > 0 Then
                        ' A rebuild is needed only when rows were made visible during the
                        ' comparison.
                        swModel.ForceRebuild3(True)
                    End If


                End If

            Else 'position calculated
                'string not there
                If isanchor = False Then 'anchor
                    ' Without an existing table and without coordinates, getmidofsheet supplies
                    ' the position; otherwise x and y are used.
                    Call getmidofsheet(position)
                Else
                    position(0) = x : position(1) = y : position(2) = 0
                End If

            End If

            ' This call runs with bUpdateCheck False, so the table is actually inserted. _tAnndbl
            ' receives it, or Nothing when no entries were found.
            _tAnndbl = insertTableAnnotation(position, iBoffset, preCheckdimval)
            bFound = True

        End If
        checkforupdate = bFound
    End Function

    ''' <summary>
    ''' Supplies the insertion point for a new table. With anchoring active, the position is left as
    ''' passed in. Otherwise the selection point of the first selected object is used when something
    ''' is selected, and the position stays unchanged when nothing is. Always returns True.
    ''' </summary>
    Private Function getmidofsheet(ByRef position As Double()) As Boolean
        If (anchor_tolerancetable) Then
            Return True
        Else
            Dim swSelMgr As SelectionMgr = CType(Me._swApplication.ActiveDoc, ModelDoc2).SelectionManager
            If (swSelMgr.GetSelectedObjectCount2(-1) > 0) Then
                Dim swTAPt As Object = swSelMgr.GetSelectionPoint2(1, -1)
                If IsNothing(swTAPt) Then
                    position(0) = 0
                    position(1) = 0
                    position(2) = 0
                Else
                    position = swTAPt
                End If
            End If
            Return True
        End If

    End Function


    ''' <summary>
    ''' Collects, in their original order, every character of sCheck that also occurs in sCharSet,
    ''' wherever it stands, not only in a leading run. Example: SpanIncluding("a1.b2", "12") returns
    ''' "12". An empty input or an empty set gives an empty string.
    ''' </summary>
    Public Function SpanIncluding(ByVal sCheck As String, ByVal sCharSet As String) As String
        Dim iChar As Long
        Dim sResult As String = ""
        If (sCheck.Length = 0) Or (sCharSet.Length = 0) Then
            SpanIncluding = ""
            Exit Function
        End If

        For iChar = 0 To sCheck.Length - 1
            Dim sChar As String = sCheck(iChar)
            If sCharSet.IndexOf(sChar) > -1 Then
                sResult = sResult & sChar
            End If
        Next

        SpanIncluding = sResult

    End Function


    ''' <summary>
    ''' Splits an entry joined by ': ' into table slots: 0 dimension text, 1 fit, 2 lower deviation,
    ''' 3 upper deviation, then 4 and 5 as nominal plus the lower and upper deviation times 0.001.
    ''' Each field after the first starts one character after its colon, so it keeps the separator's
    ''' space. decimalcount comes back as the length of the upper-deviation field minus one. The
    ''' return value is set only when slot 5 contains a separator.
    ''' </summary>
    Private Function extractpsbarray(ByVal tmp_tolstring As String, ByRef PrecheckDimensionvalarr As String(), ByRef decimalcount As Integer) As Integer
        Dim maxl As Integer = 0
        Dim tmp_i As Integer
        ' The entry must contain at least three ': ' separators, as entries built by
        ' Addunterscheidungstext do; otherwise Substring throws.
        Dim pos_sep As Integer = tmp_tolstring.IndexOf(": ")
        'col1
        Dim tmp_string As String = tmp_tolstring.Substring(0, pos_sep)
        maxl = tmp_string.Length
        PrecheckDimensionvalarr(0) = tmp_string

        'col2
        tmp_i = tmp_tolstring.IndexOf(": ", (pos_sep + 1))
        tmp_string = tmp_tolstring.Substring(pos_sep + 1, (tmp_i - pos_sep - 1))
        Dim tmp_2 As Integer = tmp_string.Length
        If (tmp_2) > maxl Then
            maxl = tmp_2
        End If
        PrecheckDimensionvalarr(1) = tmp_string

        'col3
        pos_sep = tmp_i
        tmp_i = tmp_tolstring.IndexOf(": ", (pos_sep + 1))
        tmp_string = tmp_tolstring.Substring(pos_sep + 1, (tmp_i - pos_sep - 1))
        tmp_2 = tmp_string.Length
        If (tmp_2) > maxl Then
            maxl = tmp_2
        End If
        PrecheckDimensionvalarr(2) = tmp_string

        'col4
        tmp_string = tmp_tolstring.Substring((tmp_tolstring.Length - (tmp_tolstring.Length - tmp_tolstring.LastIndexOf(": ") - 1)))
        tmp_2 = tmp_string.Length
        If (tmp_2) > maxl Then
            maxl = tmp_2
        End If
        PrecheckDimensionvalarr(3) = tmp_string


        ' Conversions that fail leave 0, so an invalid entry still gets numeric limit slots.
        Dim strsavewert As String = Replace(PrecheckDimensionvalarr(0), StringDecoder.bB7HFnTS4x(6272), "")
        strsavewert = Replace(strsavewert, StringDecoder.bB7HFnTS4x(5988), "")
        Dim savewert As Double = 0
        Try
            savewert = CDbl(strsavewert)
        Catch : End Try

        Dim tmp As String = PrecheckDimensionvalarr(2)

        ' The lower field's length minus one is the wanted number of decimals for slot 4. CStr
        ' output with fewer decimals is padded with the decoded character at 4858.
        decimalcount = PrecheckDimensionvalarr(2).Length - 1

        Dim deviation As Double = 0
        Try
            deviation = CDbl(PrecheckDimensionvalarr(2))
        Catch : End Try
        PrecheckDimensionvalarr(4) = CStr(savewert + (deviation * 0.001))

        tmp_2 = PrecheckDimensionvalarr(4).Length
        If tmp_2 > maxl Then
            maxl = tmp_2
        End If
        ' A comma is searched for first and then a point, because CStr follows the current
        ' culture.
        tmp_i = PrecheckDimensionvalarr(4).LastIndexOf(",")
        If (tmp_i = -1) Then
            tmp_i = PrecheckDimensionvalarr(4).LastIndexOf(".")
        End If
        Dim decimals As Integer
        ' Padding happens only when the sum contains a separator. With decimalcount 3 and a result
        ' showing one decimal, lastPad is 1 and the loop appends two characters, giving three
        ' decimals.
        If (tmp_i <> -1) Then
            decimals = PrecheckDimensionvalarr(4).Length - tmp_i - 1
            If decimals < decimalcount Then
                Dim lastPad As Integer = decimalcount - decimals - 1
                Dim iPad As Integer = 0
                Do While (iPad <= lastPad)
                    PrecheckDimensionvalarr(4) = PrecheckDimensionvalarr(4) & StringDecoder.bB7HFnTS4x(4858)
                    iPad = iPad + 1
                Loop
            End If
        End If

        ' decimalcount is recomputed from the upper field, and this is the value the caller
        ' finally sees.
        decimalcount = PrecheckDimensionvalarr(3).Length - 1
        deviation = 0
        Try
            deviation = CDbl(PrecheckDimensionvalarr(3))
        Catch : End Try
        PrecheckDimensionvalarr(5) = CStr(savewert + (deviation * 0.001))
        tmp_2 = PrecheckDimensionvalarr(5).Length
        If tmp_2 > maxl Then
            maxl = 1
        End If
        tmp_i = PrecheckDimensionvalarr(5).LastIndexOf(",")
        If (tmp_i = -1) Then
            tmp_i = PrecheckDimensionvalarr(5).LastIndexOf(".")
        End If
        If tmp_i <> -1 Then
            decimals = PrecheckDimensionvalarr(5).Length - tmp_i - 1
            If decimals < decimalcount Then
                Dim lastPad As Integer = decimalcount - decimals - 1
                Dim iPad As Integer = 0
                Do While (iPad <= lastPad)
                    PrecheckDimensionvalarr(5) = PrecheckDimensionvalarr(5) & StringDecoder.bB7HFnTS4x(4858)
                    iPad = iPad + 1
                Loop
            End If
            extractpsbarray = maxl
        End If


    End Function


End Class
End Namespace
