' Stand-in for Excel (Microsoft.Office.Interop.Excel): the Excel program, found by CreateObject("Excel.Application") through its ProgId and made by New Application.
Imports OfficeStandIn

Namespace Microsoft.Office.Interop.Excel
    <ProgId("Excel.Application"), ComVisible(True), Guid("00024500-0000-0000-C000-000000000046")>
    Public Class ApplicationClass
        Implements Application

        Private _newWorkbookNumber As Integer
        Private ReadOnly _window As New WindowClass()

        Public ReadOnly Property ActiveSheet As Object Implements Application.ActiveSheet
            Get
                Return ActiveWorkbookObject?.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window Implements Application.ActiveWindow
            Get
                ' With no workbook open, this stub returns a window of its own, where Excel
                ' returns Nothing.
                Return If(ActiveWorkbookObject Is Nothing, _window, ActiveWorkbookObject.Window)
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook Implements Application.ActiveWorkbook
            Get
                Return ActiveWorkbookObject
            End Get
        End Property

        Friend Property ActiveWorkbookObject As WorkbookClass

        Public ReadOnly Property Application As Application Implements Application.Application
            Get
                Return Me
            End Get
        End Property

        Public Sub CalculateFull() Implements Application.CalculateFull
            ' The stand-in keeps values only, so there are no formulas to recalculate.
        End Sub

        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic Implements Application.Calculation

        Friend Sub CloseWorkbook(workbook As WorkbookClass)
            WorkbookList.Remove(workbook)
            If ActiveWorkbookObject Is workbook Then ActiveWorkbookObject = WorkbookList.LastOrDefault()
        End Sub

        Public Property DisplayAlerts As Boolean = True Implements Application.DisplayAlerts

        Public ReadOnly Property Hwnd As Integer Implements Application.Hwnd
            Get
                ' The stand-in has no window.
                Return 0
            End Get
        End Property

        Public Property IgnoreRemoteRequests As Boolean Implements Application.IgnoreRemoteRequests

        Public Property Interactive As Boolean = True Implements Application.Interactive

        Public Sub New()
            Running.Add(Me)
        End Sub

        ' A new active workbook ("Book1", "Book2", ... unless named) with the given number of sheets.
        Friend Function NewWorkbook(sheets As Integer, Optional name As String = "") As WorkbookClass
            If name = "" Then
                _newWorkbookNumber += 1
                name = "Book" & _newWorkbookNumber
            End If
            Dim workbook As New WorkbookClass(Me, name)
            For number As Integer = 1 To sheets
                workbook.SheetList.Add(New WorksheetClass(workbook, workbook.UniqueSheetName("")))
            Next
            workbook.ActiveSheetObject = workbook.SheetList.FirstOrDefault()
            WorkbookList.Add(workbook)
            ActiveWorkbookObject = workbook
            Return workbook
        End Function

        ' Closes every workbook without saving.
        Public Sub Quit() Implements Application.Quit
            WorkbookList.Clear()
            ActiveWorkbookObject = Nothing
            Running.Remove(Me)
        End Sub

        ' The Excel programs made and not yet quit, as the processes running on a machine.
        Public Shared ReadOnly Property Running As New List(Of ApplicationClass)

        Public Property ScreenUpdating As Boolean = True Implements Application.ScreenUpdating

        Public ReadOnly Property Sheets As Sheets Implements Application.Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public Property SheetsInNewWorkbook As Integer = 1 Implements Application.SheetsInNewWorkbook

        Public ReadOnly Property Version As String Implements Application.Version
            Get
                ' This stub always gives "16.0", while Excel reports the version of the program
                ' that is running.
                Return "16.0"
            End Get
        End Property

        Public Property Visible As Boolean Implements Application.Visible

        Friend ReadOnly Property WorkbookList As New List(Of WorkbookClass)

        Public ReadOnly Property Workbooks As Workbooks Implements Application.Workbooks
            Get
                Return New WorkbooksClass(Me)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets Implements Application.Worksheets
            Get
                If ActiveWorkbookObject Is Nothing Then Throw TabText.ComError("No workbook is open.")
                Return ActiveWorkbookObject.Worksheets
            End Get
        End Property

    End Class
End Namespace
