' Turns SolidWorks drawing notes and hole-table annotations into display texts for CTextItem and
' CHTItem objects. For plain notes, CheckNote and ModifyBalloonText compare a note's resolved text
' with its property-linked text after RemoveMarkedSegments to choose which text to carry on, and
' FormatText fills placeholders in the item's Format string. For hole tables, GetHTInfo takes the
' note text as the label, CheckHTItem copies size and position from the matching collection entry,
' and FormatText2 expands the Format. The label must be set before the lookup, and the lookup must
' run before formatting. A Format string holds up to three '@'-separated templates that end up in
' Text, TolText and Tol2Text.
Imports DraveTraLibrary
Imports PWInspect.DraveTra.PWInspect.Kernel.DrawingFunctions
Imports SolidWorks.Interop.sldWorks
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel

Partial Public Class CProcessDocument



    ''' <summary>
    ''' Returns True only for a non-null note whose linked text carries neither exclusion marker
    ''' and, once marked segments are stripped from both, differs from the GetText result; equal
    ''' texts give False.
    ''' </summary>
    Private Function CheckNote(ByRef Note As SolidWorks.Interop.sldworks.Note) As Boolean

        Dim strBalloonText As String
        Dim strNoteText As String

        If IsNothing(Note) Then Return False

        strBalloonText = RemoveMarkedSegments(Note.GetText)
        strNoteText = RemoveMarkedSegments(Note.PropertyLinkedText)
        ' Either exclusion marker in the linked text rules the note out, whatever the text
        ' comparison would give.
        If strNoteText.IndexOf(enumInfo.ExcludeBalloonString) > -1 Then Return False
        If strNoteText.IndexOf(enumInfo.Excl2BalloonString) > -1 Then Return False

        Return (strBalloonText = strNoteText) = False

    End Function


    ''' <summary>
    ''' Hands back through NoteText the text to use for the note and returns True when CheckNote
    ''' accepts it. NoteText is reset first, so every exit, including a null note, leaves it either
    ''' empty or filled.
    ''' </summary>
    Private Function ModifyBalloonText(ByRef Note As SolidWorks.Interop.sldworks.Note, ByRef NoteText As String) As Boolean

        Dim i As Integer
        Dim n As Integer
        Dim strBalloonText As String
        Dim strNoteText As String

        NoteText = ""

        If IsNothing(Note) Then Return False

        ' GetText gives the balloon text; the loop below swaps every annotationPleaseReplace for
        ' the line separator and repeats while any remain after a pass.
        strBalloonText = RemoveMarkedSegments(Note.GetText)
        strNoteText = ""
        ' in einfacher Notiz ist Balloontext "falsch"
        ' in mehrzeiliger Notiz ist Balloontext nur Zeile 1
        Do While strBalloonText.Contains(enumInfo.annotationPleaseReplace)
            strBalloonText = strBalloonText.Replace(enumInfo.annotationPleaseReplace, enumInfo.annotationLineSeparator)
        Loop
        ' Joins each line from GetTextAtIndex (1-based) with the separator between lines but not
        ' after the last, e.g. lines A, B, C become A sep B sep C; with zero lines the result
        ' stays empty.
        n = Note.GetTextCount
        For i = 1 To n
            strNoteText &= RemoveMarkedSegments(Note.GetTextAtIndex(i))
            If i < Note.GetTextCount Then strNoteText &= enumInfo.annotationLineSeparator
        Next i

        ' CheckNote reads the note again; on acceptance the joined lines are returned with True,
        ' otherwise the separator-normalised balloon text is returned with False.
        If CheckNote(Note) = True Then

            NoteText = strNoteText
            Return True

        Else

            NoteText = strBalloonText
            Return False

        End If

    End Function


    ''' <summary>
    ''' Expands the three '@'-separated templates of NoteObj.Format into Text, TolText and Tol2Text.
    ''' Always returns True; if the split does not give exactly three parts, the texts stay
    ''' unchanged and only Format may have been extended.
    ''' </summary>
    Private Function FormatText(ByVal strNoteText As String, ByVal printnoteinballoon As String, ByRef NoteObj As CTextItem) As Boolean

        Dim strA() As String
        Dim strText0 As String
        Dim strText1 As String
        Dim strText2 As String
        Dim strText As String
        Dim strTolText As String

        ' Text and TolText are captured first because the sections below overwrite those
        ' properties while every template still needs the old values.
        strText = NoteObj.Text
        strTolText = NoteObj.TolText

        FormatText = True
        ' Without the Excel export marker, the custom-in-balloon marker is appended to Format
        ' itself before splitting, so the split sees the extended string.
        If NoteObj.Format.IndexOf(enumInfo.activateExcelExport) < 0 Then
            NoteObj.Format &= enumInfo.activateCustomInBalloon
        End If

        strA = NoteObj.Format.Split("@"c)
        If strA Is Nothing Then Return True
        ' Exactly three parts are required; e.g. 'a@b' or 'a@b@c@d' returns at once.
        If strA.GetLength(0) <> 3 Then Return True

        strText0 = strA(0) ' normaler Text
        strText1 = strA(1) ' nur bei Toleranz in Formel angewandt
        strText2 = strA(2) ' nur bei Toleranz ohne Formel im Itemtext angewandt

        If Not String.IsNullOrEmpty(strText0) Then
            ' Every placeholder is replaced at all occurrences (start 1, count -1), ignoring case.
            ' Values inserted earlier are scanned by later replacements, so order matters:
            ' placeholder text inside the note name would be expanded by the ident steps, but not
            ' text inside the print value.
            strText0 = Replace(strText0, enumInfo.replBalloonText, strText, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replBalloonTolText, strTolText, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replNoteName, NoteObj.Name, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replBalIdent, enumInfo.annotationIdentSign, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replNoBalIdent, enumInfo.annotationNoIdentSign, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replNoteText, strNoteText, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replPrintNoteinBalloon, printnoteinballoon, 1, -1, CompareMethod.Text)
            ' Strings.Replace can return Nothing, so the result is normalised to an empty string
            ' before it is stored.
            If IsNothing(strText0) Then strText0 = ""
            NoteObj.Text = strText0
        Else
            ' An empty template clears the target text rather than keeping the old one.
            NoteObj.Text = ""
        End If

        If Not String.IsNullOrEmpty(strText1) Then
            strText1 = Replace(strText1, enumInfo.replBalloonText, strText, 1, -1, CompareMethod.Text)
            strText1 = Replace(strText1, enumInfo.replBalloonTolText, strTolText, 1, -1, CompareMethod.Text)
            strText1 = Replace(strText1, enumInfo.replNoteName, NoteObj.Name, 1, -1, CompareMethod.Text)
            strText1 = Replace(strText1, enumInfo.replBalIdent, enumInfo.annotationIdentSign, 1, -1, CompareMethod.Text)
            strText1 = Replace(strText1, enumInfo.replNoBalIdent, enumInfo.annotationNoIdentSign, 1, -1, CompareMethod.Text)
            ' The tolerance templates take the note text through replTolNoteText instead of
            ' replNoteText.
            strText1 = Replace(strText1, enumInfo.replTolNoteText, strNoteText, 1, -1, CompareMethod.Text)
            strText1 = Replace(strText1, enumInfo.replPrintNoteinBalloon, printnoteinballoon, 1, -1, CompareMethod.Text)
            If IsNothing(strText1) Then strText1 = ""
            NoteObj.TolText = strText1
        Else
            NoteObj.TolText = ""
        End If

        If Not String.IsNullOrEmpty(strText2) Then
            strText2 = Replace(strText2, enumInfo.replBalloonText, strText, 1, -1, CompareMethod.Text)
            strText2 = Replace(strText2, enumInfo.replBalloonTolText, strTolText, 1, -1, CompareMethod.Text)
            strText2 = Replace(strText2, enumInfo.replNoteName, NoteObj.Name, 1, -1, CompareMethod.Text)
            strText2 = Replace(strText2, enumInfo.replBalIdent, enumInfo.annotationIdentSign, 1, -1, CompareMethod.Text)
            strText2 = Replace(strText2, enumInfo.replNoBalIdent, enumInfo.annotationNoIdentSign, 1, -1, CompareMethod.Text)
            strText2 = Replace(strText2, enumInfo.replTolNoteText, strNoteText, 1, -1, CompareMethod.Text)
            strText2 = Replace(strText2, enumInfo.replPrintNoteinBalloon, printnoteinballoon, 1, -1, CompareMethod.Text)
            If IsNothing(strText2) Then strText2 = ""
            NoteObj.Tol2Text = strText2
        Else
            NoteObj.Tol2Text = ""
        End If

    End Function


    ''' <summary>
    ''' Looks up the first entry of the 1-based collection whose HTLabel equals htobj.HTLabel,
    ''' ignoring case, and copies its size and positions. Entries with no label are skipped, no
    ''' match leaves htobj untouched, and the result is always True. htobj.HTLabel must not be
    ''' Nothing.
    ''' </summary>
    Private Function CheckHTItem(ByRef htobj As CHTItem,
                                 ByVal htitems As Collection) As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim t As String
        Dim strSize As String

        t = htobj.HTLabel.ToUpper

        For i = 1 To htitems.Count
            If Not IsNothing(htitems(i).HTLabel) Then
                If htitems(i).HTLabel.ToUpper = t Then
                    strSize = htitems(i).HTSize
                    ' The no-ident sign is swapped for the ident sign, then the size is cut before
                    ' the marker and trailing blanks dropped; e.g. a marker at index 6 keeps the
                    ' first six characters, while a marker at index 0 or no marker keeps the whole
                    ' size.
                    strSize = strSize.Replace(enumInfo.holeNoIdentSign, enumInfo.holeIdentSign)
                    j = strSize.IndexOf(enumInfo.txtholeHoleToBestAnnotationIdentSign)
                    If j > 0 Then strSize = strSize.Substring(0, j).TrimEnd()
                    htobj.HTSize = strSize
                    htobj.HTPosX = htitems(i).HTPosX
                    htobj.HTPosY = htitems(i).HTPosY
                    Exit For
                End If
            End If
        Next i

        Return True

    End Function

    ''' <summary>
    ''' Hole-table counterpart of FormatText: part 0 always fills Text, while TolText and Tol2Text
    ''' are set only when Format has a second or third part, so with fewer parts they keep their
    ''' earlier values. Returns True in every case.
    ''' </summary>
    Private Function FormatText2(ByVal sheetname As String, ByVal viewname As String, ByRef NoteObj As CHTItem) As Boolean

        Dim strA() As String
        Dim strText0 As String
        Dim strText1 As String
        Dim strText2 As String
        Dim strTolText As String

        ' TolText is captured before part 1 may overwrite it, so part 2 still sees the original
        ' tolerance text.
        strTolText = NoteObj.TolText

        FormatText2 = True
        If NoteObj.Format.IndexOf(enumInfo.activateExcelExport) < 0 Then
            NoteObj.Format &= enumInfo.activateCustomInBalloon
        End If

        strA = NoteObj.Format.Split("@"c)
        If strA Is Nothing Then Return True

        strText0 = strA(0) ' normaler Text
        If Not String.IsNullOrEmpty(strText0) Then
            ' Placeholders from the plain-note path carry other values here: replTolNoteText takes
            ' the sheet name, replPrintNoteinBalloon takes the view name, and replHoleBalloonText
            ' becomes the fixed hole balloon text.
            strText0 = Replace(strText0, enumInfo.replHoleBalloonText, enumInfo.holeBalloonText, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replHTLabel, NoteObj.HTLabel, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replNoteNumPosX, NoteObj.HTPosX, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replNoteNumPosY, NoteObj.HTPosY, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replNoteNumSize, NoteObj.HTSize, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replBalIdent, enumInfo.annotationIdentSign, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replNoBalIdent, enumInfo.annotationNoIdentSign, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replTolNoteText, sheetname, 1, -1, CompareMethod.Text)
            strText0 = Replace(strText0, enumInfo.replPrintNoteinBalloon, viewname, 1, -1, CompareMethod.Text)
            If IsNothing(strText0) Then strText0 = ""
            NoteObj.Text = strText0
        Else
            NoteObj.Text = ""
        End If

        If strA.GetLength(0) > 1 Then
            strText1 = strA(1) ' nur bei Toleranz in Formel angewandt
            If Not String.IsNullOrEmpty(strText1) Then
                ' The tolerance templates insert the captured tolerance text via replHTTolText.
                strText1 = Replace(strText1, enumInfo.replHTTolText, strTolText, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replHTLabel, NoteObj.HTLabel, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replNoteNumPosX, NoteObj.HTPosX, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replNoteNumPosY, NoteObj.HTPosY, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replNoteNumSize, NoteObj.HTSize, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replBalIdent, enumInfo.annotationIdentSign, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replNoBalIdent, enumInfo.annotationNoIdentSign, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replTolNoteText, sheetname, 1, -1, CompareMethod.Text)
                strText1 = Replace(strText1, enumInfo.replPrintNoteinBalloon, viewname, 1, -1, CompareMethod.Text)
                If IsNothing(strText1) Then strText1 = ""
                NoteObj.TolText = strText1
            Else
                NoteObj.TolText = ""
            End If
        End If

        If strA.GetLength(0) > 2 Then
            strText2 = strA(2) ' nur bei Toleranz in Formel angewandt
            If Not String.IsNullOrEmpty(strText2) Then
                strText2 = Replace(strText2, enumInfo.replHTTolText, strTolText, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replHTLabel, NoteObj.HTLabel, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replNoteNumPosX, NoteObj.HTPosX, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replNoteNumPosY, NoteObj.HTPosY, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replNoteNumSize, NoteObj.HTSize, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replBalIdent, enumInfo.annotationIdentSign, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replNoBalIdent, enumInfo.annotationNoIdentSign, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replTolNoteText, sheetname, 1, -1, CompareMethod.Text)
                strText2 = Replace(strText2, enumInfo.replPrintNoteinBalloon, viewname, 1, -1, CompareMethod.Text)
                If IsNothing(strText2) Then strText2 = ""
                NoteObj.Tol2Text = strText2
            Else
                NoteObj.Tol2Text = ""
            End If
        End If

    End Function


    ''' <summary>
    ''' Fills HTItemx for one hole annotation: the note text becomes the label, the lookup in
    ''' colHoleTables adds size and position, and formatting runs last because it reads those
    ''' fields. annox must be a note annotation, since its specific object is assigned to a Note
    ''' variable.
    ''' </summary>
    Public Sub GetHTInfo(ByVal sheetname As String,
                         ByVal viewname As String,
                         ByVal annox As SolidWorks.Interop.sldworks.Annotation,
                         ByRef HTItemx As CHTItem,
                         ByVal colHoleTables As Collection)

        Dim notex As SolidWorks.Interop.sldworks.Note

        ' Hmm, Notes und Tables müssen noch genauer unterschieden werden, daher erstmal nur Notes
        notex = annox.GetSpecificAnnotation
        ' The full GetText result becomes the label without marked-segment removal, and
        ' CheckHTItem then compares it ignoring case.
        HTItemx.HTLabel = notex.GetText
        CheckHTItem(HTItemx, colHoleTables)
        FormatText2(sheetname, viewname, HTItemx)

    End Sub


End Class

End Namespace
