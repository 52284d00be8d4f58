' Builds the text of coordinate notes from the user's format template, re-applies that template to
' the coordinate notes already in the active document, deletes all of them, and shows the format
' help message. Coordinate notes are recognised by an annotation name containing ePW.cAnnoName,
' collected view by view in drawings and from the model's annotation list otherwise. AdoptFormat
' pairs each such note with a stored row by the text left after removing that marker. It writes
' the new text by selecting the note, and DeleteAllAnnotations also selects and then deletes, so
' both change the document's current selection.
Imports System.Collections.Generic
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.IO.Path
Imports System.Security.AccessControl
Imports PWCoordTool.ePW


Partial Public Class CoordTool

    ''' <summary>
    ''' With i = 1 (the default), X, Y, Z and depth are rounded to the document's detailing digit
    ''' setting, e.g. 2 digits turns 12.3456 into 12.35; any other i leaves them unrounded. f is the
    ''' number fed to every numbering token.
    ''' </summary>
    Private Function BuildCoordinateText(d As DrawingCoordInfo, f As Integer, Optional i As Integer = 1) As String

        Dim o As ModelDoc2 = _solidWorksApp.ActiveDoc
        Dim s(2) As Double
        Dim t As Double = d.Depth

        Dim v As String
        If i = 1 Then
            ' Read from the active document each call, so a changed drawing precision takes effect
            ' on the next build.
            Dim x As Integer = o.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
            s(0) = Math.Round(d.X, x)
            s(1) = Math.Round(d.Y, x)
            s(2) = Math.Round(d.Z, x)
            t = Math.Round(d.Depth, x)
        Else
            s(0) = d.X
            s(1) = d.Y
            s(2) = d.Z
        End If

        ' The template is lowercased before replacing, which makes tokens case-insensitive but
        ' also lowercases any literal text the user typed.
        v = Settings.sFormat
        v = v.ToLower
        v = Replace(v, "%xx", CSeparator(s(0)))
        v = Replace(v, "%yy", CSeparator(s(1)))
        v = Replace(v, "%zz", CSeparator(s(2)))
        ' Order matters: %xx, %yy and %zz are already gone, so "%llxx" ends as a literal "%xx",
        ' while "%llnsystem" becomes "%nsystem" and is still replaced on the next line.
        v = Replace(v, "%ll", "%")
        ' The four numbering tokens all format the same f, each with a different NumberFormats_e;
        ' %nsystem follows the user's chosen setting.
        v = Replace(v, "%nsystem", FormatNumber(f, Settings.eNumberFormat, 1))
        v = Replace(v, "%indeustein", FormatNumber(f, NumberFormats_e.NUMBER, 1))
        v = Replace(v, "%römischuhaha", FormatNumber(f, NumberFormats_e.ROME, 1))
        v = Replace(v, "%alphabeeeet", FormatNumber(f, NumberFormats_e.LETTER, 1))
        v = Replace(v, "%type", d.oEntityInfo.sType)
        v = Replace(v, "%cycsys", d.sCoordSysName)

        ' A zero depth removes the token entirely instead of printing 0.
        If Not (t = 0) Then
            v = Replace(v, "%longpeter", CSeparator(t))
        Else
            v = Replace(v, "%longpeter", "")
        End If

        Return v

    End Function

    Public Sub AdoptFormat()

        Dim oModelDoc As ModelDoc2 = _solidWorksApp.ActiveDoc

        ' get PW-Coords in the model 
        Dim aCoordsFound As New List(Of String())
        Dim s As String = String.Empty

        ' Each row is a string array whose column 0 must equal an annotation's name after the
        ' marker is removed; columns 0 to 6 are read below. With no rows nothing is touched.
        aCoordsFound = ReadAttachmentRows(ctPathstringTemp(), s)
        If aCoordsFound.Count > 0 Then

            Dim oAnoCol As New Collection
            Dim oCurAno As Object

            ' GetType here is the SolidWorks document type, so drawings are scanned per view and
            ' parts or assemblies directly.
            If oModelDoc.GetType = swDocumentTypes_e.swDocDRAWING Then
                ' get only coordinate annotations
                Dim oView As View = DirectCast(oModelDoc, DrawingDoc).GetFirstView
                Dim oPWAnno As Annotation
                While Not oView Is Nothing
                    oPWAnno = oView.GetFirstAnnotation3
                    While Not oPWAnno Is Nothing
                        Dim oText As String = oPWAnno.GetName
                        If oText.Contains(ePW.cAnnoName) Then
                            ' Stored as a two-element array: key text at index 0, the annotation
                            ' object at index 1.
                            oAnoCol.Add({oText.Replace(ePW.cAnnoName, ""), oPWAnno})
                        End If

                        oPWAnno = oPWAnno.GetNext3
                    End While
                    oView = oView.GetNextView
                End While

            Else
                ' get only coordinate annotations
                Dim oPWAnno As Annotation = oModelDoc.GetFirstAnnotation2

                While Not oPWAnno Is Nothing
                    Dim oText As String = oPWAnno.GetName
                    If oText.Contains(ePW.cAnnoName) Then
                        oAnoCol.Add({oText.Replace(ePW.cAnnoName, ""), oPWAnno})
                    End If
                    oPWAnno = oPWAnno.GetNext3
                End While
            End If

            ' give the annotations the format of the loaded coordinates
            Dim ii As Integer
            ' Collection indexes start at 1.
            For ii = 1 To oAnoCol.Count
                oCurAno = Nothing
                oCurAno = oAnoCol(ii)

                For iii As Integer = 0 To aCoordsFound.Count - 1
                    ' Only the first row with a matching key is used; Exit For skips any later
                    ' duplicates.
                    If oCurAno(0) = aCoordsFound(iii)(0) Then
                        ' set its coordinate format
                        Dim oCoords() As Object =
                            {aCoordsFound(iii)(0), aCoordsFound(iii)(1), aCoordsFound(iii)(2), aCoordsFound(iii)(3), aCoordsFound(iii)(4), aCoordsFound(iii)(5), aCoordsFound(iii)(6)}

                        Dim sFormat As String = Settings.sFormat
                        sFormat = sFormat.ToLower
                        sFormat = Replace(sFormat, "%xx", oCoords(1))
                        sFormat = Replace(sFormat, "%yy", oCoords(2))
                        sFormat = Replace(sFormat, "%zz", oCoords(3))
                        sFormat = Replace(sFormat, "%ll", "%")
                        sFormat = Replace(sFormat, "%nsystem", FormatNumber(oCoords(0), Settings.eNumberFormat, 1))
                        sFormat = Replace(sFormat, "%indeustein", FormatNumber(oCoords(0), NumberFormats_e.NUMBER, 1))
                        sFormat = Replace(sFormat, "%römischuhaha", FormatNumber(oCoords(0), NumberFormats_e.ROME, 1))
                        sFormat = Replace(sFormat, "%alphabeeeet", FormatNumber(oCoords(0), NumberFormats_e.LETTER, 1))
                        sFormat = Replace(sFormat, "%type", oCoords(5))
                        sFormat = Replace(sFormat, "%cycsys", oCoords(6))

                        ' A zero depth removes the token, as in BuildCoordinateText.
                        If oCoords(4) <> 0 Then
                            sFormat = Replace(sFormat, "%longpeter", oCoords(4))
                        Else
                            sFormat = Replace(sFormat, "%longpeter", "")
                        End If

                        Dim oCurAnoObject As Annotation = oCurAno(1)
                        'give the annotation its format
                        oModelDoc.ClearSelection2(True)
                        oCurAnoObject.Select3(False, Nothing)
                        DirectCast(SelectionManager.GetSelectedObject6(1, -1), Note).SetText(sFormat)
                        ' Puts focus back into the property page's selection box after the
                        ' selection was changed.
                        oPPage.selection1.SetSelectionFocus()

                        Exit For
                    End If
                Next
            Next

        End If

    End Sub

    Sub DeleteAllAnnotations()
        ' Any answer other than No, not only Yes, goes ahead with the deletion.
        Dim oSWitch As Integer = _solidWorksApp.SendMsgToUser2(ePW.cQ_DLT_ALL_COORDS, swMessageBoxIcon_e.swMbQuestion, swMessageBoxBtn_e.swMbYesNo)
        If Not oSWitch = swMessageBoxResult_e.swMbHitNo Then

            Dim cAnnos As New Collection
            If ctModelDoc.GetType = swDocumentTypes_e.swDocDRAWING Then
                ' get only coordinate annotations
                Dim oView As View = DirectCast(ctModelDoc, DrawingDoc).GetFirstView
                Dim oAnno As Annotation
                While Not oView Is Nothing
                    oAnno = oView.GetFirstAnnotation3
                    While Not oAnno Is Nothing
                        If oAnno.GetName.Contains(ePW.cAnnoName) Then
                            cAnnos.Add(oAnno)
                        End If
                        oAnno = oAnno.GetNext3
                    End While
                    oView = oView.GetNextView
                End While
            Else
                ' get only coordinate annotations
                Dim oAnno As Annotation = ctModelDoc.GetFirstAnnotation

                While Not oAnno Is Nothing
                    If oAnno.GetName.Contains(ePW.cAnnoName) Then
                        cAnnos.Add(oAnno)
                    End If
                    oAnno = oAnno.GetNext3
                End While
            End If

            ' Every item is appended to the selection (first argument True) so a single EditDelete
            ' removes them all together.
            If cAnnos.Count > 0 Then
                ctModelDoc.ClearSelection2(True)
                Dim bSelected As Boolean = False
                Dim bSelectedOneAno As Boolean = False

                For i As Integer = 1 To cAnnos.Count
                    Dim oAnno As Annotation = cAnnos(i)
                    ' used for not saving the document while accidently deleting a annoation
                    If Not oAnno.GetAttachedEntityCount3 = 0 Then
                        ' to delete the point in a dimension
                        If oAnno.GetAttachedEntityTypes(0) = swSelectType_e.swSelSKETCHPOINTS Then
                            ' A note attached to a sketch point gets that point selected too, so
                            ' both are deleted together.
                            bSelectedOneAno = CType(oAnno.GetAttachedEntities3(0), SketchPoint).Select2(True, -1)
                            bSelected = bSelected Or bSelectedOneAno
                        End If
                    End If
                    bSelectedOneAno = oAnno.Select2(True, -1)
                    bSelected = bSelected Or bSelectedOneAno
                Next
                ' bSelected ORs each selection result, so EditDelete runs only if at least one
                ' select succeeded.
                If bSelected Then
                    ctModelDoc.EditDelete()
                End If
            End If

            ' calculate tag coordinates for all existing coordinate annotations
            RefreshCoordData(ctPathstringTemp())

            ' delete XML file
            Try
                ' File.Delete uses the path from the class's default indexer for this document;
                ' RefreshAttachment runs only if the delete did not throw.
                File.Delete(Me(ctModelDoc))
                RefreshAttachment(ctPathstringTemp(), True)
            Catch ex As Exception
                ' An unsaved document has no stored file (an empty path), so it has nothing to report.
                If Me(ctModelDoc) <> "" Then _solidWorksApp.SendMsgToUser2(ex.Message, swMessageBoxIcon_e.swMbStop, swMessageBoxBtn_e.swMbOk)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Shows the format help text as an information box with an OK button.
    ''' </summary>
    Sub ShowFormatHelp()
        _solidWorksApp.SendMsgToUser2(ePW.cQ_HLP_FRMT, swMessageBoxIcon_e.swMbInformation, swMessageBoxBtn_e.swMbOk)
    End Sub

End Class
