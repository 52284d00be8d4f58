' Turns a SolidWorks dimension callout's tolerance settings into display text, numeric lower and
' upper limits and fit strings, and rewrites a CDimItem's three text fields from a tag template.
' GetToleranceText reads the callout limits once, converting them to degrees or thousandths of the
' API value, and then builds the text according to the tolerance type. When no tolerance is set
' and the option allows it, the value comes from the general tolerance tables instead.
' ApplyFormatTemplate is Shared and works only on the item passed to it. It splits the item's
' Format on '@' and fills each section with the item's values.
Imports System.Globalization
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports PWInspect.DraveTra.GeneralToleranceTables

Namespace PWInspect.Kernel
    Partial Public Class CProcessDocument

        ''' <summary>
        ''' Every ByRef output is reset first, so each early Return and a Nothing callout leave
        ''' empty strings and zero limits. dimType is only used for the general tolerance table
        ''' lookup.
        ''' </summary>
        Private Sub GetToleranceText(ByVal callout As CalloutVariable, ByVal isAngular As Boolean, ByVal angleUnit As swAngleUnit_e, ByVal decimals As Integer, ByRef dimItem As CDimItem, ByVal nominal As Double, ByRef tolText As String, ByRef minTol As Double, ByRef maxTol As Double, ByRef shaftFit As String, ByRef holeFit As String, ByRef fitText As String)
            tolText = ""
            minTol = 0.0#
            maxTol = 0.0#
            shaftFit = ""
            holeFit = ""
            fitText = ""
            If Not IsNothing(callout) Then
                Dim dimType As swDimensionType_e = GetCalloutDimensionType(CType(callout.VariableType, swCalloutVariable_e))
                Dim toleranceType As Integer = callout.ToleranceType
                Dim isZeroTol As Boolean = False
                ' For no, basic, MIN and MAX tolerances the callout limits are never read, and both
                ' limits stay zero.
                If toleranceType <> swTolType_e.swTolNONE And toleranceType <> swTolType_e.swTolBASIC And toleranceType <> swTolType_e.swTolMIN And toleranceType <> swTolType_e.swTolMAX Then
                    tolText = ""
                    minTol = callout.ToleranceMin
                    maxTol = callout.ToleranceMax
                    ' Angular limits come in radians and become degrees rounded to decimals, e.g.
                    ' 0.0087266 rad gives 0.50 with two decimals. Linear limits are scaled by
                    ' 1000, e.g. 0.00005 becomes 0.05.
                    If isAngular Then
                        minTol = Math.Round(((minTol * 180.0#) / 3.1415926535897931), decimals)
                        maxTol = Math.Round(((maxTol * 180.0#) / 3.1415926535897931), decimals)
                    Else
                        minTol = minTol * 1000.0#
                        maxTol = maxTol * 1000.0#
                    End If
                Else
                    minTol = 0.0#
                    maxTol = 0.0#
                End If
                ' Each branch sets tolText; the numeric limits computed above are kept unless a
                ' branch overwrites them.
                Select Case toleranceType
                    Case swTolType_e.swTolNONE
                        tolText = ""
                        ' With the general-tolerance option off, an untoleranced dimension keeps
                        ' empty text and zero limits.
                        If Not CBool(CurrentOptions().OptUseGenTol) Then
                            Return
                        End If
                        Try
                            ' The table returns a single value as text, and it is applied
                            ' symmetrically as plus and minus that value.
                            tolText = Me.GeneralTolTables.gettolvalue(CurrentOptions().OptTableonly, dimItem, Nothing, CInt(dimType), nominal)
                            If Not String.IsNullOrEmpty(tolText) Then
                                ' Only degrees, degrees-minutes and degrees-minutes-seconds are
                                ' parsed; any other angle unit keeps the raw table text without
                                ' the " (" prefix, and both limits stay zero.
                                If isAngular Then
                                    If angleUnit = swAngleUnit_e.swDEGREES Then
                                        Dim valueText As String = tolText
                                        ' The converted text has commas turned into dots before it
                                        ' is parsed with InvariantCulture, so "0,5" gives maxTol
                                        ' 0.5 and minTol -0.5 whatever the table's separator.
                                        valueText = ConvertAngleToDecimal(tolText)
                                        valueText = valueText.Replace(",", ".")
                                        maxTol = Convert.ToDouble(valueText, CultureInfo.InvariantCulture)
                                        minTol = -maxTol
                                        ' The display text gets a leading " (", and its commas are
                                        ' replaced by s_DCd.
                                        tolText = " (" & tolText
                                        tolText = Replace(tolText, ",", Me.s_DCd)
                                    Else
                                        If angleUnit = swAngleUnit_e.swDEG_MIN Or angleUnit = swAngleUnit_e.swDEG_MIN_SEC Then
                                            Dim degText As String = tolText
                                            degText = ConvertAngleToDecimal(tolText)
                                            degText = degText.Replace(",", ".")
                                            maxTol = Convert.ToDouble(degText, CultureInfo.InvariantCulture)
                                            minTol = -maxTol
                                            tolText = " (" & tolText
                                            tolText = Replace(tolText, ",", Me.s_DCd)
                                        End If
                                    End If
                                Else
                                    ' Linear table values are parsed with InvariantCulture
                                    ' directly, e.g. "0.1" gives limits -0.1 and 0.1.
                                    maxTol = Convert.ToDouble(tolText, CultureInfo.InvariantCulture)
                                    minTol = -maxTol
                                    tolText = " (" & tolText
                                    tolText = Replace(tolText, ",", Me.s_DCd)
                                End If
                            End If
                            Return
                        Catch ex As FormatException
                            maxTol = 0.0#
                            minTol = 0.0#
                            tolText = " (" & tolText & ") Format Exception"
                            tolText = Replace(tolText, ",", Me.s_DCd)
                            Return
                        Catch ex As OverflowException
                            maxTol = 0.0#
                            minTol = 0.0#
                            tolText = " (" & tolText & ") OverFlow Exception"
                            tolText = Replace(tolText, ",", Me.s_DCd)
                        End Try
                    Case swTolType_e.swTolBASIC
                        tolText = ""
                    ' Bilateral text uses the converted limits from above; each s_Dcu in the
                    ' result is then replaced by s_DCd.
                    Case swTolType_e.swTolBILAT
                        If isAngular Then
                            tolText = "+" & minTol.ToString & "/" & maxTol.ToString & ")"
                        Else
                            tolText = "+" & minTol.ToString & ") +/-" & maxTol.ToString
                        End If
                        tolText = Replace(tolText, Me.s_Dcu, Me.s_DCd)
                    ' The text shows absolute limits rather than deviations: nominal 10 with
                    ' limits -0.05 and 0.1 gives 9.95 and 10.1, formatted by CStr in the current
                    ' culture.
                    Case swTolType_e.swTolLIMIT
                        If isAngular Then
                            tolText = CStr(nominal + minTol) & Chr(34) & CStr(nominal + maxTol) & ")"
                        Else
                            tolText = CStr(nominal + minTol) & ",/," & CStr(nominal + maxTol)
                        End If
                        tolText = Replace(tolText, Me.s_Dcu, Me.s_DCd)
                    ' Only the upper limit is used; the lower limit is forced to its negative, so
                    ' a max of 0.02 yields -0.02 whatever ToleranceMin holds.
                    Case swTolType_e.swTolSYMMETRIC
                        If isAngular Then
                            minTol = -maxTol
                            tolText = " (" & CStr(maxTol) & ")"
                        Else
                            minTol = -maxTol
                            tolText = " (" & CStr(maxTol)
                        End If
                        tolText = Replace(tolText, Me.s_Dcu, Me.s_DCd)
                    ' MIN and MAX produce only a label; their limits stay zero because they were
                    ' never read above.
                    Case swTolType_e.swTolMIN
                        tolText = " (MIN)"
                    Case swTolType_e.swTolMAX
                        tolText = " (MAX)"
                    ' Hole and shaft fits are trimmed and joined with ",/,", e.g. "H7" and "g6"
                    ' give "H7,/,g6". Trim removes only spaces, so an empty shaft fit leaves
                    ' "H7,/,".
                    Case swTolType_e.swTolMETRIC
                        fitText = ""
                        holeFit = Trim(callout.HoleFit)
                        shaftFit = Trim(callout.ShaftFit)
                        fitText = Trim(holeFit & ",/," & shaftFit)
                        ' Both converted limits below 0.00001 count as zero, and only the fit text
                        ' is shown; otherwise the limits are appended after another ",/,".
                        If (Math.Abs(maxTol) < 0.00001) And (Math.Abs(minTol) < 0.00001) Then
                            isZeroTol = True
                        End If
                        If Not isZeroTol Then
                            If isAngular Then
                                tolText = fitText & ",/," & CStr(minTol) & Chr(34) & CStr(maxTol) & ")"
                            Else
                                tolText = fitText & ",/," & CStr(minTol) & ",/," & CStr(maxTol)
                            End If
                        Else
                            tolText = fitText
                        End If
                        tolText = Replace(tolText, Me.s_Dcu, Me.s_DCd)
                    ' Same logic as the METRIC branch; a change to one branch must be mirrored in
                    ' the other to keep the two fit types consistent.
                    Case swTolType_e.swTolFIT
                        fitText = ""
                        holeFit = Trim(callout.HoleFit)
                        shaftFit = Trim(callout.ShaftFit)
                        fitText = Trim(holeFit & ",/," & shaftFit)
                        If (Math.Abs(maxTol) < 0.00001) And (Math.Abs(minTol) < 0.00001) Then
                            isZeroTol = True
                        End If
                        If Not isZeroTol Then
                            If isAngular Then
                                tolText = fitText & ",/," & CStr(minTol) & Chr(34) & CStr(maxTol) & ")"
                            Else
                                tolText = fitText & ",/," & CStr(minTol) & ",/," & CStr(maxTol)
                            End If
                        Else
                            tolText = fitText
                        End If
                        tolText = Replace(tolText, Me.s_Dcu, Me.s_DCd)
                    ' Unknown types give empty text, but the limits read from the callout above
                    ' are kept.
                    Case Else
                        tolText = ""
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Format holds three '@'-separated sections that become Text, TolText and Tol2Text. The
        ''' original texts are captured first so that tags in later sections still see the values
        ''' from before the template ran.
        ''' </summary>
        Private Shared Function ApplyFormatTemplate(ByVal signTol1 As String, ByVal signTol2 As String, ByRef dimItem As CDimItem) As Boolean
            Dim result As Boolean = True

            Dim originalText As String = dimItem.Text
            Dim originalTolText As String = dimItem.TolText
            Dim originalTol2Text As String = dimItem.Tol2Text
            ' A Format without '@' gets one appended, so the split yields two parts and the length
            ' check skips all rewriting. The item's texts are unchanged, but the extra '@' stays
            ' on the item's Format.
            If dimItem.Format.IndexOf("@") < 0 Then
                dimItem.Format = dimItem.Format & "@"
            End If

            Dim parts As String() = dimItem.Format.Split("@"c)
            ' Exactly two '@' are required; one '@', or three or more, leaves the three texts
            ' untouched.
            If Not IsNothing(parts) AndAlso parts.Length = 3 Then
                Dim textFormat As String = parts(0)
                Dim tolFormat As String = parts(1)
                Dim tol2Format As String = parts(2)
                If Not String.IsNullOrEmpty(textFormat) Then
                    ' Each Replace is case-insensitive and replaces every occurrence. Numeric
                    ' values use ToString with the current culture.
                    textFormat = Replace(textFormat, "<denominal>", originalText, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<dname>", dimItem.Name, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<dnom>", dimItem.DimNom.ToString, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<dmidval>", dimItem.DimMidVal.ToString, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<depmintol>", dimItem.MinTol.ToString, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<depmaxtol>", dimItem.MaxTol.ToString, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<deptabsmin>", dimItem.DimAbsMin.ToString, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<deptabsmax>", dimItem.DimAbsMax.ToString, 1, -1, vbTextCompare)
                    ' TolText has not been rewritten yet at this point, so this still inserts the
                    ' original tolerance text.
                    textFormat = Replace(textFormat, "<deptoltext>", dimItem.TolText, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<deptfit>", dimItem.Fit.ToString, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<deptholefit>", dimItem.HoleFit, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<deptshaftfit>", dimItem.ShaftFit, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<depgentoldesc>", dimItem.GenTolDesc, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<depgentolclassdesc>", dimItem.GenTolClassDesc, 1, -1, vbTextCompare)
                    ' Square brackets are written through tags because a literal angle-bracketed
                    ' fragment would be removed by the cleanup below.
                    textFormat = Replace(textFormat, "<ob>", "[", 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<cb>", "]", 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<signtol1>", signTol1, 1, -1, vbTextCompare)
                    textFormat = Replace(textFormat, "<signtol2>", signTol2, 1, -1, vbTextCompare)
                    ' After the known tags are filled, any remaining <...> text is removed lazily,
                    ' so "<dnom> <x>mm" with a nominal of 10 becomes "10 mm". Angle-bracketed text
                    ' inside substituted values is stripped as well.
                    textFormat = If(textFormat IsNot Nothing, System.Text.RegularExpressions.Regex.Replace(textFormat, "<(.|\n)+?>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase), "")
                    dimItem.Text = textFormat
                Else
                    ' An empty section clears the corresponding text instead of keeping the old
                    ' value.
                    dimItem.Text = ""
                End If
                If Not String.IsNullOrEmpty(tolFormat) Then
                    tolFormat = Replace(tolFormat, "<denominal>", originalText, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<dname>", dimItem.Name, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<dnom>", dimItem.DimNom.ToString, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<dmidval>", dimItem.DimMidVal.ToString, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<depmintol>", dimItem.MinTol.ToString, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<depmaxtol>", dimItem.MaxTol.ToString, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<deptabsmin>", dimItem.DimAbsMin.ToString, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<deptabsmax>", dimItem.DimAbsMax.ToString, 1, -1, vbTextCompare)
                    ' dimItem.TolText is overwritten just below, so the captured original is used
                    ' here.
                    tolFormat = Replace(tolFormat, "<deptoltext>", originalTolText, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<deptfit>", dimItem.Fit.ToString, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<deptholefit>", dimItem.HoleFit, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<deptshaftfit>", dimItem.ShaftFit, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<depgentoldesc>", dimItem.GenTolDesc, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<depgentolclassdesc>", dimItem.GenTolClassDesc, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<ob>", "[", 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<cb>", "]", 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<signtol1>", signTol1, 1, -1, vbTextCompare)
                    tolFormat = Replace(tolFormat, "<signtol2>", signTol2, 1, -1, vbTextCompare)
                    tolFormat = If(tolFormat IsNot Nothing, System.Text.RegularExpressions.Regex.Replace(tolFormat, "<(.|\n)+?>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase), String.Empty)
                    ' <deptoltext> in this section inserted the original TolText.
                    dimItem.TolText = tolFormat
                Else
                    dimItem.TolText = ""
                End If
                If Not String.IsNullOrEmpty(tol2Format) Then
                    tol2Format = Replace(tol2Format, "<denominal>", originalText, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<dname>", dimItem.Name, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<dnom>", dimItem.DimNom.ToString, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<dmidval>", dimItem.DimMidVal.ToString, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<depmintol>", dimItem.MinTol.ToString, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<depmaxtol>", dimItem.MaxTol.ToString, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<deptabsmin>", dimItem.DimAbsMin.ToString, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<deptabsmax>", dimItem.DimAbsMax.ToString, 1, -1, vbTextCompare)
                    ' The third section refers to its own original Tol2Text, not to TolText.
                    tol2Format = Replace(tol2Format, "<deptoltext>", originalTol2Text, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<deptfit>", dimItem.Fit.ToString, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<deptholefit>", dimItem.HoleFit, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<deptshaftfit>", dimItem.ShaftFit, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<depgentoldesc>", dimItem.GenTolDesc, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<depgentolclassdesc>", dimItem.GenTolClassDesc, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<ob>", "[", 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<cb>", "]", 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<signtol1>", signTol1, 1, -1, vbTextCompare)
                    tol2Format = Replace(tol2Format, "<signtol2>", signTol2, 1, -1, vbTextCompare)
                    tol2Format = If(tol2Format IsNot Nothing, System.Text.RegularExpressions.Regex.Replace(tol2Format, "<(.|\n)+?>", "", System.Text.RegularExpressions.RegexOptions.IgnoreCase), String.Empty)
                    dimItem.Tol2Text = tol2Format
                Else
                    dimItem.Tol2Text = ""
                End If
            End If
            ' Nothing changes result, so the function returns True on every path, including when
            ' the template is skipped.
            Return result
        End Function
    End Class
End Namespace
