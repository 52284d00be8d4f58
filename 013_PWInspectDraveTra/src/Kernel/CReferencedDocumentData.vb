' Reads a property mapping from an INI file through the DraveTra library, then collects custom
' property values from SolidWorks documents according to that mapping. The constructor loads the
' mapping once and throws if it cannot, so every instance has its mapping list filled before
' AddRefDocumentProperties is called. Each call to AddRefDocumentProperties reads every mapped
' property for one model and configuration and stores the results as one CDocumentData entry keyed
' by the model's path. ResolveQDASKey strips the square brackets from placeholder text, and
' CreateFilename uses it to put a value into a bracketed filename template.
#Region "Imports"

Imports SolidWorks.Interop.sldworks

#End Region ' Imports

Namespace PWInspect.Kernel

  Public Class CReferencedDocumentData

#Region "Fields"

    Private m_DocumentData As New List(Of CDocumentData)
    Private m_MappingFilename As String = ""
    Private m_Mapping_PropertyData As New List(Of CPropertyData)
    Private m_ExportFilenameTemplate As String = ""
    Private m_DraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary = Nothing

#End Region ' Fields

    Public ReadOnly Property DocumentData() As List(Of CDocumentData)
      Get
        Return m_DocumentData
      End Get
    End Property

    Public ReadOnly Property Mapping_PropertyData() As List(Of CPropertyData)
      Get
        Return m_Mapping_PropertyData
      End Get
    End Property

#Region "Constructor"

    ''' <summary>
    ''' Throws rather than returning a partial object: a null library or a failed mapping load both
    ''' abort construction.
    ''' </summary>
    Public Sub New(ByVal DraveTraLibrary As DraveTraLibrary.Interface.IDraveTraLibrary,
                   ByVal MappingFilename As String,
                   ByVal ExportFilenameTemplate As String)

      m_DraveTraLibrary = DraveTraLibrary

      If IsNothing(m_DraveTraLibrary) Then
        Throw New Exception("No valid DraveTra library reference was given.")
      End If

      m_MappingFilename = MappingFilename
      m_ExportFilenameTemplate = ExportFilenameTemplate

      If LoadMappingData() = False Then
        Throw New Exception("Could not load referenced document data.")
      End If

    End Sub

#End Region ' Constructor

#Region "AddRefDocumentProperties"

    Public Function AddRefDocumentProperties(ByVal swModel As ModelDoc2,
                                             ByVal ConfigName As String) As Boolean

      If IsNothing(swModel) Then
        Return False
      End If

      ' The path is the identity of a document entry, so a second call for the same file is
      ' rejected below.
      Dim swModelPathName As String = swModel.GetPathName()

      ' A path that is already stored returns False and changes nothing, even when ConfigName
      ' differs from the first call.
      If m_DocumentData.Where(Function(x As CDocumentData) x.PathName = swModelPathName).Count > 0 Then
        Return False

      Else
        Dim DocumentData As New CDocumentData
        DocumentData.PathName = swModelPathName

        For Each Mapping As CPropertyData In Me.m_Mapping_PropertyData

          Dim Value As String = ""
          Dim Eval As String = ""

          ' A mapped property that cannot be read is skipped, so PropertyData can hold fewer items
          ' than the mapping list, and a document is still stored when none of its properties
          ' could be read.
          If GetDocumentPropertyValueEval(swModel,
                                          ConfigName,
                                          Mapping.PropertyName,
                                          Value,
                                          Eval) Then

            Dim NewPropertyData As New CPropertyData
            NewPropertyData.key = Mapping.key
            NewPropertyData.PropertyName = Mapping.PropertyName
            NewPropertyData.PropertyValue = Value
            NewPropertyData.PropertyValueEvaluated = Eval
            DocumentData.PropertyData.Add(NewPropertyData)

          End If
        Next

        m_DocumentData.Add(DocumentData)
        Return True
      End If

    End Function

#End Region ' AddRefDocumentProperties

#Region "CreateFilename"

    ''' <summary>
    ''' Fills bracketed placeholders in Template whose inner text equals KeyOut. For example,
    ''' Template "[A]_[B].dfq" with KeyOut "A" and Wert "X" gives "X_[B].dfq"; a placeholder that
    ''' appears twice is replaced at both places, and any exception leaves the template unchanged.
    ''' </summary>
    Private Function CreateFilename(ByVal Template As String,
                                    ByVal KeyOut As String,
                                    ByVal Wert As String) As String

      Dim ret As String = Template

      Try
        Dim Matches As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(Template, "\[(.*?)\]")

        If Not IsNothing(Matches) Then
          For Each match As System.Text.RegularExpressions.Match In Matches
            If ResolveQDASKey(match.Value) = KeyOut Then
              ret = ret.Replace(match.Value, Wert)
            End If
          Next
        End If

      Catch
      End Try

      Return ret
    End Function

#End Region ' CreateFilename

#Region "ResolveQDASKey"

    ''' <summary>
    ''' Returns the text inside the first bracket pair, or an empty string if there is none:
    ''' "[K1001]" gives "K1001", "[a][b]" gives "a" because the match is non-greedy, and "abc" gives
    ''' "".
    ''' </summary>
    Public Shared Function ResolveQDASKey(ByVal KeyText As String) As String
      ' Resolves a QDAS Keytext out of the '[]'

      Try
        Dim match As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(KeyText, "\[(.*?)\]")

        If match.Success AndAlso match.Groups.Count = 2 Then
          Return match.Groups(1).Value
        Else
          Return ""
        End If

      Catch
        Return ""
      End Try

    End Function

#End Region ' ResolveQDASKey

#Region "private Functions"

    Private Function LoadMappingData() As Boolean
      ' Loads the mapping information from the .ini file
      '-------------------------------------------------------------------------

      If m_DraveTraLibrary.LoadINIFile(m_MappingFilename) = False Then
        Return False
      End If

      Dim KeyArray As ArrayList = Nothing
      Dim ValueArray As ArrayList = Nothing

      ' The call returns the number of entries and fills KeyArray and ValueArray, which are paired
      ' by index. An empty section adds no mappings but still counts as a successful load.
      For i As Integer = 0 To m_DraveTraLibrary.GetSectionKeysAndValues("Referenzierte Daten",
                                                                          KeyArray,
                                                                          ValueArray) - 1

        Dim newItem As New CReferencedDocumentData.CPropertyData

        newItem.key = CStr(KeyArray(i))
        newItem.PropertyName = CStr(ValueArray(i))

        m_Mapping_PropertyData.Add(newItem)
      Next

      Return True
    End Function

    Private Function GetDocumentPropertyValueEval(ByVal swModel As ModelDoc2,
                                                  ByVal ConfigName As String,
                                                  ByVal PropertyName As String,
                                                  ByRef Value As String,
                                                  ByRef EvaluatedValue As String) As Boolean

      If IsNothing(swModel) Then
        Return False
      End If

      ' Property values are read from the given configuration's property manager; a null manager
      ' is treated as failure.
      Dim swPropMgr As CustomPropertyManager = swModel.Extension.CustomPropertyManager(ConfigName)

      If IsNothing(swPropMgr) Then
        Return False
      End If

      Dim IsResolved As Boolean = False
      Dim WasResolved As Boolean = False

      ' The value and its evaluated form come back through the ByRef parameters, so the caller
      ' sees them directly.
      Dim ReturnValue As Integer = swPropMgr.Get6(PropertyName,
                                                  False,
                                                  Value,
                                                  EvaluatedValue,
                                                  IsResolved,
                                                  WasResolved)

      ' A return code of 1 is treated as failure; any other code counts as success.
      If ReturnValue = 1 Then
        Return False
      End If

      Return True
    End Function

#End Region ' Private Functions

#Region "CPropertyData"

    ''' <summary>
    ''' Holds one mapping entry (key and property name) or, once filled, one property read from a
    ''' document with its raw and evaluated value.
    ''' </summary>
    Public Class CPropertyData
      Public key As String
      Public PropertyName As String
      Public PropertyValue As String
      Public PropertyValueEvaluated As String

    End Class

#End Region ' CPropertyData

#Region "CMeasurePlan"

    ''' <summary>
    ''' Holds the properties read from one document, identified by its full path.
    ''' </summary>
    Public Class CDocumentData

      Private m_PathName As String
      Private m_Measure_PropertyData As New List(Of CPropertyData)

      Public Property PathName() As String
        Get
          Return m_PathName
        End Get
        Set(ByVal value As String)
          m_PathName = value
        End Set
      End Property

      Public ReadOnly Property PropertyData() As List(Of CPropertyData)
        Get
          Return m_Measure_PropertyData
        End Get
      End Property

    End Class

#End Region ' CMeasurePlan

  End Class

End Namespace
