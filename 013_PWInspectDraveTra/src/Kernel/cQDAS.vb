' Builds a line-based text export of inspection characteristics, with one block per referenced
' model, and writes it to a single file. ExportData first counts the matching CItem entries across
' all models through writeData_Column1 and writes that total as a header line. For each document
' it then writes the non-empty evaluated properties, followed by one block per characteristic, and
' picks the writer by the item's runtime type. Both passes select items through
' writeData_Column3_getExportdatasByModel, so the header total equals the number of items walked
' later. ExportData writes nothing until both data references are set by the four-argument
' constructor or Init.
Imports PWInspect.DraveTra.GeneralToleranceTables
Imports PWInspect.DraveTra.InspectionKernel
Imports System.IO
Imports System.Text.RegularExpressions

Namespace PWInspect.Kernel
Public Class cQDAS

    '-----------------------------------------------------------------------------------------------
    'QDAS
    '-----------------------------------------------------------------------------------------------

    Public Enum KeyID_e
        ''' <summary>
        ''' Key groups passed as the first argument of Zeile; the shown code uses only
        ''' Werteformate_Messwerte and Merkmalsdaten from this enum.
        ''' </summary>
        Werteformate_Messwerte = 0
        Teiledaten = 1
        Merkmalsdaten = 2
        Prüfplandaten = 3
        Verwaltungsdaten = 4
        Strukturinformationen = 5
        QRK = 8
        SonstigeDaten = 9
    End Enum

    Public Const DateiBeschreibungEXT As String = "dfd"
    Public Const DateiWerteEXT As String = "dfx"
    Public Const DateiGemeinsamEXT As String = "dfq"

    Private pTemplateFilename As String
    Private pExportFolder As String

#Region "ExportData"
    Private pExportData As CColumnData
    Private pRefDocumentData As CReferencedDocumentData
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Leaves both data references Nothing, so ExportData returns without writing until Init
    ''' supplies them.
    ''' </summary>
    Public Sub New(TemplateFilename As String, ExportFolder As String)
        pTemplateFilename = String.Empty
        pExportFolder = String.Empty
        pExportData = Nothing
        pRefDocumentData = Nothing

        pTemplateFilename = TemplateFilename
        pExportFolder = ExportFolder
    End Sub

    ''' <summary>
    ''' Rejects a missing referenced-document object but accepts Nothing for the export data, in
    ''' which case ExportData still writes nothing.
    ''' </summary>
    Public Sub New(TemplateFilename As String, ExportFolder As String, oRefDocumentData As CReferencedDocumentData, oExportData As CColumnData)
        pTemplateFilename = String.Empty
        pExportFolder = String.Empty
        pExportData = Nothing
        pRefDocumentData = Nothing

        If (IsNothing(oRefDocumentData)) Then
            Throw New Exception("No referenced document class available")
        End If

        pTemplateFilename = TemplateFilename
        pExportFolder = ExportFolder

        pRefDocumentData = oRefDocumentData
        pExportData = oExportData
    End Sub
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Replaces both references, so the same template file name and folder can be reused for
    ''' another export.
    ''' </summary>
    Public Sub Init(oRefDocumentData As CReferencedDocumentData, oExportData As CColumnData)
        If (IsNothing(oRefDocumentData)) Then
            Throw New Exception("No referenced document class available")
        End If

        pRefDocumentData = oRefDocumentData
        pExportData = oExportData
    End Sub
#End Region

#Region "Validation"
    ''' <summary>
    ''' Returns True with an empty message when no referenced-document data is set. Otherwise it
    ''' stops at the first document that lacks a non-empty evaluated Thickness, then
    ''' ManufacturVariant, so at most one problem is reported per call.
    ''' </summary>
    Public Function ValidateRefDocData(ByRef err_msg As String) As Boolean
        err_msg = ""
        If (IsNothing(pRefDocumentData)) Then
            Return True
        End If

        For Each oDocumentData In pRefDocumentData.DocumentData
            If (oDocumentData.PropertyData.Where(Function(x) x.key = CReferencedDocumentData.CPropertyData.KEY_THICKNESS AndAlso Not String.IsNullOrEmpty(x.PropertyValueEvaluated)).Count = 0) Then
                err_msg = "The 'Thickness' value is missing in part " & Path.GetFileName(oDocumentData.PathName) & ". Please check the custom properties of the model." & vbNewLine
                Return False
            End If
            If (oDocumentData.PropertyData.Where(Function(x) x.key = CReferencedDocumentData.CPropertyData.KEY_MANUFACTURVARIANT AndAlso Not String.IsNullOrEmpty(x.PropertyValueEvaluated)).Count = 0) Then
                err_msg = "The 'ManufacturVariant' value is missing in part " & Path.GetFileName(oDocumentData.PathName) & ". Please check the custom properties of the model." & vbNewLine
                Return False
            End If
        Next
        Return True
    End Function
#End Region

#Region "Export"
    ''' <summary>
    ''' Returns silently when either data reference is Nothing. Lines are collected in output order,
    ''' and empty strings become blank lines that separate the header, each model and each
    ''' characteristic.
    ''' </summary>
    Public Sub ExportData()
        If (IsNothing(pRefDocumentData) OrElse IsNothing(pExportData)) Then
            Return
        End If

        Dim exp_data As New List(Of String) 'ASCII File
        Dim data_records As Integer

        'data_record 0
        data_records = writeData_Column1()

        'data_record 100
        writeData_Column2(data_records, exp_data)
        exp_data.Add("")

        ' The model name is the file-name part of the document path, and an item is exported under
        ' this model only when its ModelName equals that string exactly.
        For Each oDocumentData In pRefDocumentData.DocumentData
            Dim exp_model_name = Path.GetFileName(oDocumentData.PathName)

            Dim arrDimItems As New List(Of Object)
            Dim arrPos As New List(Of Integer)

            'Exportdaten für die einzelnen Modelle holen
            writeData_Column3_getExportdatasByModel(exp_model_name, arrDimItems, arrPos)

            'data_record 1
            writeData_Column3_SubPart1(oDocumentData, exp_data)
            exp_data.Add("")

            If (arrDimItems.Count > 0) Then
                ' The character position is the 1-based index i + 1 within this model's list and
                ' counts every item, including types that write nothing; for example, an OLE item
                ' followed by a dimension gives the dimension position 2. pos is the rank read
                ' from PosCol.
                For i As Integer = 0 To arrDimItems.Count - 1
                    Dim dimItem As Object = arrDimItems(i)
                    Dim pos As Integer = arrPos(i)

                    ' Branches are tested in order, so an item that matches an earlier check never
                    ' reaches the CDimItem branch; items caught by the empty branches write no
                    ' lines but still get the blank line below.
                    If (TypeOf dimItem Is COLEItem OrElse TypeOf dimItem Is CHTItem) Then

                    ElseIf (TypeOf dimItem Is CTextItem) Then
                        'data_record 2
                        writeData_Column3_SubPart2_1(i + 1, pos, CType(dimItem, CTextItem), exp_data)


                    ElseIf (TypeOf dimItem Is CBlockItem OrElse
                            TypeOf dimItem Is CDatumItem OrElse
                            TypeOf dimItem Is cDatumTargetItem OrElse
                            TypeOf dimItem Is cWeldItem OrElse
                            TypeOf dimItem Is CGTOLItem OrElse
                            TypeOf dimItem Is CSFItem) Then

                    ElseIf (TypeOf dimItem Is Global.PWInspect.DraveTra.GeneralToleranceTables.CDimItem) Then
                        'data_record 2
                        writeData_Column3_SubPart2_1(i + 1, pos, CType(dimItem, Global.PWInspect.DraveTra.GeneralToleranceTables.CDimItem), exp_data)
                    End If

                    exp_data.Add("")
                Next
            Else
                ' A model with no characteristics gets a single group-0, key-999 line with value
                ' "0" in place of characteristic blocks.
                exp_data.Add(New Zeile(KeyID_e.Werteformate_Messwerte, 999, "0").Text)
                exp_data.Add("")
            End If

            exp_data.Add("")
        Next

        'Write only data records
        Dim fn As String = pExportFolder & "\" & pTemplateFilename
        ' The file is opened only after the whole list is built, so an exception while building
        ' the lines leaves any existing file untouched.
        writeAsciiFile(fn, exp_data)
    End Sub

#Region "Private methods"
    ''' <summary>
    ''' Walks the same per-model selection as ExportData but only sums the counts; for example,
    ''' models with 3 and 0 matching items give 3. Items of types that later write no lines are
    ''' counted too.
    ''' </summary>
    Private Function writeData_Column1() As Integer
        'Gesamtanzahl der Merkmale berechnen
        Dim data_records As Integer = 0
        For Each oDocumentData In pRefDocumentData.DocumentData
            Dim exp_model_name = Path.GetFileName(oDocumentData.PathName)
            Dim arrDimItems As New List(Of Object)
            Dim arrPos As New List(Of Integer)

            'Exportdaten für die einzelnen Modelle holen
            writeData_Column3_getExportdatasByModel(exp_model_name, arrDimItems, arrPos)
            data_records += arrDimItems.Count
        Next
        Return data_records
    End Function

    ''' <summary>
    ''' Encoding.Default is the system ANSI code page, and lines end in CRLF. Any exception is
    ''' passed on to the caller, so a file that was not written does not go unnoticed.
    ''' </summary>
    Private Sub writeAsciiFile(fn As String, list_file As List(Of String))
        Try
            ' The False argument overwrites an existing file instead of appending to it.
            Using sw As New System.IO.StreamWriter(fn, False, Text.Encoding.Default)
                sw.NewLine = vbNewLine
                For Each s In list_file
                    sw.WriteLine(s)
                Next
                sw.Close()
            End Using
        Catch
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Appends to the caller's lists without clearing them. arr_pos stays index-aligned with
    ''' arr_dimItems because both grow together, and PosCol is read at the same index as
    ''' ObjectDataCol; entries that are not CItem are ignored.
    ''' </summary>
    Private Sub writeData_Column3_getExportdatasByModel(exp_model_name As String, arr_dimItems As List(Of Object), arr_pos As List(Of Integer))
        'Alle Merkmale mit korrektem Modelnamen und Rangnummern holen
        If (Not IsNothing(pExportData)) Then
            For i_col_data As Integer = 0 To pExportData.ObjectDataCol.Count - 1
                Dim col_data As Object = pExportData.ObjectDataCol(i_col_data)

                If (TypeOf (col_data) Is CItem) Then
                    Dim oDimItem As CItem = CType(col_data, CItem)

                    If (oDimItem.ModelName = exp_model_name) Then
                        arr_dimItems.Add(col_data)
                        arr_pos.Add(pExportData.PosCol(i_col_data))
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub writeData_Column2(data_records As Integer, list As List(Of String))
        ' The header line uses group 0, key 100, and carries the total characteristic count from
        ' writeData_Column1.
        list.Add(New Zeile(KeyID_e.Werteformate_Messwerte, 100, data_records.ToString).Text)
    End Sub

    ''' <summary>
    ''' Writes one line per property with a non-empty evaluated value, keyed by the property's own
    ''' key, in PropertyData order.
    ''' </summary>
    Private Sub writeData_Column3_SubPart1(oDocumentData As CReferencedDocumentData.CDocumentData, list As List(Of String))
        For Each oPropertyData In oDocumentData.PropertyData
            If (Not String.IsNullOrEmpty(oPropertyData.PropertyValueEvaluated)) Then
                list.Add(New Zeile(oPropertyData.key, oPropertyData.PropertyValueEvaluated).Text)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Line breaks in the text become " - ", and decimal points in the numeric fields become
    ''' commas. Key 101 carries the bare nominal and key 100 the nominal with a fit suffix; for
    ''' example, DimNom "12.5" with ShaftFit "h7" gives 101 "12,5" and 100 "12,5-h7".
    ''' </summary>
    Private Sub writeData_Column3_SubPart2_1(character_pos As Integer, pos As Integer, dimItem As Global.PWInspect.DraveTra.GeneralToleranceTables.CDimItem, list As List(Of String))
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 1, character_pos, pos.ToString).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 2, character_pos, dimItem.Text.Replace(vbNewLine, " - ")).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 9, character_pos, dimItem.K2009.ToString).Text)

        Dim NomName As String = dimItem.DimNom.Replace(".", ",")
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 101, character_pos, NomName).Text)
        ' A shaft fit takes precedence, and the hole fit is appended only when ShaftFit is empty.
        If (Not String.IsNullOrEmpty(dimItem.ShaftFit)) Then
            NomName &= "-" & dimItem.ShaftFit
        ElseIf (Not String.IsNullOrEmpty(dimItem.HoleFit)) Then
            NomName &= "-" & dimItem.HoleFit
        End If
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 100, character_pos, NomName).Text)

        If (Not String.IsNullOrEmpty(dimItem.ShaftFit)) Then
            ' The lazy first group takes the shortest prefix that is followed by digits, so "h7"
            ' splits into "h" and "7" and "js12" into "js" and "12". A fit with no digit does not
            ' match, and keys 103 and 104 are then skipped.
            Dim m As Match = Regex.Match(dimItem.ShaftFit, "(.+?)([0-9]+)")
            If (m.Success AndAlso m.Groups.Count = 3) Then
                list.Add(New Zeile(KeyID_e.Merkmalsdaten, 103, character_pos, m.Groups(1).Value).Text)
                list.Add(New Zeile(KeyID_e.Merkmalsdaten, 104, character_pos, m.Groups(2).Value).Text)
            End If
        End If
        ' This is checked independently of the shaft fit, so when both fits are set, two pairs of
        ' key 103 and 104 lines are written.
        If (Not String.IsNullOrEmpty(dimItem.HoleFit)) Then
            Dim m As Match = Regex.Match(dimItem.HoleFit, "(.+?)([0-9]+)")
            If (m.Success AndAlso m.Groups.Count = 3) Then
                list.Add(New Zeile(KeyID_e.Merkmalsdaten, 103, character_pos, m.Groups(1).Value).Text)
                list.Add(New Zeile(KeyID_e.Merkmalsdaten, 104, character_pos, m.Groups(2).Value).Text)
            End If
        End If

        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 110, character_pos, dimItem.DimAbsMin.Replace(".", ",")).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 111, character_pos, dimItem.DimAbsMax.Replace(".", ",")).Text)
        ' MinTol and MaxTol go through ToString, which follows the current culture, before the
        ' point is replaced.
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 112, character_pos, dimItem.MinTol.ToString.Replace(".", ",")).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 113, character_pos, dimItem.MaxTol.ToString.Replace(".", ",")).Text)

        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 142, character_pos, dimItem.Unit).Text)
    End Sub


    ''' <summary>
    ''' Text items write their K values and a fixed nominal of "0" under key 101, with no limits or
    ''' tolerances.
    ''' </summary>
    Private Sub writeData_Column3_SubPart2_1(character_pos As Integer, pos As Integer, textItem As CTextItem, list As List(Of String))
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 1, character_pos, pos.ToString).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 2, character_pos, textItem.Text.Replace(vbNewLine, " - ")).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 4, character_pos, textItem.K2004.ToString).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 5, character_pos, textItem.K2005.ToString).Text)
        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 9, character_pos, textItem.K2009.ToString).Text)

        list.Add(New Zeile(KeyID_e.Merkmalsdaten, 101, character_pos, "0").Text)
    End Sub

    Private Sub writeData_Column3_SubPart2_1(character_pos As Integer, pos As Integer, gtolItem As CGTOLItem, list As List(Of String))
        For Each oGTOLData As cGTOLData In gtolItem.GTOLData
            list.Add(New Zeile(KeyID_e.Merkmalsdaten, 1, character_pos, pos.ToString).Text)
            list.Add(New Zeile(KeyID_e.Merkmalsdaten, 2, character_pos, oGTOLData.Text & " : " & oGTOLData.TextExt).Text)
            list.Add(New Zeile(KeyID_e.Merkmalsdaten, 9, character_pos, oGTOLData.K2009.ToString).Text)
            list.Add("")
        Next
    End Sub
#End Region

#End Region

End Class
End Namespace
