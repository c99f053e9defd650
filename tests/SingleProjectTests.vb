Imports Project_Magic_Beta_2
Imports AddInSettings = Project_Magic_Beta_2.My.MySettingsProperty

''' <summary>The single-project jobs, from the ribbon's handlers as the add-in joins them.</summary>
Public Class SingleProjectTests

    ''' <summary>What Select File(s) leaves behind for the chosen file.</summary>
    Friend Shared Sub ChooseFile(app As Excel.Application, file As String)
        ' Sets only what the Select File(s) handler would leave in the settings and enables Get
        ' Data. Tests that need a loaded schedule can then skip the file dialog and its follow-up
        ' question; SelectFileRecordsTheChosenFile covers that path itself.
        AddInSettings.Settings.Proj1_FilePath = file
        AddInSettings.Settings.Proj1_FileName = IO.Path.GetFileName(file)
        Ribbon().GetDataButton.Enabled = True
    End Sub

    Friend Shared Function GetData(app As Excel.Application) As Excel.Worksheet
        ChooseFile(app, Sample("Schedule_v1.mpp"))
        ' The answer has to be queued before the click. PerformClick returns only after the
        ' handler's modal pop-up closes, and the Dialogs timer answers that pop-up from the queue.
        ' With the queue empty, the box would be closed after ten ticks and recorded as
        ' UNEXPECTED, which fails the test.
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        ' Returns the sheet the load fills, so callers can read it or edit it before running an
        ' analysis.
        Return app.ActiveWorkbook.Sheets("proj1_data")
    End Function

    Public Sub GetDataLoadsTheProjectIntoTheWorkbook()
        Dim app = StartExcel()
        Dim data = GetData(app)
        ' Row 4 holds the headers and tasks start on row 5, so E6 is the second task. The expected
        ' values are those of Schedule_v1.mpp.
        Check.Equal("Unique ID", data.Range("C4").Value, "header C4")
        Check.Equal("Work", data.Range("DQ4").Value, "header DQ4")
        Check.Equal("Design", data.Range("E6").Value, "second task's name")
        Check.Equal(5, data.Range("G6").Value, "Design's duration in days")
        ' E11 holds Vendor Delivery only if the loader leaves no empty row for the blank row in
        ' the schedule.
        Check.Equal("Vendor Delivery", data.Range("E11").Value, "the blank row is skipped")
        Check.Equal(2, data.Range("A7").Value, "Build's resource count")
        Check.Equal(120, data.Range("BT7").Value, "Build's group work in hours")
        Check.Equal("Design Team", data.Range("DL6").Value, "resource names in proper case")
        Check.Equal("w", data.Range("DR9").Value, "Documentation's time unit")
        Check.Equal("d", data.Range("DR7").Value, "Build's time unit")
        Dim cal = app.ActiveWorkbook.Sheets("Calendar")
        Check.Equal("Easter", cal.Range("A2").Value, "calendar exception")
        Check.Equal(New Date(2026, 4, 6), cal.Range("D5").Value, "Easter's last day")
        Check.Equal(New Date(2026, 3, 16, 8, 0, 0), app.ActiveWorkbook.Sheets("Setup").Range("Setup_StatusDateP1").Value, "status date")
        Check.Equal(3, Cell(app, "Controls", "Proj1_CritMinStartUID"), "earliest critical task")
        Check.Equal(6, Cell(app, "Controls", "Proj1_MaxFinUID"), "latest critical task")
        ' The expected addresses show the named ranges resized to the loaded rows: from row 5 down
        ' to row 11, the last task.
        Check.Equal("$C$5:$C$11", app.ActiveWorkbook.Sheets("proj1_data").Range("Proj1_UniqID").Address(), "Proj1_UniqID")
        Check.Equal("$K$5:$K$11", app.ActiveWorkbook.Sheets("proj1_data").Range("proj1_preds").Address(), "proj1_preds")
        Check.Equal("Clear Data", Ribbon().GetDataButton.Label, "Get Data turns into Clear Data")
        ' The options form stays open after the load, so the analysis tests can click its buttons
        ' directly through oSingleCBForm.
        Check.IsTrue(Application.OpenForms.OfType(Of SetupOptForm).Any(), "test options form open")
        ' Shown records only dialogs that were answered from the queue, so index 0 is the pop-up
        ' that GetData's OK closed.
        Check.IsTrue(Dialogs.Shown(0).Contains("Data Load Complete, Download Time ="), "pop-up with the run time")
    End Sub

    Public Sub AnalyzeWritesTheCountsToDiagnostics()
        Dim app = StartExcel()
        GetData(app)
        ' Writes "Flag 1" into U12 on Setup before the run, so the analysis reads that setting.
        app.ActiveWorkbook.Sheets("Setup").Range("U12").Value = "Flag 1"
        ' Sliders picks a test set before the run; SetupOptFormButtonsTickWhatTheySay expects it
        ' to tick slack item 6 and no DCMA test.
        Ribbon().oSingleCBForm.SetupForm_Sliders.PerformClick()
        Ribbon().RunAnalysisButton.PerformClick()
        Dim diag = app.ActiveWorkbook.Sheets("Diagnostics")
        Check.Equal(1, diag.Range("Diag_TSLessPctRDurAns").Value, "TS below 25% of remaining duration")
        Check.Equal(1, diag.Range("Diag_SplitTaskCount").Value, "split tasks")
        Check.Equal("Yes", diag.Range("Diag_DissTUResult").Value, "dissimilar time units")
        Check.Equal(1, diag.Range("F81").Value, "out of sequence, not started")
        Check.IsTrue(IsNumeric(diag.Range("Diag_RunTime").Value), "run time")
        ' The cell comment on C29 is expected to carry the text held in H29 of the same row.
        Check.Equal(diag.Range("H29").Value, diag.Range("C29").Comment.Text(), "comment from column H")
        Check.Equal("Diagnostics", app.ActiveSheet.Name, "Diagnostics shown")
        Check.IsTrue(Ribbon().SaveResults.Enabled AndAlso Ribbon().DiagToggle.Checked, "results state")
        ' FS links among links of other types, or among bare IDs, are the ones checked.
        Dim data = app.ActiveWorkbook.Sheets("proj1_data")
        ' Rewrites the predecessor cells of rows 7 and 8, putting a bare ID or an SS link before
        ' an FS link. The second run must still flag both rows with "Y" in column DT.
        data.Range("K7").Value = "5,2FS,4FS"
        data.Range("K8").Value = "2SS,3FS+2d"
        Ribbon().RunAnalysisButton.PerformClick()
        Check.Equal("Y", data.Range("DT7").Value, "Build's FS link to Test, past a bare ID")
        Check.Equal("Y", data.Range("DT8").Value, "Test's FS link to Build, past an SS link to Design")
    End Sub

    ''' <summary>An analysis that cannot start gives Excel back its screen, events and alerts.</summary>
    Public Sub AnalyzeThatCannotStartGivesExcelBackItsSettings()
        Dim app = StartExcel()
        ' The schedule is loaded from a temporary copy that is deleted after Get Data. The load
        ' succeeds and only the analysis meets a missing file.
        Dim copy = IO.Path.Combine(IO.Path.GetTempPath(), "PMTest_" & Guid.NewGuid().ToString("N") & ".mpp")
        IO.File.Copy(Sample("Schedule_v1.mpp"), copy)
        ChooseFile(app, copy)
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        IO.File.Delete(copy)
        Ribbon().oSingleCBForm.SetupForm_Sliders.PerformClick()
        Dialogs.Answer("OK")
        Ribbon().RunAnalysisButton.PerformClick()
        ' Index 1 is the second answered box: index 0 is the load pop-up answered at 114, and
        ' index 1 is the error answered at 118.
        Check.IsTrue(Dialogs.Shown(1).Contains("while opening a copy of the project file"), "the missing file is reported")
        Check.IsTrue(app.ScreenUpdating AndAlso app.EnableEvents AndAlso app.DisplayAlerts, "settings back after a missing file")
        ' A second copy of the workbook is opened, which makes it the active one. Its Diagnostics
        ' sheet is renamed, so the analysis cannot find that sheet there.
        Dim other = IO.Path.Combine(IO.Path.GetTempPath(), "PMTest_" & Guid.NewGuid().ToString("N") & ".xlsx")
        IO.File.Copy(IO.Path.Combine(Folder, "ProjectMagic.xlsx"), other)
        app.Workbooks.Open(other).Sheets("Diagnostics").Name = "Other"
        Try
            ' Any exception is swallowed because only Excel's settings afterwards are checked. No
            ' answer is queued, so a dialog here would end as UNEXPECTED.
            Ribbon().RunAnalysisButton.PerformClick()
        Catch ex As Exception
        End Try
        Check.IsTrue(app.ScreenUpdating AndAlso app.EnableEvents AndAlso app.DisplayAlerts, "settings kept with another workbook active")
    End Sub

    Public Sub SetupOptFormButtonsTickWhatTheySay()
        Dim app = StartExcel()
        ' No data is loaded first; the form already exists once the ribbon has loaded.
        Dim form = Ribbon().oSingleCBForm
        Ribbon().CompOptionsTog.PerformClick()
        Check.IsTrue(form.Visible, "the Test Options toggle shows the form")
        form.SetupForm_SelectAll.PerformClick()
        ' Counts ticked items index by index, because GetItemChecked takes an index; an empty list
        ' gives 0.
        Dim ticked = Function(list As CheckedListBox) Enumerable.Range(0, list.Items.Count).Count(Function(i) list.GetItemChecked(i))
        Check.Equal(form.Setup_DCMAList.Items.Count, ticked(form.Setup_DCMAList), "Select All ticks every test")
        form.SetupForm_StdSet.PerformClick()
        ' Std Set is expected to tick slack item 1 but not item 0, and exactly one DCMA test.
        Check.IsTrue(form.Setup_SlackList.GetItemChecked(1) AndAlso Not form.Setup_SlackList.GetItemChecked(0) AndAlso ticked(form.Setup_DCMAList) = 1, "Std Set")
        form.SetupForm_Sliders.PerformClick()
        Check.IsTrue(form.Setup_SlackList.GetItemChecked(6) AndAlso ticked(form.Setup_DCMAList) = 0, "Sliders")
        form.SetupForm_Cancel.PerformClick()
        ' Cancel must both hide the form and untick the ribbon toggle that showed it.
        Check.IsTrue(Not form.Visible AndAlso Not Ribbon().CompOptionsTog.Checked, "Cancel hides the form")
    End Sub

    Public Sub OkWithNoTestTickedSaysSoAndRunsNothing()
        Dim app = StartExcel()
        ' No option button is clicked, so the lists keep the state the load leaves. This test
        ' expects that state to have no test ticked.
        GetData(app)
        Dialogs.Answer("OK")
        Ribbon().oSingleCBForm.SetupForm_OkButton.PerformClick()
        Check.IsTrue(Dialogs.Shown(1).Contains("Select at least one test"), "message")
        ' An empty Diag_RunTime shows that no analysis ran.
        Check.Equal(Nothing, Cell(app, "Diagnostics", "Diag_RunTime"), "no analysis run")
        Check.IsTrue(app.ScreenUpdating AndAlso app.EnableEvents AndAlso app.DisplayAlerts, "screen, events and alerts back on")
    End Sub

    Public Sub SelectFileRecordsTheChosenFile()
        Dim app = StartExcel()
        Dim file = Sample("Schedule_v1.mpp")
        ' The queue order follows the dialogs: the open-file dialog is answered first, then the
        ' "No" declines the offer to download.
        Dialogs.Handle(Sub(f)
                           ' The file-name box is found by its type and style rather than by name.
                           ' AllControls walks the nested controls of the dialog.
                           Dialogs.AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Visible AndAlso c.Enabled AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                           Dialogs.Click(f, "Open")
                       End Sub)
        Dialogs.Answer("No")
        Ribbon().SelectProj1Button.PerformClick()
        Dim setup = app.ActiveWorkbook.Sheets("Setup")
        Check.Equal("Schedule_v1.mpp", setup.Range("B6").Value, "file name on Setup")
        ' Only the date part is compared, so the time stored in R6 does not matter.
        Check.Equal(IO.File.GetLastWriteTime(file).Date, CDate(setup.Range("R6").Value).Date, "its date")
        Check.Equal(file, Cell(app, "Controls", "Proj1_FilePath"), "its path on Controls")
        Check.IsTrue(Ribbon().GetDataButton.Enabled, "Get Data enabled")
        Check.IsTrue(Dialogs.Shown(1).Contains("download project data now"), "offers to get the data")
    End Sub

    Public Sub ClearDataEmptiesTheSheetsAndResetsTheRibbon()
        Dim app = StartExcel()
        GetData(app)
        Dim diag = app.ActiveWorkbook.Sheets("Diagnostics")
        ' Both flags are set to 1 first, so resetting them to 0 can be seen.
        diag.Range("A30").Value = 1
        diag.Range("A40").Value = 1
        ' After GetData the same button acts as Clear Data. No answer is queued, so the clear must
        ' not show a dialog.
        Ribbon().GetDataButton.PerformClick()
        Check.IsTrue(diag.Range("A30").Value = 0 AndAlso diag.Range("A40").Value = 0, "every link flag reset")
        Check.Equal(Nothing, Cell(app, "proj1_data", "C4"), "proj1_data emptied")
        Check.Equal(Nothing, Cell(app, "Calendar", "A2"), "Calendar emptied")
        Check.Equal(Nothing, Cell(app, "Setup", "B6"), "file name cleared")
        Check.Equal("Get Data", Ribbon().GetDataButton.Label, "button label")
        Check.IsTrue(Not Ribbon().GetDataButton.Enabled AndAlso Ribbon().SelectProj1Button.Enabled AndAlso Not Ribbon().RunAnalysisButton.Enabled, "ribbon reset")
    End Sub

    Public Sub RunTimeToggleSwitchesItsCellsAndLabel()
        Dim app = StartExcel()
        Ribbon().DLTimeToggle.PerformClick()
        ' The first click turns run-time timing off, which writes 2; the second click writes 1
        ' again.
        Check.Equal(2, Cell(app, "Controls", "Controls_Runtime"), "Controls_Runtime off")
        Check.Equal("No", Cell(app, "Setup", "Setup_TUCheck"), "Setup_TUCheck")
        Check.Equal("Run Time Calc Off", Ribbon().DLTimeToggle.Label, "label")
        Ribbon().DLTimeToggle.PerformClick()
        Check.Equal(1, Cell(app, "Controls", "Controls_Runtime"), "Controls_Runtime on")
    End Sub

    Public Sub RiskPlusAndExternalsTogglesWithoutResultsJustSwitch()
        ' Without results no answers are queued, so a re-run question here would fail the test as
        ' UNEXPECTED.
        Dim app = StartExcel()
        Ribbon().RiskPlusTog.PerformClick()
        Check.Equal("Yes", Cell(app, "Setup", "U16"), "Risk+ on Setup")
        ' Risk+ on writes 1 on Controls, while Externals on writes 2; the checks hold each value
        ' as it stands.
        Check.Equal(1, Cell(app, "Controls", "Controls_RiskPlusCheck"), "Risk+ on Controls")
        Check.Equal("Risk+ On", Ribbon().RiskPlusTog.Label, "Risk+ label")
        Ribbon().ExternalsTog.PerformClick()
        Check.Equal("Yes", Cell(app, "Setup", "U17"), "Externals on Setup")
        Check.Equal(2, Cell(app, "Controls", "Controls_IgnoreExtTest"), "Externals on Controls")
        Check.Equal("Externals On", Ribbon().ExternalsTog.Label, "Externals label")
    End Sub

    ''' <summary>With results on Diagnostics the toggles ask whether to re-run; each answer does what the code says.</summary>
    Public Sub TogglesOnDiagnosticsAskToReRun()
        Dim app = StartExcel()
        GetData(app)
        Ribbon().oSingleCBForm.SetupForm_Sliders.PerformClick()
        Ribbon().RunAnalysisButton.PerformClick()
        Dim diag = app.ActiveWorkbook.Sheets("Diagnostics")
        ' Overwriting Diag_RunTime with "old" lets a numeric value afterwards prove that the Yes
        ' answer re-ran the analysis.
        diag.Range("Diag_RunTime").Value = "old"
        Dialogs.Answer("Yes")
        Ribbon().RiskPlusTog.PerformClick()
        Check.IsTrue(IsNumeric(diag.Range("Diag_RunTime").Value), "Yes re-runs the analysis")
        Check.Equal(1, Cell(app, "Controls", "Controls_RiskPlusCheck"), "and switches Risk+ on")
        ' Each answer is queued just before its own click, so each question gets its own reply.
        Dialogs.Answer("Cancel")
        Ribbon().ExternalsTog.PerformClick()
        ' The click had turned Externals on; Cancel is expected to undo it and leave the screen
        ' redrawing.
        Check.IsTrue(Not Ribbon().ExternalsTog.Checked AndAlso app.ScreenUpdating, "Cancel puts Externals back, and the screen redraws")
        Check.Equal(1, Cell(app, "Controls", "Controls_IgnoreExtTest"), "and its cell")
        Dialogs.Answer("No")
        ' After Cancel the toggle is off again, so this click turns it on once more, and the No
        ' answer keeps it on.
        Ribbon().ExternalsTog.PerformClick()
        Check.Equal("Setup", app.ActiveSheet.Name, "No goes back to Setup")
        Check.IsTrue(Ribbon().ExternalsTog.Checked AndAlso Not Ribbon().SaveResults.Enabled, "with Externals on and results not saveable")
    End Sub

    Public Sub CommentsToggleRemovesAndReinsertsComments()
        Dim app = StartExcel()
        Dim diag = app.ActiveWorkbook.Sheets("Diagnostics")
        ' No data is loaded first, since the fresh workbook already carries the comments.
        Ribbon().CommentsToggle.PerformClick()
        Check.Equal("Comments Off", Ribbon().CommentsToggle.Label, "label off")
        Check.IsTrue(diag.Range("C83").Comment Is Nothing, "comment removed")
        Ribbon().CommentsToggle.PerformClick()
        ' Turning comments back on rebuilds the C83 comment from the text in H83.
        Check.Equal(diag.Range("H83").Value, diag.Range("C83").Comment.Text(), "comment from column H")
        Check.IsTrue(app.ActiveWorkbook.Sheets("Setup").Range("Setup_Comm1Cell").Comment IsNot Nothing, "Setup instructions comment")
    End Sub

    Public Sub AlertsCheckBoxSetsShowWarnings()
        Dim app = StartExcel()
        ' Two clicks are expected to write False and then True to Controls_ShowWarnings.
        Ribbon().AlertCheckBox.PerformClick()
        Check.Equal(False, Cell(app, "Controls", "Controls_ShowWarnings"), "alerts off")
        Ribbon().AlertCheckBox.PerformClick()
        Check.Equal(True, Cell(app, "Controls", "Controls_ShowWarnings"), "alerts on")
    End Sub

    Public Sub NavigationTogglesSelectTheirSheets()
        Dim app = StartExcel()
        Ribbon().DiagToggle.PerformClick()
        Check.Equal("Diagnostics", app.ActiveSheet.Name, "Single Project")
        Ribbon().CompResultsTog.PerformClick()
        Check.Equal("Compare", app.ActiveSheet.Name, "Comparison")
        Ribbon().SetupToggle.PerformClick()
        Check.Equal("Setup", app.ActiveSheet.Name, "Setup Page")
        ' The navigation toggles behave as a group: selecting Setup unticks the Compare toggle.
        Check.IsTrue(Ribbon().SetupToggle.Checked AndAlso Not Ribbon().CompResultsTog.Checked, "toggles follow")
    End Sub

    Public Sub GetDataWithNoFileSelectedSaysSoAndLoadsNothing()
        ' StartExcel resets the settings, so no project path is set and Get Data has nothing to
        ' load.
        Dim app = StartExcel()
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        Check.IsTrue(Dialogs.Shown(0).Contains("No file selected"), "message")
        Check.Equal(Nothing, Cell(app, "proj1_data", "C4"), "nothing loaded")
    End Sub
End Class
