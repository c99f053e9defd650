' Stand-in for Excel's Application: keeps its settings, opens workbooks through ClosedXML,
' records the macros it is asked to run (the workbook's VBA cannot run here), lists and connects
' the add-ins registered for it, and shows a plain window when made visible.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Version always reports "16.0", whatever the host, where Excel reports the version that is
    ''' actually running.
    ''' </summary>
    <ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property COMAddIns As Office.Core.COMAddIns
        Public ReadOnly Property WorksheetFunction As WorksheetFunction
        Public ReadOnly Property ErrorCheckingOptions As New ErrorCheckingOptions
        ''' <summary>Names of the macros Run was asked for, in order.</summary>
        Public ReadOnly Property MacrosRun As New List(Of String)
        ''' <summary>The connected add-ins, whose ribbons the window shows.</summary>
        Friend ReadOnly AddIns As New List(Of Office.Tools.AddInBase)
        Public Property Caption As String = "Excel"
        Public Property ScreenUpdating As Boolean = True
        Public Property EnableEvents As Boolean = True
        Public Property DisplayFormulaBar As Boolean = True
        Public Property DisplayAlerts As Boolean = True
        Public Property DisplayStatusBar As Boolean = True
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        ''' <summary>
        ''' This is fixed at xlDone, so it never shows a recalculation as pending or in progress,
        ''' unlike Excel.
        ''' </summary>
        Public ReadOnly Property CalculationState As XlCalculationState = XlCalculationState.xlDone
        Friend Window As ExcelWindow
        Private _statusBar As Object = False
        Private _visible As Boolean

        Public Sub New()
            Workbooks = New Workbooks(Me)
            COMAddIns = New Office.Core.COMAddIns(Me)
            WorksheetFunction = New WorksheetFunction(Me)
        End Sub

        Public ReadOnly Property Version As String
            Get
                Return "16.0"
            End Get
        End Property

        Public Property StatusBar As Object
            Get
                Return _statusBar
            End Get
            Set(value As Object)
                _statusBar = value
                Changed()
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
                If value Then
                    If Window Is Nothing OrElse Window.IsDisposed Then Window = New ExcelWindow(Me)
                    Window.Show()
                    Window.RefreshAll()
                ElseIf Window IsNot Nothing Then
                    Window.Hide()
                End If
            End Set
        End Property

        ''' <summary>Lets the window show what changed.</summary>
        Friend Sub Changed()
            If Window IsNot Nothing Then Window.MarkDirty()
        End Sub

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return ActiveWorkbook?.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return ActiveWorkbook?.Windows(1)
            End Get
        End Property

        Public ReadOnly Property Worksheets(index As Object) As Worksheet
            Get
                Return ActiveWorkbook.Sheets(index)
            End Get
        End Property

        Public ReadOnly Property Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
            Get
                Return ActiveSheet.Range(cell1, cell2)
            End Get
        End Property

        Public ReadOnly Property Columns(index As Object) As Range
            Get
                Return ActiveSheet.Columns(index)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return ActiveSheet.Rows
            End Get
        End Property

        ''' <summary>
        ''' Run only records the macro's name in MacrosRun and returns Nothing, where Excel runs the
        ''' macro and returns its result. The arguments in args are taken and not used.
        ''' </summary>
        Public Function Run(macro As Object, ParamArray args() As Object) As Object
            MacrosRun.Add(CStr(macro))
            Return Nothing
        End Function

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public Sub Calculate()
            For Each wb As Workbook In Workbooks
                wb.XL.RecalculateAllFormulas()
            Next
        End Sub

        Public Sub CalculateFull()
            Calculate()
        End Sub

        ''' <summary>
        ''' Every open workbook is closed without saving, and there is never a prompt. Excel, by
        ''' contrast, asks about unsaved changes when DisplayAlerts is True.
        ''' </summary>
        Public Sub Quit()
            For Each wb As Workbook In Workbooks.ToList()
                wb.Close(False)
            Next
            If Window IsNot Nothing Then Window.Quit()
        End Sub
    End Class

    Public Class ErrorCheckingOptions
        Public Property BackgroundChecking As Boolean = True
    End Class

    Public Class Workbooks
        Implements IEnumerable(Of Workbook)
        Private ReadOnly app As Application
        Private ReadOnly list As New List(Of Workbook)
        Friend Active As Workbook

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>Opens the workbook file; the other arguments of Excel's Open are taken and not used.</summary>
        Public Function Open(Filename As String, ParamArray rest() As Object) As Workbook
            Dim wb As New Workbook(app, Filename)
            list.Add(wb)
            Active = wb
            app.Changed()
            Return wb
        End Function

        Friend Sub Remove(wb As Workbook)
            list.Remove(wb)
            If Active Is wb Then Active = list.LastOrDefault()
            app.Changed()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of Workbook) Implements IEnumerable(Of Workbook).GetEnumerator
            Return list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Window
        Public Property Caption As String = ""
        Public Property ScrollRow As Integer = 1
    End Class

    ''' <summary>The worksheet functions the add-in calls, worked out on the given values.</summary>
    Public Class WorksheetFunction
        Private ReadOnly app As Application

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        Private Shared Iterator Function Values(args() As Object) As IEnumerable(Of Object)
            For Each a In args
                If TypeOf a Is Range Then
                    For Each c As IXLCell In DirectCast(a, Range).CellsUsed()
                        Yield Range.ToObject(c, False)
                    Next
                Else
                    Yield a
                End If
            Next
        End Function

        Public Function CountA(ParamArray args() As Object) As Double
            Return Values(args).Count(Function(v) v IsNot Nothing)
        End Function

        Public Function Sum(ParamArray args() As Object) As Double
            Return Values(args).Where(Function(v) IsNumeric(v) AndAlso Not TypeOf v Is String).Sum(Function(v) CDbl(v))
        End Function

        Public Function CountIf(rng As Range, criteria As Object) As Double
            Return rng.CellsAll().Count(Function(c) Range.Matches(Range.ToObject(c, False), criteria))
        End Function

        ''' <summary>Exact match (type 0) only: the 1-based position in the range, or an error.</summary>
        Public Function Match(value As Object, rng As Range, Optional matchType As Object = 1) As Double
            Dim i = 0
            For Each c In rng.CellsAll()
                i += 1
                If Range.Matches(Range.ToObject(c, False), value) Then Return i
            Next
            Throw New COMException("Unable to get the Match property of the WorksheetFunction class")
        End Function

        ''' <summary>
        ''' There is no instance argument, so every occurrence is replaced, as in Excel when that
        ''' argument is omitted.
        ''' </summary>
        Public Function Substitute(text As Object, oldText As Object, newText As Object) As String
            Return CStr(text).Replace(CStr(oldText), CStr(newText))
        End Function

        Public Function Proper(text As Object) As String
            Return Globalization.CultureInfo.InvariantCulture.TextInfo.ToTitleCase(CStr(text).ToLowerInvariant())
        End Function
    End Class
End Namespace
