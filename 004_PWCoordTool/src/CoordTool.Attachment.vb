' Keeps a semicolon-separated coordinate table attached to the active SolidWorks model document.
' AppendCoordData either builds a new table and attaches it, or continues the row numbering from
' the file already present and hands the rewritten file to RefreshAttachment. A new table is
' header lines plus one rounded row per point. RefreshAttachment finds the attachment whose file
' name matches Me(ctModelDoc) or ctPathstringTemp(), deletes it and re-inserts the file at the
' given path. WriteCoordFile rewrites a whole table from string rows, sorted by index when
' possible, then refreshes the attachment the same way.
Imports SolidWorks.Interop.sldworks
Imports System.IO
Imports System.Text

Partial Public Class CoordTool



    '這副程式的作用是把計算後的資料寫入坐標表範本中，因為這是坐標表是範本，所以每次寫入資料都要獨立寫一行
    Public Sub AppendCoordData(ByVal DataCol As ArrayList _
                           , ByVal pathstring As String)

        Dim attachmentname = String.Empty
        Dim bIsthere As Boolean = False

        ' Attachment names are compared by file name only and case-insensitively, so a table
        ' attached from any folder is found. When several attachments match, the last one in the
        ' list wins.
        If ctModelDoc.Extension.GetAttachmentCount > 0 Then
            Dim vNewNames As Object = Nothing
            Dim vNames As Object = ctModelDoc.Extension.GetAttachments(vNewNames)
            For i As Integer = 0 To UBound(vNames)

                If (Path.GetFileName(vNames(i).ToString().ToLower).Equals(Path.GetFileName(Me(ctModelDoc)).ToLower) _
                   Or Path.GetFileName(vNames(i).ToString().ToLower).Equals(Path.GetFileName(ctPathstringTemp()).ToLower)) Then

                    bIsthere = True
                    attachmentname = vNames(i).ToString()
                End If
            Next
            vNames = Nothing
            vNewNames = Nothing
        End If


        ' Without a matching attachment the table starts from scratch, numbering rows from 1.
        If bIsthere = False Then
            '如果未曾建立附件就寫入全部，並加入附件

            '開始資料寫入
            Dim strbldr As New StringBuilder

            '--先寫入標題行
            strbldr.AppendLine("**START_HEADER**")
            strbldr.AppendLine("REFERENCE_ORIGIN_NAME=" & selectedOriginName)
            strbldr.AppendLine(sHEADER_DEVICES)

            '--寫入資料
            Dim decpn As Integer = ctModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)     '目前小數位數
            ' Each row is index;X;Y;Z;Depth;entity type;coordinate system name. Values are rounded
            ' to the document's detailing digit count, so with 2 digits an X of 12.3456 is written
            ' as 12.35.
            For i As Integer = 0 To DataCol.Count - 1  '執行迴圈
                Dim index As Integer = i + 1
                Dim point As Object = DataCol(i)
                strbldr.AppendLine(CStr(index) & ";" & CStr(Math.Round(point.X, decpn)) & ";" & CStr(Math.Round(point.Y, decpn)) & ";" & CStr(Math.Round(point.Z, decpn)) _
                                   & ";" & CStr(Math.Round(point.Depth, decpn)) & ";" & point.oEntityInfo.sType & ";" & point.sCoordSysName)
            Next

            '--寫入文字檔
            '開始建立文字檔
            Call File.WriteAllText(pathstring, strbldr.ToString()) '建立紀錄文字檔
            ' The file written just above is inserted as an attachment, so the table is stored
            ' with the model document.
            ctModelDoc.Extension.InsertAttachment(pathstring, False)            'Insert data as file attachment

        Else
            '如果已建立附件則寫入新資料到附件文字檔最後一行

            'Insert data to text
            Dim strbldr As New StringBuilder
            Dim attachmentlist As New List(Of String())
            Dim attachmenthead As String = String.Empty
            ' Each returned row is a string array whose first element is the row index. The header
            ' text used for the rewrite is whatever attachmenthead holds after this call.
            attachmentlist = ReadAttachmentRows(pathstring, attachmenthead)

            ' With no existing rows there is no last index to continue from, so no rows are added
            ' to the builder.
            If attachmentlist.Count > 0 Then
                If Not selectedOriginName = String.Empty Then attachmenthead.Replace("#NAME:", "#NAME:" & selectedOriginName)

                strbldr.Append(attachmenthead)                  '標題行

                '--寫入資料
                Dim decpn As Integer = ctModelDoc.GetUserPreferenceIntegerValue(swUserPreferenceIntegerValue_e.swDetailingNoOfDigits)     '目前小數位數
                For i As Integer = 0 To DataCol.Count - 1  '執行迴圈

                    ' Numbering continues from the last stored row. If that row's index is 5 and
                    ' three points arrive, they get 6, 7 and 8.
                    Dim index As Integer = attachmentlist(attachmentlist.Count - 1)(0) + (i + 1)

                    Dim point As Object = DataCol(i)
                    strbldr.AppendLine(CStr(index) & ";" & CStr(Math.Round(point.X, decpn)) & ";" & CStr(Math.Round(point.Y, decpn)) & ";" & CStr(Math.Round(point.Z, decpn)) _
                                       & ";" & CStr(Math.Round(point.Depth, decpn)) & ";" & point.oEntityInfo.sType & ";" & point.sCoordSysName)
                Next
            End If

            '--寫入文字檔
            '開始建立文字檔
            Call File.WriteAllText(pathstring, strbldr.ToString()) '建立紀錄文字檔

            ' Replaces the model's attached copy with the file just written.
            Call RefreshAttachment(pathstring, False)       '更新Attachment檔案

            '更新完成後，檢核到記錄檔資料行若有非字串清空資料的則增加到註記資料中。


            Call attachmentlist.Clear()
            ' The rows are read again so that the note matching below works on the content just
            ' written.
            attachmentlist = ReadAttachmentRows(pathstring, attachmenthead)

            Dim noteInAttachment As New List(Of String())

            If attachmentlist.Count > 0 Then
                ' Go through the Notecol 
                For i As Integer = 1 To NoteCol.Count

                    If NoteCol.Count <> 0 Then
                        Dim s As Object = NoteCol(i)

                        For j As Integer = 0 To attachmentlist.Count - 1

                            If NoteCol(i)(0) = attachmentlist(j)(0) Then
                                'Write the note data from note list
                                Dim aryrw As String() = New String() {attachmentlist(j)(0), attachmentlist(j)(1), attachmentlist(j)(2), attachmentlist(j)(3),
                                                                      attachmentlist(j)(4), attachmentlist(j)(5), attachmentlist(j)(6)}
                                noteInAttachment.Add(aryrw)
                                ' Jumping past the inner loop after the first match means each
                                ' note contributes at most one row.
                                GoTo skiprecord
                            End If
                        Next

                    End If
skiprecord:
                Next
            End If

            ' Once the table is attached, the local text file is removed. If deletion fails, the
            ' user sees the message, _cancelRequested is set and the method stops.
            Try
                File.Delete(pathstring)
            Catch ex As Exception
                _solidWorksApp.SendMsgToUser(ex.Message)
                _cancelRequested = True
                Exit Sub

            End Try

        End If


    End Sub

    '更新模型中的坐標表附件
    Public Sub RefreshAttachment(ByVal pathstring As String, Optional ByVal bOnlyDelete As Boolean = False)

        Dim attachmentname As String = String.Empty
        Dim bIsthere As Boolean = False

        If ctModelDoc.Extension.GetAttachmentCount > 0 Then
            Dim vNewNames As Object = Nothing
            Dim vNames As Object = ctModelDoc.Extension.GetAttachments(vNewNames)
            For i As Integer = 0 To UBound(vNames)

                If (Path.GetFileName(vNames(i).ToString().ToLower).Equals(Path.GetFileName(Me(ctModelDoc)).ToLower) _
                   Or Path.GetFileName(vNames(i).ToString().ToLower).Equals(Path.GetFileName(ctPathstringTemp()).ToLower)) Then

                    bIsthere = True
                    attachmentname = vNames(i).ToString()
                End If
            Next
            vNames = Nothing
            vNewNames = Nothing
        End If

        ' The old attachment is deleted first, so the model keeps a single table instead of a
        ' duplicate.
        If bIsthere And attachmentname <> String.Empty Then
            ctModelDoc.Extension.DeleteAttachment(attachmentname)
            bIsthere = False
        End If

        ' After a deletion bIsthere is reset, so insertion depends only on bOnlyDelete. Passing
        ' True just removes the table.
        If Not bIsthere And Not bOnlyDelete Then
            ctModelDoc.Extension.InsertAttachment(pathstring, False)
        End If

    End Sub

    '這副程式先排序資料，再獨立寫入資料
    'Indexdata.point1,2,3,....,9,10...             DataColumn(0).point              point1
    '                             ,11,12,13,...,19,20...                              attachmentdatacollinsert
    Private Sub WriteCoordFile(ByVal pathname As String, ByVal attachmentdatacollinsert As List(Of String()))
        Dim strbld As New StringBuilder
        strbld.AppendLine("**START_HEADER**")
        strbld.AppendLine("REFERENCE_ORIGIN_NAME=" & selectedOriginName)
        strbld.AppendLine(sHEADER_DEVICES)

        ' Rows are sorted by index only when every first field is numeric, giving 1, 2, 10 rather
        ' than the text order 1, 10, 2. Otherwise the incoming order is kept.
        If Not attachmentdatacollinsert.Where(Function(x) Not IsNumeric(x(0))).Any() Then
            attachmentdatacollinsert = attachmentdatacollinsert.OrderBy(Function(x) CInt(x(0))).ToList
        End If

        For index As Integer = 0 To attachmentdatacollinsert.Count - 1
            ' Fields are converted implicitly from text, so a non-numeric index or coordinate
            ' raises a conversion exception here.
            Dim i As Integer = attachmentdatacollinsert(index)(0)
            Dim X As Double = attachmentdatacollinsert(index)(1)
            Dim Y As Double = attachmentdatacollinsert(index)(2)
            Dim Z As Double = attachmentdatacollinsert(index)(3)
            Dim auxx As Double = attachmentdatacollinsert(index)(4)
            Dim Gcode As String = attachmentdatacollinsert(index)(5)
            Dim Mcode As String = attachmentdatacollinsert(index)(6)
            ' Values are re-formatted with CStr, so the incoming text form is not kept: a stored
            ' "1.50" is written as 1.5.
            strbld.AppendLine(CStr(i) & ";" & CStr(X) & ";" & CStr(Y) & ";" & CStr(Z) & ";" & CStr(auxx) & ";" & Gcode & ";" & Mcode)
        Next

        ' The rewritten file then replaces the model's attached table through RefreshAttachment.
        Call File.WriteAllText(pathname, strbld.ToString)
        Call RefreshAttachment(pathname, False)
    End Sub

End Class
