' Builds the display strings for datum-target and weld items from a per-item format template, and
' also looks up a table entry for a note and strips marked segments from text. Each format holds
' up to three '@'-separated sections, which become Text, TolText and Tol2Text after percent tokens
' are replaced with item fields and the caller's textA and textB. Both Format functions write
' their results back into the item they receive ByRef. Text is assigned before the other two
' sections are built, so later sections that use the Text token see the already formatted value.
' FindNoteTableEntry and RemoveMarkedSegments are independent helpers for note annotations and
' plain strings.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

    ''' <summary>
    ''' Rewrites item.Text, item.TolText and item.Tol2Text from item.Format, then returns True; no
    ''' path in the body sets the result to anything else.
    ''' </summary>
    Private Function FormatDatumTargetText(textA As String, textB As String, ByRef item As cDatumTargetItem) As Boolean
        Dim result As Boolean = True

        ' A format with no '@' becomes "<format>@@". It then splits into the whole format plus two
        ' empty sections, so TolText and Tol2Text are cleared. This change is also stored in
        ' item.Format.
        If item.Format.IndexOf(Chr(64)) < 0 Then
            item.Format = item.Format & Chr(64) & Chr(64)
        End If
        Dim parts() As String = item.Format.Split(Chr(64))
        If Not parts Is Nothing Then
            ' Only a format with exactly two '@' is processed. With one '@' (two parts) or three
            ' or more, the item's texts are left unchanged.
            If parts.GetLength(0) = 3 Then
                Dim textPart As String = parts(0)
                Dim tolPart As String = parts(1)
                Dim tol2Part As String = parts(2)

                If Not String.IsNullOrEmpty(textPart) Then
                    ' Replacements run in order and CompareMethod.Text makes them
                    ' case-insensitive, so "%p" matches like "%P". Because the passes are
                    ' sequential, a token inside an inserted value is expanded by a later pass.
                    ' For example, if item.Text contains "%B", the "%P" pass inserts it and the
                    ' "%B" pass then swaps it for textB.
                    textPart = Replace(textPart, "%P", item.Text, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%Q", item.TolText, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%T", item.Name, 1, -1, CompareMethod.Text)
                    ' These two passes only change the character after the percent sign. The
                    ' result still starts with "%", but none of the later tokens match it.
                    textPart = Replace(textPart, "%¿", "%°", 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%∙", "%±", 1, -1, CompareMethod.Text)

                    textPart = Replace(textPart, "%A", textA, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%B", textB, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%C", item.DatumReferenceLabel1, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%D", item.DatumReferenceLabel2, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%E", item.DatumReferenceLabel3, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%F", item.AreaShape, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%G", item.AreaSize, 1, -1, CompareMethod.Text)

                    ' Makes sure the item receives an empty string rather than Nothing.
                    If IsNothing(textPart) Then textPart = ""
                    item.Text = textPart
                Else
                    ' An empty text section clears Text, so "@tol@tol2" yields an empty Text.
                    item.Text = ""
                End If

                If Not String.IsNullOrEmpty(tolPart) Then
                    ' item.Text was overwritten above, so "%P" here inserts the newly formatted
                    ' text, not the value the item had on entry.
                    tolPart = Replace(tolPart, "%P", item.Text, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%Q", item.TolText, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%T", item.Name, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%¿", "%°", 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%∙", "%±", 1, -1, CompareMethod.Text)

                    tolPart = Replace(tolPart, "%A", textA, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%B", textB, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%C", item.DatumReferenceLabel1, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%D", item.DatumReferenceLabel2, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%E", item.DatumReferenceLabel3, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%F", item.AreaShape, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%G", item.AreaSize, 1, -1, CompareMethod.Text)

                    If IsNothing(tolPart) Then tolPart = ""
                    item.TolText = tolPart
                Else
                    item.TolText = ""
                End If

                If Not String.IsNullOrEmpty(tol2Part) Then
                    tol2Part = Replace(tol2Part, "%P", item.Text, 1, -1, CompareMethod.Text)
                    ' In this section "%Q" takes Tol2Text, whereas in the first two sections it
                    ' takes TolText. Each section's own old value is therefore available to its
                    ' template.
                    tol2Part = Replace(tol2Part, "%Q", item.Tol2Text, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%T", item.Name, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%¿", "%°", 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%∙", "%±", 1, -1, CompareMethod.Text)

                    tol2Part = Replace(tol2Part, "%A", textA, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%B", textB, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%C", item.DatumReferenceLabel1, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%D", item.DatumReferenceLabel2, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%E", item.DatumReferenceLabel3, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%F", item.AreaShape, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%G", item.AreaSize, 1, -1, CompareMethod.Text)

                    If IsNothing(tol2Part) Then tol2Part = ""
                    item.Tol2Text = tol2Part
                Else
                    item.Tol2Text = ""
                End If
            End If
        End If
        ' Callers cannot tell from the return value whether the format was applied; a format with
        ' the wrong section count still returns True.
        Return result
    End Function

    ''' <summary>
    ''' Same three-section scheme as FormatDatumTargetText, with a different token set for weld
    ''' fields. The item's own Text, TolText and Name use "%Ü", "%Ä" and "%Þ". This frees "%P", "%Q"
    ''' and "%T" for weld values.
    ''' </summary>
    Private Function FormatWeldText(textA As String, textB As String, ByRef item As cWeldItem) As Boolean
        Dim result As Boolean = True
        If item.Format.IndexOf(Chr(64)) < 0 Then
            item.Format = item.Format & Chr(64) & Chr(64)
        End If
        Dim parts() As String = item.Format.Split(Chr(64))
        If Not parts Is Nothing Then
            If parts.GetLength(0) = 3 Then
                Dim textPart As String = parts(0)
                Dim tolPart As String = parts(1)
                Dim tol2Part As String = parts(2)

                If Not String.IsNullOrEmpty(textPart) Then
                    textPart = Replace(textPart, "%Ü", item.Text, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%Ä", item.TolText, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%Þ", item.Name, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%¿", "%°", 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%∙", "%±", 1, -1, CompareMethod.Text)

                    textPart = Replace(textPart, "%A", textA, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%B", textB, 1, -1, CompareMethod.Text)
                    ' "%L" to "%T" map to the weld text, contour and process fields. In a
                    ' datum-target format, "%P", "%Q" and "%T" would instead insert the item's own
                    ' text, tolerance text and name.
                    textPart = Replace(textPart, "%L", item.WELDLeftTextAbove, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%M", item.WELDLeftTextBelow, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%N", item.WELDRightTextAbove, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%O", item.WELDRightTextBelow, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%P", item.WELDStaggerTextAbove, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%Q", item.WELDStaggerTextBelow, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%R", item.WELDContourAbove, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%S", item.WELDContourBelow, 1, -1, CompareMethod.Text)
                    textPart = Replace(textPart, "%T", item.WELDProcessText, 1, -1, CompareMethod.Text)

                    If IsNothing(textPart) Then textPart = ""
                    item.Text = textPart
                Else
                    item.Text = ""
                End If

                If Not String.IsNullOrEmpty(tolPart) Then
                    ' By this point item.Text already holds the formatted first section, so "%Ü"
                    ' inserts that result.
                    tolPart = Replace(tolPart, "%Ü", item.Text, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%Ä", item.TolText, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%Þ", item.Name, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%¿", "%°", 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%∙", "%±", 1, -1, CompareMethod.Text)

                    tolPart = Replace(tolPart, "%A", textA, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%B", textB, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%L", item.WELDLeftTextAbove, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%M", item.WELDLeftTextBelow, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%N", item.WELDRightTextAbove, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%O", item.WELDRightTextBelow, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%P", item.WELDStaggerTextAbove, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%Q", item.WELDStaggerTextBelow, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%R", item.WELDContourAbove, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%S", item.WELDContourBelow, 1, -1, CompareMethod.Text)
                    tolPart = Replace(tolPart, "%T", item.WELDProcessText, 1, -1, CompareMethod.Text)

                    If IsNothing(tolPart) Then tolPart = ""
                    item.TolText = tolPart
                Else
                    item.TolText = ""
                End If

                If Not String.IsNullOrEmpty(tol2Part) Then
                    tol2Part = Replace(tol2Part, "%Ü", item.Text, 1, -1, CompareMethod.Text)
                    ' As in the datum-target version, the third section's own-value token takes
                    ' Tol2Text rather than TolText.
                    tol2Part = Replace(tol2Part, "%Ä", item.Tol2Text, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%Þ", item.Name, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%¿", "%°", 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%∙", "%±", 1, -1, CompareMethod.Text)

                    tol2Part = Replace(tol2Part, "%A", textA, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%B", textB, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%L", item.WELDLeftTextAbove, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%M", item.WELDLeftTextBelow, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%N", item.WELDRightTextAbove, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%O", item.WELDRightTextBelow, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%P", item.WELDStaggerTextAbove, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%Q", item.WELDStaggerTextBelow, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%R", item.WELDContourAbove, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%S", item.WELDContourBelow, 1, -1, CompareMethod.Text)
                    tol2Part = Replace(tol2Part, "%T", item.WELDProcessText, 1, -1, CompareMethod.Text)

                    If IsNothing(tol2Part) Then tol2Part = ""
                    item.Tol2Text = tol2Part
                Else
                    item.Tol2Text = ""
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Returns a table entry for the note's text when the note is attached to an edge that belongs
    ''' to a feature of type EXCLUDE, EXCLUDEA or USERDEFINED. Otherwise it returns "". That
    ''' includes a Nothing note, no attached entity types, or a first attachment that is not an
    ''' edge.
    ''' </summary>
    Private Function FindNoteTableEntry(note As SolidWorks.Interop.sldworks.Note, table As Collection) As String
        Dim result As String = ""
        If Not note Is Nothing Then
            Dim annotation As SolidWorks.Interop.sldworks.Annotation = note.GetAnnotation()
            Dim entities As Object = annotation.GetAttachedEntities3()
            Dim entityTypes As Object = annotation.GetAttachedEntityTypes()
            If Not entityTypes Is Nothing Then
                ' Only the first attached entity is examined; any further attachments do not
                ' affect the result.
                If entityTypes(0) = swSelectType_e.swSelEDGES Then
                    Dim features As Object = entities(0).GetFeatures()
                    If Not features Is Nothing Then
                        ' Walks the features that own the edge and stops at the first one whose
                        ' lookup yields a non-empty entry. A matching feature whose lookup returns
                        ' "" lets the loop continue to the next feature.
                        For index As Int64 = 0 To UBound(features)
                            Dim feature As SolidWorks.Interop.sldworks.Feature = features(index)
                            If Not feature Is Nothing Then
                                Dim typeName As String = feature.GetTypeName2.ToUpper
                                ' Type names are upper-cased first, so the match does not depend
                                ' on the case returned by GetTypeName2. All three cases do the
                                ' same lookup.
                                Select Case typeName
                                    Case "EXCLUDE"
                                        result = cPruefsymbole.FindTableEntry(note.GetText, table)
                                    Case "EXCLUDEA"
                                        result = cPruefsymbole.FindTableEntry(note.GetText, table)
                                    Case "USERDEFINED"
                                        result = cPruefsymbole.FindTableEntry(note.GetText, table)
                                End Select
                            End If
                            If result <> "" Then
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        End If
        Return result
    End Function

    ''' <summary>
    ''' Removes "$...|" segments that contain the replacement character U+FFFD, working through them
    ''' one at a time by recursion. Only the first '$' is checked on each pass, so removal stops at
    ''' the first '$' whose segment does not qualify. A Nothing input compares equal to "" in VB and
    ''' is returned unchanged.
    ''' </summary>
    Private Function RemoveMarkedSegments(text As String) As String
        Dim result As String = text
        If text <> "" Then
            Dim startPos As Integer = text.IndexOf(Chr(36))
            If startPos > -1 Then
                ' The closing '|' is searched only after the '$'. A '$' with no later '|' ends the
                ' process and the text is returned as is.
                Dim endPos As Integer = text.IndexOf(Chr(124), startPos + 1)
                If endPos > -1 Then
                    Dim markerPos As Integer = text.IndexOf(ChrW(65533), startPos + 1)
                    ' The marker must lie strictly before the closing '|'. A U+FFFD that appears
                    ' only after it does not make the segment removable.
                    If markerPos > -1 AndAlso markerPos < endPos Then
                        text = text.Substring(0, startPos) & text.Substring(endPos + 1)
                        result = RemoveMarkedSegments(text)
                    End If
                End If
            End If
        End If
        Return result
    End Function

End Class
End Namespace
