' Reads facts from a SolidWorks model document through the sldworks interop API. Most functions
' check the document type first and return -1 when the type does not apply or the data is missing.
' AddDocumentDependencies builds a list of referenced file paths with no duplicates, using
' ContainsFileName for a case-insensitive membership test. GetMassProperties copies a MassProperty
' into a MassPropertyData. Unless system units are in use, it rescales the values to meters and
' kilograms using the document's unit preferences. RoundOffSmallValues then clears tiny vector and
' tensor entries to exactly zero.
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst

Namespace DocumentGeometry
    Friend Module GeometryUtilities
        ''' <summary>
        ''' Only parts and assemblies have a tessellation quality. Any other type, such as a
        ''' drawing, returns -1.
        ''' </summary>
        Public Function GetTessellationQuality(ByVal Model As ModelDoc2) As Integer
            If (Model.GetType = swDocumentTypes_e.swDocPART Or Model.GetType = swDocumentTypes_e.swDocASSEMBLY) Then
                GetTessellationQuality = Model.GetTessellationQuality()
            Else
                GetTessellationQuality = -1
            End If
        End Function

        ''' <summary>
        ''' Like the tessellation check, a drawing or any other non-part, non-assembly document
        ''' gives -1 rather than a count.
        ''' </summary>
        Public Function GetConfigurationCount(ByVal ModelDoc As ModelDoc2) As Integer
            If (ModelDoc.GetType = swDocumentTypes_e.swDocPART Or ModelDoc.GetType = swDocumentTypes_e.swDocASSEMBLY) Then
                GetConfigurationCount = ModelDoc.GetConfigurationCount
            Else
                GetConfigurationCount = -1
            End If
        End Function

        ''' <summary>
        ''' GetDocumentDependencies2 returns a flat array of pairs, and only the second element of
        ''' each pair is kept. With four elements, n takes the values 0 and 2, so items 1 and 3 are
        ''' added. The collection is changed in place. A Nothing or DBNull result leaves it
        ''' unchanged.
        ''' </summary>
        Public Sub AddDocumentDependencies(ByVal eFileName As String, ByRef oReferenceFiles As Microsoft.VisualBasic.Collection, ByVal app As ISldWorks)
            Dim oRawDependencies As Object = app.GetDocumentDependencies2(eFileName, True, True, False)
            If (Not (IsDBNull(oRawDependencies)) AndAlso Not (IsNothing(oRawDependencies))) Then
                For n As Integer = 0 To UBound(oRawDependencies) Step 2
                    If (Not ContainsFileName(oRawDependencies(n + 1), oReferenceFiles)) Then
                        oReferenceFiles.Add(oRawDependencies(n + 1))
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' The VB Collection is 1-based, hence 1 To Count. UCase makes the match case-insensitive,
        ''' so "C:\A.SLDPRT" equals "c:\a.sldprt". Each call scans the whole collection, so adding n
        ''' files costs on the order of n² comparisons.
        ''' </summary>
        Private Function ContainsFileName(ByVal RefFileName As String, ByRef oFiles As Microsoft.VisualBasic.Collection) As Boolean
            ContainsFileName = False
            If oFiles.Count > 0 Then
                Dim RefFileNameUcase As String = UCase(RefFileName)
                For k As Integer = 1 To oFiles.Count
                    If (RefFileNameUcase = UCase(oFiles.Item(k))) Then
                        ContainsFileName = True
                        Exit For
                    End If
                Next
            End If
        End Function

        ''' <summary>
        ''' Returns -1 when Model is Nothing or not a part. Returns 0 when the part has no bodies of
        ''' type bodyType. Hidden bodies are included in the count.
        ''' </summary>
        Public Function CountBodies(ByVal Model As ModelDoc2, ByVal bodyType As Long) As Long

            Dim Part As PartDoc, aBodies As Object
            ' Starts at -1 and drops to 0 only once the document is known to be a part. For three
            ' bodies UBound is 2, giving 3.
            CountBodies = -1

            If Not Model Is Nothing Then
                If Model.GetType = swDocumentTypes_e.swDocPART Then
                    Part = Model
                    CountBodies = 0
                    aBodies = Part.GetBodies2(CInt(bodyType), False)
                    If (Not aBodies Is Nothing) Then CountBodies = UBound(aBodies) + 1
                End If
            End If

        End Function

        ''' <summary>
        ''' Gives -1 in four cases: Model is Nothing, the document is not a part, no body reports
        ''' IsSheetMetal, or no "SheetMetal" feature exists. Otherwise it returns the Thickness of
        ''' the first such feature's definition.
        ''' </summary>
        Public Function GetSheetMetalThickness(ByVal Model As ModelDoc2) As Double
            If Model Is Nothing Then
                GetSheetMetalThickness = -1
                Exit Function
            End If

            Dim is_sheet_metal As Boolean = False

            ' check Model if it is sheet metal
            If (Model.GetType = swDocumentTypes_e.swDocPART) Then
                Dim Part As PartDoc, aBodies As Object()
                Part = CType(Model, PartDoc)
                aBodies = CType(Part.GetBodies2(swBodyType_e.swAllBodies, True), Object())
                If (aBodies Is Nothing) Then
                    is_sheet_metal = False
                Else
                    ' The body scan stops at the first sheet-metal body, since one is enough to go
                    ' on to the feature search.
                    For Each body As Object In aBodies
                        If CType(body, Body2).IsSheetMetal Then
                            is_sheet_metal = True
                            Exit For
                        End If
                    Next
                End If
            End If
            Dim sheetMetalData As SheetMetalFeatureData = Nothing
            If is_sheet_metal Then
                Dim FeatMgr As FeatureManager = Model.FeatureManager
                Dim feat As Feature = Model.FirstFeature
                ' Walks the feature tree from FirstFeature through GetNextFeature and stops at the
                ' first feature whose type name is "SheetMetal".
                Do While (Not feat Is Nothing)
                    If (feat.GetTypeName2 = "SheetMetal") Then
                        sheetMetalData = feat.GetDefinition()
                        Exit Do
                    End If
                    feat = feat.GetNextFeature
                Loop
                feat = Nothing
            End If
            If sheetMetalData Is Nothing Then
                GetSheetMetalThickness = -1
            Else
                GetSheetMetalThickness = sheetMetalData.Thickness
            End If
        End Function

        ''' <summary>
        ''' Counts faces over all bodies, hidden ones included. Returns -1 for a non-part and 0 for a
        ''' part without bodies.
        ''' </summary>
        Public Function CountFaces(ByVal Model As ModelDoc2) As Integer
            Dim i As Integer, Bodies As Object, Body As Body2, Count As Long

            ' The sum is kept in a Long and narrowed to Integer only at the end.
            Count = -1

            If (Model.GetType = swDocumentTypes_e.swDocPART) Then
                Dim Part As PartDoc = Model
                Count = 0
                Bodies = Part.GetBodies2(swBodyType_e.swAllBodies, False)
                If Not (IsNothing(Bodies)) Then
                    ' An error inside the loop does not abort the count; execution resumes at the
                    ' next statement, and normal error handling comes back after the loop.
                    On Error Resume Next
                    For i = 0 To UBound(Bodies)
                        Body = Bodies(i)
                        If Not (IsNothing(Body)) Then
                            Count += Body.GetFaceCount
                        End If
                    Next i
                    On Error GoTo 0
                End If
            End If
            CountFaces = CInt(Count)

        End Function

        ''' <summary>
        ''' The Object fields hold arrays from the API. RoundOffSmallValues indexes the center of
        ''' mass, the principal moments and each axis as three elements, and the inertia tensor as
        ''' nine.
        ''' </summary>
        Public Structure MassPropertyData
            Public IsUserAssigned As Boolean
            Public UseSystemUnits As Boolean
            Public CenterOfMass As Object
            Public MomentOfInertia As Object
            Public PrincipalMoments As Object
            Public FirstAxis As Object
            Public SecondAxis As Object
            Public ThirdAxis As Object
            Public Density As Double
            Public Mass As Double
            Public SurfaceArea As Double
            Public Volume As Double
        End Structure

        ''' <summary>
        ''' With system units the API values are kept as they are. Otherwise each value is converted
        ''' from the document's mass-property units to meters and kilograms; the principal axes are
        ''' unit direction vectors and stay as they are.
        ''' </summary>
        Public Function GetMassProperties(
            ByVal Model As SolidWorks.Interop.sldworks.ModelDoc2
            ) As MassPropertyData

            ' ut is reused: first it holds the length factor, later the volume factor. st keeps
            ' the squared length factor, so the inertia scaling at the end still uses length.
            Dim mp As MassProperty, r As MassPropertyData, u As Long, s As Long, ut As Double, st As Double, mt As Double
            Dim i As Integer
            mp = Model.Extension.CreateMassProperty()
            r.UseSystemUnits = mp.UseSystemUnits
            r.IsUserAssigned = mp.UserAssigned
            r.CenterOfMass = mp.CenterOfMass
            r.MomentOfInertia = mp.GetMomentOfInertia(0)
            r.PrincipalMoments = mp.PrincipleMomentsOfInertia
            r.FirstAxis = mp.PrincipalAxesOfInertia(0)
            r.SecondAxis = mp.PrincipalAxesOfInertia(1)
            r.ThirdAxis = mp.PrincipalAxesOfInertia(2)
            r.Density = mp.Density
            r.Mass = mp.Mass
            r.SurfaceArea = mp.SurfaceArea
            r.Volume = mp.Volume

            If Not r.UseSystemUnits Then
                ' unit: length    0 - millimeter
                '                 1 - centimeter
                '                 2 - meter
                '                 3 - inch
                '                 4 - foot
                '                 5 - feet and inches
                '                 6 - angstrom
                '                 7 - nanometer
                '                 8 - micron
                '                 9 - mil
                '                 10 - microinch
                u = Model.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitsMassPropLength, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                s = Model.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitsMassPropDecimalPlaces, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                Select Case u
                    Case 0 : ut = 0.001
                    Case 1 : ut = 0.01
                    Case 2 : ut = 1.0
                    Case 3 : ut = 0.0254
                    Case 4 : ut = 0.30479999999999996
                    Case 5 : ut = 0.0254
                    Case 6 : ut = 1.0E-10
                    Case 7 : ut = 1.0E-09
                    Case 8 : ut = 1.0E-06
                    Case 9 : ut = 2.5399999999999997E-05
                    Case 10 : ut = 2.5399999999999996E-08
                    Case Else : ut = 1.0
                End Select
                ' st converts areas. For millimeters it is 0.001² = 1e-6, so 2500 mm² becomes
                ' 0.0025 m². It must be taken before ut is overwritten with the volume factor.
                st = ut * ut
                '
                r.CenterOfMass(0) *= ut : r.CenterOfMass(1) *= ut : r.CenterOfMass(2) *= ut
                '
                r.SurfaceArea *= st
                '
                ' unit: mass      1 - milligram
                '                 2 - gram
                '                 3 - kilogram
                '                 4 - pound
                u = Model.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitsMassPropMass, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                Select Case u
                    Case 1 : mt = 1.0E-06
                    Case 2 : mt = 1.0E-03
                    Case 3 : mt = 1
                    Case 4 : mt = 0.45359237
                    Case Else : mt = 1.0
                End Select

                ' For grams, 1500 g times 1e-3 gives 1.5 kg.
                r.Mass *= mt
                '
                ' unit: volume    1 - cubic angstrom
                '                 2 - cubic nanometer
                '                 3 - cubic micron
                '                 4 - mm3
                '                 5 - cm3
                '                 6 - m3
                '                 7 - cubic microinch
                '                 8 - cubic mil
                '                 9 - in3
                '                 10 - ft3
                u = Model.Extension.GetUserPreferenceInteger(swUserPreferenceIntegerValue_e.swUnitsMassPropVolume, swUserPreferenceOption_e.swDetailingNoOptionSpecified)
                ' Unknown volume codes fall to a factor of 1.0, just like unknown length and mass
                ' codes.
                Select Case u
                    Case 1 : ut = 1.0E-30
                    Case 2 : ut = 1.0E-27
                    Case 3 : ut = 1.0E-18
                    Case 4 : ut = 1.0E-09
                    Case 5 : ut = 1.0E-06
                    Case 6 : ut = 1.0
                    Case 7 : ut = 1.6387064E-23
                    Case 8 : ut = 1.6387064E-14
                    Case 9 : ut = 1.6387064E-05
                    Case 10 : ut = 0.028316846592
                    Case Else : ut = 1.0
                End Select
                '
                r.Volume *= ut
                ' Density is recomputed from the converted mass and volume, not scaled from the
                ' API value. Volumes at or below 1e-15 m³ give 0 instead of a huge or infinite
                ' quotient. For example, 1.5 kg / 0.0002 m³ = 7500.
                If (r.Volume > 1.0E-15) Then
                    r.Density = r.Mass / r.Volume
                Else
                    r.Density = 0.0
                End If
                '
                r.PrincipalMoments(0) = r.PrincipalMoments(0) * mt * st : r.PrincipalMoments(1) = r.PrincipalMoments(1) * mt * st : r.PrincipalMoments(2) = r.PrincipalMoments(2) * mt * st
                For i = 0 To 8
                    r.MomentOfInertia(i) = r.MomentOfInertia(i) * mt * st
                Next
            End If
            ' Runs in both branches, so values in document units are also cleared of near-zero
            ' noise.
            RoundOffSmallValues(r)
            GetMassProperties = r
        End Function

        ''' <summary>
        ''' Writes through the array objects held in r, replacing each entry below the threshold
        ''' with exactly 0.0.
        ''' </summary>
        Private Sub RoundOffSmallValues(ByRef r As MassPropertyData)
            For i As Integer = 0 To 2
                r.CenterOfMass(i) = ZeroIfNegligible(CDbl(r.CenterOfMass(i)))
                r.FirstAxis(i) = ZeroIfNegligible(CDbl(r.FirstAxis(i)))
                r.SecondAxis(i) = ZeroIfNegligible(CDbl(r.SecondAxis(i)))
                r.ThirdAxis(i) = ZeroIfNegligible(CDbl(r.ThirdAxis(i)))
                r.PrincipalMoments(i) = ZeroIfNegligible(CDbl(r.PrincipalMoments(i)))
            Next
            '
            For i As Integer = 0 To 8
                r.MomentOfInertia(i) = ZeroIfNegligible(CDbl(r.MomentOfInertia(i)))
            Next
        End Sub

        ''' <summary>
        ''' The threshold is absolute: -3e-16 becomes 0, while 2e-15 is kept. It applies in whatever
        ''' units the values are in.
        ''' </summary>
        Private Function ZeroIfNegligible(ByVal v As Double) As Double
            If (System.Math.Abs(v) < 0.000000000000001) Then
                ZeroIfNegligible = 0.0
            Else
                ZeroIfNegligible = v
            End If
        End Function

    End Module
End Namespace
