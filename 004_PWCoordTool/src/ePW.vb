''' <summary>
''' Names of the coordinate notes and the questions the tool asks.
''' </summary>
Public Module ePW
    ''' <summary>Start of the name of every coordinate note the tool makes.</summary>
    Public Const cAnnoName As String = "#CoordNote"
    Public Const cQ_DLT_ALL_COORDS As String = "Delete all coordinate notes of this document?"
    Public Const cQ_HLP_FRMT As String = "Tokens of the format text: %xx %yy %zz (coordinates), %nsystem (number), %type (entity), %cycsys (coordinate system), %longpeter (diameter)."
End Module
