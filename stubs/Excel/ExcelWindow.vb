' Stand-in for Excel's window: the ribbon tabs of the connected add-ins (each control clickable and
' showing its Label, Enabled, Checked and Visible), the status bar text, and the active workbook
' (a tab per sheet, a grid of the used range as displayed). As Excel's own window is none of an
' add-in's forms, a Close from code (an add-in closing its open forms) leaves it open: only Quit and
' the window's close box close it.
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon

Namespace Global.Microsoft.Office.Interop.Excel

    Friend Class ExcelWindow
        Inherits Form
        Private ReadOnly app As Application
        Private ReadOnly ribbonPanel As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .WrapContents = True}
        Private ReadOnly statusLabel As New Label With {.Dock = DockStyle.Bottom, .Height = 20}
        Private ReadOnly sheetTabs As New TabControl With {.Dock = DockStyle.Bottom, .Height = 24}
        Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .RowHeadersWidth = 50}
        Private ReadOnly timer As New Timer With {.Interval = 200}
        Private dirty As Boolean
        Private refreshing As Boolean
        Private closeAsked As Boolean

        Public Sub New(app As Application)
            Me.app = app
            Width = 1100 : Height = 700
            Controls.Add(grid)
            Controls.Add(sheetTabs)
            Controls.Add(statusLabel)
            Controls.Add(ribbonPanel)
            AddHandler sheetTabs.SelectedIndexChanged, AddressOf SheetTabChosen
            AddHandler timer.Tick, Sub() If dirty Then RefreshAll()
            timer.Start()
        End Sub

        Friend Sub Quit()
            closeAsked = True
            Close()
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            ' WM_SYSCOMMAND with SC_CLOSE: the close box or Alt+F4, which a Close from code does not send.
            If m.Msg = &H112 AndAlso (m.WParam.ToInt64() And &HFFF0) = &HF060 Then closeAsked = True
            MyBase.WndProc(m)
        End Sub

        Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
            e.Cancel = e.CloseReason = CloseReason.UserClosing AndAlso Not closeAsked
            MyBase.OnFormClosing(e)
        End Sub

        Friend Sub MarkDirty()
            dirty = True
        End Sub

        Friend Sub RefreshAll()
            If refreshing Then Return
            refreshing = True
            dirty = False
            Try
                Text = app.Caption & If(app.ActiveWorkbook Is Nothing, "", " - " & app.ActiveWorkbook.Windows(1).Caption)
                ShowRibbons()
                statusLabel.Text = If(TypeOf app.StatusBar Is Boolean, "Ready", CStr(app.StatusBar))
                ShowWorkbook()
            Finally
                refreshing = False
            End Try
        End Sub

        Private Sub ShowRibbons()
            ribbonPanel.SuspendLayout()
            ribbonPanel.Controls.Clear()
            For Each addIn In app.AddIns
                For Each ribbon In addIn.Ribbons
                    For Each ribbonTab In ribbon.Tabs
                        ribbonPanel.Controls.Add(New Label With {.Text = ribbonTab.Label, .AutoSize = True, .Font = New Drawing.Font(Font, Drawing.FontStyle.Bold)})
                        For Each group In ribbonTab.Groups.Where(Function(g) g.Visible)
                            Dim box As New GroupBox With {.Text = group.Label, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
                            Dim flow As New FlowLayoutPanel With {.AutoSize = True, .FlowDirection = FlowDirection.TopDown, .WrapContents = False, .Location = New Drawing.Point(3, 16)}
                            For Each item In Flatten(group.Items).Where(Function(c) c.Visible)
                                flow.Controls.Add(MakeControl(item))
                            Next
                            box.Controls.Add(flow)
                            ribbonPanel.Controls.Add(box)
                        Next
                    Next
                Next
            Next
            ribbonPanel.ResumeLayout()
        End Sub

        Private Shared Iterator Function Flatten(items As IEnumerable(Of RibbonControl)) As IEnumerable(Of RibbonControl)
            For Each c In items
                If TypeOf c Is RibbonBox Then
                    For Each inner In Flatten(DirectCast(c, RibbonBox).Items)
                        Yield inner
                    Next
                ElseIf Not TypeOf c Is RibbonSeparator Then
                    Yield c
                End If
            Next
        End Function

        Private Function MakeControl(item As RibbonControl) As Control
            Dim clickable = TryCast(item, RibbonClickable)
            If clickable Is Nothing Then Return New Label With {.Text = item.Label.Trim(), .AutoSize = True, .Enabled = item.Enabled}
            Dim toggle = TryCast(item, RibbonToggleButton)
            Dim text = item.Label & If(toggle Is Nothing, "", If(toggle.Checked, " [x]", " [ ]"))
            Dim b As New Button With {.Text = text, .AutoSize = True, .Enabled = item.Enabled, .Name = item.Name}
            AddHandler b.Click, Sub()
                                    clickable.PerformClick()
                                    RefreshAll()
                                End Sub
            Return b
        End Function

        Private Sub ShowWorkbook()
            Dim wb = app.ActiveWorkbook
            sheetTabs.TabPages.Clear()
            grid.Columns.Clear()
            If wb Is Nothing Then Return
            For Each ws As Worksheet In wb.Sheets
                If ws.Visible = XlSheetVisibility.xlSheetVisible Then sheetTabs.TabPages.Add(ws.Name, ws.Name)
            Next
            Dim active = wb.ActiveSheet
            sheetTabs.SelectedIndex = sheetTabs.TabPages.IndexOfKey(active.Name)
            Dim used = active.XL.RangeUsed()
            If used Is Nothing Then Return
            ' Only the first 500 rows and 60 columns of the used range are shown, and hidden rows
            ' are left out. Excel's own window scrolls over the whole sheet.
            Dim lastR = Math.Min(used.LastRow().RowNumber(), 500), lastC = Math.Min(used.LastColumn().ColumnNumber(), 60)
            For c = 1 To lastC
                grid.Columns.Add(ClosedXML.Excel.XLHelper.GetColumnLetterFromNumber(c), ClosedXML.Excel.XLHelper.GetColumnLetterFromNumber(c))
            Next
            For r = 1 To lastR
                If active.XL.Row(r).IsHidden Then Continue For
                Dim values(lastC - 1) As Object
                For c = 1 To lastC
                    values(c - 1) = New Range(active, r, c, r, c).Text
                Next
                Dim i = grid.Rows.Add(values)
                grid.Rows(i).HeaderCell.Value = CStr(r)
            Next
        End Sub

        Private Sub SheetTabChosen(sender As Object, e As EventArgs)
            If refreshing OrElse sheetTabs.SelectedTab Is Nothing Then Return
            app.ActiveWorkbook.Sheets(sheetTabs.SelectedTab.Name).Activate()
            RefreshAll()
        End Sub
    End Class
End Namespace
