' Stand-in for Excel's Range and what hangs from it (validation, comments, shapes, formats), over
' ClosedXML cells. Members that only change what Excel draws keep their values and do nothing else.
Imports System.Runtime.InteropServices

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Range
        Implements IEnumerable
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Friend Enum View
            Cells
            Rows
            Columns
        End Enum
        Public ReadOnly Property Worksheet As Worksheet
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Friend ReadOnly LastRow As Integer
        Friend ReadOnly LastColumn As Integer
        Private ReadOnly mode As View

        Friend Sub New(ws As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer, Optional mode As View = View.Cells)
            Worksheet = ws
            Row = r1 : Column = c1 : LastRow = r2 : LastColumn = c2
            Me.mode = mode
        End Sub

        Private ReadOnly Property XLRange As IXLRange
            Get
                Return Worksheet.XL.Range(Row, Column, LastRow, LastColumn)
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Worksheet.Application
            End Get
        End Property

        ''' <summary>The cells of the range, row by row, created or not.</summary>
        Friend Iterator Function CellsAll() As IEnumerable(Of IXLCell)
            Dim used = Worksheet.XL.LastRowUsed()
            Dim lastR = Math.Min(LastRow, If(used Is Nothing, Row, Math.Max(Row, used.RowNumber())))
            Dim usedC = Worksheet.XL.LastColumnUsed()
            Dim lastC = Math.Min(LastColumn, If(usedC Is Nothing, Column, Math.Max(Column, usedC.ColumnNumber())))
            For r = Row To lastR
                For c = Column To lastC
                    Yield Worksheet.XL.Cell(r, c)
                Next
            Next
        End Function

        Friend Function CellsUsed() As IEnumerable(Of IXLCell)
            Return XLRange.CellsUsed()
        End Function

        Public ReadOnly Property Count As Long
            Get
                Select Case mode
                    Case View.Rows : Return LastRow - Row + 1
                    Case View.Columns : Return LastColumn - Column + 1
                    Case Else : Return CLng(LastRow - Row + 1) * (LastColumn - Column + 1)
                End Select
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, View.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, View.Columns)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn)
            End Get
        End Property

        ''' <summary>Item(row, column) relative to the range; with one index, the n-th row, column or cell.</summary>
        Default Public ReadOnly Property Item(rowIndex As Object, Optional columnIndex As Object = Nothing) As Range
            Get
                If columnIndex IsNot Nothing Then
                    Dim c = If(TypeOf columnIndex Is String, XLHelper.GetColumnNumberFromLetter(CStr(columnIndex)), CInt(columnIndex))
                    Return Cell(Row + CInt(rowIndex) - 1, Column + c - 1)
                End If
                Dim i = CInt(rowIndex)
                Select Case mode
                    Case View.Rows : Return New Range(Worksheet, Row + i - 1, Column, Row + i - 1, LastColumn)
                    Case View.Columns : Return New Range(Worksheet, Row, Column + i - 1, LastRow, Column + i - 1)
                    Case Else
                        Dim w = LastColumn - Column + 1
                        Return Cell(Row + (i - 1) \ w, Column + (i - 1) Mod w)
                End Select
            End Get
        End Property

        Private Function Cell(r As Integer, c As Integer) As Range
            Return New Range(Worksheet, r, c, r, c)
        End Function

        Public Function Offset(Optional RowOffset As Object = 0, Optional ColumnOffset As Object = 0) As Range
            Return New Range(Worksheet, Row + CInt(RowOffset), Column + CInt(ColumnOffset), LastRow + CInt(RowOffset), LastColumn + CInt(ColumnOffset))
        End Function

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Worksheet, Row, 1, LastRow, MaxColumns)
            End Get
        End Property

        ''' <summary>Like Ctrl+arrow: to the edge of the block of filled cells, or to the next filled cell.</summary>
        Public ReadOnly Property [End](direction As XlDirection) As Range
            Get
                Dim dr = 0, dc = 0
                Select Case direction
                    Case XlDirection.xlUp : dr = -1
                    Case XlDirection.xlDown : dr = 1
                    Case XlDirection.xlToLeft : dc = -1
                    Case Else : dc = 1
                End Select
                Dim r = Row, c = Column
                Dim filled = Function(rr As Integer, cc As Integer) rr >= 1 AndAlso cc >= 1 AndAlso rr <= MaxRows AndAlso cc <= MaxColumns AndAlso Not Worksheet.XL.Cell(rr, cc).IsEmpty()
                Dim inside = Function(rr As Integer, cc As Integer) rr >= 1 AndAlso cc >= 1 AndAlso rr <= MaxRows AndAlso cc <= MaxColumns
                If filled(r, c) AndAlso filled(r + dr, c + dc) Then
                    While filled(r + dr, c + dc)
                        r += dr : c += dc
                    End While
                Else
                    Dim lastUsed = If(Worksheet.XL.LastRowUsed()?.RowNumber(), 1)
                    If dr = -1 AndAlso r > lastUsed + 1 Then r = lastUsed + 1
                    Do While inside(r + dr, c + dc)
                        r += dr : c += dc
                        If filled(r, c) Then Exit Do
                        If dr = 1 AndAlso r > lastUsed Then r = MaxRows : Exit Do
                    Loop
                End If
                Return Cell(r, c)
            End Get
        End Property

        ''' <summary>An Excel value from a ClosedXML cell: blank as Nothing, dates as Date (Value) or serial numbers (Value2).</summary>
        Friend Shared Function ToObject(c As IXLCell, value2 As Boolean) As Object
            Dim v As XLCellValue
            Try
                v = c.Value
            Catch ex As Exception
                ' A cell whose value cannot be read gives the text "#VALUE!", and other error
                ' cells give their text through Case Else. Excel's Value gives such cells an error
                ' value (an Integer code), not a string.
                Return "#VALUE!"
            End Try
            Select Case v.Type
                Case XLDataType.Blank : Return Nothing
                Case XLDataType.Boolean : Return v.GetBoolean()
                Case XLDataType.Number : Return v.GetNumber()
                Case XLDataType.Text : Return v.GetText()
                Case XLDataType.DateTime : Return If(value2, CObj(v.GetDateTime().ToOADate()), CObj(v.GetDateTime()))
                Case XLDataType.TimeSpan : Return v.GetTimeSpan().TotalDays
                Case Else : Return v.ToString()
            End Select
        End Function

        ''' <summary>Writes a value as Excel does: text that reads as a number becomes a number, "=…" a formula.</summary>
        Friend Shared Sub Store(c As IXLCell, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                c.Value = Blank.Value
            ElseIf TypeOf v Is String Then
                Dim s = CStr(v)
                Dim d As Double
                If s.StartsWith("=") AndAlso s.Length > 1 Then
                    c.FormulaA1 = s.Substring(1)
                ElseIf s.Trim() <> "" AndAlso Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then
                    c.Value = d
                Else
                    c.Value = s
                End If
            ElseIf TypeOf v Is Boolean Then
                c.Value = CBool(v)
            ElseIf TypeOf v Is Date Then
                c.Value = CDate(v)
            ElseIf IsNumeric(v) Then
                c.Value = CDbl(v)
            Else
                c.Value = v.ToString()
            End If
        End Sub

        Friend Shared Function Matches(v As Object, criteria As Object) As Boolean
            If v Is Nothing Then Return criteria Is Nothing OrElse CStr(criteria) = ""
            If IsNumeric(v) AndAlso IsNumeric(criteria) AndAlso Not TypeOf criteria Is Boolean Then Return CDbl(v) = CDbl(criteria)
            Return String.Equals(CStr(v), CStr(criteria), StringComparison.OrdinalIgnoreCase)
        End Function

        Private Function GetValues(value2 As Boolean) As Object
            If Row = LastRow AndAlso Column = LastColumn Then Return ToObject(Worksheet.XL.Cell(Row, Column), value2)
            Dim arr = Array.CreateInstance(GetType(Object), {LastRow - Row + 1, LastColumn - Column + 1}, {1, 1})
            For r = Row To LastRow
                For c = Column To LastColumn
                    arr.SetValue(ToObject(Worksheet.XL.Cell(r, c), value2), r - Row + 1, c - Column + 1)
                Next
            Next
            Return arr
        End Function

        Private Sub SetValues(v As Object)
            Worksheet.CheckWritable()
            Dim arr = TryCast(v, Array)
            If arr IsNot Nothing AndAlso TypeOf v IsNot String Then
                If arr.Rank = 1 Then
                    Dim lb = arr.GetLowerBound(0)
                    For c = Column To LastColumn
                        Dim i = lb + c - Column
                        ' Past the end of the array this writes the text "#N/A" through Store.
                        ' Excel writes the #N/A error value there.
                        Store(Worksheet.XL.Cell(Row, c), If(i <= arr.GetUpperBound(0), arr.GetValue(i), "#N/A"))
                    Next
                    For r = Row + 1 To LastRow
                        For c = Column To LastColumn
                            Store(Worksheet.XL.Cell(r, c), Worksheet.XL.Cell(Row, c).Value)
                        Next
                    Next
                Else
                    Dim lr = arr.GetLowerBound(0), lc = arr.GetLowerBound(1)
                    For r = Row To LastRow
                        For c = Column To LastColumn
                            Dim i = lr + r - Row, j = lc + c - Column
                            Store(Worksheet.XL.Cell(r, c), If(i <= arr.GetUpperBound(0) AndAlso j <= arr.GetUpperBound(1), arr.GetValue(i, j), "#N/A"))
                        Next
                    Next
                End If
            Else
                For r = Row To LastRow
                    For c = Column To LastColumn
                        Store(Worksheet.XL.Cell(r, c), v)
                    Next
                Next
            End If
            Application.Changed()
        End Sub

        Public Property Value As Object
            Get
                Return GetValues(False)
            End Get
            Set(v As Object)
                SetValues(v)
            End Set
        End Property

        Public Property Value2 As Object
            Get
                Return GetValues(True)
            End Get
            Set(v As Object)
                SetValues(v)
            End Set
        End Property

        Public ReadOnly Property Text As Object
            Get
                ' Only the top-left cell is read. Excel's Text gives Null for a range of several
                ' cells unless they all show the same text.
                Dim c = Worksheet.XL.Cell(Row, Column)
                Try
                    Return c.GetFormattedString()
                Catch ex As Exception
                    Return CStr(ToObject(c, False))
                End Try
            End Get
        End Property

        ''' <summary>One formula for the range, shifted for each cell as Excel does (through R1C1 form).</summary>
        Public Property Formula As Object
            Get
                Dim c = Worksheet.XL.Cell(Row, Column)
                Return If(c.HasFormula, "=" & c.FormulaA1, CStr(ToObject(c, False)))
            End Get
            Set(v As Object)
                Worksheet.CheckWritable()
                Dim first = Worksheet.XL.Cell(Row, Column)
                Store(first, v)
                If first.HasFormula Then
                    Dim r1c1 = first.FormulaR1C1
                    For Each c In XLRange.Cells()
                        c.FormulaR1C1 = r1c1
                    Next
                Else
                    SetValues(v)
                End If
                Application.Changed()
            End Set
        End Property

        Public Property FormulaArray As Object
            Get
                Return Formula
            End Get
            Set(v As Object)
                Worksheet.CheckWritable()
                XLRange.FormulaArrayA1 = CStr(v).TrimStart("="c)
            End Set
        End Property

        Public Sub ClearContents()
            Worksheet.CheckWritable()
            XLRange.Clear(XLClearOptions.Contents)
            Application.Changed()
        End Sub

        Public Sub Clear()
            Worksheet.CheckWritable()
            XLRange.Clear()
            Application.Changed()
        End Sub

        ''' <summary>Deletes the cells; those below move up into their place.</summary>
        Public Sub Delete(Optional Shift As XlDeleteShiftDirection = XlDeleteShiftDirection.xlShiftUp)
            Worksheet.CheckWritable()
            ' The Shift argument is ignored and cells always move up. Excel moves the cells to the
            ' right of the range left when given xlShiftToLeft.
            XLRange.Delete(XLShiftDeletedCells.ShiftCellsUp)
            Application.Changed()
        End Sub

        Public Sub Calculate()
            ' The whole workbook is recalculated. Excel's Range.Calculate recalculates only the
            ' cells of the range.
            Worksheet.Parent.XL.RecalculateAllFormulas()
        End Sub

        ''' <summary>Fills the destination by repeating this range's values or formulas (shifted) down and across.</summary>
        Public Sub AutoFill(Destination As Range, Optional Type As XlAutoFillType = XlAutoFillType.xlFillDefault)
            ' Type is ignored and the source is always repeated. Excel's xlFillDefault extends a
            ' series such as 1, 2 into 3, 4, 5, and does not repeat it.
            Worksheet.CheckWritable()
            Dim h = LastRow - Row + 1, w = LastColumn - Column + 1
            For r = Destination.Row To Destination.LastRow
                For c = Destination.Column To Destination.LastColumn
                    Dim src = Worksheet.XL.Cell(Row + (r - Destination.Row) Mod h, Column + (c - Destination.Column) Mod w)
                    Dim dst = Destination.Worksheet.XL.Cell(r, c)
                    If src.HasFormula Then
                        dst.FormulaR1C1 = src.FormulaR1C1
                    ElseIf src.Address.RowNumber <> r OrElse src.Address.ColumnNumber <> c Then
                        dst.Value = src.Value
                    End If
                Next
            Next
            Application.Changed()
        End Sub

        ''' <summary>Removes rows whose key columns repeat an earlier row, moving the rest up inside the range.</summary>
        Public Sub RemoveDuplicates(Columns As Object, Optional Header As XlYesNoGuess = XlYesNoGuess.xlNo)
            Worksheet.CheckWritable()
            Dim keys = If(TypeOf Columns Is Array, DirectCast(Columns, Array).Cast(Of Object)().Select(Function(o) CInt(o)).ToArray(), {CInt(Columns)})
            Dim start = If(Header = XlYesNoGuess.xlYes, Row + 1, Row)
            Dim seen As New HashSet(Of String)
            Dim kept As New List(Of Object())
            For r = start To LastRow
                Dim rowVals = Enumerable.Range(Column, LastColumn - Column + 1).Select(Function(c) ToObject(Worksheet.XL.Cell(r, c), False)).ToArray()
                Dim key = String.Join(ChrW(1), keys.Select(Function(k) CStr(rowVals(k - 1))))
                If seen.Add(key) Then kept.Add(rowVals)
            Next
            For r = start To LastRow
                For c = Column To LastColumn
                    Dim i = r - start
                    Store(Worksheet.XL.Cell(r, c), If(i < kept.Count, kept(i)(c - Column), Nothing))
                Next
            Next
            Application.Changed()
        End Sub

        ''' <summary>Copies values and formulas to the destination's top-left cell.</summary>
        Public Sub Copy(Optional Destination As Object = Nothing)
            Dim dest = TryCast(Destination, Range)
            If dest Is Nothing Then
                Clipboard.SetText(String.Join(vbCrLf, Enumerable.Range(Row, LastRow - Row + 1).Select(Function(r) String.Join(vbTab, Enumerable.Range(Column, LastColumn - Column + 1).Select(Function(c) CStr(Text))))))
                Return
            End If
            Worksheet.XL.Range(Row, Column, LastRow, LastColumn).CopyTo(dest.Worksheet.XL.Cell(dest.Row, dest.Column))
            Application.Changed()
        End Sub

        ''' <summary>Pastes the clipboard's text (tab-separated columns, one row a line) as values from this cell down.</summary>
        Public Sub PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteValues, Optional Operation As XlPasteSpecialOperation = XlPasteSpecialOperation.xlPasteSpecialOperationNone,
                                Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing)
            ' Paste, Operation, SkipBlanks and Transpose are ignored, and only plain clipboard
            ' text is read. Excel pastes the copied cells according to the paste type, the
            ' operation and the other flags.
            Worksheet.CheckWritable()
            Dim text = Clipboard.GetText()
            If String.IsNullOrEmpty(text) Then Throw New COMException("PasteSpecial method of Range class failed")
            Dim lines = text.Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10))
            For i = 0 To lines.Length - 1
                Dim cols = lines(i).Split(ChrW(9))
                For j = 0 To cols.Length - 1
                    Store(Worksheet.XL.Cell(Row + i, Column + j), If(cols(j) = "", Nothing, cols(j)))
                Next
            Next
            Application.Changed()
        End Sub

        Public Function Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True) As String
            Dim ra = If(CBool(RowAbsolute), "$", ""), ca = If(CBool(ColumnAbsolute), "$", "")
            Dim col = Function(c As Integer) ca & XLHelper.GetColumnLetterFromNumber(c)
            Dim rw = Function(r As Integer) ra & r
            If Row = 1 AndAlso LastRow = MaxRows Then Return col(Column) & ":" & col(LastColumn)
            If Column = 1 AndAlso LastColumn = MaxColumns Then Return rw(Row) & ":" & rw(LastRow)
            Dim first = col(Column) & rw(Row)
            If Row = LastRow AndAlso Column = LastColumn Then Return first
            Return first & ":" & col(LastColumn) & rw(LastRow)
        End Function

        Public Sub [Select]()
            ' This only activates the sheet and keeps no selection. Excel's Select makes this
            ' range the current selection.
            Worksheet.Activate()
        End Sub

        Public Sub Activate()
            Worksheet.Activate()
        End Sub

        Public Property Hidden As Boolean
            Get
                Return Worksheet.XL.Row(Row).IsHidden
            End Get
            Set(v As Boolean)
                ' Only rows are hidden or shown, at most 10,001 of them, whatever the range is.
                ' Excel needs the range to span entire rows or columns, and hides columns when it
                ' is given whole columns.
                For r = Row To Math.Min(LastRow, Row + 10000)
                    If v Then Worksheet.XL.Row(r).Hide() Else Worksheet.XL.Row(r).Unhide()
                Next
                Application.Changed()
            End Set
        End Property

        ''' <summary>Field n with no criteria shows every row; with criteria, hides the rows whose field differs.</summary>
        Public Function AutoFilter(Optional Field As Object = Nothing, Optional Criteria1 As Object = Nothing, Optional [Operator] As XlAutoFilterOperator = XlAutoFilterOperator.xlAnd,
                                   Optional Criteria2 As Object = Nothing, Optional VisibleDropDown As Object = Nothing) As Object
            ' Criteria are compared for equality only, optionally negated with "<>". Operator and
            ' Criteria2 are ignored. Excel also handles wildcards, comparisons such as ">5", and
            ' xlOr or xlAnd with a second criterion, and with no arguments Excel turns the filter
            ' off.
            For r = Row + 1 To LastRow
                Dim show = Criteria1 Is Nothing OrElse Field Is Nothing
                If Not show Then
                    Dim v = ToObject(Worksheet.XL.Cell(r, Column + CInt(Field) - 1), False)
                    Dim crit = CStr(Criteria1)
                    show = If(crit.StartsWith("<>"), Not Matches(v, crit.Substring(2)), Matches(v, crit.TrimStart("="c)))
                End If
                If show Then Worksheet.XL.Row(r).Unhide() Else Worksheet.XL.Row(r).Hide()
            Next
            Application.Changed()
            Return True
        End Function

        Public Property MergeCells As Object
            Get
                Return Worksheet.XL.Cell(Row, Column).IsMerged()
            End Get
            Set(v As Object)
                If CBool(v) Then XLRange.Merge() Else XLRange.Unmerge()
            End Set
        End Property

        Public ReadOnly Property MergeArea As Range
            Get
                Dim m = Worksheet.XL.MergedRanges.FirstOrDefault(Function(x) x.Contains(Worksheet.XL.Cell(Row, Column)))
                If m Is Nothing Then Return Cell(Row, Column)
                Return New Range(Worksheet, m.FirstRow().RowNumber(), m.FirstColumn().ColumnNumber(), m.LastRow().RowNumber(), m.LastColumn().ColumnNumber())
            End Get
        End Property

        Public ReadOnly Property Validation As Validation
            Get
                Return New Validation(Me)
            End Get
        End Property

        ''' <summary>The cell's comment, or Nothing.</summary>
        Public ReadOnly Property Comment As Comment
            Get
                Dim c = Worksheet.XL.Cell(Row, Column)
                Return If(c.HasComment, New Comment(c), Nothing)
            End Get
        End Property

        Public Function AddComment(Optional Text As Object = Nothing) As Comment
            Dim c = Worksheet.XL.Cell(Row, Column)
            If c.HasComment Then Throw New COMException("Application-defined or object-defined error")
            c.CreateComment().AddText(If(Text Is Nothing, "", CStr(Text)))
            Application.Changed()
            Return New Comment(c)
        End Function

        Public Sub ClearComments()
            XLRange.Clear(XLClearOptions.Comments)
            Application.Changed()
        End Sub

        ' Sizes in points, from ClosedXML's column widths and row heights.
        Public ReadOnly Property Left As Double
            Get
                Return Enumerable.Range(1, Column - 1).Sum(Function(c) Worksheet.XL.Column(c).Width * 5.25)
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Return Enumerable.Range(1, Row - 1).Sum(Function(r) Worksheet.XL.Row(r).Height)
            End Get
        End Property

        Public ReadOnly Property Width As Double
            Get
                Return Enumerable.Range(Column, LastColumn - Column + 1).Sum(Function(c) Worksheet.XL.Column(c).Width * 5.25)
            End Get
        End Property

        Public ReadOnly Property Height As Double
            Get
                Return Enumerable.Range(Row, LastRow - Row + 1).Sum(Function(r) Worksheet.XL.Row(r).Height)
            End Get
        End Property

        ' Display-only members: they keep their values.
        Public Property HorizontalAlignment As Object
        Public ReadOnly Property FormatConditions As New FormatConditions
        Public ReadOnly Property SparklineGroups As SparklineGroups
            Get
                Return New SparklineGroups(Me)
            End Get
        End Property
        Private ReadOnly borderSet As New Dictionary(Of XlBordersIndex, Border)

        Public ReadOnly Property Borders(index As XlBordersIndex) As Border
            Get
                If Not borderSet.ContainsKey(index) Then borderSet(index) = New Border
                Return borderSet(index)
            End Get
        End Property

        Public Function BorderAround2(Optional LineStyle As Object = Nothing, Optional Weight As XlBorderWeight = XlBorderWeight.xlThin, Optional ColorIndex As Object = Nothing,
                                      Optional Color As Object = Nothing, Optional ThemeColor As Object = Nothing) As Object
            ' This ignores every argument and draws nothing. Excel's BorderAround2 puts a border
            ' around the range.
            Return Nothing
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim all As New List(Of Range)
            ' Enumeration stops after 100,000 cells, rows or columns. Excel enumerates them all.
            For i = 1 To CInt(Math.Min(Count, 100000))
                all.Add(Item(i))
            Next
            Return all.GetEnumerator()
        End Function
    End Class

    ''' <summary>List validations (in-cell drop-downs), kept per cell of the sheet.</summary>
    Public Class Validation
        Private ReadOnly rng As Range

        Friend Sub New(r As Range)
            rng = r
        End Sub

        Private Iterator Function Keys() As IEnumerable(Of String)
            For r = rng.Row To Math.Min(rng.LastRow, rng.Row + 10000)
                For c = rng.Column To Math.Min(rng.LastColumn, rng.Column + 1000)
                    Yield r & "," & c
                Next
            Next
        End Function

        Public Sub Delete()
            For Each k In Keys()
                rng.Worksheet.ValidationLists.Remove(k)
            Next
        End Sub

        ''' <summary>A list validation from the comma-separated Formula1; a cell that has one already refuses another.</summary>
        Public Sub Add(Type As XlDVType, Optional AlertStyle As Object = Nothing, Optional [Operator] As Object = Nothing, Optional Formula1 As Object = Nothing, Optional Formula2 As Object = Nothing)
            For Each k In Keys()
                ' Every Type is kept as a list whose values are taken from Formula1, and at most
                ' 10,001 rows by 1,001 columns get it. Excel also has whole-number, decimal, date
                ' and custom validations.
                If rng.Worksheet.ValidationLists.ContainsKey(k) Then Throw New COMException("Application-defined or object-defined error")
                rng.Worksheet.ValidationLists(k) = CStr(Formula1)
            Next
        End Sub

        Public ReadOnly Property Formula1 As String
            Get
                ' A cell with no validation gives Nothing here. In Excel, reading Formula1 from
                ' such a cell raises an error.
                Dim list As String = Nothing
                rng.Worksheet.ValidationLists.TryGetValue(rng.Row & "," & rng.Column, list)
                Return list
            End Get
        End Property
    End Class

    Public Class Comment
        Private ReadOnly cell As IXLCell
        Public ReadOnly Property Shape As New Shape("Comment")
        Public Property Visible As Boolean

        Friend Sub New(c As IXLCell)
            cell = c
        End Sub

        Public Function Text(Optional NewText As Object = Nothing, Optional Start As Object = Nothing, Optional Overwrite As Object = Nothing) As String
            ' Start and Overwrite are ignored, and NewText always replaces the whole comment.
            ' Excel inserts the new text at Start, replacing existing text only when Overwrite is
            ' true.
            If NewText IsNot Nothing Then
                cell.GetComment().ClearText()
                cell.GetComment().AddText(CStr(NewText))
            End If
            Return cell.GetComment().Text
        End Function

        Public Sub Delete()
            cell.Clear(XLClearOptions.Comments)
        End Sub
    End Class

    Public Class Shapes
        Implements IEnumerable
        Private ReadOnly sheet As Worksheet
        Private ReadOnly list As New List(Of Shape)

        Friend Sub New(ws As Worksheet)
            sheet = ws
        End Sub

        ''' <summary>Adds a picture named as Excel names them ("Picture n", counted per workbook).</summary>
        Public Function AddPicture(Filename As String, LinkToFile As Office.Core.MsoTriState, SaveWithDocument As Office.Core.MsoTriState,
                                   Left As Single, Top As Single, Optional Width As Single = -1, Optional Height As Single = -1) As Shape
            If Not IO.File.Exists(Filename) Then Throw New COMException("Unable to get the Insert property of the Pictures class")
            sheet.Parent.PictureCount += 1
            Dim s As New Shape("Picture " & sheet.Parent.PictureCount) With {.Left = Left, .Top = Top, .Width = Width, .Height = Height}
            list.Add(s)
            Return s
        End Function

        Public Function AddChart(Optional XlChartType As Object = Nothing, Optional Left As Object = Nothing, Optional Top As Object = Nothing,
                                 Optional Width As Object = Nothing, Optional Height As Object = Nothing) As Shape
            sheet.Parent.PictureCount += 1
            Dim s As New Shape("Chart " & sheet.Parent.PictureCount)
            list.Add(s)
            Return s
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Shape
            Get
                If TypeOf index Is String Then Return list.First(Function(s) s.Name = CStr(index))
                Return list(CInt(index) - 1)
            End Get
        End Property

        Friend Sub Remove(s As Shape)
            list.Remove(s)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Shape
        Public Property Name As String
        Public Property OnAction As String
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Object
        Public ReadOnly Property TextFrame As New TextFrame
        Public ReadOnly Property Chart As New Chart

        Friend Sub New(name As String)
            Me.Name = name
        End Sub
    End Class

    Public Class TextFrame
        Public Property AutoSize As Boolean
    End Class

    Public Class FormatColor
        Public Property Color As Object
        Public Property ThemeColor As Object
        Public Property TintAndShade As Object
    End Class

    Public Class Border
        Public Property LineStyle As Object
        Public Property ThemeColor As Object
    End Class
End Namespace
