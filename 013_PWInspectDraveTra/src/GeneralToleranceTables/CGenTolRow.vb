Imports PWInspect.DraveTra.GeneralToleranceTables

Namespace GeneralToleranceTables
Public Class CGenTolRow

  Private _lowBound As Double 'lower bound of size range
  Private _lowCompOp As CGenTolRow.CompOP 'compare operator for lower bound, > or >=
  Private _highBound As Double
  Private _highCompOp As CGenTolRow.CompOP
  Private _TolValues As New ArrayList 'list of tolerance value in character (those can be replaced with numeric values according to different type and class selected)

  ''' <summary>
  ''' Index follows the order values were added; an index outside 0 to count-1 throws
  ''' ArgumentOutOfRangeException.
  ''' </summary>
  Public Function gettolvalue(ByVal index As Integer) As String
    Return _TolValues(index)
  End Function

  ''' <summary>
  ''' Appends to the end, so values must be added in column order; duplicates are kept.
  ''' </summary>
  Public Sub addtolvalues(ByVal val As String)
    _TolValues.Add(val)
  End Sub
  ''' <summary>
  ''' The sign gives the direction: negative for less-than forms, positive for greater-than forms,
  ''' zero for equal.
  ''' </summary>
  Public Enum CompOP
    less = -2
    lessequal = -1
    equal = 0
    greaterequal = 1
    greater = 2
  End Enum

  Public Property LowBound As Double
    Get
      Return _lowBound
    End Get
    Set(value As Double)
      _lowBound = value
    End Set
  End Property

  Public Property HighBound As Double
    Get
      Return _highBound
    End Get
    Set(value As Double)
      _highBound = value
    End Set
  End Property

  Public Property LowCompOp As CGenTolRow.CompOP
    Get
      Return _lowCompOp
    End Get
    Set(value As CGenTolRow.CompOP)
      _lowCompOp = value
    End Set
  End Property

  Public Property HighCompOp As CGenTolRow.CompOP
    Get
      Return _highCompOp
    End Get
    Set(value As CGenTolRow.CompOP)
      _highCompOp = value
    End Set
  End Property

End Class
End Namespace
