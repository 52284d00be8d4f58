' Holds settings and text-item data. cFileformatDefinition keeps default labels and storage flags,
' and Reset restores some of them. CItem is a property bag of strings plus three integer codes.
' CGeneralItem and CGTOLItem derive from CItem and set Format when constructed. CGTOLItem also
' owns a list of cGTOLData records and a fixed lookup table, which ResolveModifyingSymbols uses to
' swap brace-enclosed symbol codes in a text for their names.
Imports System.Collections.Generic

Imports DraveTraLibrary

Imports DraveTraLibrary.Enumerations

Namespace PWInspect
  Public Class cFileformatDefinition
    Private msModelName As String
    Private msName As String
    Private msDrawingName As String
    Private mbStoreDrawingInfo As Boolean
    Private msText As String
    Private mbStoreModelName As Boolean
    Private mnTextPosition As Integer
#Region "constructors"

    Sub New()
      'Init the private membervariables
      'written on Mar 24 2011
      msModelName = "File:"
      msName = ""
      msDrawingName = "Drawing:"
      mbStoreDrawingInfo = True
      msText = "Text:"
      mbStoreModelName = True
      mnTextPosition = 0

      Reset()
    End Sub

#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Diese Funktion war so nicht implementiert, das bedeutet, dass die Properties am Objekt neu gesetzt werden mussten.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Reset()
      ' Only these three fields are restored; the label texts and mbStoreDrawingInfo keep whatever
      ' they currently hold. Called from the constructor, it yields the same values that were
      ' assigned just before it.
      mbStoreModelName = True
      mnTextPosition = 0
      msName = String.Empty
    End Sub
#End Region
  End Class

  ''' <summary>
  ''' Adds nothing to CItem beyond setting Format from the constructor argument.
  ''' </summary>
  Public Class CGeneralItem
    Inherits CItem

    Public Sub New(ByVal sTextFormat As String)
      Me.Format = sTextFormat
    End Sub
  End Class

  ''' <summary>
  ''' Plain record with public fields; the strings start empty and K2009 starts at zero, so a new
  ''' instance holds no Nothing strings.
  ''' </summary>
  Public Class cGTOLData
    Public Text As String = ""
    Public GERText As String = ""
    Public ENText As String = ""
    Public TextExt As String = ""
    Public K2009 As Integer = 0
  End Class
  Public Class CGTOLItem
    Inherits CItem
    ''' <summary>
    ''' Created with the object, and GTOLData hands out this same list, so callers fill it in place;
    ''' there is no setter to replace it.
    ''' </summary>
    Private mlsGTOLData As List(Of cGTOLData) = New List(Of cGTOLData)
    Private mhSymbols As Dictionary(Of String, String)
    Public ReadOnly Property GTOLData As List(Of cGTOLData)
      Get
        Return Me.mlsGTOLData
      End Get
    End Property

    Public Sub New(ByVal sGTOLFormat As String)
      MyBase.New()
      ' Keys include the "Text:" prefix and are matched exactly and case-sensitively by the
      ' default comparer, so "text:001b" finds nothing.
      mhSymbols = New Dictionary(Of String, String) From {
        {"Text:001B", "TOP"},
        {"Text:001A", "CF"},
        {"Text:0019", "CZ"},
        {"Text:003A", "SYMBOLE_PARTIELLE"},
        {"Text:0029", "SYMBOLE_PROJETEE"},
        {"Text:0030", "SYMBOLE_EXTENSION"},
        {"Text:004A", "PROJEKTION"},
        {"Text:0049", "GEMESSEN_IN"},
        {"Text:0050", "STREUUNGSZONE"},
        {"Text:0066", "BEDINGUNG_MMR"},
        {"Text:0065", "BEDINGUNG_HILL"},
        {"Text:0064", "BEDINGUNG_LSC"},
        {"Text:0063", "BEDINGUNG_MMB"},
        {"Text:0062", "BEDINGUNG_LSF"},
        {"Text:0085", "BEREICHSMODIFIKATOR_ZKZ"},
        {"Text:0084", "BEREICHSMODIFIKATOR_AVM"},
        {"Text:0083", "BEREICHSMODIFIKATOR_GZ1D"},
        {"Text:0082", "BEREICHSMODIFIKATOR_GZ2D"}
                                             }
      Me.Format = sGTOLFormat
    End Sub

    ''' <summary>
    ''' Replaces each brace-enclosed code with its name from mhSymbols and leaves the braces. For
    ''' example, "A {Text:0066} B" matches "Text:0066", which maps to "BEDINGUNG_MMR", giving "A
    ''' {BEDINGUNG_MMR} B". Unknown codes stay as they are, and null or empty input yields an empty
    ''' string.
    ''' </summary>
    Public Function ResolveModifyingSymbols(SymbolText As String) As String
      If String.IsNullOrEmpty(SymbolText) Then
        Return String.Empty
      End If
      Dim l_Text As String = SymbolText
      Try
        ' The lookarounds keep the braces out of each match, and the lazy .+? stops at the first
        ' closing brace, so "{a}{b}" gives two matches. "{}" gives none because at least one
        ' character is needed.
        Dim mc As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(SymbolText, "(?<=\{).+?(?=\})")
        If Not mc Is Nothing Then
          For Each m As System.Text.RegularExpressions.Match In mc
            Dim l_repV As String = ConvertStringToText(m.Value)
            ' String.Replace changes every occurrence of the code in the whole text, including any
            ' copy that stands outside braces.
            l_Text = l_Text.Replace(m.Value, l_repV)
          Next
        End If
      Catch ex As Exception

      End Try
      Return l_Text
    End Function

    ''' <summary>
    ''' Strips one optional brace at each end and looks the rest up in mhSymbols. A code not in the
    ''' table comes back unchanged, and "??" is returned when the pattern fails or throws.
    ''' </summary>
    Private Function ConvertStringToText(sSymbol As String) As String
      If String.IsNullOrEmpty(sSymbol) Then Return String.Empty
      Try
        Dim ma As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(sSymbol, "^\{?(.+?)\}?$", System.Text.RegularExpressions.RegexOptions.Singleline)
        ' For this pattern, Groups.Count is 2: the whole match plus the single capture.
        If ma.Success AndAlso ma.Groups.Count = 2 Then
          Dim l_value As String = ""
          If Me.mhSymbols.TryGetValue(ma.Groups(1).Value, l_value) Then
            Return l_value
          End If
          Return sSymbol
        End If
        Return "??"
      Catch
        Return "??"
      End Try
    End Function
  End Class

  ''' <summary>
  ''' Base for the item classes. Every string property starts as String.Empty and is stored and
  ''' returned as given, with no checks.
  ''' </summary>
  Public Class CItem
    Private msModelName As String = String.Empty
    Private m_Name As String = String.Empty
    Private msText As String = String.Empty
    Private msTOLText As String = String.Empty
    Private msTOL2Text As String = String.Empty
    Private msFormat As String = String.Empty
    Private msTOLType As String = String.Empty
    Private msGenTOLType As String = String.Empty
    Private msGenTOLClass As String = String.Empty
    Private msTestMethod As String = String.Empty
    Public Property K2004 As Integer = 0
    Public Property K2005 As Integer = 0
    Public Property K2009 As Integer = 0

#Region "Properties"
    Public Property ModelName() As String
      Get
        Return msModelName
      End Get
      Set(ByVal Value As String)
        msModelName = Value
      End Set
    End Property

    Public Property Name() As String
      Get
        Return m_Name
      End Get
      Set(ByVal Value As String)
        m_Name = Value
      End Set
    End Property

    Public Property Text() As String
      Get
        Return msText
      End Get
      Set(ByVal Value As String)
        msText = Value
      End Set
    End Property

    Public Property TolText() As String
      Get
        Return msTOLText
      End Get
      Set(ByVal Value As String)
        msTOLText = Value
      End Set
    End Property

    Public Property Tol2Text() As String
      Get
        Return msTOL2Text
      End Get
      Set(ByVal Value As String)
        msTOL2Text = Value
      End Set
    End Property

    Public Property Format() As String
      Get
        Return msFormat
      End Get
      Set(ByVal Value As String)
        msFormat = Value
      End Set
    End Property

    Public Property TolType() As String
      Get
        Return msTOLType
      End Get
      Set(ByVal Value As String)
        msTOLType = Value
      End Set
    End Property

    Public Property GenTol() As String
      Get
        Return msGenTOLType
      End Get
      Set(ByVal Value As String)
        msGenTOLType = Value
      End Set
    End Property

    Public Property GenTolClass() As String
      Get
        Return msGenTOLClass
      End Get
      Set(ByVal Value As String)
        msGenTOLClass = Value
      End Set
    End Property

    Public Property TestMethod() As String
      Get
        Return Me.msTestMethod
      End Get
      Set(ByVal Value As String)
        Me.msTestMethod = Value
      End Set
    End Property
#End Region
  End Class
End Namespace
