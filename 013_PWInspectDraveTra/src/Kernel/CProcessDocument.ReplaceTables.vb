' Fills two string tables and builds a CSFItem's three display texts from a template.
' prepareSFFormat splits csfi.Format at "@" into a main, a tolerance and a second-tolerance
' template. It fills each template's placeholders with the item's stored texts, its SFSymbol
' values and the caller's s1 and s2, then writes the results back into csfi.Text, csfi.TolText and
' csfi.Tol2Text. The item's texts are copied before any of them is overwritten, so every template
' works from the values the item had on entry and never from another section's output.
' initReplaceTables only assigns cells and relies on both table arrays already existing.
Imports System.Drawing
Imports System.Windows.Forms

Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

    ''' <summary>
    ''' Two-column string table whose rows 0 to 17 are filled by initReplaceTables, each row pairing
    ''' a column-0 string with a column-1 string.
    ''' </summary>
    Private replaceTableA As String(,)
    ''' <summary>
    ''' Second two-column table, filled at rows 0 to 11 by initReplaceTables.
    ''' </summary>
    Private replaceTableB As String(,)

    ''' <summary>
    ''' Assigns into existing cells and never creates the arrays, so replaceTableA must already be
    ''' at least 18 by 2 and replaceTableB at least 12 by 2, or the first out-of-range assignment
    ''' throws. Every cell except two comes from eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr
    ''' with a fixed integer key. Changing a row's content means changing its key here.
    ''' </summary>
    Private Sub initReplaceTables()
        replaceTableA(0, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21192)
        replaceTableA(0, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21210)
        replaceTableA(1, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21234)
        replaceTableA(1, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21254)
        replaceTableA(2, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21272)
        replaceTableA(2, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21316)
        replaceTableA(3, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21366)
        replaceTableA(3, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21430)
        replaceTableA(4, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21490)
        replaceTableA(4, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21520)
        replaceTableA(5, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21548)
        replaceTableA(5, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21568)
        replaceTableA(6, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21588)
        replaceTableA(6, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21650)
        replaceTableA(7, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21692)
        replaceTableA(7, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21720)
        replaceTableA(8, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21746)
        replaceTableA(8, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21782)
        replaceTableA(9, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21818)
        ' Both columns of row 9 use the same key, so this row holds the same string twice.
        replaceTableA(9, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21818)
        replaceTableA(10, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21838)
        replaceTableA(10, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21902)
        replaceTableA(11, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21950)
        replaceTableA(11, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21962)
        replaceTableA(12, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(21992)
        replaceTableA(12, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22020)
        replaceTableA(13, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22064)
        replaceTableA(13, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22086)
        replaceTableA(14, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22114)
        replaceTableA(14, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22136)
        replaceTableA(15, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22156)
        replaceTableA(15, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22180)
        replaceTableA(16, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22208)
        replaceTableA(16, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22248)
        ' Row 17 column 0 uses key 20314, below the ascending run of every other key in this
        ' method.
        replaceTableA(17, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(20314)
        replaceTableA(17, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22290)
        replaceTableB(0, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22318)
        replaceTableB(0, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22344)
        replaceTableB(1, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22358)
        replaceTableB(1, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22434)
        replaceTableB(2, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22474)
        replaceTableB(2, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22544)
        replaceTableB(3, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22588)
        replaceTableB(3, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22630)
        replaceTableB(4, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22668)
        replaceTableB(4, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22710)
        replaceTableB(5, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22748)
        replaceTableB(5, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22790)
        replaceTableB(6, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22828)
        replaceTableB(6, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22870)
        replaceTableB(7, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22908)
        replaceTableB(7, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(22986)
        replaceTableB(8, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(23038)
        replaceTableB(8, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(23072)
        replaceTableB(9, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(23094)
        replaceTableB(9, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(23178)
        ' Row 10 of table B is the only row set directly rather than through the lookup; both its
        ' cells are empty strings.
        replaceTableB(10, 0) = ""
        replaceTableB(10, 1) = ""
        ' The keys continue ascending after the literal row, so row 11 follows on from row 9's
        ' keys.
        replaceTableB(11, 0) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(23226)
        replaceTableB(11, 1) = eFrw0JOVbXQG4CL1bZ.InkbEalxueDEbNHBMl.scCoipmaqr(23248)
    End Sub

#Region "Konfiguration tolerieren"
    ''' <summary>
    ''' Rewrites csfi.Text, csfi.TolText and csfi.Tol2Text from the three "@"-separated parts of
    ''' csfi.Format, in that order. s1 and s2 fill the last two placeholders. The result is True on
    ''' every path, even when the format splits into the wrong number of parts and nothing is
    ''' changed. Callers therefore cannot tell from it whether formatting happened.
    ''' </summary>
    Private Function prepareSFFormat(s1 As String, s2 As String, ByRef csfi As CSFItem) As Boolean
        Dim b As Boolean = True

        ' A format without the marker gets "@@" appended, turning a one-part template into three
        ' parts whose last two are empty. For example, Format "A" becomes "A@@" and splits into
        ' "A", "" and "". Text is then built from "A", and both tolerance texts are cleared. The
        ' appended separators are written into csfi.Format itself, so they stay on the item after
        ' the call.
        If Not csfi.Format.IndexOf(Language / FreadCxhYeZ("b08848b5-4782-41ad-9a23-189008a55e514067471")) > -1 Then
            csfi.Format = csfi.Format & "@" & "@"
        End If

        ' A String argument here is converted to its single Char, so the split is on each "@"
        ' character. Two adjacent separators yield an empty part rather than being merged.
        Dim tokens() As String = csfi.Format.Split("@")
        ' Only a format with exactly two separators is processed. With any other count, for
        ' example "A@B@C@D" giving four parts, all three texts keep their previous values.
        If tokens.GetLength(0) = 3 Then
            If Not tokens Is Nothing Then

                Dim sff1 As String = tokens(0)
                ' GetValue returns Object; it is converted to String on assignment, the same as
                ' the indexed access above.
                Dim sff2 As String = tokens.GetValue(1)
                Dim sff3 As String = tokens.GetValue(2)

                ' Ohne Referenzen:
                Dim BasicText As String = csfi.Text
                Dim GERText As String = csfi.SFGERText
                Dim ENText As String = csfi.SFENText
                Dim tstmp As String = csfi.TolText
                Dim ts2tmp As String = csfi.Tol2Text

                ' Bemaßungstext
                If Not String.IsNullOrEmpty(sff1) Then
                    ' Each Replace call substitutes every occurrence, because it starts at
                    ' position 1 with count -1. CompareMethod.Text makes the match
                    ' case-insensitive. The calls run in this fixed order, so a value inserted
                    ' early, such as BasicText or csfi.Name, is scanned by every later call. Any
                    ' placeholder text it contains is replaced as well.
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("edfaf1b0-170d-4bfd-9cb7-007902536d184069705"), BasicText, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("08da7215-e36c-4b84-93cd-2c879b74ae684069743"), csfi.Name, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("f75cdf74-d5f1-49f9-b7b4-0cd4ef7bed4a4069769"), GERText, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("4fbc00e5-f224-405f-8645-9cdc471a38044069785"), ENText, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("7e4eb890-9053-4c00-94e4-d916079af4644069825"), tstmp, 1, -1, CompareMethod.Text)
                    ' The SFSymbol properties are inserted as they are, with no formatting or null
                    ' check. Whatever each property holds appears verbatim in the output.
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("0269a8f1-9818-4a71-8b85-c5182d6c22364069851"), csfi.SFSymbolMaterialRemovalAllowance, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("e7e42e39-d870-47d9-95d7-034276e4d2b84069883"), csfi.SFSymbolProductionMethod, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("83b5a460-23a1-4e39-918d-fdad32ac45594069915"), csfi.SFSymbolSamplingLength, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("d450c256-2acc-4231-af46-a1ccfa521a164069947"), csfi.SFSymbolOtherRoughnessValue, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("4c9f4a21-994d-4846-81cd-0807e7fad19d4069978"), csfi.SFSymbolMaximumRoughness, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("6c197921-8f52-4b44-ba31-f6279909a0f14069998"), csfi.SFSymbolMinimumRoughness, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("d94a1dd1-4a0a-4fc6-af95-151607cd56a84070018"), csfi.SFSymbolRoughnessSpacing, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("298e1892-859a-4b4c-a1bc-112bb24188f54070046"), csfi.SFSymbolRoughnessValue1, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("bfffbf1f-ff09-4ed4-97df-eec2b050dfb64070068"), csfi.SFSymbolRoughnessValue2, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("f51fdf61-52cf-49fd-9fc7-bba9d2cda7b54070090"), csfi.SFSymbolRoughnessValue3, 1, -1, CompareMethod.Text)
                    ' These two lines replace one fixed token with another fixed value instead of
                    ' an item property. They run after the symbol substitutions, so a symbol value
                    ' containing that token is also rewritten.
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("f2090a78-11fa-4c88-a6bd-69bc70b7fd834067396"), Language / FreadCxhYeZ("0c5c169c-65f1-4d38-a8d1-1624d526f2664067408"), 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("e8a6458a-bf7a-4057-8bac-5de39235f1f84067414"), Language / FreadCxhYeZ("00424c4b-85be-41c9-a7e9-1525745a87e74067445"), 1, -1, CompareMethod.Text)
                    ' s1 and s2 are substituted last, so text they bring in is never rescanned by
                    ' the earlier placeholders.
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("0c462519-11f4-44bc-bcf5-f46dd8b47ed14067451"), s1, 1, -1, CompareMethod.Text)
                    sff1 = Replace(sff1, Language / FreadCxhYeZ("540f797a-d549-4b53-a10c-689691242c164067475"), s2, 1, -1, CompareMethod.Text)

                    ' Replace returns Nothing for an empty input. Once a substitution reduces the
                    ' string to empty, the remaining calls produce Nothing, and this guard turns
                    ' that back into "" before it is stored.
                    If IsNothing(sff1) Then sff1 = ""
                    csfi.Text = sff1
                Else
                    ' An empty first part clears the existing Text rather than keeping the old
                    ' value.
                    csfi.Text = ""
                End If

                ' _Toleranztext
                If Not String.IsNullOrEmpty(sff2) Then
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("edfaf1b0-170d-4bfd-9cb7-007902536d184069705"), BasicText, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("08da7215-e36c-4b84-93cd-2c879b74ae684069743"), csfi.Name, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("f75cdf74-d5f1-49f9-b7b4-0cd4ef7bed4a4069769"), GERText, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("4fbc00e5-f224-405f-8645-9cdc471a38044069785"), ENText, 1, -1, CompareMethod.Text)
                    ' In this part the tolerance placeholder takes the original TolText. The third
                    ' part uses the original Tol2Text for the same placeholder.
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("7e4eb890-9053-4c00-94e4-d916079af4644069825"), tstmp, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("0269a8f1-9818-4a71-8b85-c5182d6c22364069851"), csfi.SFSymbolMaterialRemovalAllowance, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("e7e42e39-d870-47d9-95d7-034276e4d2b84069883"), csfi.SFSymbolProductionMethod, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("83b5a460-23a1-4e39-918d-fdad32ac45594069915"), csfi.SFSymbolSamplingLength, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("d450c256-2acc-4231-af46-a1ccfa521a164069947"), csfi.SFSymbolOtherRoughnessValue, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("4c9f4a21-994d-4846-81cd-0807e7fad19d4069978"), csfi.SFSymbolMaximumRoughness, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("6c197921-8f52-4b44-ba31-f6279909a0f14069998"), csfi.SFSymbolMinimumRoughness, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("d94a1dd1-4a0a-4fc6-af95-151607cd56a84070018"), csfi.SFSymbolRoughnessSpacing, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("298e1892-859a-4b4c-a1bc-112bb24188f54070046"), csfi.SFSymbolRoughnessValue1, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("bfffbf1f-ff09-4ed4-97df-eec2b050dfb64070068"), csfi.SFSymbolRoughnessValue2, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("f51fdf61-52cf-49fd-9fc7-bba9d2cda7b54070090"), csfi.SFSymbolRoughnessValue3, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("f2090a78-11fa-4c88-a6bd-69bc70b7fd834067396"), Language / FreadCxhYeZ("0c5c169c-65f1-4d38-a8d1-1624d526f2664067408"), 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("e8a6458a-bf7a-4057-8bac-5de39235f1f84067414"), Language / FreadCxhYeZ("00424c4b-85be-41c9-a7e9-1525745a87e74067445"), 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("0c462519-11f4-44bc-bcf5-f46dd8b47ed14067451"), s1, 1, -1, CompareMethod.Text)
                    sff2 = Replace(sff2, Language / FreadCxhYeZ("540f797a-d549-4b53-a10c-689691242c164067475"), s2, 1, -1, CompareMethod.Text)
                    If IsNothing(sff2) Then sff2 = ""
                    csfi.TolText = sff2
                Else
                    ' As with Text, an empty second part clears TolText. A format like "A@@"
                    ' therefore always blanks both tolerance texts.
                    csfi.TolText = ""
                End If
                ' _Toleranztext_2

                If Not String.IsNullOrEmpty(sff3) Then
                    ' The third part repeats the same sequence. Its only difference is which
                    ' original tolerance text fills the tolerance placeholder.
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("edfaf1b0-170d-4bfd-9cb7-007902536d184069705"), BasicText, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("08da7215-e36c-4b84-93cd-2c879b74ae684069743"), csfi.Name, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("f75cdf74-d5f1-49f9-b7b4-0cd4ef7bed4a4069769"), GERText, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("4fbc00e5-f224-405f-8645-9cdc471a38044069785"), ENText, 1, -1, CompareMethod.Text)
                    ' ts2tmp is the item's original Tol2Text. For example, with TolText "x" and
                    ' Tol2Text "y", the same placeholder yields "x" in the second part and "y"
                    ' here.
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("7e4eb890-9053-4c00-94e4-d916079af4644069825"), ts2tmp, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("0269a8f1-9818-4a71-8b85-c5182d6c22364069851"), csfi.SFSymbolMaterialRemovalAllowance, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("e7e42e39-d870-47d9-95d7-034276e4d2b84069883"), csfi.SFSymbolProductionMethod, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("83b5a460-23a1-4e39-918d-fdad32ac45594069915"), csfi.SFSymbolSamplingLength, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("d450c256-2acc-4231-af46-a1ccfa521a164069947"), csfi.SFSymbolOtherRoughnessValue, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("4c9f4a21-994d-4846-81cd-0807e7fad19d4069978"), csfi.SFSymbolMaximumRoughness, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("6c197921-8f52-4b44-ba31-f6279909a0f14069998"), csfi.SFSymbolMinimumRoughness, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("d94a1dd1-4a0a-4fc6-af95-151607cd56a84070018"), csfi.SFSymbolRoughnessSpacing, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("298e1892-859a-4b4c-a1bc-112bb24188f54070046"), csfi.SFSymbolRoughnessValue1, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("bfffbf1f-ff09-4ed4-97df-eec2b050dfb64070068"), csfi.SFSymbolRoughnessValue2, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("f51fdf61-52cf-49fd-9fc7-bba9d2cda7b54070090"), csfi.SFSymbolRoughnessValue3, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("f2090a78-11fa-4c88-a6bd-69bc70b7fd834067396"), Language / FreadCxhYeZ("0c5c169c-65f1-4d38-a8d1-1624d526f2664067408"), 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("e8a6458a-bf7a-4057-8bac-5de39235f1f84067414"), Language / FreadCxhYeZ("00424c4b-85be-41c9-a7e9-1525745a87e74067445"), 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("0c462519-11f4-44bc-bcf5-f46dd8b47ed14067451"), s1, 1, -1, CompareMethod.Text)
                    sff3 = Replace(sff3, Language / FreadCxhYeZ("540f797a-d549-4b53-a10c-689691242c164067475"), s2, 1, -1, CompareMethod.Text)
                    ' Same empty-result guard as for Text, keeping Tol2Text a non-null string.
                    If IsNothing(sff3) Then sff3 = ""
                    csfi.Tol2Text = sff3
                Else
                    csfi.Tol2Text = ""
                End If
            End If
        End If
        ' b is never set to False anywhere in the method, so this return is always True.
        Return b
    End Function

#End Region
End Class
End Namespace
