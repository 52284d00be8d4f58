' Turns SolidWorks drawing annotations into inspection items and finds where to place a symbol
' next to them. GetSFInfo reads a surface finish symbol and fills a CSFItem from the SFarray text
' table and the symbol's text slots. GetTolInfo reads a display dimension or hole callout, builds
' its display text and tolerance text, and derives nominal, min, mid and max values for a
' CDimItem. Both methods finish by passing the item, with the sheet and view names, to a format
' routine. GetPosForSF is shared and stands alone: it turns a surface finish symbol's bounds into
' a placement point and angle.
Imports Microsoft.VisualBasic
#If VBA11 Then
Imports swApp = SolidWorks.Interop.sldworks.SldWorks
#End If
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports SolidWorks.Interop.swcommands
Imports SolidWorksUtilities
Imports SolidWorksTools
Imports System.Math
Imports System.Runtime.InteropServices
Imports PWInspect.DraveTra.Tools

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument

    ''' <summary>
    ''' Text table for surface finish symbols, shared by every GetSFInfo call and filled before it.
    ''' Rows are indexed by the symbol type value, by the surface texture value, and by rows 10 and
    ''' 11. Column 0 feeds SFGERText, column 1 feeds SFENText, and column langindex feeds Text.
    ''' </summary>
    Private SFarray(,) As String



    ''' <summary>
    ''' Fills SFItemx in place and always returns the empty string. The symbol's type chooses which
    ''' SFarray rows make up the text, its ten text slots are joined into TolText, and
    ''' prepareSFFormat then runs on the filled item.
    ''' </summary>
    Public Function GetSFInfo(ByVal langindex As Integer, _
                                      ByVal ReferencedDocumentFileName As String, _
                                      ByVal sheetname As String, _
                                      ByVal viewname As String, _
                                      ByVal swDispsf As SFSymbol, _
                                      ByRef SFItemx As CSFItem) As String
        Dim SFInfoName As String = ""

        Dim swsubSF As SFSymbol, swanno As Annotation

        ' The display symbol is turned into its annotation and then back into the specific
        ' SFSymbol, which is where the symbol type and text slots are read.
        swanno = swDispsf.GetAnnotation()
        swsubSF = swanno.GetSpecificAnnotation()
        SFItemx.ModelName = ReferencedDocumentFileName
        SFItemx.Name = swanno.GetName()

        SFItemx.TolType = ""
        ' The enum value is used directly as a row index, so SFarray needs a row for every handled
        ' type. A type not listed below leaves Text and both language texts as they were, with
        ' TolType empty.
        Dim SFType As Integer = swsubSF.GetSymbol()
        Select Case SFType
            Case swSFSymType_e.swSFBasic, swSFSymType_e.swSFMachining_Req, swSFSymType_e.swSFDont_Machine
                SFItemx.TolType = SFarray(SFType, 0)
                SFItemx.Text = SFarray(SFType, langindex)
                SFItemx.SFGERText = SFarray(SFType, 0)
                SFItemx.SFENText = SFarray(SFType, 1)
                ' Row 11 or row 10 is appended in all three columns, depending on the all-around
                ' flag.
                If swsubSF.GetSymbolAllAround() Then
                    SFItemx.Text = SFItemx.Text + SFarray(11, langindex)
                    SFItemx.SFGERText = SFItemx.SFGERText + SFarray(11, 0)
                    SFItemx.SFENText = SFItemx.SFENText + SFarray(11, 1)
                Else
                    SFItemx.Text = SFItemx.Text + SFarray(10, langindex)
                    SFItemx.SFGERText = SFItemx.SFGERText + SFarray(10, 0)
                    SFItemx.SFENText = SFItemx.SFENText + SFarray(10, 1)
                End If

            ' For these types, Text always takes column 0 of the type row, whatever langindex is.
            ' Only the surface texture row after the ";" follows langindex.
            Case swSFSymType_e.swSFJIS_No_Machining, swSFSymType_e.swSFJIS_Basic
                SFItemx.Text = SFarray(SFType, 0)
                Dim l As Integer
                l = swsubSF.GetSymbolSurfaceTexture()
                SFItemx.Text = SFItemx.Text + ";" + SFarray(l, langindex)
                SFItemx.SFGERText = SFarray(SFType, 0) + ";" + SFarray(l, 0)
                SFItemx.SFENText = SFarray(SFType, 1) + ";" + SFarray(l, 1)
            Case swSFSymType_e.swSFJIS_Machining_Req
                SFItemx.Text = SFarray(SFType, langindex)
                SFItemx.SFGERText = SFarray(SFType, 0)
                SFItemx.SFENText = SFarray(SFType, 1)
        End Select

        ' Each SchenkelNummer slot is read into its own field so it stays available on its own;
        ' the joined form is built below.
        SFItemx.SFSymbolMaterialRemovalAllowance = swsubSF.GetText(SchenkelNummer.MaterialremovalAllowance)
        SFItemx.SFSymbolProductionMethod = swsubSF.GetText(SchenkelNummer.ProductionMethod)
        SFItemx.SFSymbolSamplingLength = swsubSF.GetText(SchenkelNummer.SamplingLength)
        SFItemx.SFSymbolOtherRoughnessValue = swsubSF.GetText(SchenkelNummer.OtherRoughnessvalue)
        SFItemx.SFSymbolMaximumRoughness = swsubSF.GetText(SchenkelNummer.Maximumroughness)
        SFItemx.SFSymbolMinimumRoughness = swsubSF.GetText(SchenkelNummer.Minimumroughness)
        SFItemx.SFSymbolRoughnessSpacing = swsubSF.GetText(SchenkelNummer.Roughnessspacing)
        SFItemx.SFSymbolRoughnessValue1 = swsubSF.GetText(SchenkelNummer.Roughnessvalue1)
        SFItemx.SFSymbolRoughnessValue2 = swsubSF.GetText(SchenkelNummer.Roughnessvalue2)
        SFItemx.SFSymbolRoughnessValue3 = swsubSF.GetText(SchenkelNummer.Roughnessvalue3)

        ' A present allowance text replaces any earlier TolText. Each later slot that is not
        ' Nothing is appended after a ";", in this fixed order.
        If SFItemx.SFSymbolMaterialRemovalAllowance IsNot Nothing Then SFItemx.TolText = SFItemx.SFSymbolMaterialRemovalAllowance
        If SFItemx.SFSymbolProductionMethod IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolProductionMethod
        If SFItemx.SFSymbolSamplingLength IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolSamplingLength
        If SFItemx.SFSymbolOtherRoughnessValue IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolOtherRoughnessValue
        If SFItemx.SFSymbolMaximumRoughness IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolMaximumRoughness
        If SFItemx.SFSymbolMinimumRoughness IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolMinimumRoughness
        If SFItemx.SFSymbolRoughnessSpacing IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolRoughnessSpacing
        If SFItemx.SFSymbolRoughnessValue1 IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolRoughnessValue1
        If SFItemx.SFSymbolRoughnessValue2 IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolRoughnessValue2
        If SFItemx.SFSymbolRoughnessValue3 IsNot Nothing Then SFItemx.TolText = SFItemx.TolText + ";" + SFItemx.SFSymbolRoughnessValue3

        SFItemx.TolText = SFItemx.TolText.Trim()

        ' Runs last, so the format step sees every field set above.
        prepareSFFormat(sheetname, viewname, SFItemx)

        Return SFInfoName

    End Function 'GetSFInfo



    ''' <summary>
    ''' Fills DimItemX from either a plain dimension or a hole callout. Tolerances and fits come
    ''' from GetDimensionTolerance and GetToleranceText, and the nominal, min, mid and max values are derived from them at the
    ''' end.
    ''' </summary>
    Public Sub GetTolInfo(ByVal ReferencedDocumentFileName As String, _
                   ByVal sheetname As String, _
                   ByVal viewname As String, _
                   ByVal swModel As ModelDoc2, _
                   ByVal swdispdim As DisplayDimension,
                   ByRef DimItemX As DraveTra.GeneralToleranceTables.CDimItem,
                   ByRef IsBasic As Boolean)

        Dim TempPrefix As String
        Dim uppertol As Double, lowertol As Double
        Dim Unit, TempSuffix As String
        Dim ShaftFit, HoleFit, Fit As String
        Dim swModelDocExt As ModelDocExtension
        Dim length As Double
        Dim DimType As Integer
        Dim swDimName As String, DimTolType As Integer
        Dim Index2, I, VarCount As Integer
        Dim swCalloutVariable As CalloutVariable, Vararray() As Object
        Dim VarType As Integer, VariableType As Integer, VariableName As String
        Dim UserReadableVarName As String, UserReadableExistingVarName As String
        Dim swCalloutLengthVariable As CalloutLengthVariable, angle As Double
        Dim TolText, TolText2 As String
        Dim swCalloutAngleVariable As CalloutAngleVariable, GeneralTol As Boolean, swCalloutStringVariable As CalloutStringVariable
        Dim ndp, GeneralTolAccuracy, FitAccuracy, UnitType As Integer
        Dim swDisp As DisplayData
        Dim Count, intStart As Long, nTextCount As Long, ValuesFromNeutralFile As Boolean
        Dim IsAngle As Boolean, TextAtIndex As String

        ' Cleared first so the ByRef flag has a defined value before the Inspection property sets
        ' it below.
        IsBasic = False


        ' GetText(2) is the prefix and GetText(3) is the suffix of the display dimension
        ' (swDimensionTextParts_e; 1 is the whole text, which GetText does not take).
        TempPrefix = swdispdim.GetText(2)
        TempSuffix = swdispdim.GetText(3)

        ' Default precisions of 3 decimals. They stay in place unless GetDimPrecisions changes
        ' them.
        ndp = 3
        FitAccuracy = 3
        GeneralTolAccuracy = 3
        UnitType = 0
        ' With an override, the text is taken from the display data further down instead of being
        ' built from the value.
        GeneralTol = swdispdim.GetOverride
        TolText = ""
        ' Only the first dimension of the display dimension is read.
        Dim swDim As Dimension = swdispdim.GetDimension2(0)

        DimType = swdispdim.Type2
        lowertol = 0                    ' initialize
        uppertol = 0                    ' initialize
        ShaftFit = ""
        HoleFit = ""
        Fit = ""
        TolText2 = ""
        Dim dimvalue As Double = 0                ' default

        DimItemX.ModelName = ReferencedDocumentFileName
        DimItemX.Name = swdispdim.GetAnnotation.GetName()
        ' Defaults of mm and Rohform. The angle, diameter and radius branches below overwrite
        ' them.
        DimItemX.Unit = DimItemUnit.mm
        DimItemX.K2009 = DimItemType.Rohform

        IsBasic = swdispdim.Inspection
        Dim ishole As Boolean = swdispdim.IsHoleCallout()
        Dim swHoleCalloutVariable As Object = Nothing
        If ishole Then
            swHoleCalloutVariable = swdispdim.GetHoleCalloutVariables
        End If

        ' A hole callout that returns no variables is handled like a plain dimension.
        If Not ishole Or (ishole And IsNothing(swHoleCalloutVariable)) Then
            'kein Holcallout
            IsAngle = GetDimPrecisions(swModel, swdispdim, GeneralTolAccuracy, ndp, FitAccuracy, UnitType)
            ' The value is rounded to GeneralTolAccuracy decimals before any unit conversion or
            ' formatting.
            dimvalue = Round(swDim.GetValue2(""), GeneralTolAccuracy)
            If IsAngle Then
                DimItemX.Unit = DimItemUnit.degree
                DimItemX.K2009 = DimItemType.ANGLE
                ' Angle values are rescaled by the unit type: with swDEG_MIN a value of 90 becomes
                ' 1.5, and with swDEG_MIN_SEC it is divided by 3600.
                Select Case UnitType
                    Case CInt(swAngleUnit_e.swDEG_MIN)
                        dimvalue = dimvalue / 60
                    Case CInt(swAngleUnit_e.swDEG_MIN_SEC)
                        dimvalue = dimvalue / 3600
                End Select
            End If

            If Not GeneralTol Then
                Dim CheckDimForStatistical As Boolean = False
                Dim DimResult As String = ""

                Select Case DimType
                    Case swDimensionType_e.swDimensionTypeUnknown
                        DimItemX.K2009 = DimItemType.Rohform
                        ' The value is formatted as text, and then s_Dcu is swapped for
                        ' s_DCd. With "," and "." respectively, 12.5 shown as "12,5" becomes
                        ' "12.5".
                        TolText = Replace(dimvalue, s_Dcu, s_DCd)
                    Case swDimensionType_e.swOrdinateDimension
                        If IsAngle Then
                            DimItemX.Unit = DimItemUnit.degree
                            DimItemX.K2009 = DimItemType.ANGLE
                            ' The degree sign is appended before the separator swap, so only the
                            ' number part is affected.
                            TolText = Replace(dimvalue & Chr(176), s_Dcu, s_DCd)
                        Else
                            DimItemX.K2009 = DimItemType.Rohform
                            TolText = Replace(dimvalue, s_Dcu, s_DCd)
                        End If

                    Case swDimensionType_e.swLinearDimension
                        DimItemX.K2009 = DimItemType.Rohform
                        ' When GetThreadCalloutText returns True, its text replaces the value, the
                        ' prefix is cleared, and the prefix correction below is skipped.
                        CheckDimForStatistical = GetThreadCalloutText(swApp, swdispdim, DimResult)
                        If CheckDimForStatistical Then
                            TolText = DimResult
                            TempPrefix = ""
                        Else
                            TolText = Replace(dimvalue, s_Dcu, s_DCd)
                        End If
                    Case swDimensionType_e.swAngularDimension
                        DimItemX.Unit = DimItemUnit.degree
                        DimItemX.K2009 = DimItemType.ANGLE
                        TolText = Replace(dimvalue & Chr(176), s_Dcu, s_DCd)
                    Case swDimensionType_e.swArcLengthDimension
                        DimItemX.K2009 = DimItemType.Rohform
                        TolText = Replace(dimvalue, s_Dcu, s_DCd)
                    Case swDimensionType_e.swRadialDimension, swDimensionType_e.swDiameterDimension
                        CheckDimForStatistical = GetThreadCalloutText(swApp, swdispdim, DimResult)
                        If CheckDimForStatistical Then
                            DimItemX.K2009 = DraveTra.GeneralToleranceTables.DimItemType.Rohform
                            TolText = DimResult
                            TempPrefix = ""
                        Else
                            If swdispdim.Diametric Then
                                DimItemX.K2009 = DraveTra.GeneralToleranceTables.DimItemType.Durchmesser
                                TolText = "Ø" + Replace(dimvalue, s_Dcu, s_DCd)
                            Else
                                DimItemX.K2009 = DraveTra.GeneralToleranceTables.DimItemType.Radius
                                ' A radius with no prefix gets "SW" in front of the value.
                                ' Otherwise the bare value is kept here, and the prefix is joined
                                ' on below.
                                If TempPrefix = "" Then
                                    TolText = "SW" + Replace(dimvalue, s_Dcu, s_DCd)
                                Else
                                    TolText = Replace(dimvalue, s_Dcu, s_DCd)
                                End If
                            End If
                        End If
                    Case swDimensionType_e.swChamferDimension
                        Dim dimvalue1 As Double = 0.0
                        Dim dimvalue2 As Double = 0.0
                        DimItemX.K2009 = DraveTra.GeneralToleranceTables.DimItemType.Rohform
                        ' Only on success does the first value, times 1000, become the new
                        ' nominal. The second value is converted from radians to degrees. For
                        ' example, 0.001 and 0.785398 give "1x45°". On failure TolText stays
                        ' empty.
                        If swDim.GetSystemChamferValues(dimvalue1, dimvalue2) Then
                            dimvalue = Round(dimvalue1 * 1000, GeneralTolAccuracy)
                            TolText = Replace(dimvalue, s_Dcu, s_DCd) + "x" + Replace(Round(dimvalue2 * 180 / PI, FitAccuracy), s_Dcu, s_DCd) & Chr(176)

                        End If
                    Case Else
                        DimItemX.K2009 = DraveTra.GeneralToleranceTables.DimItemType.Rohform
                        TolText = Replace(dimvalue, s_Dcu, s_DCd)

                End Select

                If Not CheckDimForStatistical Then
                    ' Only a prefix containing both markers is rewritten. With a Ø that the value
                    ' lacks, it becomes "Ø" and the item becomes a diameter. The exact text "Ø2 x
                    ' 3.14" keeps its prefix and marks a radius. Any other matching prefix is
                    ' dropped.
                    If InStr(TempPrefix, "DIAm") <> 0 And InStr(TempPrefix, "3.141592") <> 0 Then
                        If TempPrefix.Contains("Ø") And Not TolText.Contains("Ø") Then
                            DimItemX.K2009 = DraveTra.GeneralToleranceTables.DimItemType.Durchmesser
                            TempPrefix = "Ø"
                        Else
                            If TempPrefix = "Ø2 x 3.14" Then
                                DimItemX.K2009 = DraveTra.GeneralToleranceTables.DimItemType.Radius
                            Else
                                TempPrefix = ""
                            End If
                        End If
                    End If
                End If
                ' Any suffix containing "deg" is replaced as a whole by the degree sign.
                If InStr(TempSuffix, "deg") <> 0 Then
                    TempSuffix = Chr(176)
                End If
                ' Built as prefix;value;suffix. For example, "Ø", "12.5" and "" give "Ø;12.5;".
                ' Trim strips only whitespace, so the separators stay.
                TolText = TempPrefix + ";" + TolText + ";" + TempSuffix
                TolText = Trim(TolText)

            End If

            ValuesFromNeutralFile = False
            ' Runs for every non-hole dimension, with or without an override. It supplies
            ' TolText2, the tolerances and the fit strings used at the end.
            GetDimensionTolerance(swdispdim, IsAngle, UnitType, FitAccuracy, DimItemX, dimvalue, TolText2, lowertol, uppertol, ShaftFit, HoleFit, Fit, ValuesFromNeutralFile)

            If GeneralTol Then
                TolText = ""
                swDisp = swdispdim.GetDisplayData
                nTextCount = swDisp.GetTextCount() - 1

                swDisp = swdispdim.GetDisplayData
                ' Every display text piece is appended with a leading ";".
                For Count = 0 To nTextCount
                    TextAtIndex = swDisp.GetTextAtIndex(Count)
                    TolText = TolText + ";" + TextAtIndex
                Next Count
                intStart = swDisp.GetTextCount() - 1


                'check whether there is possible double coding for toltext
                If TolText2 <> "" Then
                    intStart = 0
                    If TolText.IndexOf("Ø") >= 0 Then intStart = intStart + 1
                    If TolText.IndexOf("deg") >= 0 Then intStart = intStart + 1
                    If intStart > nTextCount Then intStart = nTextCount
                    TolText = ""
                    For Count = 0 To intStart
                        TextAtIndex = swDisp.GetTextAtIndex(Count)
                        TolText = TolText + ";" + TextAtIndex
                    Next Count
                End If
                TolText = TolText.Replace("Ø", "Ø")
                TolText = TolText.Replace("deg", Chr(176))
                TolText = TolText.Trim()

            End If
        Else
            TolText = ""
            TolText2 = ""

            'Holecallout
            Dim swLengthCalloutVariable As CalloutLengthVariable
            Dim swAngleCalloutVariable As CalloutAngleVariable
            Dim swStringCalloutVariable As CalloutStringVariable

            ' Each callout variable adds a segment to both texts. A tolerance/dimension variable
            ' first in the list sets toladded. A later one is preceded by "¬". Any other variable
            ' is preceded by "<NUL>".
            For Index2 = 0 To UBound(swHoleCalloutVariable)
                Dim toladded As Boolean = False
                swCalloutVariable = swHoleCalloutVariable(Index2)
                VarType = swCalloutVariable.Type
                VariableType = swCalloutVariable.VariableType
                If InStr(swCalloutVariable.VariableName, "TOLERANCE") = 1 And InStr(swCalloutVariable.VariableName, "DIMENSION") > 1 Then
                    If Index2 = 0 Then
                        toladded = True
                    Else
                        TolText = TolText + "¬"
                        TolText2 = TolText2 + "¬"
                    End If
                Else
                    TolText = TolText + "<NUL>"
                    TolText2 = TolText2 + "<NUL>"
                End If
                ' String variables (type 3) get no "name:" label.
                If Not VarType = 3 Then
                    TolText = TolText + swCalloutVariable.UserReadableVariableName + ":"
                End If

                Select Case VarType
                    Case 1

                        swCalloutLengthVariable = swCalloutVariable
                        ' The length is multiplied by 1000, from SolidWorks' meters to the mm unit
                        ' set on the item.
                        TolText = TolText + Replace(swCalloutLengthVariable.Length * 1000, s_Dcu, s_DCd)
                        If toladded Then
                            Dim textofseason As String = ""
                            dimvalue = swCalloutLengthVariable.Length * 1000
                            ' Only when the first variable is a tolerance variable does
                            ' GetToleranceText write into the nominal, tolerances and fits used at
                            ' the end. Otherwise they stay 0 and empty.
                            GetToleranceText(swCalloutVariable, False, UnitType, FitAccuracy, DimItemX, dimvalue, textofseason, lowertol, uppertol, ShaftFit, HoleFit, Fit)
                            ' An empty tolerance text is replaced by a placeholder, so each
                            ' variable still leaves a marked segment in TolText2.
                            If textofseason = "" Then textofseason = "<TOL+-CALLOUT>"
                            TolText2 = TolText2 + textofseason
                        Else
                            Dim textofseason As String = ""
                            Dim dimval As Double = 0.0
                            Dim unitofval As Double = 0.0
                            Dim nameoft As String = ""
                            Dim TypeName As String = ""
                            Dim Designation As String = ""
                            ' The tolerance outputs go into throwaway locals here, so the values
                            ' used at the end are not overwritten.
                            GetToleranceText(swCalloutVariable, False, UnitType, FitAccuracy, DimItemX, swCalloutLengthVariable.Length * 1000, textofseason, dimval, unitofval, nameoft, TypeName, Designation)
                            If textofseason = "" Then textofseason = "<TOL+-CALLOUT>"
                            TolText2 = TolText2 + textofseason
                        End If
                    Case 2
                        swCalloutAngleVariable = swCalloutVariable
                        ' The angle is shown in degrees, but GetToleranceText below receives the
                        ' raw Angle value.
                        TolText = TolText + Replace((swCalloutAngleVariable.Angle * 180 / PI) & Chr(176), s_Dcu, s_DCd)
                        Dim textofseason As String = ""
                        Dim dimval As Double = 0.0
                        Dim unitofval As Double = 0.0
                        Dim nameoft As String = ""
                        Dim TypeName As String = ""
                        Dim Designation As String = ""
                        ' The tolerance outputs go into throwaway locals, so only TolText2 is
                        ' changed.
                        GetToleranceText(swCalloutVariable, True, UnitType, FitAccuracy, DimItemX, swCalloutAngleVariable.Angle, textofseason, dimval, unitofval, nameoft, TypeName, Designation)
                        If textofseason = "" Then textofseason = "<TOL+-CALLOUT>"
                        TolText2 = TolText2 + textofseason
                    Case 3
                        swCalloutStringVariable = swCalloutVariable
                        TolText = TolText + swCalloutStringVariable.String
                        ' String variables have no tolerance and always get the placeholder.
                        TolText2 = TolText2 + "<TOL+-CALLOUT>"
                End Select

            Next Index2

        End If


        ' The derived values use the same nominal and tolerances for both paths. For example, a
        ' nominal of 10 with upper 0.1 and lower -0.05 gives a mid of 10.025, a min of 9.95 and a
        ' max of 10.1.
        DimItemX.MinTol = lowertol
        DimItemX.MaxTol = uppertol
        ' Each number is first turned into text with the current culture, then s_Dcu is swapped
        ' for s_DCd.
        DimItemX.DimMidVal = Replace(dimvalue + (uppertol + lowertol) / 2, s_Dcu, s_DCd)
        DimItemX.DimAbsMin = Replace(dimvalue + lowertol, s_Dcu, s_DCd)
        DimItemX.DimAbsMax = Replace(dimvalue + uppertol, s_Dcu, s_DCd)
        DimItemX.HoleFit = HoleFit
        DimItemX.ShaftFit = ShaftFit
        DimItemX.Fit = Fit
        DimItemX.DimNom = Replace(dimvalue, s_Dcu, s_DCd)
        DimItemX.Text = TolText
        DimItemX.TolText = TolText2
        DimItemX.Tol2Text = ""

        ' Runs last, so the template sees every field set above.
        ApplyFormatTemplate(sheetname, viewname, DimItemX)
    End Sub 'GetTolInfo


    Public Shared Function GetPosForSF(ByRef swSF As SFSymbol, _
                                               ByVal psalign As Integer, _
                                               ByVal scale As Double, _
                                               ByVal balloontype As BALLOONTYPE, _
                                               ByVal bRotate As Boolean, _
                                               ByVal offsetx As Double, _
                                               ByVal offsety As Double, _
                                               ByRef x As Double, _
                                               ByRef y As Double,
                                               ByRef z As Double,
                                               ByRef angle As Double) As Boolean

        Dim b As Boolean = False
        Dim LineContinueBegin As Boolean

        ' The outputs are zeroed first, so a Nothing symbol returns False with all four at 0.
        x = 0.0
        y = 0.0
        z = 0.0
        angle = 0.0

        Dim posx As Double, posy As Double

        If swSF IsNot Nothing Then
            ' The symbol's own angle is passed into CalculateSymbolPosition as the starting value
            ' of the ByRef angle.
            angle = swSF.GetAngle()

            ' This two-element buffer is filled by GetSFSymbolBounds and then passed on to
            ' CalculateSymbolPosition.
            Dim pointxy() As Double = {0.0, 0.0}


            GetSFSymbolBounds(swSF, pointxy, posx, posy)

            ' The leading False, the alignment, scale, balloon type and offsets turn the symbol
            ' bounds into the final x, y, z and angle.
            CalculateSymbolPosition(False, psalign, scale, balloontype, bRotate, pointxy, posx, posy, offsetx, offsety, x, y, z, angle)
            b = True
        End If

        Return b
    End Function


End Class
End Namespace
