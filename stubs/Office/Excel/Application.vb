' Stand-in for Excel (Microsoft.Office.Interop.Excel): the Application interface; New Application and CreateObject("Excel.Application") make an ApplicationClass.
Namespace Microsoft.Office.Interop.Excel
    ''' <summary>
    ''' Its GUID is not Excel's, so real Excel objects do not cast to it.
    ''' </summary>
    <ComImport, Guid("7C0E1B40-5A31-4D7E-9E2B-0A1E3F6B2001"), CoClass(GetType(ApplicationClass))>
    Public Interface Application
        <Dynamic> ReadOnly Property ActiveSheet As <Dynamic> Object
        ReadOnly Property ActiveWindow As Window
        ReadOnly Property ActiveWorkbook As Workbook
        ReadOnly Property Application As Application
        Sub CalculateFull()
        Property Calculation As XlCalculation
        Property DisplayAlerts As Boolean
        ReadOnly Property Hwnd As Integer
        Property IgnoreRemoteRequests As Boolean
        Property Interactive As Boolean
        Sub Quit()
        Property ScreenUpdating As Boolean
        ReadOnly Property Sheets As Sheets
        Property SheetsInNewWorkbook As Integer
        ReadOnly Property Version As String
        Property Visible As Boolean
        ReadOnly Property Workbooks As Workbooks
        ReadOnly Property Worksheets As Sheets
    End Interface
End Namespace
