' Stand-in for Excel's Workbook, Sheets, Worksheet and Names, over a ClosedXML workbook.
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Workbook
        Friend ReadOnly XL As XLWorkbook
        Private ReadOnly wrappers As New Dictionary(Of IXLWorksheet, Worksheet)
        Private ReadOnly windowList As New List(Of Window) From {New Window()}
        Public ReadOnly Property Application As Application
        Public ReadOnly Property FullName As String
        Public ReadOnly Property Sheets As Sheets
        Public ReadOnly Property Names As Names
        Public ReadOnly Property ProtectStructure As Boolean
        Friend ActiveSheetXL As Worksheet
        Friend PictureCount As Integer

        Friend Sub New(app As Application, path As String)
            Application = app
            FullName = IO.Path.GetFullPath(path)
            ' Read from a stream, so a workbook written to a temp file (any extension) opens too.
            Using stream = IO.File.OpenRead(path)
                XL = New XLWorkbook(stream)
            End Using
            Sheets = New Sheets(Me)
            Names = New Names(Me)
            Dim first = XL.Worksheets.FirstOrDefault(Function(w) w.TabActive)
            ActiveSheetXL = Wrap(If(first, XL.Worksheet(1)))
        End Sub

        Friend Function Wrap(ws As IXLWorksheet) As Worksheet
            Dim w As Worksheet = Nothing
            If Not wrappers.TryGetValue(ws, w) Then
                w = New Worksheet(Me, ws)
                wrappers(ws) = w
            End If
            Return w
        End Function

        Public ReadOnly Property Name As String
            Get
                Return IO.Path.GetFileName(FullName)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return ActiveSheetXL
            End Get
        End Property

        Public ReadOnly Property Windows(index As Integer) As Window
            Get
                Return windowList(index - 1)
            End Get
        End Property

        Public Sub Protect(Optional Password As Object = Nothing, Optional [Structure] As Object = Nothing, Optional Windows As Object = Nothing)
            _ProtectStructure = [Structure] Is Nothing OrElse CBool([Structure])
        End Sub

        Public Sub Unprotect(Optional Password As Object = Nothing)
            ' The password is ignored, so any password or none unprotects the workbook here, while
            ' Excel raises an error on a wrong one.
            _ProtectStructure = False
        End Sub

        Public Sub Activate()
            Application.Workbooks.Active = Me
            Application.Changed()
        End Sub

        Public Sub Save()
            XL.Save()
        End Sub

        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing)
            ' Filename is ignored, and an omitted SaveChanges closes without saving. Excel saves
            ' under Filename, and asks the user when SaveChanges is omitted and there are unsaved
            ' changes.
            If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then XL.Save()
            Application.Workbooks.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly wb As Workbook

        Friend Sub New(wb As Workbook)
            Me.wb = wb
        End Sub

        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                Dim ws As IXLWorksheet = Nothing
                If TypeOf index Is String Then
                    If Not wb.XL.TryGetWorksheet(CStr(index), ws) Then Throw New COMException("Subscript out of range")
                Else
                    ws = wb.XL.Worksheet(CInt(index))
                End If
                Return wb.Wrap(ws)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return wb.XL.Worksheets.Select(Function(w) wb.Wrap(w)).ToList().GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend ReadOnly XL As IXLWorksheet
        Public ReadOnly Property Parent As Workbook
        Public ReadOnly Property Shapes As Shapes
        Public Property EnableSelection As XlEnableSelection = XlEnableSelection.xlNoRestrictions
        Public Property EnableAutoFilter As Boolean
        Friend ReadOnly ValidationLists As New Dictionary(Of String, String)
        Friend ReadOnly Sparklines As New List(Of SparklineGroup)
        Public ReadOnly Property ProtectContents As Boolean
        Public ReadOnly Property UserInterfaceOnly As Boolean

        Friend Sub New(wb As Workbook, ws As IXLWorksheet)
            Parent = wb
            XL = ws
            Shapes = New Shapes(Me)
            _ProtectContents = ws.IsProtected
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Parent.Application
            End Get
        End Property

        Public Property Name As String
            Get
                Return XL.Name
            End Get
            Set(value As String)
                XL.Name = value
            End Set
        End Property

        Public Property Visible As XlSheetVisibility
            Get
                ' xlSheetVeryHidden is read as plain hidden here, and setting it below hides the
                ' sheet the ordinary way. Excel keeps very hidden as a separate state that the
                ' user cannot undo from the sheet tabs.
                Return If(XL.Visibility = XLWorksheetVisibility.Visible, XlSheetVisibility.xlSheetVisible, XlSheetVisibility.xlSheetHidden)
            End Get
            Set(value As XlSheetVisibility)
                XL.Visibility = If(value = XlSheetVisibility.xlSheetVisible, XLWorksheetVisibility.Visible, XLWorksheetVisibility.Hidden)
                Application.Changed()
            End Set
        End Property

        ''' <summary>A cell address, a range address or a defined name, as Excel's default member takes it.</summary>
        Default Public ReadOnly Property Item(cell1 As Object, Optional cell2 As Object = Nothing) As Range
            Get
                Return Range(cell1, cell2)
            End Get
        End Property

        Public Function Range(cell1 As Object, Optional cell2 As Object = Nothing) As Range
            Dim r1 = Resolve(cell1)
            If cell2 Is Nothing Then Return r1
            Dim r2 = Resolve(cell2)
            Return New Range(Me, Math.Min(r1.Row, r2.Row), Math.Min(r1.Column, r2.Column), Math.Max(r1.LastRow, r2.LastRow), Math.Max(r1.LastColumn, r2.LastColumn))
        End Function

        Private Function Resolve(cell As Object) As Range
            If TypeOf cell Is Range Then Return DirectCast(cell, Range)
            Dim text = CStr(cell).Replace("$", "")
            Dim named = Parent.Names.Find(text)
            If named IsNot Nothing Then Return named
            If text.Contains(":") Then
                Dim parts = text.Split(":"c)
                Dim a = ParsePart(parts(0), True), b = ParsePart(parts(1), False)
                Return New Range(Me, a.Item1, a.Item2, b.Item1, b.Item2)
            End If
            ' A lone column letter or row number gives a single cell here: "B" gives B1 and "5"
            ' gives A5. Excel's Range fails on such text.
            Dim c = ParsePart(text, True)
            Return New Range(Me, c.Item1, c.Item2, c.Item1, c.Item2)
        End Function

        ''' <summary>"B5" gives (5, 2); "B" alone a whole column, "5" alone a whole row.</summary>
        Private Shared Function ParsePart(text As String, first As Boolean) As Tuple(Of Integer, Integer)
            Dim m = System.Text.RegularExpressions.Regex.Match(text.ToUpperInvariant(), "^([A-Z]*)([0-9]*)$")
            If Not m.Success OrElse text = "" Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
            Dim col = If(m.Groups(1).Value = "", If(first, 1, Interop.Excel.Range.MaxColumns), XLHelper.GetColumnNumberFromLetter(m.Groups(1).Value))
            Dim row = If(m.Groups(2).Value = "", If(first, 1, Interop.Excel.Range.MaxRows), CInt(m.Groups(2).Value))
            Return Tuple.Create(row, col)
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, Interop.Excel.Range.MaxRows, Interop.Excel.Range.MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Rows(Optional index As Object = Nothing) As Range
            Get
                If index IsNot Nothing Then Return New Range(Me, CInt(index), 1, CInt(index), Interop.Excel.Range.MaxColumns)
                Return New Range(Me, 1, 1, Interop.Excel.Range.MaxRows, Interop.Excel.Range.MaxColumns, Interop.Excel.Range.View.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional index As Object = Nothing) As Range
            Get
                If index Is Nothing Then Return New Range(Me, 1, 1, Interop.Excel.Range.MaxRows, Interop.Excel.Range.MaxColumns, Interop.Excel.Range.View.Columns)
                Dim col = If(TypeOf index Is String, XLHelper.GetColumnNumberFromLetter(CStr(index)), CInt(index))
                Return New Range(Me, 1, col, Interop.Excel.Range.MaxRows, col)
            End Get
        End Property

        Public Sub Protect(Optional Password As Object = Nothing, Optional DrawingObjects As Object = Nothing, Optional Contents As Object = Nothing,
                           Optional Scenarios As Object = Nothing, Optional UserInterfaceOnly As Object = Nothing, Optional AllowFormattingCells As Object = Nothing,
                           Optional AllowFormattingColumns As Object = Nothing, Optional AllowFormattingRows As Object = Nothing, Optional AllowFiltering As Object = Nothing)
            ' Contents and the Allow arguments are ignored, so contents are always protected. This
            ' matches Excel's default when Contents is omitted, but not Contents:=False.
            _ProtectContents = True
            _UserInterfaceOnly = UserInterfaceOnly IsNot Nothing AndAlso CBool(UserInterfaceOnly)
        End Sub

        Public Sub Unprotect(Optional Password As Object = Nothing)
            ' The password is ignored here too, so any password unprotects the sheet, while Excel
            ' refuses a wrong one.
            _ProtectContents = False
            _UserInterfaceOnly = False
        End Sub

        ''' <summary>Code may write to a protected sheet only when it was protected for the user interface only.</summary>
        Friend Sub CheckWritable()
            If _ProtectContents AndAlso Not _UserInterfaceOnly Then
                Throw New COMException("The cell or chart you're trying to change is on a protected sheet.")
            End If
        End Sub

        Public Sub [Select](Optional Replace As Object = Nothing)
            Activate()
        End Sub

        Public Sub Activate()
            Parent.ActiveSheetXL = Me
            Application.Changed()
        End Sub

        Public Sub Calculate()
            ' This recalculates every formula in the workbook, while Excel's Worksheet.Calculate
            ' recalculates only this sheet.
            Parent.XL.RecalculateAllFormulas()
        End Sub
    End Class

    ''' <summary>Workbook names, kept as ClosedXML defined names.</summary>
    Public Class Names
        Private ReadOnly wb As Workbook

        Friend Sub New(wb As Workbook)
            Me.wb = wb
        End Sub

        Public Function Add(Optional Name As Object = Nothing, Optional RefersTo As Object = Nothing, Optional Visible As Object = Nothing) As Object
            Dim refers = CStr(RefersTo).TrimStart("="c)
            Dim existing As IXLDefinedName = Nothing
            If wb.XL.DefinedNames.TryGetValue(CStr(Name), existing) Then wb.XL.DefinedNames.Delete(CStr(Name))
            wb.XL.DefinedNames.Add(CStr(Name), refers)
            ' Returns Nothing, while Excel returns the new Name object. Visible is ignored.
            Return Nothing
        End Function

        ''' <summary>The range a workbook or sheet name stands for, or Nothing.</summary>
        Friend Function Find(name As String) As Range
            Dim dn As IXLDefinedName = Nothing
            If Not wb.XL.DefinedNames.TryGetValue(name, dn) Then
                For Each ws In wb.XL.Worksheets
                    If ws.DefinedNames.TryGetValue(name, dn) Then Exit For
                Next
            End If
            If dn Is Nothing Then Return Nothing
            Dim r = dn.Ranges.FirstOrDefault()
            If r Is Nothing Then Return Nothing
            Return New Range(wb.Wrap(r.Worksheet), r.FirstRow().RowNumber(), r.FirstColumn().ColumnNumber(), r.LastRow().RowNumber(), r.LastColumn().ColumnNumber())
        End Function
    End Class
End Namespace
