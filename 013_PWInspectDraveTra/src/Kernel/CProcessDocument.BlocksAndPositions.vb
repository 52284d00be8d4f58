' Fills block item records from SolidWorks sketch block instances and expands their format
' templates into display and tolerance text, computes drawing positions for GTOL, datum, datum
' target, weld and block annotations, and counts marked block instances over one or all drawing
' sheets. GetBlockInfo copies file and name data from a block instance into a CBlockItem, blanks
' its text fields, then hands it to ReplaceTextWithContentOfBlockItem. That function splits the
' item's Format at "@" into up to three segments and writes them, after placeholder substitution,
' to Text, TolText and Tol2Text. The GetPosFor functions share one pattern: reset the outputs,
' read the annotation's angle and bounds, then pass everything to CalculateSymbolPosition, which
' produces the final x, y, z and angle. GetCalloutCount walks the per-sheet view arrays of the
' drawing held in swDoc.
Imports PWInspect.DraveTra.PWInspect.Kernel

Namespace PWInspect.Kernel
    Partial Public Class CProcessDocument


#Region "Extract Block Information"

        ''' <summary>
        ''' Fills the caller's existing CBlockItem in place. Its Format must already be set, because
        ''' the template step calls Format.IndexOf and would throw on Nothing.
        ''' </summary>
        Public Sub GetBlockInfo(ReferencedDocumentFileName As String, sheetname As String, viewname As String, swblockx As SolidWorks.Interop.sldworks.SketchBlockInstance, ByRef BlockItemx As CBlockItem)

            Dim l_ModelName As String
            Dim l_BlockName As String


            ' The definition's file name decides everything below. When it is empty, ModelName,
            ' Name and BlockPath are all cleared, so only blocks whose definition carries a file
            ' name keep the referenced document name.
            l_ModelName = swblockx.Definition.FileName
            BlockItemx.ModelName = ReferencedDocumentFileName
            If l_ModelName <> "" Then

                BlockItemx.ModelName = ReferencedDocumentFileName
                ' Splits the definition path. For example, "D:\lib\mark.sldblk" gives Name
                ' "mark.sldblk" and BlockPath "D:\lib", and both later replace their placeholders
                ' in the template.
                BlockItemx.Name = System.IO.Path.GetFileName(l_ModelName)
                BlockItemx.BlockPath = System.IO.Path.GetDirectoryName(l_ModelName)
            Else
                BlockItemx.ModelName = ""
                BlockItemx.Name = ""
                BlockItemx.BlockPath = ""
            End If

            ' The instance name is stored whether or not the definition has a file name, so the
            ' internal-name placeholder always has a value.
            l_BlockName = swblockx.Name()
            BlockItemx.BlockNameInternal = l_BlockName
            ' Text is cleared before the template step reads it as the value for the text
            ' placeholder. Called from here, that placeholder therefore always collapses to an
            ' empty string.
            BlockItemx.Text = ""
            BlockItemx.TolText = ""
            BlockItemx.Tol2Text = ""

            BlockItemx.TolType = ""
            BlockItemx.GenTol = ""
            BlockItemx.GenTolClass = ""

            ' Must run after all fields above are set, since the substitutions read BlockPath,
            ' BlockNameInternal and Name from the item.
            Call ReplaceTextWithContentOfBlockItem(sheetname, viewname, BlockItemx)

        End Sub

        ''' <summary>
        ''' Expands the item's Format template into Text, TolText and Tol2Text. The result is set to
        ''' True at entry and not changed afterwards, so failures only show up as exceptions.
        ''' </summary>
        Private Function ReplaceTextWithContentOfBlockItem(sheetname As String, viewname As String, ByRef BlockItemx As CBlockItem) As Boolean
            Dim lValue As String
            Dim lValueTol, lValueTol2 As String
            Dim lContent() As String
            Dim strformat As String
            Dim lstrtext As String

            ' The old Text is captured before it is overwritten below, so the text placeholder is
            ' replaced with the value the item held on entry.
            lstrtext = BlockItemx.Text

            ReplaceTextWithContentOfBlockItem = True

            ' A Format without any "@" gets a fixed suffix appended. Because it is written back to
            ' the item, the item's stored Format is changed permanently, not just for this call.
            If BlockItemx.Format.IndexOf("@") < 0 Then
                BlockItemx.Format = BlockItemx.Format & Protection.Tools.StringDecryption.StringDecrypt("Fv/...lB")
            End If

            strformat = BlockItemx.Format


            ' Each "@" separates one output field. For example, "X@Y" gives {"X","Y"}: Text comes
            ' from X, TolText from Y, and Tol2Text is not assigned here, so it keeps its earlier
            ' value. Segments after the third are ignored.
            lContent = strformat.Split("@")

            If lContent IsNot Nothing Then

                ' Split always returns at least one element, so index 0 exists even for an empty
                ' Format.
                lValue = lContent(0)

                If Not String.IsNullOrEmpty(lValue) Then

                    ' Each Replace starts at position 1, replaces every occurrence (count -1) and
                    ' matches case-insensitively. The substitutions run in order: text, path,
                    ' internal name, file name, two fixed pairs, sheet, view. A value inserted
                    ' early that contains a later placeholder is therefore replaced again.
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("Hc3KK044PZh8OQ0o"), lstrtext, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("zntHf8x19IlbtQ=="), BlockItemx.BlockPath, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("cnM+u/Energf3aPK5"), BlockItemx.BlockNameInternal, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("L9z0hQ9uMbb+9X7ilg=="), BlockItemx.Name, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("7OEpN81vWaAOMA=="), Protection.Tools.StringDecryption.StringDecrypt("lh4tfUolng=="), 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("rjRZ0KMDcgbprQ=="), Protection.Tools.StringDecryption.StringDecrypt("dB2IZA=="), 1, -1, CompareMethod.Text)

                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("Fes0J4VC98ze1A=="), sheetname, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("XoxERG0MPGH5eg=="), viewname, 1, -1, CompareMethod.Text)

                    ' Keeps Text from being set to Nothing if Replace yields Nothing, so later
                    ' string operations on the item stay valid.
                    If IsNothing(lValue) Then
                        lValue = ""

                    End If

                    BlockItemx.Text = lValue

                Else
                    ' An empty first segment, as in "@Y", clears Text instead of leaving the old
                    ' value.
                    BlockItemx.Text = ""

                End If

                ' GetLength(0) is the segment count. A tolerance segment exists only when Format
                ' has at least one "@".
                If lContent.GetLength(0) > 1 Then
                    lValueTol = lContent(1)

                    If Not String.IsNullOrEmpty(lValueTol) Then

                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("Hc3KK044PZh8OQ0o"), lstrtext, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("zntHf8x19IlbtQ=="), BlockItemx.BlockPath, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("cnM+u/Energf3aPK5"), BlockItemx.BlockNameInternal, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("L9z0hQ9uMbb+9X7ilg=="), BlockItemx.Name, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("7OEpN81vWaAOMA=="), Protection.Tools.StringDecryption.StringDecrypt("lh4tfUolng=="), 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("rjRZ0KMDcgbprQ=="), Protection.Tools.StringDecryption.StringDecrypt("dB2IZA=="), 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("Fes0J4VC98ze1A=="), sheetname, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("XoxERG0MPGH5eg=="), viewname, 1, -1, CompareMethod.Text)
                        If IsNothing(lValueTol) Then
                            lValueTol = ""

                        End If

                        ' An empty second segment, as in "X@", ends up here as an empty TolText
                        ' through the Else branch.
                        BlockItemx.TolText = lValueTol

                    Else
                        BlockItemx.TolText = ""

                    End If

                End If

                ' A third segment exists only with two or more "@" separators, for example
                ' "X@Y@Z".
                If lContent.GetLength(0) > 2 Then
                    lValueTol2 = lContent(2)

                    If Not String.IsNullOrEmpty(lValueTol2) Then

                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("Hc3KK044PZh8OQ0o"), lstrtext, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("zntHf8x19IlbtQ=="), BlockItemx.BlockPath, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("cnM+u/Energf3aPK5"), BlockItemx.BlockNameInternal, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("L9z0hQ9uMbb+9X7ilg=="), BlockItemx.Name, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("7OEpN81vWaAOMA=="), Protection.Tools.StringDecryption.StringDecrypt("lh4tfUolng=="), 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("rjRZ0KMDcgbprQ=="), Protection.Tools.StringDecryption.StringDecrypt("dB2IZA=="), 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("Fes0J4VC98ze1A=="), sheetname, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("XoxERG0MPGH5eg=="), viewname, 1, -1, CompareMethod.Text)

                        If IsNothing(lValueTol2) Then
                            lValueTol2 = ""

                        End If

                        BlockItemx.Tol2Text = lValueTol2

                    Else
                        BlockItemx.Tol2Text = ""

                    End If

                End If
            End If

        End Function

        ''' <summary>
        ''' Same split-and-substitute procedure for a COLEItem. It fills Text, TolText and Tol2Text
        ''' from the "@" segments, with OLEPath, Name and CLSID as the item-specific values, and
        ''' also returns True unconditionally.
        ''' </summary>
        Private Function ReplaceTextWithContentOfOLEItem(sheetname As String, viewname As String, ByRef OLEItemx As COLEItem) As Boolean
            Dim lValue As String
            Dim lValueTol, lValueTol2 As String
            Dim lContent() As String
            Dim strformat As String
            Dim lstrtext As String

            lstrtext = OLEItemx.Text

            ReplaceTextWithContentOfOLEItem = True

            ' As in the block version, a Format without "@" is extended on the item itself, so the
            ' change persists for later calls.
            If OLEItemx.Format.IndexOf("@") < 0 Then
                OLEItemx.Format = OLEItemx.Format & Protection.Tools.StringDecryption.StringDecrypt("Fv/...lB")
            End If

            strformat = OLEItemx.Format


            ' For example, "A@B@C" gives three segments that feed Text, TolText and Tol2Text; a
            ' Format without separators fills only Text.
            lContent = strformat.Split("@")

            If lContent IsNot Nothing Then

                lValue = lContent(0)

                If Not String.IsNullOrEmpty(lValue) Then

                    lValue = Replace(lValue, "", lstrtext, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, "", OLEItemx.OLEPath, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, "", OLEItemx.Name, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, "", OLEItemx.CLSID, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("7OEpN81vWaAOMA=="), Protection.Tools.StringDecryption.StringDecrypt("lh4tfUolng=="), 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("rjRZ0KMDcgbprQ=="), Protection.Tools.StringDecryption.StringDecrypt("dB2IZA=="), 1, -1, CompareMethod.Text)

                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("Fes0J4VC98ze1A=="), sheetname, 1, -1, CompareMethod.Text)
                    lValue = Replace(lValue, Protection.Tools.StringDecryption.StringDecrypt("XoxERG0MPGH5eg=="), viewname, 1, -1, CompareMethod.Text)

                    If IsNothing(lValue) Then
                        lValue = ""

                    End If

                    OLEItemx.Text = lValue

                Else
                    OLEItemx.Text = ""

                End If

                ' TolText is only touched when a second segment exists; otherwise it keeps
                ' whatever the caller had set.
                If lContent.GetLength(0) > 1 Then
                    lValueTol = lContent(1)

                    If Not String.IsNullOrEmpty(lValueTol) Then

                        lValueTol = Replace(lValueTol, "", lstrtext, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, "", OLEItemx.OLEPath, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, "", OLEItemx.Name, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, "", OLEItemx.CLSID, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("7OEpN81vWaAOMA=="), Protection.Tools.StringDecryption.StringDecrypt("lh4tfUolng=="), 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("rjRZ0KMDcgbprQ=="), Protection.Tools.StringDecryption.StringDecrypt("dB2IZA=="), 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("Fes0J4VC98ze1A=="), sheetname, 1, -1, CompareMethod.Text)
                        lValueTol = Replace(lValueTol, Protection.Tools.StringDecryption.StringDecrypt("XoxERG0MPGH5eg=="), viewname, 1, -1, CompareMethod.Text)
                        If IsNothing(lValueTol) Then
                            lValueTol = ""

                        End If

                        OLEItemx.TolText = lValueTol

                    Else
                        OLEItemx.TolText = ""

                    End If

                End If

                ' Tol2Text is handled the same way, but only from a third segment.
                If lContent.GetLength(0) > 2 Then
                    lValueTol2 = lContent(2)

                    If Not String.IsNullOrEmpty(lValueTol2) Then

                        lValueTol2 = Replace(lValueTol2, "", lstrtext, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, "", OLEItemx.OLEPath, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, "", OLEItemx.Name, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, "", OLEItemx.CLSID, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("7OEpN81vWaAOMA=="), Protection.Tools.StringDecryption.StringDecrypt("lh4tfUolng=="), 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("rjRZ0KMDcgbprQ=="), Protection.Tools.StringDecryption.StringDecrypt("dB2IZA=="), 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("Fes0J4VC98ze1A=="), sheetname, 1, -1, CompareMethod.Text)
                        lValueTol2 = Replace(lValueTol2, Protection.Tools.StringDecryption.StringDecrypt("XoxERG0MPGH5eg=="), viewname, 1, -1, CompareMethod.Text)

                        If IsNothing(lValueTol2) Then
                            lValueTol2 = ""

                        End If

                        OLEItemx.Tol2Text = lValueTol2

                    Else
                        OLEItemx.Tol2Text = ""

                    End If

                End If
            End If

        End Function

#End Region

#Region "Coords GTOL, Datum, Text, Weld, DatumTarget"

        ''' <summary>
        ''' Returns False with x, y, z and angle all 0 when no Gtol is given. Otherwise the Gtol's
        ''' own angle is the starting value, and CalculateSymbolPosition may change it along with
        ''' the coordinates.
        ''' </summary>
        Public Shared Function GetPosForGTOL(swgtol As SolidWorks.Interop.sldworks.Gtol, psalign As Integer, scale As Double, balloontype As BALLOONTYPE, bRotate As Boolean, offsetx As Double, offsety As Double, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef angle As Double) As Boolean

            Dim symbolwidth, symbolheight As Double
            Dim symbolpoint() As Double


            GetPosForGTOL = False
            x = 0
            y = 0
            z = 0
            angle = 0

            If swgtol IsNot Nothing Then

                angle = swgtol.Angle


                ' Two elements, one for x and one for y, filled by GetGtolBounds together
                ' with the symbol width and height.
                ReDim symbolpoint(1)
                Call GetGtolBounds(swgtol, symbolpoint, symbolwidth, symbolheight)

                ' The first argument is False in every GetPosFor call in this file. Bounds, scale,
                ' alignment, balloon type, rotation flag and offsets all go through unchanged.
                Call CalculateSymbolPosition(False, psalign, scale, balloontype, bRotate, symbolpoint, symbolwidth, symbolheight, offsetx, offsety, x, y, z, angle)

                GetPosForGTOL = True
            End If
        End Function

        ''' <summary>
        ''' Stricter than the other annotation variants: a datum tag with no text returns False and
        ''' leaves every output at 0, without computing bounds.
        ''' </summary>
        Public Shared Function GetPosForDatum(ByRef swDatum As SolidWorks.Interop.sldworks.DatumTag, psalign As Integer, scale As Double, balloontype As BALLOONTYPE, bRotate As Boolean, offsetx As Double, offsety As Double, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef angle As Double) As Boolean

            Dim symbolwidth, symbolheight As Double
            Dim symbolpoint() As Double

            GetPosForDatum = False
            x = 0
            y = 0
            z = 0
            angle = 0

            If swDatum IsNot Nothing Then
                If swDatum.GetTextCount() <> 0 Then
                    ' The angle of the first text line stands in for the whole tag's orientation
                    ' before the position is calculated.
                    angle = swDatum.GetTextAngleAtIndex(0)

                    ReDim symbolpoint(1)
                    Call GetDatumTagBounds(swDatum, symbolpoint, symbolwidth, symbolheight)

                    Call CalculateSymbolPosition(False, psalign, scale, balloontype, bRotate, symbolpoint, symbolwidth, symbolheight, offsetx, offsety, x, y, z, angle)

                    GetPosForDatum = True
                End If
            End If
        End Function

        ''' <summary>
        ''' Text count here only decides the starting angle. A target with no text still gets bounds
        ''' and a position, with angle starting at 0, and the function returns True.
        ''' </summary>
        Public Shared Function GetPosForDatumTarget(ByRef swDatumTarget As SolidWorks.Interop.sldworks.DatumTargetSym, psalign As Integer, scale As Double, balloontype As BALLOONTYPE, bRotate As Boolean, offsetx As Double, offsety As Double, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef angle As Double) As Boolean

            Dim symbolwidth, symbolheight As Double
            Dim symbolpoint() As Double

            GetPosForDatumTarget = False
            x = 0
            y = 0
            z = 0
            angle = 0

            If swDatumTarget IsNot Nothing Then
                If swDatumTarget.GetTextCount() > 0 Then
                    angle = swDatumTarget.GetTextAngleAtIndex(0)
                End If

                ReDim symbolpoint(1)

                Call GetDatumTargetSymBounds(swDatumTarget, symbolpoint, symbolwidth, symbolheight)

                Call CalculateSymbolPosition(False, psalign, scale, balloontype, bRotate, symbolpoint, symbolwidth, symbolheight, offsetx, offsety, x, y, z, angle)

                GetPosForDatumTarget = True
            End If
        End Function

        ''' <summary>
        ''' Behaves like the datum target variant: the weld symbol's first text angle is used if any
        ''' text exists, and a position is computed either way.
        ''' </summary>
        Public Shared Function GetPosForWeld(ByRef swWeld As SolidWorks.Interop.sldworks.WeldSymbol, psalign As Integer, scale As Double, balloontype As BALLOONTYPE, bRotate As Boolean, offsetx As Double, offsety As Double, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef angle As Double) As Boolean

            Dim symbolwidth, symbolheight As Double
            Dim symbolpoint() As Double

            GetPosForWeld = False
            x = 0
            y = 0
            z = 0
            angle = 0

            If swWeld IsNot Nothing Then
                If swWeld.GetTextCount() > 0 Then
                    angle = swWeld.GetTextAngleAtIndex(0)
                End If

                ReDim symbolpoint(1)

                Call GetWeldSymbolBounds(swWeld, symbolpoint, symbolwidth, symbolheight)

                Call CalculateSymbolPosition(False, psalign, scale, balloontype, bRotate, symbolpoint, symbolwidth, symbolheight, offsetx, offsety, x, y, z, angle)

                GetPosForWeld = True
            End If
        End Function


        ''' <summary>
        ''' Returns True in every case. When swBlock is Nothing it returns before touching x, y, z
        ''' and angle, so they keep the caller's values rather than being zeroed.
        ''' </summary>
        Public Shared Function GetPosForBlock(swDraw As SolidWorks.Interop.sldworks.DrawingDoc, swBlock As SolidWorks.Interop.sldworks.SketchBlockInstance, psalign As Integer, scale As Double, balloontype As BALLOONTYPE, bRotate As Boolean, ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef angle As Double) As Boolean

            'To apply the inverse transform of the sketch 

            Dim swInverseTfm As SolidWorks.Interop.sldworks.MathTransform
            Dim swPosition As SolidWorks.Interop.sldworks.MathPoint

            GetPosForBlock = True

            If swBlock Is Nothing Then

                Return True

            End If

            swPosition = swBlock.InstancePosition
            ' ModelToSketchTransform maps model space to sketch space; its inverse maps the
            ' instance position from sketch space back into model space.
            swInverseTfm = swBlock.GetSketch.ModelToSketchTransform.Inverse

            ' poin is a zero offset, so x and y end up equal to the transformed coordinates
            ' themselves.
            Dim poin(1) As Double

            poin(0) = 0.0
            poin(1) = 0

            ' MultiplyTransform returns a new point, so swPosition is reassigned to the
            ' transformed result before ArrayData is read.
            swPosition = swPosition.MultiplyTransform(swInverseTfm)
            x = poin(0) + swPosition.ArrayData(0)
            y = poin(1) + swPosition.ArrayData(1)
            z = swPosition.ArrayData(2)

            ' Block rotation is not read here; the returned angle is 0 for every block.
            angle = 0

        End Function

#End Region

#Region "Threads, Sheets, Views"

        ''' <summary>
        ''' Ermittelt die Anzahl der Blocks in allen Modellansichten
        ''' </summary>
        ''' <param name="lArt">Ermittlung muss dokumentenweit passieren</param>
        ''' <param name="lanzansich">Liefert die Anzahl der Blätter zurück</param>
        ''' <param name="lgesamt">Liefert die Gesamtzahl der Ansichten zurück</param>
        ''' <param name="lsichten">Liefert die höchste Anzahl der Blöcke in einer Ansicht zurück</param>
        ''' <returns>Anzahl der gefundenen Blöcke</returns>
        Private Function GetCalloutCount(lArt As Integer, ByRef lanzansich As Integer, ByRef lgesamt As Integer, ByRef lsichten As Integer) As Integer

            ' varViews holds one inner array per sheet, and varSichten holds the block instances
            ' of one view's sketch. Both are late-bound arrays from the SolidWorks API.
            Dim varViews, varSichten As Object
            Dim swView As SolidWorks.Interop.sldworks.View
            Dim swSketch As SolidWorks.Interop.sldworks.Sketch
            Dim swBlock As SolidWorks.Interop.sldworks.SketchBlockInstance
            Dim lZaehler As Integer

            ' All four results start at 0, so a missing drawing or a failed sheet lookup returns
            ' zeros, except lanzansich once a mode is chosen.
            GetCalloutCount = 0

            lanzansich = 0
            lgesamt = 0
            lsichten = 0

            ' swDoc is the document field of this class. When it is Nothing, the cast gives
            ' Nothing and nothing is counted.
            Dim swDraw As SolidWorks.Interop.sldworks.DrawingDoc = CType(swDoc, SolidWorks.Interop.sldworks.DrawingDoc)

            If Not IsNothing(swDraw) Then
                Dim lstartsheet As Integer = -1
                Dim lLastsheet As Integer = -1
                varViews = swDraw.GetViews
                ' lArt = 1 counts the whole document; any other value counts only the current
                ' sheet, whose index is looked up by name in the views array.
                If lArt <> 1 Then

                    'Nur aktuelle Seite bearbeiten

                    lanzansich = 1
                    lstartsheet = cPruefsymbole.GetSheetIndex(swDraw.GetCurrentSheet.Name, varViews)
                    ' In single-sheet mode the loop runs for exactly one index. A lookup result of
                    ' -1 skips counting through the check below.
                    lLastsheet = lstartsheet

                Else

                    ' In document mode lanzansich comes from the sheet count, while the loop
                    ' bounds come from the views array.
                    lanzansich = swDraw.GetSheetCount
                    lstartsheet = 0
                    lLastsheet = UBound(varViews)
                End If


                If Not (lstartsheet = -1 Or lLastsheet = -1) Then
                    ' Inside each sheet's inner array, element 0 is the sheet itself in the
                    ' GetViews result, so only indexes from 1 upward are drawing views. For
                    ' example, a sheet with three views has UBound 3 and adds 3 to lgesamt.
                    For lkd As Integer = lstartsheet To lLastsheet

                        'GGf. Progressbar initialisieren
                        lgesamt = lgesamt + UBound(varViews(lkd))

                        For lview As Integer = 1 To UBound(varViews(lkd))
                            swView = varViews(lkd)(lview)
                            swSketch = swView.GetSketch()
                            ' The counter is reset per view, so lsichten ends up as the largest
                            ' number of matching blocks found in any single view.
                            lZaehler = 0
                            varSichten = swSketch.GetSketchBlockInstances

                            ' A view whose sketch has no block instances returns Nothing here and
                            ' contributes 0 to the counts.
                            If varSichten IsNot Nothing Then
                                For i As Integer = 0 To UBound(varSichten)

                                    swBlock = varSichten(i)

                                    ' A block counts when the first three characters of a fixed
                                    ' attribute's value, uppercased, equal a fixed marker. The
                                    ' match ignores case only on the attribute side, and a block
                                    ' without that value does not count.
                                    If UCase(Left(swBlock.GetAttributeValue(Protection.Tools.StringDecryption.StringDecrypt("0Jd0FrfchgRk+pZIvoUMTjgrzWiioQ==")), 3)) = Protection.Tools.StringDecryption.StringDecrypt("Lpc1FtTz") Then
                                        lZaehler = lZaehler + 1
                                        GetCalloutCount = GetCalloutCount + 1
                                    End If
                                Next
                            End If

                            ' For example, views with 2, 5 and 1 matching blocks give lsichten 5
                            ' and a total of 8.
                            If lZaehler > lsichten Then
                                lsichten = lZaehler
                            End If

                        Next

                    Next

                End If


            End If

        End Function

#End Region


    End Class
End Namespace
