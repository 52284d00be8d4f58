Namespace PWInspect
    ''' <summary>Shape of the balloon; the value is what the options store.</summary>
    Public Enum BALLOONTYPE
        [DEFAULT] = 0
        CIRCLE = 1
        TRIANGLE = 2
        HEXAGON = 3
        DIAMOND = 4
        USER = 5
        BALLOONTYPE_CIRCLE = CIRCLE
    End Enum

    ''' <summary>Kind of annotation a symbol stands at; GetItemPos returns these numbers.</summary>
    Public Enum ITEMTYPE
        NONE = -1
        UNKNOWN = 0
        DIMENSION = 1
        GTOL = 2
        TEXT = 3
        SF = 4
        DATUM = 5
        BLOCK = 6
        OLE = 7
        HOLE = 8
        DATUMTARGET = 9
        WELD = 11
    End Enum

    ''' <summary>How the symbols of all sheets go into inspection plans.</summary>
    Public Enum ALLSHEETSTYPE
        ALL_SHEETS_SINGLE_INSPECTIONPLAN = 1
        ALL_SHEETS_SEVERAL_INSPECTIONPLANS = 2
    End Enum

    ''' <summary>Numbering order of the symbols: none, clockwise, by rows.</summary>
    Public Enum TypeSortOrder
        SortBall = 0
        SortZyk = 1
        SortRow = 2
    End Enum

    ''' <summary>Kind of a message to the user.</summary>
    Public Enum eMsg
        iInformation = 0
        iWarning = 1
        iError = 2
    End Enum

    ''' <summary>Icon of a message to the user.</summary>
    Public Enum eMsgSymbol
        iBmpInformation = 0
        iBmpWarning = 1
        iBmpError = 2
    End Enum
End Namespace

Namespace GeneralToleranceTables
    ''' <summary>Kind of a dimension for the general tolerance tables.</summary>
    Public Enum DimItemType
        Rohform = 0
        Durchmesser = 1
        Radius = 2
        ANGLE = 3
    End Enum

    ''' <summary>Unit texts of a dimension.</summary>
    Public Class DimItemUnit
        Public Const mm As String = "mm"
        Public Const degree As String = "°"
    End Class
End Namespace
