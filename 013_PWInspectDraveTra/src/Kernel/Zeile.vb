' Builds one text line with a DFQ key for Q-DAS style output and exposes the finished line through
' Text. Each constructor assembles the line once from a key and content, and the object is not
' changed afterwards.
#Region "Imports"

Imports System.Collections.Generic

#End Region ' Imports

Namespace PWInspect.Kernel

  Public Class Zeile

#Region "Constructor"

    ''' <summary>
    ''' Uses the key text as given, so the line is KeyText, a semicolon, then Content.
    ''' </summary>
    Public Sub New(ByVal KeyText As String, ByVal Content As String)

      ValueContent = Content
      ValueText = KeyText & ";" & ValueContent

    End Sub

    Public Sub New(ByVal KeyID As cQDAS.KeyID_e, ByVal KeyNumber As Integer, ByVal Content As String)

      Me.KeyID = KeyID
      Me.KeyNumber = KeyNumber
      Me.ValueContent = Content

      ' KeyNumber is padded to two digits, so 5 becomes "05".
      ValueText = "DFQ;" & Me.KeyID.ToString("000") & Me.KeyNumber.ToString("00") & ";" & ValueContent

    End Sub

    Public Sub New(ByVal KeyID As cQDAS.KeyID_e, ByVal KeyNumber As Integer, ByVal Content As List(Of String))

      Me.KeyID = KeyID
      Me.KeyNumber = KeyNumber

      ' Joins the list items with ", ": ["a","b","c"] gives "a, b, c"; an empty list leaves the
      ' content empty.
      For Idx As Integer = 0 To Content.Count - 1
        ValueContent &= Content(Idx)
        If Idx < Content.Count - 1 Then
          ValueContent &= ", "
        End If
      Next

      ValueText = "DFQ;" & Me.KeyID.ToString("000") & Me.KeyNumber.ToString("00") & ";" & ValueContent

    End Sub

    Public Sub New(ByVal KeyID As cQDAS.KeyID_e, ByVal KeyNumber As Integer, ByVal AttributeNumber As Integer, ByVal Content As String)

      Me.KeyID = KeyID
      Me.KeyNumber = KeyNumber
      Me.ValueContent = Content

      ' Unlike the other constructors, adds a literal "01" field and the attribute number between
      ' the key and the content.
      ValueText = "DFQ;" & Me.KeyID.ToString("000") & Me.KeyNumber.ToString("00") & ";" & "01" & ";" & AttributeNumber.ToString & ";" & ValueContent

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' The first constructor does not set these, so KeyID and KeyNumber keep their defaults there.
    ''' </summary>
    Dim KeyID As cQDAS.KeyID_e = cQDAS.KeyID_e.Werteformate_Messwerte
    Dim KeyNumber As Integer = 0
    Dim ValueContent As String = ""
    Dim ValueText As String = ""

    Public ReadOnly Property Text() As String
      Get
        Return ValueText
      End Get
    End Property

#End Region

  End Class

End Namespace
