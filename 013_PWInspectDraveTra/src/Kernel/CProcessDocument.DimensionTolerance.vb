' Reads tolerance data from SolidWorks display dimensions and turns it into display text plus
' numeric lower and upper deviations, also recognising thread callouts and mapping hole-callout
' variables to a dimension kind. In GetDimensionTolerance, the tolerance type picks the path:
' deviations are read and converted first, then the text is built for that type. Untoleranced
' dimensions can take a value from the general tolerance tables when CurrentOptions enables it.
' Angular table values pass through ConvertAngleToDecimal to get a numeric bound.
' GetThreadCalloutText is Shared and works on its own from the annotation's attached entities.
Option Explicit On

Imports System.Text
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports PWInspect.DraveTra.GeneralToleranceTables

Namespace PWInspect.Kernel
Partial Public Class CProcessDocument


#Region " Private Methods"


#Region " "

    ''' <summary>
    ''' Checks if this is a thread note on the model, then extracts the thread text.
    ''' </summary>
    ''' <param name="swApp">         The solidwork application.</param>
    ''' <param name="objDimension">  The sldworks dimension.</param>
    ''' <param name="strCallOutText">[Out] The strCallOutText .</param>
    ''' <returns></returns>
    Private Shared Function GetThreadCalloutText(ByVal swApp As SldWorks, ByVal objDimension As DisplayDimension, ByRef strCallOutText As String) As Boolean
        ' Cleared first so that every False exit, including the Catch, leaves an empty callout
        ' text.
        strCallOutText = ""

        If IsNothing(objDimension) Then Return False

        Try
            Dim swAnn As Annotation = objDimension.GetAnnotation
            If IsNothing(swAnn) Then Return False
            If swAnn.IsDangling Then Return False
            ' Only one or two attached entities are accepted as a thread note.
            Dim cout As Integer = swAnn.GetAttachedEntityCount3

            'If not one or 2 return false
            If cout < 1 Or cout > 2 Then Return False

            Dim swDispData As DisplayData = swAnn.GetDisplayData
            'If no display data then return false
            If swDispData.GetTextCount = 0 Then Return False
            Dim strText As String = swDispData.GetTextAtIndex(0)

            Dim Types As Object = swAnn.GetAttachedEntityTypes
            Dim Ent As Object = swAnn.GetAttachedEntities3

            'Check if dimension is attached to a thread entity
            If IsNothing(Types) Or IsNothing(Ent) Then Return False

            If cout = 1 Then
                If Types(0) <> swSelectType_e.swSelCTHREADS Then Return False
            Else
                'If types are not threads then return false
                If Types(0) <> swSelectType_e.swSelCTHREADS Then Return False
                If Types(1) <> swSelectType_e.swSelCTHREADS Then Return False

                ' With two attachments, both must be the same thread; any IsSame result other than
                ' 1 rejects the dimension.
                If Not swApp.IsSame(Ent(0), Ent(1)) = 1 Then Return False
            End If
            Dim swThread As CThread = CType(Ent(0), CThread)
            If IsNothing(swThread) Then Return False

            'If the text is a plain number then return false

            Dim pTemp As Double = 0
            ' Text that parses as a number under the current culture, such as "10", is an ordinary
            ' dimension value and is rejected; "M6x1.0" does not parse and is kept.
            If Double.TryParse(strText, pTemp) Then Return False

            strCallOutText = strText


        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Turns angle text into decimal degrees using the current culture, so the caller replaces ","
    ''' with "." afterwards. For example "1°30'" gives 1 + 30/60 = 1.5, and "0°20-5'" gives 20/3600
    ''' + 5/60.
    ''' </summary>
    Private Function ConvertAngleToDecimal(ByVal sInput As String) As String

        Dim sOutput As String = ""
        Dim values
        Dim sText As String = sInput
        Dim dDegrees As Double
        Dim dMinutes As Double
        Dim dSeconds As Double
        ' A one-element String array is needed to use the String.Split overload that splits on a
        ' string.
        Dim vOutput4(0) As String

        'Integer part
        values = sInput.Split("°"c)
        ' Only the text before the first degree sign is read as degrees. Without a degree sign,
        ' degrees stay 0. For example "1°" gives "1". The text after that sign is read on, so
        ' "0°30'" gives "0.5".
        If Not (values Is Nothing) Then
            If Not values(0) = sInput Then
                dDegrees = CDbl(CStr(values(0).Replace("°", "")))
                sText = sInput.Substring(CStr(values(0)).Length + 1)
            End If
        End If

        ' Fractions
        vOutput4(0) = "-"
        ' Text before a "-" is read as seconds and removed together with the "-", so the minutes
        ' step below sees only what follows.
        values = sText.Split(vOutput4, StringSplitOptions.None)

        If Not (values Is Nothing) Then
            If Not values(0) = sText Then
                dSeconds = CDbl(CStr(values(0).Replace("-", ""))) / 3600
                sText = sText.Substring(CStr(values(0)).Length + 1)
            End If
        End If

        ' Text before the first apostrophe is read as minutes; when there is no apostrophe,
        ' minutes stay 0.
        values = sText.Split("'"c)
        If Not (values Is Nothing) Then
            If Not values(0) = sText Then
                dMinutes = CDbl(CStr(values(0).Replace("''", ""))) / 60
                sText = sText.Replace(CStr(values(0)), "")
            End If
        End If

        ' CStr formats with the current culture, so a comma decimal separator can appear here.
        sOutput = CStr(dDegrees + dMinutes + dSeconds)

		Return sOutput

    End Function

    Private Sub GetDimensionTolerance(ByVal swdim As DisplayDimension, ByVal ischok As Boolean, ByVal aUnit As swAngleUnit_e, ByVal prec As Integer, ByRef dimitem As CDimItem, _
										  ByVal rNom As Double, ByRef szTol As String, ByRef minval As Double, ByRef maxval As Double, _
									ByRef MatingFeature As String, ByRef MatingFit As String, ByRef sized_MatingFit As String, ByRef isattribute As Boolean)


		' Every output is reset before the Nothing check, so callers get empty text and zero
		' bounds when no dimension is passed.
		isattribute = False
		szTol = ""
		minval = 0
		maxval = 0
		MatingFeature = ""
		MatingFit = ""
		sized_MatingFit = ""

		If IsNothing(swdim) Then Return

		' Only the first dimension value returned by GetDimension2(0) is used for the tolerance.
		Dim DimT As DimensionTolerance = swdim.GetDimension2(0).Tolerance
		Dim ttype As swTolType_e = CType(DimT.Type, swTolType_e)
		Dim matchoriges As Boolean = False


		' The NONE, BASIC, MIN and MAX types carry no deviations here. All other types read them
		' and convert them: angles (ischok) go from radians to degrees rounded to prec, so
		' 0.0017453 rad with prec 2 gives 0.1. Lengths go from metres to millimetres, so 0.00005
		' gives 0.05.
		Select Case ttype
			Case swTolType_e.swTolNONE, swTolType_e.swTolBASIC, swTolType_e.swTolMIN, swTolType_e.swTolMAX
				minval = 0.0
				maxval = 0.0
			Case Else
				szTol = ""
				minval = DimT.GetMinValue
				maxval = DimT.GetMaxValue

				If ischok Then
					minval = Math.Round(minval * 180.0 / Math.PI, prec)
					maxval = Math.Round(maxval * 180.0 / Math.PI, prec)

				Else
					minval = minval * 1000
					maxval = maxval * 1000
				End If
		End Select

		Select Case ttype
			Case swTolType_e.swTolNONE
				szTol = ""

				' The general table is only consulted when the option is set; otherwise an
				' untoleranced dimension keeps empty text and zero bounds.
				If CBool(CurrentOptions().OptUseGenTol) = True Then

					Try
						szTol = GeneralTolTables.gettolvalue(CBool(CurrentOptions().OptTableonly), dimitem, swdim, swdim.Type2, rNom)
						'Replace for the metric table
						If Not String.IsNullOrEmpty(szTol) Then
							' For angle units other than degrees, deg-min or deg-min-sec, the raw
							' table text is kept and both bounds stay 0.
							If ischok Then
								If aUnit = swAngleUnit_e.swDEGREES Then
									Dim strMaxValue As String
									strMaxValue = szTol
									strMaxValue = ConvertAngleToDecimal(szTol)
									strMaxValue = strMaxValue.Replace(",", ".")

									' Example: table text "0°30'" becomes "0.5", so maxval is 0.5,
									' minval is -0.5 and szTol is "±0°30'".
									maxval = Convert.ToDouble(strMaxValue, Globalization.CultureInfo.InvariantCulture)
									minval = -maxval
									szTol = ChrW(177) & szTol

									szTol = Replace(szTol, ".", s_DCd, 1, -1)

								ElseIf aUnit = swAngleUnit_e.swDEG_MIN Or aUnit = swAngleUnit_e.swDEG_MIN_SEC Then
									Dim strMaxValue As String
									strMaxValue = szTol
									strMaxValue = ConvertAngleToDecimal(szTol)
									strMaxValue = strMaxValue.Replace(",", ".")

									maxval = Convert.ToDouble(strMaxValue, Globalization.CultureInfo.InvariantCulture)
									minval = -maxval
									szTol = ChrW(177) & szTol

									szTol = Replace(szTol, ".", s_DCd, 1, -1)

								End If

							Else
								' Linear table text is parsed invariantly, e.g. "0.1" gives bounds
								' ±0.1 and text "±0.1"; a FormatException or OverflowException
								' here lands in the handlers below.
								maxval = System.Convert.ToDouble(szTol, System.Globalization.CultureInfo.InvariantCulture)

								minval = -maxval
								szTol = ChrW(177) & szTol


								szTol = Replace(szTol, ".", s_DCd, 1, -1)

							End If

						End If


					Catch winFormatException As System.FormatException

						' When the table text cannot be converted, it is still shown with a marker
						' appended, but both bounds are zero.
						maxval = 0
						minval = 0
						szTol = ChrW(177) & szTol & " " & chrNon_convertible_toleran

						szTol = Replace(szTol, ".", s_DCd, 1, -1)


					Catch winOverFlowException As System.OverflowException

						maxval = 0
						minval = 0
						szTol = ChrW(177) & szTol & " " & chrNon_convertible_toleran2

						szTol = Replace(szTol, ".", s_DCd, 1, -1)
					End Try

				End If

			Case swTolType_e.swTolBASIC
				' A basic dimension gets no tolerance text and is flagged through isattribute
				' instead.
				isattribute = True
				szTol = ""
			Case swTolType_e.swTolBILAT
				If ischok Then
					' Shows the converted deviations directly: min -0.05 and max 0.1 give "BSc
					' -0.05 - 0.1" (ToString uses the current culture).
					szTol = "BSc " & minval.ToString & " - " & maxval.ToString & m_Degree
				Else
					szTol = "BSc " & minval.ToString & " - " & maxval.ToString
				End If

				' Explicit tolerance types replace s_Dcu, while the general-table branch
				' replaces ".".
				szTol = Replace(szTol, s_Dcu, s_DCd, 1, -1)
			Case swTolType_e.swTolLIMIT
				If ischok Then
					' Limits are absolute values: rNom 10 with deviations -0.1 and 0.2 gives "9.9
					' / 10.2"; angular limits use " - " and a degree suffix.
					szTol = CStr(rNom + minval) & " - " & CStr(rNom + maxval) & m_Degree
				Else
					szTol = CStr(rNom + minval) & " / " & CStr(rNom + maxval)
				End If

				szTol = Replace(szTol, s_Dcu, s_DCd, 1, -1)
			Case swTolType_e.swTolSYMMETRIC
				If ischok Then
					' The lower bound is forced to the negative upper deviation, whatever lower
					' value the dimension reported.
					minval = -maxval
					szTol = ChrW(177) & CStr(maxval) & m_Degree
				Else
					minval = -maxval
					szTol = ChrW(177) & CStr(maxval)
				End If
				szTol = Replace(szTol, s_Dcu, s_DCd, 1, -1)
			' These two types only set fixed text; both bounds remain 0 from the first Select.
			Case swTolType_e.swTolMIN
				szTol = chrReference
			Case swTolType_e.swTolMAX
				szTol = chrMinimum
			Case swTolType_e.swTolFIT
                sized_MatingFit = ""
                MatingFit = Trim(DimT.GetHoleFitValue())
                MatingFeature = Trim(DimT.GetShaftFitValue())
                ' Trim drops a trailing separator space when a fit value is empty: hole "H7" with
                ' no shaft value gives "H7 /".
                sized_MatingFit = Trim(MatingFit & " / " & MatingFeature)


                ' Deviations both within 1e-5 count as zero, and then only the fit designation is
                ' shown; matchoriges starts False on every call.
                If (Math.Abs(maxval) < 0.00001) And (Math.Abs(minval) < 0.00001) Then
                    matchoriges = True
                End If


                If matchoriges = False Then
                    If ischok Then
                        szTol = sized_MatingFit & " / " & CStr(minval) & " - " & CStr(maxval) & m_Degree

                    Else
                        szTol = sized_MatingFit & " / " & CStr(minval) & " / " & CStr(maxval)
                    End If

                Else
                    szTol = sized_MatingFit
                End If
                szTol = Replace(szTol, s_Dcu, s_DCd, 1, -1)
            Case swTolType_e.swTolFITWITHTOL
                sized_MatingFit = ""
                MatingFit = Trim(DimT.GetHoleFitValue())
                MatingFeature = Trim(DimT.GetShaftFitValue())

                sized_MatingFit = Trim(MatingFit & " / " & MatingFeature)

                ' Same rule as the plain fit type: near-zero deviations leave only the fit
                ' designation.
                If (Math.Abs(maxval) < 0.00001) And (Math.Abs(minval) < 0.00001) Then
                    matchoriges = True
                End If

                If matchoriges = False Then
                    If ischok Then
                        szTol = sized_MatingFit & " / " & CStr(minval) & " - " & CStr(maxval) & m_Degree

                    Else
                        szTol = sized_MatingFit & " / " & CStr(minval) & " / " & CStr(maxval)
                    End If

                Else
                    szTol = sized_MatingFit
                End If
                szTol = Replace(szTol, s_Dcu, s_DCd, 1, -1)

            ' Other tolerance types get empty text, but minval and maxval keep the converted
            ' values from the first Select.
            Case Else
                szTol = ""
        End Select
    End Sub
	''' <summary>
	''' Maps a hole-callout variable to the kind of dimension it measures. Listed diameters map to
	''' diameter and listed angles to angular; every other variable, such as depths, falls through
	''' to linear.
	''' </summary>
	Private Function GetCalloutDimensionType(ByVal swcalloutvar As swCalloutVariable_e) As swDimensionType_e
		Dim result As swDimensionType_e
		Select Case swcalloutvar
			Case swCalloutVariable_e.swCalloutVariable_Counterbore_Diameter, swCalloutVariable_e.swCalloutVariable_Counterdrill_Diameter, swCalloutVariable_e.swCalloutVariable_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Diameter, swCalloutVariable_e.swCalloutVariable_Far_Side_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Hole_Diameter, swCalloutVariable_e.swCalloutVariable_Major_Diameter, swCalloutVariable_e.swCalloutVariable_Middle_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Minor_Diameter, swCalloutVariable_e.swCalloutVariable_Near_Side_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_Thread_Diameter, swCalloutVariable_e.swCalloutVariable_Thru_Hole_Diameter, swCalloutVariable_e.swCalloutVariable_Thru_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_Thread_Diameter_Only, swCalloutVariable_e.swCalloutVariable_AH_Counterbore_Diameter, swCalloutVariable_e.swCalloutVariable_AH_Countersink_Diameter, swCalloutVariable_e.swCalloutVariable_AH_StraightThread_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_AH_StraightThread_Major_Diameter, swCalloutVariable_e.swCalloutVariable_AH_TaperedThread_Tap_Drill_Diameter, swCalloutVariable_e.swCalloutVariable_AH_TaperedThread_Major_Diameter, swCalloutVariable_e.swCalloutVariable_AH_Straight_Diameter
				result = swDimensionType_e.swDiameterDimension
			Case swCalloutVariable_e.swCalloutVariable_Counterdrill_Angle, swCalloutVariable_e.swCalloutVariable_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Drill_Angle, swCalloutVariable_e.swCalloutVariable_Far_Side_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Middle_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Near_Side_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_Thread_Angle, swCalloutVariable_e.swCalloutVariable_AH_Countersink_Angle, swCalloutVariable_e.swCalloutVariable_AH_DrillPoint_Angle
				result = swDimensionType_e.swAngularDimension
			Case Else
				result = swDimensionType_e.swLinearDimension
		End Select
		Return result
	End Function
#End Region
End Class
End Namespace
