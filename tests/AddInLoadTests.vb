''' <summary>The ribbon's Load through the real start, against the carried workbook.</summary>
Public Class AddInLoadTests
    ''' <summary>
    ''' Runs the ribbon's Load through StartExcel and checks what it leaves on the workbook and the
    ''' ribbon. TurboActivate.TrialDaysRemaining always returns 0 and IsActivated always returns
    ''' False, so the label reads "Trial Ends in 0 days" and the trial group stays visible with its
    ''' Extend Trial button.
    ''' </summary>
    Public Sub LoadInitializesSetupListsTogglesAndTrialGroup()
        Dim app = StartExcel()
        Dim setup = app.ActiveWorkbook.Sheets("Setup")
        Check.Equal("WBS", setup.Range("U11").Value, "U11")
        Check.IsTrue(setup.Range("U11").Validation.Formula1.StartsWith("WBS, Text 1"), "U11 list")
        Check.Equal("Choose One", setup.Range("U12").Value, "U12")
        Check.Equal("Unique ID", setup.Range("U13").Value, "U13")
        ' Single mode is the starting mode, so Analyze is ticked and Compare is not.
        Check.IsTrue(Ribbon().AnalyzeToggle.Checked AndAlso Not Ribbon().CompareToggle.Checked, "Single mode toggles")
        Check.IsTrue(Ribbon().TrialTextGroup.Visible, "trial group shown")
        Check.Equal("Trial Ends in 0 days", Ribbon().TimeLeftText.Label, "time left")
        Check.Equal("Extend Trial", Ribbon().ExtendTrialButton.Label, "trial button")
        ' Cell reads a value from a named sheet; B4 on Controls must hold 1 after Load.
        Check.Equal(1, Cell(app, "Controls", "B4"), "Controls_Runtime")
    End Sub
End Class

''' <summary>The Excel window the add-in start shows: its ribbon tab is clickable and shows the controls' state.</summary>
Public Class ExcelWindowTests
    ''' <summary>
    ''' Drives the window form instead of the ribbon object. Each control is found by Name among all
    ''' nested controls with Single, so a missing or duplicated name fails the test. A button's text
    ''' shows its toggle or check-box state, and "[ ]" means unticked.
    ''' </summary>
    Public Sub RibbonButtonsInTheWindowRunTheHandlersAndShowTheirState()
        Dim app = StartExcel()
        app.Visible = True
        Dim window = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.GetType().Name = "ExcelWindow")
        Dim button = Function(name As String) Dialogs.AllControls(window).OfType(Of Button)().Single(Function(b) b.Name = name)
        Dim tabs = Dialogs.AllControls(window).OfType(Of TabControl)().Single()
        ' Picking a tab page by key in the window must change the workbook's active sheet.
        tabs.SelectedIndex = tabs.TabPages.IndexOfKey("Diagnostics")
        Check.Equal("Diagnostics", app.ActiveSheet.Name, "a sheet tab chosen in the window")
        button("SetupToggle").PerformClick()
        Check.Equal("Setup", tabs.SelectedTab.Text, "Setup Page brings the Setup tab back")
        button("CommentsToggle").PerformClick()
        Check.Equal("Comments Off [ ]", button("CommentsToggle").Text, "toggle shows its label and state")
        button("AlertCheckBox").PerformClick()
        Check.Equal("Alerts [ ]", button("AlertCheckBox").Text, "check box shows its state")
        ' Quit must dispose the window, because other tests find it among Application.OpenForms by
        ' its type name.
        app.Quit()
        Check.IsTrue(window.IsDisposed, "Quit closes Excel's window")
    End Sub
End Class
