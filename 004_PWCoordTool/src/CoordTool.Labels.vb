Imports System.IO
Imports SolidWorks.Interop.sldworks

Imports System.Text
Imports System.Text.RegularExpressions
Imports DraveTraLibrary.Lib

Partial Public Class CoordTool

    ''' <summary>
    ''' Returns the rows of the devices section, each split on ";". The table comes from an embedded
    ''' OLE object when a matching attachment exists, otherwise from dataFileName on disk.
    ''' originName and fileContent are only set when the corresponding data is found.
    ''' </summary>
    Private Function ReadAttachmentRows(ByVal dataFileName As String, ByRef fileContent As String) As List(Of String())
        ' read data table from PW-Coord meta-file
        Dim aoNewrows As New List(Of String())
        Dim oxOleObjects As Object
        Dim oOleObject As SwOLEObject
        Dim sEmbeddedOcmName As String = String.Empty
        Dim bOcmIsEmbedded As Boolean = False

        Dim axAttachedFiles As Object
        Dim axAttachedFiles2 As Object = Nothing
        If ctModelDoc.Extension.GetAttachmentCount > 0 Then
            axAttachedFiles = ctModelDoc.Extension.GetAttachments(axAttachedFiles2)
            For attachedIndex As Integer = 0 To UBound(axAttachedFiles)
                ' Only the file names are compared, ignoring case. A match with either the model's
                ' meta file or the temp file counts as embedded.
                If Path.GetFileName(axAttachedFiles(attachedIndex).ToString.ToLower).Equals(Path.GetFileName(ctPathstring(ctModelDoc)).ToLower) Or Path.GetFileName(axAttachedFiles(attachedIndex).ToString.ToLower).Equals(Path.GetFileName(ctPathstringTemp).ToLower) Then
                    bOcmIsEmbedded = True
                    sEmbeddedOcmName = axAttachedFiles(attachedIndex).ToString()
                End If
            Next
            axAttachedFiles = Nothing
            axAttachedFiles2 = Nothing
        End If
        oOleObject = Nothing
        If bOcmIsEmbedded Then
            oxOleObjects = ctModelDoc.Extension.GetOLEObjects(swOleObjectOptions_e.swOleObjectOptions_GetAll)
            If oxOleObjects IsNot Nothing Then
                Dim oleIterator As SwOLEObject = Nothing
                ' The loop does not stop at the first hit, so the last OLE object whose buffer
                ' matches the pattern is used. An object that throws is skipped.
                For oleIterator_Index As Integer = 0 To UBound(oxOleObjects)
                    oleIterator = oxOleObjects(oleIterator_Index)
                    Try
                        Dim cTotalBufferLength As Integer = oleIterator.BufferSize
                        Dim Buffer As Byte() = DirectCast(oleIterator.Buffer, Byte())
                        ' Encoding.Default is the system ANSI code page, so the buffer must have
                        ' been written in that code page for the markers to match.
                        Dim str As String = Encoding.[Default].GetString(Buffer) ' nachtraeglich eingefuegt am 18.08.2016
                        Dim Expression As New Regex(cLocalUserPathTemp & Path.GetPathRoot(Path.GetTempPath).ToString.Replace("\", "\\") & "\.*\.ocm")
                        Dim c = Expression.Matches(str).Count
                        If c > 0 Then
                            oOleObject = oleIterator
                        End If
                        Buffer = Nothing
                    Catch ex As Exception
                    End Try
                Next
                oleIterator = Nothing
            End If
            oxOleObjects = Nothing
        End If

        If Not oOleObject Is Nothing Then
            Dim cTotalBufferLength As Integer = oOleObject.BufferSize
            Dim Buffer As Byte() = DirectCast(oOleObject.Buffer, Byte())
            Dim str As String = Encoding.[Default].GetString(Buffer) ' nachtraeglich eingefuegt am 18.08.2016
            Dim sHEADER_START As String = "**START_HEADER**"
            Dim sHEADER_END As String = vbCrLf
            ' Without the start marker, an empty list is returned and fileContent keeps its
            ' incoming value.
            If str.IndexOf(sHEADER_START) < 0 Then
                Return aoNewrows
            End If
            ' The content is cut at the last CRLF, so text after the final line break is never
            ' parsed.
            Dim sOcmContent As String = str.Substring(str.IndexOf(sHEADER_START), str.LastIndexOf(sHEADER_END) - str.IndexOf(sHEADER_START))
            fileContent = sOcmContent
            Dim sTrenner() As String = Nothing
            Dim iSection As Integer = 0
            ' Header-Informationen auf Vorhandensein prüfen
            For Each sMetaInfoRow As String In sOcmContent.Split(New String() {sHEADER_END}, StringSplitOptions.RemoveEmptyEntries)
                ' The section number is only raised below, after the row is handled, so the marker
                ' rows themselves are never parsed as data.
                If Not sMetaInfoRow.Contains(sHEADER_START) And Not sMetaInfoRow.Contains(sHEADER_DEVICES) Then
                    If iSection = 1 Then
                        sTrenner = sMetaInfoRow.Split(CChar("="))
                        ' Only the part between the first and second "=" is taken as the name. An
                        ' empty value leaves originName unchanged.
                        If sTrenner(0).Contains("REFERENCE_ORIGIN_NAME") And sTrenner(1) <> String.Empty Then
                            originName = sTrenner(1)
                        End If
                    End If
                    ' check coordinate system data and add fitting information
                    If iSection = 2 Then
                        sTrenner = sMetaInfoRow.Split(CChar(";"))
                        ' Rows are stored as split. The label builder reads x, y and z from
                        ' indices 1 to 3, the dimension from 4, the type from 5 and the coordinate
                        ' system name from 6.
                        aoNewrows.Add(sTrenner)
                    End If
                End If
                If sMetaInfoRow.Contains(sHEADER_START) Then iSection = 1
                If sMetaInfoRow.Contains(sHEADER_DEVICES) Then iSection = 2
            Next
            Buffer = Nothing
            oOleObject = Nothing
        Else
            'get meta.ocm
            If File.Exists(dataFileName) Then
                Try
                    ' fileContent comes from the model's meta file where there is one (else from
                    ' dataFileName), while the points are read from dataFileName.
                    fileContent = File.ReadAllText(If(File.Exists(ctPathstring(ctModelDoc)), ctPathstring(ctModelDoc), dataFileName))
                    Using fReadPoints As New FileStream(dataFileName, FileMode.Open)
                    Using sReadPoints As New StreamReader(fReadPoints)
                    Dim Zeile = ""
                    Dim sTrenner() As String = Nothing
                    Dim iSection As Integer = 0
                    ' Header-Informationen auf Vorhandensein prüfen
                    While sReadPoints.Peek <> -1
                        Zeile = sReadPoints.ReadLine()
                        If Not Zeile.Contains("**START_HEADER**") And Not Zeile.Contains(sHEADER_DEVICES) Then
                            If iSection = 1 Then
                                sTrenner = Zeile.Split(CChar("="))
                                If sTrenner(0).Contains("REFERENCE_ORIGIN_NAME") Then
                                    originName = sTrenner(1)
                                End If
                            End If
                            ' check coordinate system data and add fitting information
                            If iSection = 2 Then
                                sTrenner = Zeile.Split(CChar(";"))
                                aoNewrows.Add(sTrenner)
                            End If
                        End If
                        If Zeile.Contains("**START_HEADER**") Then iSection = 1
                        If Zeile.Contains(sHEADER_DEVICES) Then iSection = 2
                    End While
                    sReadPoints.Close()
                    fReadPoints.Close()
                    End Using
                    End Using
                    Try
                        ' The meta file is deleted once it has been read. If the delete fails, it
                        ' is ignored and the rows are still returned.
                        File.Delete(ctPathstring(ctModelDoc))
                    Catch ex As Exception

                    End Try
                Catch ex As Exception
                    ' On a read failure the user gets the message, cancellation is flagged, and
                    ' any rows read so far are still returned.
                    _solidWorksApp.SendMsgToUser(ex.Message)
                    _cancelRequested = True
                End Try
            End If
        End If
        Return aoNewrows
    End Function
    ' redundanter Code, laeuft aber fehlerfrei !
    Private Function BuildLabelFromRow(ByVal value() As String, ByVal valueNumber As Integer, Optional ByVal step_ As Integer = 1) As String

        Dim ModelDoc As ModelDoc2 = _solidWorksApp.ActiveDoc
        Dim axCurValues(2) As Double
        ' value(4) is converted even when step_ is not 1, so a non-numeric dimension throws in
        ' both branches.
        Dim value_ As Double = CDbl(value(4))
        Dim sFormatString As String
        ' swap internal representation, by adding/multipluing or Subst./Div. constants   
        If step_ = 1 Then
            Dim sUserPreferenceValue = ModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
            ' Math.Round uses banker's rounding, so 0.125 rounded to 2 digits gives 0.12. A digit
            ' count outside 0 to 15 throws.
            axCurValues(0) = Math.Round(CDbl(value(1)), sUserPreferenceValue)
            axCurValues(1) = Math.Round(CDbl(value(2)), sUserPreferenceValue)
            axCurValues(2) = Math.Round(CDbl(value(3)), sUserPreferenceValue)
            value_ = Math.Round(CDbl(value(4)), sUserPreferenceValue)
        Else
            axCurValues(0) = CDbl(value(1))
            axCurValues(1) = CDbl(value(2))
            axCurValues(2) = CDbl(value(3))
        End If

        ' Get format
        sFormatString = Settings.sFormat
        ' At the moment we respect just lower cases
        sFormatString = sFormatString.ToLower
        ' Replace tokens if exist by their values
        sFormatString = Replace(sFormatString, cX_COORDINATE, CSeparator(axCurValues(0)), 1, -1, 0)
        ' Each Replace scans the output of the previous one. If an inserted value contains a later
        ' token, that token gets replaced too, so the order of these lines matters.
        sFormatString = Replace(sFormatString, cY_COORDINATE, CSeparator(axCurValues(1)), 1, -1, 0)
        sFormatString = Replace(sFormatString, cZ_COORDINATE, CSeparator(axCurValues(2)), 1, -1, 0)
        ' Replace TILDE sign by Vbcrlf
        sFormatString = Replace(sFormatString, "~", vbCrLf, 1, -1, 0)
        ' Replace main number by optional format (number,letter,rome number)        
        sFormatString = Replace(sFormatString, cMAIN_NUMBER, FormatNumber(valueNumber, Settings.eNumberFormat), 1, -1, 0)
        ' Replace main number as number in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_NUMERIC, FormatNumber(valueNumber, NumberFormats_e.NUMBER), 1, -1, 0)
        ' Replace main number as rome number in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_ROME, FormatNumber(valueNumber, NumberFormats_e.ROME), 1, -1, 0)
        ' Replace main number as letter in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_LETTER, FormatNumber(valueNumber, NumberFormats_e.LETTER), 1, -1, 0)
        ' Replace specified text by type-string
        sFormatString = Replace(sFormatString, cENTITY_TYPE, value(5), 1, -1, 0)
        ' replace coordinate system name
        sFormatString = Replace(sFormatString, cCOORDSYS_NAME, value(6), 1, -1, 0)
        ' Replace DIM by dim-value
        If value_ <> 0.0 Then sFormatString = Replace(sFormatString, cDIM, CSeparator(CStr(value_)), 1, -1, 0) Else sFormatString = Replace(sFormatString, cDIM, "", 1, -1, 0)
        ' The dimension is tested after rounding, so a depth that rounds to 0 removes the token
        ' instead of printing 0.
        BuildLabelFromRow = sFormatString

    End Function

    Private Function BuildPartLabel(ByVal point As PartCoordInfo, ByVal valueNumber As Integer, Optional ByVal step_ As Integer = 1) As String

        Dim ModelDoc As ModelDoc2 = _solidWorksApp.ActiveDoc
        Dim axCurValues(2) As Double
        Dim value_ As Double = point.Depth
        Dim sFormatString As String
        ' swap internal representation, by adding/multipluing or Subst./Div. constants   
        If step_ = 1 Then
            ' muss erst auf den Userpref. Int. Value gerundet werden, da ansonsten bei z.B. da abweichend // maximaler Wert ist 4 db.            
            Dim sUserPreferenceValue = ModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
            ' Rounding happens before formatting so the label shows the same number of decimals as
            ' the document preference.
            axCurValues(0) = Math.Round(point.X, sUserPreferenceValue)
            axCurValues(1) = Math.Round(point.Y, sUserPreferenceValue)
            axCurValues(2) = Math.Round(point.Z, sUserPreferenceValue)
            ' Only when step_ is 1 is the depth rounded. Otherwise it is printed unrounded.
            value_ = Math.Round(point.Depth, sUserPreferenceValue)
        Else
            axCurValues(0) = point.X
            axCurValues(1) = point.Y
            axCurValues(2) = point.Z
        End If
        ' Get format
        sFormatString = Settings.sFormat
        ' At the moment we respect just lower cases
        sFormatString = sFormatString.ToLower
        ' Replace tokens if exist by their values
        sFormatString = Replace(sFormatString, cX_COORDINATE, CSeparator(axCurValues(0)), 1, -1, 0)
        sFormatString = Replace(sFormatString, cY_COORDINATE, CSeparator(axCurValues(1)), 1, -1, 0)
        sFormatString = Replace(sFormatString, cZ_COORDINATE, CSeparator(axCurValues(2)), 1, -1, 0)
        ' Replace TILDE sign by Vbcrlf
        sFormatString = Replace(sFormatString, "~", vbCrLf, 1, -1, 0)
        ' Replace main number by optional format (number,letter,rome number)        
        sFormatString = Replace(sFormatString, cMAIN_NUMBER, FormatNumber(valueNumber, Settings.eNumberFormat), 1, -1, 0)
        ' Replace main number as number in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_NUMERIC, FormatNumber(valueNumber, NumberFormats_e.NUMBER), 1, -1, 0)
        ' Replace main number as rome number in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_ROME, FormatNumber(valueNumber, NumberFormats_e.ROME), 1, -1, 0)
        ' Replace main number as letter in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_LETTER, FormatNumber(valueNumber, NumberFormats_e.LETTER), 1, -1, 0)
        ' Replace specified text by type-string
        sFormatString = Replace(sFormatString, cENTITY_TYPE, point.oEntityInfo.sType, 1, -1, 0)
        ' replace coordinate system name
        sFormatString = Replace(sFormatString, cCOORDSYS_NAME, point.sCoordSysName, 1, -1, 0)
        ' Replace DIM by dim-value
        If value_ <> 0.0 Then sFormatString = Replace(sFormatString, cDIM, CSeparator(CStr(value_)), 1, -1, 0) Else sFormatString = Replace(sFormatString, cDIM, "", 1, -1, 0)
        BuildPartLabel = sFormatString

    End Function

    ''' <summary>
    ''' The shown number is value times Settings.iStepSize, and the numberStep argument is
    ''' overwritten. For example, 3 with a step size of 5 gives 15, "O" or "XV". The product can
    ''' overflow Integer and throw.
    ''' </summary>
    Public Function FormatNumber(ByVal value As Integer, ByVal numberFormat As NumberFormats_e, Optional ByVal numberStep As Integer = 1) As String
        numberStep = Settings.iStepSize 'OPTISTEP 24.05.2016
        Select Case numberFormat
            Case NumberFormats_e.NUMBER
                FormatNumber = value * numberStep
            Case NumberFormats_e.LETTER
                Return IntToLetter(value * numberStep)
            Case NumberFormats_e.ROME
                Return IntToRome(value * numberStep)
            Case Else
                Return value * numberStep
        End Select

    End Function

    ''' <summary>
    ''' Bijective base 26: 1 gives A, 26 gives Z, 27 gives AA, 52 gives AZ and 703 gives AAA. Zero
    ''' or a negative value gives an empty string.
    ''' </summary>
    Public Function IntToLetter(ByVal value As Integer) As String
        Dim temp = value
        Dim letter = ""
        While (temp > 0)
            Dim remainder As Integer = (temp - 1) Mod 26
            letter = Convert.ToChar(65 + remainder) + letter
            ' temp - remainder is always 26 times q plus 1, so dividing by 26 and applying CInt
            ' rounds down to q.
            temp = CInt((temp - remainder) / 26)
        End While
        IntToLetter = letter
    End Function

    Public Function IntToRome(ByVal value As Integer) As String
        ' Zero and negative numbers give an empty string, so a label with number 0 shows nothing
        ' for the Roman token.
        If value < 1 Or value >= Integer.MaxValue Then
            Return ""
        End If
        Dim romanNumberString As String = ""
        ' There is no upper limit for thousands: 4000 gives MMMM. For 1994 the steps produce M,
        ' CM, XC, IV, giving MCMXCIV.
        While (value >= 1000)
            value -= 1000
            romanNumberString += "M"
        End While
        If value >= 900 Then
            value -= 900
            romanNumberString += "CM"
        End If
        ' After the 900 step fewer than 900 remain, so this loop and the other five-based loops
        ' run at most once.
        While (value >= 500)
            value -= 500
            romanNumberString += "D"
        End While
        If value >= 400 Then
            value -= 400
            romanNumberString += "CD"
        End If
        While (value >= 100)
            value -= 100
            romanNumberString += "C"
        End While
        If value >= 90 Then
            value -= 90
            romanNumberString += "XC"
        End If
        While (value >= 50)
            value -= 50
            romanNumberString += "L"
        End While
        If value >= 40 Then
            value -= 40
            romanNumberString += "XL"
        End If
        While (value >= 10)
            value -= 10
            romanNumberString += "X"
        End While
        If value >= 9 Then
            value -= 9
            romanNumberString += "IX"
        End If
        While (value >= 5)
            value -= 5
            romanNumberString += "V"
        End While
        If value >= 4 Then
            value -= 4
            romanNumberString += "IV"
        End If
        While (value >= 1)
            value -= 1
            romanNumberString += "I"
        End While
        Return romanNumberString
    End Function
    ''' <summary>
    ''' Builds the label the same way as BuildPartLabel, using assembly point data. The same
    ''' replacement order and rounding rules apply.
    ''' </summary>
    Private Function BuildAssemblyLabel(ByVal point As AssemblyCoordInfo, ByVal valueNumber As Integer, Optional ByVal step_ As Integer = 1) As String

        Dim ModelDoc As ModelDoc2 = _solidWorksApp.ActiveDoc
        Dim axCurValues(2) As Double
        Dim value As Double = point.Depth
        Dim sFormatString As String
        ' swap internal representation, by adding/multipluing or Subst./Div. constants   
        If step_ = 1 Then
            ' muss erst auf den Userpref. Int. Value gerundet werden, da ansonsten bei z.B. da abweichend // maximaler Wert ist 4 db.            
            Dim sUserPreferenceValue = ModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)
            axCurValues(0) = Math.Round(point.X, sUserPreferenceValue)
            axCurValues(1) = Math.Round(point.Y, sUserPreferenceValue)
            axCurValues(2) = Math.Round(point.Z, sUserPreferenceValue)
            value = Math.Round(point.Depth, sUserPreferenceValue)
        Else
            axCurValues(0) = point.X
            axCurValues(1) = point.Y
            axCurValues(2) = point.Z
        End If
        ' Get format
        sFormatString = Settings.sFormat
        ' At the moment we respect just lower cases
        sFormatString = sFormatString.ToLower
        ' Replace tokens if exist by their values
        sFormatString = Replace(sFormatString, cX_COORDINATE, CSeparator(axCurValues(0)), 1, -1, 0)
        sFormatString = Replace(sFormatString, cY_COORDINATE, CSeparator(axCurValues(1)), 1, -1, 0)
        sFormatString = Replace(sFormatString, cZ_COORDINATE, CSeparator(axCurValues(2)), 1, -1, 0)
        ' Replace TILDE sign by Vbcrlf
        sFormatString = Replace(sFormatString, "~", vbCrLf, 1, -1, 0)
        ' Replace main number by optional format (number,letter,rome number)        
        sFormatString = Replace(sFormatString, cMAIN_NUMBER, FormatNumber(valueNumber, Settings.eNumberFormat), 1, -1, 0)
        ' Replace main number as number in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_NUMERIC, FormatNumber(valueNumber, NumberFormats_e.NUMBER), 1, -1, 0)
        ' Replace main number as rome number in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_ROME, FormatNumber(valueNumber, NumberFormats_e.ROME), 1, -1, 0)
        ' Replace main number as letter in any case
        sFormatString = Replace(sFormatString, cMAIN_NUMBER_LETTER, FormatNumber(valueNumber, NumberFormats_e.LETTER), 1, -1, 0)
        ' Replace specified text by type-string
        sFormatString = Replace(sFormatString, cENTITY_TYPE, point.oEntityInfo.sType, 1, -1, 0)
        ' replace coordinate system name
        sFormatString = Replace(sFormatString, cCOORDSYS_NAME, point.sCoordSysName, 1, -1, 0)
        ' Replace DIM by dim-value
        If value <> 0.0 Then
            ' The dimension is inserted only when it is non-zero after rounding. Otherwise the
            ' token is removed.
            sFormatString = Replace(sFormatString, cDIM, CSeparator(CStr(value)), 1, -1, 0)
        Else
            sFormatString = Replace(sFormatString, cDIM, "", 1, -1, 0)
        End If
        BuildAssemblyLabel = sFormatString

    End Function

End Class
