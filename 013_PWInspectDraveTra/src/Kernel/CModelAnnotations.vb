' Gathers the annotations of one SolidWorks part or assembly into name-keyed dictionaries. For
' each one it builds an inspection data item through the owning process document, then ties it to
' a numbered balloon note, creating the balloon if none exists. Balloons are notes whose name is
' the prefix, the id, an underscore and the key of the annotation they mark, and whose text must
' parse to that same id. Balloons are read by CollectSymbolAnnotations and source annotations by
' CollectAnnotations. CompareSymbolsAndAnnotations links them and copies existing ids, SetIdValues
' numbers the rest, and InsertInspectionSymbols uses the positions stored by
' GetDataFromAnnotations together with those ids. RemoveInvalidAnnotationsFromDict then removes
' whatever is left without usable data or a matching balloon.
Option Strict Off
Option Explicit On

Imports SolidWorksTools
Imports SolidWorksTools.File
Imports SolidWorks.Interop.sldworks
Imports SolidWorks.Interop.swconst
Imports PWInspect.DraveTra.GeneralToleranceTables

#Region "CModelAnnotations"

Namespace PWInspect.Kernel
''' <summary>
''' Bound to one model document for its lifetime; the three dictionaries are the state shared by all
''' collection, matching and insertion steps, and every step reads or rewrites the CAnnoData objects
''' inside them rather than copies.
''' </summary>
Public Class CModelAnnotations

#Region "Consts"

    ''' <summary>
    ''' Marks an annotation as an inspection balloon; IsSymbolAnnotation tests it case-sensitively
    ''' at the start of the name so balloons are never collected as source annotations, and
    ''' AnalyzeAnnoId parses the id and reference name that follow it.
    ''' </summary>
    Public Const PWINSPECT_ANNOTATION_NAME_PREFIX As String = "PWInspect_"

#End Region

#Region "Member Variables"

    Private ReadOnly m_oProcessDoc As CProcessDocument = Nothing
    Private ReadOnly m_swApp As ISldWorks = Nothing
    Private ReadOnly m_modelDoc As ModelDoc2 = Nothing
    ''' <summary>
    ''' Decides in CollectAnnotations which extra collectors run, and in ProcessSelectedAnnotations
    ''' whether dimension full names are shortened by AdaptFullName.
    ''' </summary>
    Private ReadOnly m_swDocType As swDocumentTypes_e = swDocumentTypes_e.swDocNONE

    Private ReadOnly m_OptionsModel As COptionsModel = Nothing

    ''' <summary>
    ''' A value of -1 disables the limit in InsertInspectAnnotations; any value of zero or more caps
    ''' how many valid entries may carry a balloon, counted in dictionary order.
    ''' </summary>
    Private ReadOnly m_symbol_counter_limit As Integer = -1

    ''' <summary>
    ''' Style file loaded onto each new balloon; if either this or the style name is null or empty,
    ''' InsertInspectAnnotations returns without creating anything.
    ''' </summary>
    Private ReadOnly m_sBalloonStyleFile As String = ""
    Private ReadOnly m_sBalloonStyleName As String = ""

    ''' <summary>
    ''' Source annotations keyed by annotation name, or by shortened dimension full name for part
    ''' dimensions that are not reference dimensions, whether they come from the selection or the
    ''' feature walk; because every collector skips keys already present, the first collector to add
    ''' a key keeps it.
    ''' </summary>
    Private ReadOnly m_Annotations As New Dictionary(Of String, CAnnoData)
    ''' <summary>
    ''' Balloons whose note text parses to the id encoded in their name, keyed by the balloon's own
    ''' name; CompareSymbolsAndAnnotations reads ref_name from these entries to find the annotation
    ''' they mark.
    ''' </summary>
    Private ReadOnly m_SymbolAnnotations As New Dictionary(Of String, CAnnoData)
    ''' <summary>
    ''' Balloons whose note text does not parse to the id in their name; they are kept apart so they
    ''' never lend their id to an annotation, though their ids still count toward the maximum
    ''' returned by GetSymbolAnnotations.
    ''' </summary>
    Private ReadOnly m_CorruptSymbolAnnotations As New Dictionary(Of String, CAnnoData)

    Private ReadOnly m_ReferencedDocData As CReferencedDocumentData = Nothing

#End Region

#Region "Properties"

    Private ReadOnly Property SwApp As ISldWorks
        Get
            SwApp = m_swApp
        End Get
    End Property

    Private ReadOnly Property SwModelDoc As ModelDoc2
        Get
            SwModelDoc = m_modelDoc
        End Get
    End Property

    Private ReadOnly Property Options As COptionsModel
        Get
            Options = m_OptionsModel
        End Get
    End Property

    ''' <summary>
    ''' Exposed as Integer and compared against swDocumentTypes_e members by the collectors.
    ''' </summary>
    Private ReadOnly Property DocType As Integer
        Get
            DocType = m_swDocType
        End Get
    End Property

    Private ReadOnly Property SymbolCounterLimit As Integer
        Get
            SymbolCounterLimit = m_symbol_counter_limit
        End Get
    End Property

    Private ReadOnly Property BalloonStyleFile As String
        Get
            BalloonStyleFile = m_sBalloonStyleFile
        End Get
    End Property

    Private ReadOnly Property BalloonStyleName As String
        Get
            BalloonStyleName = m_sBalloonStyleName
        End Get
    End Property

    ReadOnly Property Annotations As Dictionary(Of String, CAnnoData)
        Get
            Annotations = m_Annotations
        End Get
    End Property

    ReadOnly Property SymbolAnnotations As Dictionary(Of String, CAnnoData)
        Get
            SymbolAnnotations = m_SymbolAnnotations
        End Get
    End Property

    ReadOnly Property CorruptSymbolAnnotations As Dictionary(Of String, CAnnoData)
        Get
            CorruptSymbolAnnotations = m_CorruptSymbolAnnotations
        End Get
    End Property

    ReadOnly Property ReferencedDocumentData As CReferencedDocumentData
        Get
            ReferencedDocumentData = m_ReferencedDocData
        End Get
    End Property

#End Region

#Region "Constructor"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    '''    Constructor.
    ''' </summary>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Sub New(ByVal oParent As CProcessDocument, ByVal oSwApp As ISldWorks, ByVal oModelDoc As ModelDoc2, ByVal symbol_counter_limit As Integer, _
                   ByVal sBalloonStyleFile As String, ByVal sBalloonStyleName As String, ByVal oOptions As COptionsModel)

        'Parameter initialisation
        If IsNothing(oParent) Then
            Throw New Exception("Error-Code: 20157420")
        End If
        If IsNothing(oSwApp) Then
            Throw New Exception("Error-Code: 20157421")
        End If
        If IsNothing(oModelDoc) Then
            Throw New Exception("Error-Code: 20157422")
        End If
        If IsNothing(oOptions) Then
            Throw New Exception("Error-Code: 20157423")
        End If

        ' The four object arguments have been checked for Nothing above, each throwing its own
        ' error code; the symbol limit and the two balloon style strings are stored as given, and
        ' an empty style string later turns balloon insertion off.
        m_oProcessDoc = oParent
        m_swApp = oSwApp
        m_modelDoc = oModelDoc
        ' This is the document type reported by the SolidWorks model, not the .NET runtime type,
        ' so it can be matched against swDocumentTypes_e.
        m_swDocType = oModelDoc.GetType
        m_symbol_counter_limit = symbol_counter_limit
        m_sBalloonStyleFile = sBalloonStyleFile
        m_sBalloonStyleName = sBalloonStyleName
        m_OptionsModel = oOptions

    End Sub

#End Region

#Region "Shared Methods"

    ''' <summary>
    ''' Fills the five column strings for one entry from its DataItem; the outputs are reset to
    ''' empty first, so a Nothing entry or an annotation type without a case here, such as a custom
    ''' symbol, yields five empty strings. DataItem must already hold the item class matching the
    ''' annotation type, as GetDataFromAnnotations sets it for enabled types.
    ''' </summary>
    Public Shared Sub GetColumnData(ByVal Annotation As CAnnoData, ByRef NomColData As String, ByRef TolColData As String, _
                                    ByRef Tol2ColData As String, ByRef InspectionColData As String, ByRef TestMethodColData As String)

        'Initialisation
        NomColData = String.Empty
        TolColData = String.Empty
        Tol2ColData = String.Empty
        InspectionColData = String.Empty
        TestMethodColData = String.Empty

        If IsNothing(Annotation) = False Then

            Dim iAnnoType As swAnnotationType_e = Annotation.type

            Select Case iAnnoType
                Case swAnnotationType_e.swDisplayDimension
                    'Dimension
                    Dim nom_based_Dim As CDimItem = Annotation.DataItem
                    ' Only dimensions fill the inspection column: "MB" when the entry was flagged
                    ' basic during data extraction, otherwise empty.
                    Dim inspectionBasic As String = ""
                    If Annotation.IsBasic = True Then
                        inspectionBasic = "MB"
                    End If

                    'Write the data to the row
                    NomColData = nom_based_Dim.Text
                    TolColData = nom_based_Dim.TolText
                    Tol2ColData = nom_based_Dim.Tol2Text
                    InspectionColData = inspectionBasic
                    TestMethodColData = nom_based_Dim.TestMethod

                Case swAnnotationType_e.swNote
                    'Note
                    Dim nom_based_note As CTextItem = Annotation.DataItem

                    'Write the data to the row
                    NomColData = nom_based_note.Text
                    TolColData = nom_based_note.TolText
                    Tol2ColData = nom_based_note.Tol2Text
                    TestMethodColData = nom_based_note.TestMethod

                Case swAnnotationType_e.swGTol
                    'GTol
                    Dim nom_based_gtol As CGTOLItem = Annotation.DataItem

                    'Write the data to the row
                    NomColData = nom_based_gtol.Text
                    TolColData = nom_based_gtol.TolText
                    Tol2ColData = nom_based_gtol.Tol2Text
                    TestMethodColData = nom_based_gtol.TestMethod

                Case swAnnotationType_e.swSFSymbol
                    'SFSymbol
                    Dim nom_based_sf As CSFItem = Annotation.DataItem

                    'Write the data to the row
                    NomColData = nom_based_sf.Text
                    TolColData = nom_based_sf.TolText
                    Tol2ColData = nom_based_sf.Tol2Text
                    TestMethodColData = nom_based_sf.TestMethod

                Case swAnnotationType_e.swDatumTag
                    'Datum tag
                    Dim nom_based_datum As CDatumItem = Annotation.DataItem

                    'Write the data to the row
                    NomColData = nom_based_datum.Text
                    TolColData = nom_based_datum.TolText
                    Tol2ColData = nom_based_datum.Tol2Text
                    TestMethodColData = nom_based_datum.TestMethod

                Case swAnnotationType_e.swDatumTargetSym
                    'Datum target
                    Dim nom_based_dtarget As cDatumTargetItem = Annotation.DataItem

                    'Write the data to the row
                    NomColData = nom_based_dtarget.Text
                    TolColData = nom_based_dtarget.TolText
                    Tol2ColData = nom_based_dtarget.Tol2Text
                    TestMethodColData = nom_based_dtarget.TestMethod

                Case swAnnotationType_e.swWeldSymbol
                    'Weld
                    Dim nom_based_weld As cWeldItem = Annotation.DataItem

                    'Write the data to the row
                    NomColData = nom_based_weld.Text
                    TolColData = nom_based_weld.TolText
                    Tol2ColData = nom_based_weld.Tol2Text
                    TestMethodColData = nom_based_weld.TestMethod

            End Select
        End If
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Selects every stored balloon by appending to a cleared selection and deletes them in one
    ''' DeleteSelection call, so balloons that fail to select are simply left out. Any exception is
    ''' swallowed, and m_SymbolAnnotations is not cleared, so it still holds entries for deleted
    ''' notes until CollectSymbolAnnotations runs again.
    ''' </summary>
    Public Sub DeleteSymbolAnnotations()

        If m_SymbolAnnotations.Count <> 0 Then
            Try
                Dim selCnt As Integer = 0
                SwModelDoc.ClearSelection2(True)
                For Each pair In m_SymbolAnnotations
                    If IsNothing(pair.Value.AnnoObject) = False Then
                        If pair.Value.AnnoObject.Select2(True, -1) Then
                            selCnt += 1
                        End If
                    End If
                Next
                If selCnt > 0 Then
                    SwModelDoc.DeleteSelection(False)
                End If
            Catch ex As Exception
                Dim bDummy = ex.Message
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sorts the annotations.
    ''' </summary>
    ''' <param name="Annotations">The annotations.</param>
    ''' <param name="ascending">if set to <c>true</c> [ascending].</param>
    Public Shared Sub SortAnnotations(ByRef Annotations As Dictionary(Of String, CAnnoData), Optional ByVal ascending As Boolean = True)

        ' Produces the keys ordered by each entry's id; LINQ ordering is stable, so entries with
        ' equal ids, for example several with id 0, keep their previous relative order.
        Dim sortedIDList As List(Of String)

        If ascending = True Then
            sortedIDList = (From tPair As KeyValuePair(Of String, CAnnoData)
                            In Annotations
                            Order By tPair.Value.id Ascending
                            Select tPair.Key).ToList
        Else
            sortedIDList = (From tPair As KeyValuePair(Of String, CAnnoData)
                           In Annotations
                           Order By tPair.Value.id Descending
                           Select tPair.Key).ToList
        End If

        ' A new dictionary is filled in sorted key order and assigned through the ByRef parameter,
        ' so the caller's variable points to the new object while the original dictionary instance
        ' stays unchanged.
        Dim temp As New Dictionary(Of String, CAnnoData)
        For i As Integer = 0 To sortedIDList.Count - 1
            Dim key As String = sortedIDList(i)
            Dim value As CAnnoData = Nothing
            If Annotations.TryGetValue(key, value) Then
                temp.Add(key, value)
            End If
        Next

        'Assign
        Annotations = temp

    End Sub

    ''' <summary>
    ''' Collects all existing PWInspect Notes (Annotations).
    ''' </summary>
    Public Function CollectSymbolAnnotations() As Integer

        ' Both balloon dictionaries are emptied before rescanning so deleted or renamed balloons
        ' do not linger; the return value is the highest id found among all balloons, not a count.
        m_SymbolAnnotations.Clear()
        m_CorruptSymbolAnnotations.Clear()
        CollectSymbolAnnotations = GetSymbolAnnotations()

    End Function

    ''' <summary>
    ''' Collects all Annotations in the selected views or in the model if no views are selected
    ''' </summary>
    ''' <param name="bProcessSelectedAnnotationsOnly"></param>
    ''' <returns></returns>
    Public Function CollectAnnotations(ByVal bProcessSelectedAnnotationsOnly As Boolean) As Integer

        ' Starting from an empty dictionary, selected annotations are always taken first in both
        ' branches, so they win any key clash with the broader collectors that follow. Parts may
        ' add all visible model annotations and all feature dimensions, and assemblies only the
        ' model annotations, each controlled by its option. The result is the total number of
        ' entries.
        m_Annotations.Clear()

        If bProcessSelectedAnnotationsOnly = True Then
            ProcessSelectedAnnotations()
        Else
            ProcessSelectedAnnotations()
            If DocType = swDocumentTypes_e.swDocPART Then
                If Options.OptPartUseAllModelAnnotations Then
                    ProcessAllModelAnnotations()
                End If
                If Options.OptPartUseAllFeatureDimensions Then
                    ProcessAllFeatureDimensions()
                End If
            ElseIf DocType = swDocumentTypes_e.swDocASSEMBLY Then
                If Options.OptAssemUseAllAssemAnnotations Then
                    ProcessAllModelAnnotations()
                End If
            End If
        End If

        CollectAnnotations = m_Annotations.Count

    End Function

    ''' <summary>
    ''' Gets and stores required data from annotations
    ''' </summary>
    Public Sub GetDataFromAnnotations()

        ' Must run before InsertInspectionSymbols, because it stores both the data validity flag
        ' and the source position that balloon placement offsets from.
        GetDataFromAnno(Annotations)

    End Sub

    ''' <summary>
    ''' Removes all invalid or in other ways marked annotations from the dictionary
    ''' </summary>
    ''' <param name="bRemoveInvalidIDEntries">if True, invalid ids will also be removed</param>
    ''' <returns>number of removed entries</returns>
    Public Function RemoveInvalidAnnotationsFromDict(ByVal bRemoveInvalidIDEntries As Boolean) As Integer

        ' With the flag set this also drops every entry that has no balloon or whose balloon text
        ' no longer matches its id, so it is meant for after balloons have been linked or created.
        RemoveInvalidAnnotationsFromDict = RemoveExcludedFromDictionary(Annotations, bRemoveInvalidIDEntries)

    End Function

    ''' <summary>
    ''' Compares the symbols and annotations
    ''' </summary>
    Public Sub CompareSymbolsAndAnnotations()

        ' For each consistent balloon, the annotation named by its ref_name receives the balloon's
        ' id, its annotation object and the symbol_exists flag; if two balloons reference the same
        ' annotation, the one enumerated last wins. An exception ends the loop and keeps the
        ' updates made so far.
        If m_SymbolAnnotations.Count <> 0 And m_Annotations.Count <> 0 Then
            Try
                For Each pair In m_SymbolAnnotations
                    If m_Annotations.ContainsKey(pair.Value.ref_name) Then
                        'Set symbol and id for annotation
                        m_Annotations(pair.Value.ref_name).symbol_exists = True
                        m_Annotations(pair.Value.ref_name).id = pair.Value.id
                        m_Annotations(pair.Value.ref_name).SymbolAnnoObject = pair.Value.SymbolAnnoObject
                    End If
                Next
            Catch ex As Exception
                Dim bDummy = ex.Message
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Puts an PWI Annotations on each annotation in case of a missing PWI_Annotation and if allowed
    ''' </summary>
    Public Sub InsertInspectionSymbols()

        ' Only entries with valid data and no linked balloon get a new balloon; entries that fail
        ' or exceed the symbol limit are removed from the dictionary.
        InsertInspectAnnotations(Annotations)

    End Sub

    ''' <summary>
    ''' Set ID values
    ''' </summary>
    Public Sub SetIdValues()

        'Get id values from symbols
        Dim idList As List(Of Integer) = (From tPair As KeyValuePair(Of String, CAnnoData)
                        In m_SymbolAnnotations
                  Where tPair.Value.id > 0
                  Select tPair.Value.id).ToList

        ' Ids already used by consistent balloons are reserved, including balloons whose
        ' annotation was not collected; each valid entry still at id 0 takes the lowest free id,
        ' which is added to the list at once so the next entry cannot reuse it. Example: balloons
        ' with ids 1, 2 and 4 give three new entries the ids 3, 5 and 6.
        For Each tPair As KeyValuePair(Of String, CAnnoData) In m_Annotations
            If tPair.Value.ValidData = True Then
                If tPair.Value.id = 0 Then
                    'Get new id
                    Dim id As Integer = GetFreeIdValue(idList)
                    idList.Add(id)
                    tPair.Value.id = id
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Get the minimum free (not existing) id value.
    ''' </summary>
    ''' <param name="idList">Contains the the used id values.</param>
    ''' <returns>the minimum free (not existing) id value.</returns>
    Private Function GetFreeIdValue(ByVal idList As List(Of Integer)) As Integer

        ' Linear search from 1 upward through 10000; if every one of those values is used, 0 is
        ' returned, which SetIdValues stores as the id.
        For i As Integer = 1 To 10000
            If idList.Contains(i) = False Then
                Return i
            End If
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Calculates double the height of the annotation text
    ''' </summary>
    ''' <param name="Anno">the SwAnno object</param>
    ''' <returns>double the text height in current view scale</returns>
    Private Function GetAnnoHeight(ByVal Anno As Annotation) As Double

        ' Doubles the first text format's character height and divides by the active view's scale.
        ' Example: a character height of 0.005 at scale 2 gives 2 * 0.005 / 2 = 0.005, the offset
        ' used when placing a balloon.
        If IsNothing(Anno) Then
            GetAnnoHeight = 0
        Else
            Dim sw_TextFormat As TextFormat
            sw_TextFormat = Anno.GetTextFormat(0)
            Dim dScale As Double = CType(SwModelDoc.ActiveView, ModelView).Scale2
            GetAnnoHeight = 2 * sw_TextFormat.CharHeight / dScale
        End If

    End Function


#Region "Insert Symbols"

    ''' <summary>
    ''' Creates a new balloon around the annotation
    ''' </summary>
    ''' <param name="nId">the id to be used for the balloon</param>
    ''' <param name="refName">the name of the base annotation</param>
    ''' <param name="dNotePosition">the position of the annotation</param>
    ''' <returns>True if successfull; False if not</returns>
    Private Function CreateBalloon(ByVal nId As Integer, ByVal refName As String, ByVal dNotePosition() As Double) As Boolean

        ' The note is inserted with the id as its text and then moved up and to the left of the
        ' source annotation by its own doubled text height. Example: source at (0.1, 0.05, 0) with
        ' an offset of 0.006 gives (0.094, 0.056, 0). The passed position array is shifted in
        ' place.
        Dim annoID As String = nId.ToString
        Dim BalloonNote As Note = CType(SwModelDoc.InsertNote(annoID), Note)

        If IsNothing(BalloonNote) = False Then
            Dim AnnoHeight As Double = GetAnnoHeight(BalloonNote.GetAnnotation)

            'Correct x position
            dNotePosition(0) -= AnnoHeight
            'Correct y position
            dNotePosition(1) += AnnoHeight

            ' The previous name is kept so the rename can be verified; if SetName leaves the name
            ' unchanged, the new note is selected alone and deleted so no unnamed number note
            ' stays in the model, and the call reports failure.
            Dim Old_name As String = BalloonNote.GetName
            Dim BalloonNoteAnno As Annotation
            BalloonNoteAnno = CType(BalloonNote.GetAnnotation, Annotation)
            BalloonNoteAnno.SetPosition2(dNotePosition(0), dNotePosition(1), dNotePosition(2))
            ' The style name is applied only when the style file loads; a load failure leaves the
            ' default note style but still counts as a successful balloon.
            If BalloonNoteAnno.LoadStyle(m_sBalloonStyleFile) Then
                BalloonNoteAnno.SetStyleName(m_sBalloonStyleName)
            End If
            BalloonNote.SetText(annoID)

            'Rename the annotation
            BalloonNote.SetName(refName)

            If BalloonNote.GetName = Old_name Then
                If BalloonNoteAnno.Select2(False, -1) Then
                    BalloonNote = Nothing
                    BalloonNoteAnno = Nothing
                    SwModelDoc.DeleteSelection(False)
                End If
                'failed to insert balloon
                Return False
            End If
        Else
            'failed to insert balloon
            Return False
        End If

        'success
        Return True

    End Function

    ''' <summary>
    ''' Gets the inspection data of an annotation.
    ''' </summary>
    ''' <param name="sAnnoName">Name of the annotation. </param>
    ''' <param name="AnnoData">Struct data of the annotation. </param>
    ''' <param name="bIsCreated">True, if the data of the AnnoData was successfully created. </param>
    ''' <param name="bIsBasic">True, if the data is created for a basic element. </param>
    ''' <param name="oDataItem">The information of the created data. </param>
    Private Sub InsertInspectionSymbol(ByVal sAnnoName As String, _
                                ByVal AnnoData As CAnnoData, _
                                ByRef bIsCreated As Boolean, _
                                ByRef bIsBasic As Boolean, _
                                ByRef oDataItem As Object)

        ' Despite the name, nothing is inserted into the model; the method builds the
        ' type-specific data item for one annotation through the process document, and only for
        ' types whose option is enabled. Types with no case here, such as custom symbols that the
        ' selection collector accepts, leave bIsCreated False and are later dropped as invalid.
        bIsCreated = False
        bIsBasic = False
        oDataItem = Nothing

        If IsNothing(AnnoData) Then
            Exit Sub
        End If

        'Get language
        Dim sLang As String = UCase(SwApp.GetCurrentLanguage)
        Dim nLang As Integer = 0
        If sLang = "GERMAN" Then
            nLang = 0
        Else
            nLang = 1
        End If

        ' Only the file name without folder is handed to every extractor.
        Dim sDummy As String = IO.Path.GetFileName(SwModelDoc.GetPathName)

        Select Case AnnoData.type
            Case swAnnotationType_e.swNote
                'Annotation type Note
                If Options.OptText = True Then
                    Dim Note As Note = CType(AnnoData.AnnoObject.GetSpecificAnnotation(), Note)

                    bIsCreated = True

                    'Get new text info
                    Dim nom_based_note As New CTextItem(Options.OptTextFormat)
                    m_oProcessDoc.GetTextInfo(sDummy, _
                                              Options.OptIgnoreDrivenNotes, _
                                              "", _
                                              "", _
                                              AnnoData.AnnoObject, _
                                              nom_based_note)

                    'Copy the Inspection-Text to output variable
                    oDataItem = nom_based_note
                End If

            Case swAnnotationType_e.swDisplayDimension
                'Annotation type Dimension
                If Options.OptDim = True Then
                    Dim Dim_sw As DisplayDimension = CType(AnnoData.AnnoObject.GetSpecificAnnotation(), DisplayDimension)

                    ' An entry is skipped only when OptInspectionOnly is on and the dimension is
                    ' not marked for inspection. Example: option True and Inspection False gives
                    ' (True And True) = False, which is False, so no item is made; any other
                    ' combination proceeds.
                    If (Options.OptInspectionOnly = True And Dim_sw.Inspection = False) = False Then
                        bIsCreated = True

                        'Get new tolerance info
                        bIsBasic = False

                        Dim nom_based_Dim As New CDimItem(Options.OptDimFormat)
                        ' bIsBasic is reset just above and then passed ByRef, so its final value
                        ' comes from the tolerance extractor.
                        m_oProcessDoc.GetTolInfo(sDummy, "", "", _
                                             SwModelDoc, _
                                             Dim_sw, _
                                             nom_based_Dim, _
                                             bIsBasic)

                        'Copy the Inspection-Text to output variable
                        oDataItem = nom_based_Dim
                    End If
                End If

            Case swAnnotationType_e.swSFSymbol
                'Annotation type SurfaceFinish
                If Options.OptSurfaceFinish = True Then
                    Dim SFSymbol As SFSymbol = CType(AnnoData.AnnoObject.GetSpecificAnnotation(), SFSymbol)

                    bIsCreated = True

                    'Get new SF info
                    Dim nom_based_sf As New CSFItem(Options.OptSFFormat)
                    m_oProcessDoc.GetSFInfo(nLang, sDummy, "", "", SFSymbol, nom_based_sf)

                    'Copy the Inspection-Text to output variable
                    oDataItem = nom_based_sf
                End If

            Case swAnnotationType_e.swGTol
                'Annotation type GTOL
                If Options.OptGTOL = True Then
                    Dim GTolSymbol As Gtol = CType(AnnoData.AnnoObject.GetSpecificAnnotation(), Gtol)

                    bIsCreated = True

                    'Get new GTOL info
                    Dim nom_based_gtol As New CGTOLItem(Options.OptGTOLFormat)
                    m_oProcessDoc.GetGTOLInfo(nLang, sDummy, "", "", GTolSymbol, nom_based_gtol)

                    'Copy the Inspection-Text to output variable
                    oDataItem = nom_based_gtol
                End If


            Case swAnnotationType_e.swDatumTag
                'Annotation type Datum
                If Options.OptDatum = True Then
                    Dim DatumSymbol As DatumTag = CType(AnnoData.AnnoObject.GetSpecificAnnotation(), DatumTag)

                    bIsCreated = True

                    'Get new datum info
                    Dim nom_based_datum As New CDatumItem(Options.OptDatumFormat)
                    m_oProcessDoc.GetDatumInfo(sDummy, "", "", DatumSymbol, nom_based_datum)

                    'Copy the Inspection-Text to output variable
                    oDataItem = nom_based_datum
                End If

            Case swAnnotationType_e.swDatumTargetSym
                'Annotation type Datum-target
                If Options.OptDatumTarget = True Then
                    Dim DatumTargetSymbol As DatumTargetSym = CType(AnnoData.AnnoObject.GetSpecificAnnotation(), DatumTargetSym)

                    bIsCreated = True

                    'Get new datum target info
                    Dim nom_based_dtarget As New cDatumTargetItem(Options.OptDatumTargetFormat)
                    m_oProcessDoc.GetDatumTargetInfo(sDummy, "", "", DatumTargetSymbol, nom_based_dtarget)

                    'Copy the Inspection-Text to output variable
                    oDataItem = nom_based_dtarget
                End If


            Case swAnnotationType_e.swWeldSymbol
                'Annotation type Weld
                If Options.OptWeld = True Then
                    Dim WeldSymbol As WeldSymbol = CType(AnnoData.AnnoObject.GetSpecificAnnotation(), WeldSymbol)

                    bIsCreated = True

                    'Get new weld info
                    Dim nom_based_weld As New cWeldItem(Options.OptWeldFormat)
                    m_oProcessDoc.GetWeldInfo(sDummy, "", "", WeldSymbol, nom_based_weld)

                    'Copy the Inspection-Text to output variable
                    oDataItem = nom_based_weld
                End If

        End Select
    End Sub

#End Region

#Region "Data collection and free"

    ''' <summary>
    ''' Removes all invalid or in other ways marked annotations from the dictionary
    ''' </summary>
    ''' <param name="aDict">the annotation dictionary</param>
    ''' <param name="bRemoveInvalidIDEntries">if True, invalid ids will also be removed</param>
    ''' <returns>number of removed entries</returns>
    Private Function RemoveExcludedFromDictionary(ByVal aDict As Dictionary(Of String, CAnnoData), ByVal bRemoveInvalidIDEntries As Boolean) As Integer

        ' Keys are copied into a separate list before the loop, because removing from a Dictionary
        ' while enumerating it would throw. An entry is removed when its data is invalid or
        ' missing or, if requested, when it has no balloon, its id is not positive, or the
        ' balloon's note text no longer parses to its id. Example: id 3 with text "3" stays, and
        ' text "3a" parses to 0 and is removed. The return value is the number of removed entries.
        If IsNothing(aDict) Then
            RemoveExcludedFromDictionary = 0
        Else
            If aDict.Count = 0 Then
                RemoveExcludedFromDictionary = 0
            Else
                Dim n As Integer = 0

                Dim nameList As New List(Of String)(aDict.Keys)

                For Each aKey As String In nameList
                    Dim aPair As CAnnoData = Nothing
                    If aDict.TryGetValue(aKey, aPair) Then

                        Dim validID As Boolean = True
                        If bRemoveInvalidIDEntries Then
                            If IsNothing(aPair.SymbolAnnoObject) = False Then
                                Dim id As Integer = aPair.id
                                ' Balloons are created as notes, so the specific annotation is
                                ' cast to Note to read the number shown in it.
                                Dim text As String = CType(aPair.SymbolAnnoObject.GetSpecificAnnotation, Note).GetText
                                validID = id > 0 And CompareIdToText(id, text)
                            Else
                                validID = False
                            End If
                        End If

                        If aPair.ValidData = False Or IsNothing(aPair.DataItem) Or validID = False Then
                            n += 1
                            aDict.Remove(aKey)
                        End If

                    End If
                Next

                RemoveExcludedFromDictionary = n

            End If

        End If

    End Function

    ''' <summary>
    ''' gets and stores required data from annotations
    ''' </summary>
    ''' <param name="aDict">the dictionary containing all annotations as CAnnoData</param>
    Private Sub GetDataFromAnno(ByVal aDict As Dictionary(Of String, CAnnoData))

        ' Only the CAnnoData objects are modified, never the dictionary itself, so enumerating it
        ' directly is allowed.
        If Not IsNothing(aDict) Then
            If Not aDict.Count = 0 Then
                For Each aPair As KeyValuePair(Of String, CAnnoData) In aDict
                    Try

                        Dim bValidData As Boolean = False
                        Dim bIsBasic As Boolean = False
                        Dim oDataItem As Object = Nothing

                        Call InsertInspectionSymbol(aPair.Key, _
                                                    aPair.Value, _
                                                    bValidData, _
                                                    bIsBasic, _
                                                    oDataItem)
                        ' ValidData, IsBasic and DataItem are overwritten on every call. The
                        ' stored position is the source annotation's, which CreateBalloon offsets
                        ' from. An exception marks only that entry as invalid, and the loop goes
                        ' on with the next one.
                        aPair.Value.ValidData = bValidData
                        aPair.Value.IsBasic = bIsBasic
                        aPair.Value.DataItem = oDataItem

                        'Get current position
                        Dim sPos As Object = aPair.Value.AnnoObject.GetPosition
                        aPair.Value.Position = sPos

                    Catch ex As Exception
                        aPair.Value.ValidData = False
                        Dim bDummy = ex.Message
                    End Try
                Next
            End If
        End If

    End Sub

#End Region

#Region "PWInspect Symbol functions"


    ''' <summary>
    ''' Puts an PWICreated Annotations on each annotation in case of a missing PWICreated Annotation and if allowed
    ''' </summary>
    ''' <param name="aDict">the dictionary containing all created annotations as CDocumentAnnotations</param>
    Private Sub InsertInspectAnnotations(ByVal aDict As Dictionary(Of String, CAnnoData))

        'Check conditions
        If IsNothing(aDict) Then
            Exit Sub
        ElseIf aDict.Count = 0 Then
            Exit Sub
        ElseIf String.IsNullOrEmpty(BalloonStyleFile) Then
            Exit Sub
        ElseIf String.IsNullOrEmpty(BalloonStyleName) Then
            Exit Sub
        End If

        ' An exception while creating a balloon drops only that entry. Any other exception ends
        ' insertion, and names gathered up to then are not removed from the dictionary.
        Try

            ' Valid entries with a balloon and valid entries without one both raise the counter,
            ' so the limit covers existing and new balloons alike; only entries still without a
            ' balloon are dropped once the count exceeds the limit. Example: limit 3 with entries
            ' existing, new, new, new in that order gives counts 1 to 4, and the fourth is
            ' dropped. Entries with invalid data are neither counted nor touched.
            Dim symbol_cnt As Integer = 0 'counts the added symbols
            Dim removedNames As New List(Of String) 'list of names that will be removed

            For Each pair As KeyValuePair(Of String, CAnnoData) In aDict
                If pair.Value.ValidData = True And pair.Value.symbol_exists = True Then
                    If SymbolCounterLimit > -1 Then
                        symbol_cnt = symbol_cnt + 1
                    End If

                ElseIf pair.Value.ValidData = True And pair.Value.symbol_exists = False Then
                    If SymbolCounterLimit > -1 Then
                        symbol_cnt = symbol_cnt + 1
                        If symbol_cnt > SymbolCounterLimit Then
                            'do not create more symbols
                            removedNames.Add(pair.Key)
                            Continue For
                        End If
                    End If

                    'Insert annotation
                    Dim id As String = PWINSPECT_ANNOTATION_NAME_PREFIX & pair.Value.id.ToString & "_" & pair.Key
                    Dim oPos(2) As Double
                    oPos = pair.Value.Position
                    Dim bCreated As Boolean = False
                    Try
                        bCreated = CreateBalloon(pair.Value.id, id, oPos)
                    Catch ex As Exception
                        Dim bDummy = ex.Message
                    End Try
                    If bCreated = False Then
                        'Annotation could not be created so remove it
                        removedNames.Add(pair.Key)
                        Continue For
                    End If
                End If
            Next

            'Also remove all failured PWInspect Balloons
            For Each key As String In removedNames
                aDict.Remove(key)
            Next

        Catch ex As Exception
            Dim bDummy = ex.Message
        End Try

    End Sub


#End Region

#Region "Helper"

    ''' <summary>
    ''' Gets the annotation of the SolidWorks model
    ''' </summary>
    ''' <returns>the anno count</returns>
    Private Function ProcessAllModelAnnotations() As Integer

        'Initialisation
        Dim i As Integer = 0
        ' Adds every visible model annotation that is not a balloon and whose name is not yet a
        ' key, keyed by annotation name; the return value counts only the entries added here.
        Dim annotations As Object
        Dim anno As Annotation
        Dim aName As String

        'no model annotations
        If SwModelDoc.Extension.GetAnnotationCount = 0 Then
            ProcessAllModelAnnotations = 0
            Exit Function
        End If

        annotations = SwModelDoc.Extension.GetAnnotations()
        ' type is the SolidWorks annotation type returned by IAnnotation.GetType, which the data
        ' extractors and GetColumnData branch on; the id starts at 0 so SetIdValues or a linked
        ' balloon supplies it.
        For Each anno In annotations
            'Get its name and type
            aName = anno.GetName
            If IsSymbolAnnotation(aName) = False Then
                If m_Annotations.ContainsKey(aName) = False And anno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationVisible) Then
                    Dim aData As New CAnnoData
                    aData.AnnoObject = anno
                    'Get the associated annotation view
                    If IsNothing(anno.AnnotationView) = False Then
                        aData.annotationview_name = (CType(anno.AnnotationView, Feature)).Name
                    End If
                    aData.id = 0
                    aData.type = CType(anno, IAnnotation).GetType
                    aData.visible = CType(anno.Visible, swAnnotationVisibilityState_e)
                    i += 1
                    m_Annotations.Add(aName, aData)
                End If
            End If
        Next

        ProcessAllModelAnnotations = i

    End Function

    ''' <summary>
    ''' Processes all not suppressed dimensions that are part of the model
    ''' </summary>
    ''' <returns>the anno count</returns>
    Private Function ProcessAllFeatureDimensions() As Integer

        'Initialisation
        Dim aName As String
        ' Walks the feature tree from the first feature, visiting every display dimension of each
        ' unsuppressed feature whose type name is not ProfileFeature, and adds the visible ones
        ' that are not already present.
        Dim i As Integer = 0

        'Fetch FeatureDimensions.
        Dim Feature As Feature
        Dim oFeatAnno As Annotation
        Dim oFirstFeat As Object = SwModelDoc.FirstFeature

        Feature = CType(oFirstFeat, Feature)

        While IsNothing(Feature) = False
            'Check suppressed
            If Feature.IsSuppressed = False Then
                If Feature.GetTypeName2 <> "ProfileFeature" Then
                    Dim FeatDimension As DisplayDimension = CType(Feature.GetFirstDisplayDimension, DisplayDimension)
                    Dim aDim As Dimension
                    While IsNothing(FeatDimension) = False
                        oFeatAnno = CType(FeatDimension.GetAnnotation(), Annotation)
                        aDim = CType(FeatDimension.GetDimension2(0), Dimension)
                        ' Keys are shortened dimension full names, the same form
                        ' ProcessSelectedAnnotations uses for part dimensions that are not
                        ' reference dimensions, so a dimension found both ways is stored once.
                        aName = AdaptFullName(aDim.FullName)
                        If IsSymbolAnnotation(aName) = False Then
                            If m_Annotations.ContainsKey(aName) = False And oFeatAnno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationVisible) Then
                                Dim aData As New CAnnoData
                                aData.AnnoObject = oFeatAnno
                                'Get the associated annotation view
                                If IsNothing(oFeatAnno.AnnotationView) = False Then
                                    aData.annotationview_name = (CType(oFeatAnno.AnnotationView, Feature)).Name
                                End If
                                aData.id = 0
                                aData.type = CType(oFeatAnno, IAnnotation).GetType
                                aData.visible = CType(oFeatAnno.Visible, swAnnotationVisibilityState_e)
                                i += 1
                                m_Annotations.Add(aName, aData)
                            End If
                        End If
                        ' The next display dimension is fetched from the owning feature, so the
                        ' inner loop stops when the feature returns Nothing.
                        FeatDimension = CType(Feature.GetNextDisplayDimension(FeatDimension), DisplayDimension)
                    End While
                End If

            End If

            Feature = CType(Feature.GetNextFeature, Feature)
        End While

        ProcessAllFeatureDimensions = i

    End Function

    ''' <summary>
    ''' Gets annotations from selected annotation views
    ''' </summary>
    ''' <returns>the anno count</returns>
    Private Function ProcessSelectedAnnotationViews(ByVal aViewList As List(Of String)) As Integer

        ' Scans the model's annotation views by index and takes annotations only from views whose
        ' feature name appears in the list; each added entry records that matching view name.
        If aViewList.Count = 0 Then
            ProcessSelectedAnnotationViews = 0
            Exit Function
        End If

        Dim i As Integer = 0

        Dim aAnnoViews As Object
        aAnnoViews = SwModelDoc.Extension.AnnotationViews

        Dim anAnnoView As AnnotationView

        For ind As Integer = 0 To SwModelDoc.Extension.AnnotationViewCount - 1
            anAnnoView = aAnnoViews(ind)
            Dim aName As String = CType(anAnnoView, Feature).Name
            If aViewList.Contains(aName) = True Then
                If anAnnoView.AnnotationCount > 0 Then

                    'Get annotations of annotation views
                    Dim aAnnos As Object
                    aAnnos = anAnnoView.GetAnnotations2(False, False)

                    Dim anAnno As Annotation

                    ' The inner loop is bounded by the view's AnnotationCount, so the array
                    ' returned by GetAnnotations2 is read only up to that count.
                    For j As Integer = 0 To anAnnoView.AnnotationCount - 1
                        anAnno = aAnnos(j)
                        Dim aAnnoName As Object = anAnno.GetName
                        If IsSymbolAnnotation(aAnnoName) = False Then
                            If m_Annotations.ContainsKey(aAnnoName) = False And anAnno.Visible = CInt(swAnnotationVisibilityState_e.swAnnotationVisible) Then
                                'Add to dictionary
                                Dim aData As New CAnnoData
                                aData.AnnoObject = anAnno
                                'Get the associated annotation view
                                aData.annotationview_name = aName
                                aData.id = 0
                                aData.type = CType(anAnno, IAnnotation).GetType
                                aData.visible = CType(anAnno.Visible, swAnnotationVisibilityState_e)
                                i += 1
                                m_Annotations.Add(aAnnoName, aData)
                            End If
                        End If

                    Next
                End If
            End If
        Next

        ProcessSelectedAnnotationViews = i

    End Function

    ''' <summary>
    ''' Gets selected annotations
    ''' </summary>
    ''' <returns>the anno count</returns>
    Private Function ProcessSelectedAnnotations() As Integer

        ' Reads the current selection and adds one entry for each selected annotation of a
        ' supported type; unlike the other collectors there is no visibility check, so a selected
        ' hidden annotation is still added.
        Dim swSelectionMgr As SelectionMgr
        Dim swSelObject As Object
        Dim nAnnoType As Integer

        swSelectionMgr = CType(SwModelDoc.SelectionManager, SelectionMgr)

        'Iterates through selected annotations
        Dim i As Integer = 0
        Dim k As Integer
        For k = 0 To swSelectionMgr.GetSelectedObjectCount2(-1) - 1
            ' Selection manager indices start at 1, hence k + 1; a mark of -1 matches objects with
            ' any selection mark.
            swSelObject = swSelectionMgr.GetSelectedObject6(k + 1, -1)
            nAnnoType = swSelectionMgr.GetSelectedObjectType3(k + 1, -1)
            If IsNothing(swSelObject) = False Then

                '--------------------
                Dim swAnno As Annotation = Nothing
                Dim name As String = String.Empty
                'Fill variables
                Select Case nAnnoType
                    Case swSelectType_e.swSelNOTES
                        'Note
                        Dim swAnnotation1 As Note = CType(swSelObject, Note)
                        swAnno = CType(swAnnotation1.GetAnnotation, Annotation)
                        'Get its name and type
                        name = swAnno.GetName
                    Case swSelectType_e.swSelDIMENSIONS
                        'Dimension
                        Dim swAnnotation2 As DisplayDimension = CType(swSelObject, DisplayDimension)
                        swAnno = CType(swAnnotation2.GetAnnotation, Annotation)
                        ' Reference dimensions are keyed by annotation name, while other
                        ' dimensions are keyed by their full name, which is shortened only in
                        ' parts; in assemblies the full name stays as it is.
                        If swAnnotation2.IsReferenceDim Then
                            'Ref dim
                            name = swAnno.GetName
                        Else
                            'Ordinary dimension
                            Dim swDimension As Dimension = CType(swAnnotation2.GetDimension2(0), Dimension)
                            name = swDimension.FullName
                            If DocType = swDocumentTypes_e.swDocPART Then
                                'Part:Strip config name suffix
                                name = AdaptFullName(name)
                            End If
                        End If
                    Case swSelectType_e.swSelSFSYMBOLS
                        'SurfaceFinish
                        Dim swAnnotation3 As SFSymbol = CType(swSelObject, SFSymbol)
                        swAnno = CType(swAnnotation3.GetAnnotation, Annotation)
                        'Get its name and type
                        name = swAnno.GetName
                    Case swSelectType_e.swSelGTOLS
                        'GTOL
                        Dim swAnnotation4 As Gtol = CType(swSelObject, Gtol)
                        swAnno = CType(swAnnotation4.GetAnnotation, Annotation)
                        'Get its name and type
                        name = swAnno.GetName
                    Case swSelectType_e.swSelDATUMTAGS
                        'DatumTag
                        Dim swAnnotation5 As DatumTag = CType(swSelObject, DatumTag)
                        swAnno = CType(swAnnotation5.GetAnnotation, Annotation)
                        'Get its name and type
                        name = swAnno.GetName
                    Case swSelectType_e.swSelDTMTARGS
                        'DatumTargetSym
                        Dim swAnnotation6 As DatumTargetSym = CType(swSelObject, DatumTargetSym)
                        swAnno = CType(swAnnotation6.GetAnnotation, Annotation)
                        'Get its name and type
                        name = swAnno.GetName
                    Case swSelectType_e.swSelCUSTOMSYMBOLS
                        'CustomSymbol
                        Dim swAnnotation7 As CustomSymbol = CType(swSelObject, CustomSymbol)
                        swAnno = CType(swAnnotation7.GetAnnotation, Annotation)
                        'Get its name and type
                        name = swAnno.GetName
                    Case swSelectType_e.swSelWELDS
                        'WeldSymbol
                        Dim swAnnotation8 As WeldSymbol = CType(swSelObject, WeldSymbol)
                        swAnno = CType(swAnnotation8.GetAnnotation, Annotation)
                        'Get its name and type
                        name = swAnno.GetName
                    ' Other selected object types leave swAnno as Nothing and are skipped below.
                    Case Else
                End Select
                '-----------------

                If IsNothing(swAnno) = False Then
                    'Add to dictionary if not existing
                    'And not an inspection symbol
                    If IsSymbolAnnotation(name) = False Then
                        If m_Annotations.ContainsKey(name) = False Then
                            'Add to dictionary
                            Dim aData As New CAnnoData
                            aData.AnnoObject = swAnno
                            'Get the associated annotation view
                            If IsNothing(swAnno.AnnotationView) = False Then
                                aData.annotationview_name = (CType(swAnno.AnnotationView, Feature)).Name
                            End If
                            aData.id = 0
                            aData.type = CType(swAnno, IAnnotation).GetType
                            aData.visible = CType(swAnno.Visible, swAnnotationVisibilityState_e)
                            i += 1
                            m_Annotations.Add(name, aData)
                        End If
                    End If
                End If
            End If

            swSelObject = Nothing

        Next

        ProcessSelectedAnnotations = i

    End Function

    ''' <summary>
    ''' Gets the inspection symbol annotations (that is, balloons) of the model
    ''' </summary>
    ''' <returns>the maximum id of the symbols</returns>
    Private Function GetSymbolAnnotations() As Integer
        ' Scans all model annotations for balloons and sorts each new one into the consistent or
        ' corrupt dictionary by comparing its note text with its parsed id. The position is copied
        ' element by element into the entry, and the value returned is the highest id seen; a name
        ' whose id part does not parse yields -1.
        Dim i As Integer = 0
        Dim max_id As Integer = 0

        'no annotations
        If SwModelDoc.Extension.GetAnnotationCount = 0 Then
            GetSymbolAnnotations = 0
            Exit Function
        End If

        Dim annotations As Object
        annotations = SwModelDoc.Extension.GetAnnotations()
        For Each anno As Annotation In annotations
            Dim name As String = anno.GetName

            'collects all inspection annotations
            If IsSymbolAnnotation(name) = True Then
                If m_SymbolAnnotations.ContainsKey(name) = False Then

                    'Add to dictionary
                    Dim aData As New CAnnoData
                    aData.SymbolAnnoObject = anno
                    aData.AnnoObject = anno
                    'Get the associated annotation view
                    If IsNothing(anno.AnnotationView) = False Then
                        aData.annotationview_name = (CType(anno.AnnotationView, Feature)).Name
                    End If
                    'get id and reference
                    Dim id As Integer = 0
                    Dim ref_name As String = ""
                    ' The balloon's own annotation is stored both as AnnoObject and as
                    ' SymbolAnnoObject; ref_name is the key of the source annotation that
                    ' CompareSymbolsAndAnnotations looks up.
                    AnalyzeAnnoId(name, id, ref_name)
                    aData.id = id
                    aData.type = CType(anno, IAnnotation).GetType
                    aData.visible = CType(anno.Visible, swAnnotationVisibilityState_e)
                    aData.ref_name = ref_name
                    Dim pos As Object = anno.GetPosition
                    aData.Position(0) = pos(0)
                    aData.Position(1) = pos(1)
                    aData.Position(2) = pos(2)

                    ' The maximum includes corrupt balloons, because it is taken before the
                    ' consistency test splits them.
                    max_id = Math.Max(max_id, aData.id)

                    'Add to dictionary
                    If CompareIdToText(id, CType(anno.GetSpecificAnnotation(), Note).GetText) Then
                        m_SymbolAnnotations.Add(name, aData)
                    Else
                        m_CorruptSymbolAnnotations.Add(name, aData)
                    End If

                End If
            End If
        Next

        GetSymbolAnnotations = max_id
    End Function

    ''' <summary>
    ''' Text that does not parse as an integer counts as 0; Integer.TryParse also accepts
    ''' surrounding whitespace and a sign. Example: id 7 matches "7" and " 7", while "7a" gives 0
    ''' and fails.
    ''' </summary>
    Private Function CompareIdToText(ByVal id As Integer, ByVal text As String) As Boolean

        Dim nid As Integer = 0
        Dim ntext As Integer = 0
        If Integer.TryParse(text, nid) Then
            ntext = nid
        End If
        Return id = ntext

    End Function

    ''' <summary>
    ''' Moves a balloon back to its standard place up and to the left of its source annotation by
    ''' the balloon's doubled text height, the same offset CreateBalloon applies. It acts only when
    ''' the balloon's parsed reference names a collected annotation that carries the same id;
    ''' otherwise the balloon stays where it is.
    ''' </summary>
    Public Sub ResetPosition(ByVal swAnnoSymbol As Annotation)

        If Not IsNothing(swAnnoSymbol) Then
            If m_Annotations.Count = 0 Then
                Exit Sub
            End If
            Dim id As Integer = 0
            Dim refname As String = ""
            AnalyzeAnnoId(swAnnoSymbol.GetName, id, refname)

            'SymbolAnnoedit
            If m_Annotations.ContainsKey(refname) = True Then
                Dim aData As CAnnoData = m_Annotations(refname)

                If Not IsNothing(aData.AnnoObject) And aData.id = id Then
                    Dim oPos() As Double = aData.AnnoObject.GetPosition
                    Dim dOffset As Double = GetAnnoHeight(swAnnoSymbol)
                    oPos(0) -= dOffset
                    oPos(1) += dOffset
                    swAnnoSymbol.SetPosition2(oPos(0), oPos(1), oPos(2))
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Analyzes an inspection symbol name like PWInspect_1_Annotation1
    ''' </summary>
    ''' <param name="name">the inspection symbol name</param>
    ''' <param name="id">the extracted id</param>
    ''' <param name="ref_name">the reference name</param>
    Private Shared Sub AnalyzeAnnoId(ByVal name As String, ByRef id As Integer, ByRef ref_name As String)

        ' Example: "PWInspect_12_Note5" has a 10-character prefix and its next underscore at index
        ' 12, giving id 12 and reference "Note5". With no further underscore the result is -1 and
        ' an empty reference; with a non-numeric id part the id stays -1 but the reference is
        ' still filled.
        id = -1
        ref_name = ""

        If name.StartsWith(PWINSPECT_ANNOTATION_NAME_PREFIX) Then
            Dim prefix_length As Integer = PWINSPECT_ANNOTATION_NAME_PREFIX.Length
            Dim basepos As Integer = name.IndexOf("_"c, prefix_length)
            If basepos <> -1 Then
                Dim xtmp As String = name.Substring(prefix_length, basepos - prefix_length)
                Dim intid As Integer = 0
                If Integer.TryParse(xtmp, intid) Then id = intid
                ref_name = name.Substring(basepos + 1)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Public so that callers can apply the same test to names they handle; the check is a
    ''' case-sensitive prefix match only.
    ''' </summary>
    Public Function IsSymbolAnnotation(ByVal name As String) As Boolean
        Return name.StartsWith(PWINSPECT_ANNOTATION_NAME_PREFIX)
    End Function

    Private Function AdaptFullName(ByVal fullname As String) As String
        If String.IsNullOrEmpty(fullname) Then
            AdaptFullName = String.Empty
        Else
            Dim aSplit() As String = fullname.Split("@"c)
            If aSplit.Length > 2 Then
                'Build name
                Dim strName As String = String.Empty
                For k As Integer = 0 To aSplit.Length - 2
                    strName += aSplit(k)
                    If k < aSplit.Length - 2 Then
                        strName += " "
                    End If
                Next

                AdaptFullName = strName
            Else
                AdaptFullName = fullname
            End If
        End If
    End Function

#End Region

#End Region

End Class
End Namespace

#End Region
