Imports Project_Magic_Beta_2
Imports AddInSettings = Project_Magic_Beta_2.My.MySettingsProperty

''' <summary>The comparison jobs, from the add-in's own handlers.</summary>
Public Class ComparisonTests

    ''' <summary>
    ''' Queues a handler for the next file dialog. It types the path into the first visible,
    ''' enabled, editable drop-down combo box and presses Open, so it must be called before the
    ''' press that opens the dialog.
    ''' </summary>
    Shared Sub PickFile(file As String)
        Dialogs.Handle(Sub(f)
                           Dialogs.AllControls(f).OfType(Of ComboBox)().First(Function(c) c.Visible AndAlso c.Enabled AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                           Dialogs.Click(f, "Open")
                       End Sub)
    End Sub

    ''' <summary>Comparison mode, both files picked in the file-picking form and OK pressed.</summary>
    Shared Function ChooseBothFiles(app As Excel.Application) As PickFilesForm
        ' The ribbon's SelectProj1Button opens the pick form, and the latest such form is used. On
        ' that form SelectP1Button opens the file dialog, once for each queued PickFile, with v1
        ' first and v2 second.
        Ribbon().CompareToggle.PerformClick()
        Ribbon().SelectProj1Button.PerformClick()
        Dim pick = Application.OpenForms.OfType(Of PickFilesForm)().Last()
        PickFile(Sample("Schedule_v1.mpp"))
        pick.SelectP1Button.PerformClick()
        PickFile(Sample("Schedule_v2.mpp"))
        pick.SelectP1Button.PerformClick()
        Return pick
    End Function

    ''' <summary>
    ''' Answers are queued in the order their boxes appear: "No" to the question raised by the
    ''' form's OK, then "OK" to the pop-up that Get Data shows when loading ends.
    ''' </summary>
    Shared Sub GetBothProjects(app As Excel.Application)
        Dim pick = ChooseBothFiles(app)
        Dialogs.Answer("No")
        pick.FileFormOkButton.PerformClick()
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
    End Sub

    ''' <summary>
    ''' The toggle writes the mode to Setup_AnalMode and to the AnalysisMode setting and retitles
    ''' R21; Analyze switches all of these back.
    ''' </summary>
    Public Sub ComparisonToggleLaysOutSetupForTwoProjectsAndBack()
        Dim app = StartExcel()
        Ribbon().CompareToggle.PerformClick()
        Check.Equal("Compare", Cell(app, "Setup", "Setup_AnalMode"), "mode cell")
        Check.Equal("Quick Comparison Overview", Cell(app, "Setup", "R21"), "overview title")
        Check.Equal("Compare", AddInSettings.Settings.AnalysisMode, "mode setting")
        Ribbon().AnalyzeToggle.PerformClick()
        Check.Equal("Single", Cell(app, "Setup", "Setup_AnalMode"), "back to single")
        Check.Equal("Quick Analysis Overview", Cell(app, "Setup", "R21"), "single overview title")
    End Sub

    ''' <summary>
    ''' Two picks fill two grid rows, and a third press is refused with a message. The form's OK
    ''' then writes the file names to Setup B6 and B7 and the full second path to Controls, and it
    ''' enables Get Data.
    ''' </summary>
    Public Sub PickFilesFormTakesTwoFilesAndRecordsThem()
        Dim app = StartExcel()
        Dim pick = ChooseBothFiles(app)
        Check.Equal(2, pick.DataGridForFiles.Rows.Count, "two files in the grid")
        Dialogs.Answer("OK")
        pick.SelectP1Button.PerformClick()
        Check.IsTrue(Dialogs.Shown.Last().Contains("limited to two files"), "a third is refused")
        Dialogs.Answer("No")
        pick.FileFormOkButton.PerformClick()
        Check.Equal("Schedule_v1.mpp", Cell(app, "Setup", "B6"), "first file on Setup")
        Check.Equal("Schedule_v2.mpp", Cell(app, "Setup", "B7"), "second file on Setup")
        Check.Equal(Sample("Schedule_v2.mpp"), Cell(app, "Controls", "Proj2_FilePath"), "second path on Controls")
        Check.IsTrue(Ribbon().GetDataButton.Enabled, "Get Data enabled")
    End Sub

    ''' <summary>
    ''' Clear Table empties the grid and sets the select button back to the first-file prompt.
    ''' </summary>
    Public Sub ClearTableEmptiesTheGrid()
        Dim app = StartExcel()
        Dim pick = ChooseBothFiles(app)
        pick.ClearTable.PerformClick()
        Check.Equal(0, pick.DataGridForFiles.Rows.Count, "grid emptied")
        Check.Equal("Select Earliest Version of the Project File", pick.SelectP1Button.Text, "button text")
    End Sub

    ''' <summary>
    ''' Checks loaded values across sheets: a task name, project 2's changed duration of 12, the
    ''' time-unit letter in DR, and the Easter exception on Calendar2 with 6 April 2026 at D5.
    ''' Exactly one of Rsrcs rows 2 to 7 must be "3, Build Crew", and its column H must read "Yes".
    ''' </summary>
    Public Sub GetDataLoadsBothProjectsAndTheirResources()
        Dim app = StartExcel()
        GetBothProjects(app)
        Check.Equal("Build", Cell(app, "proj1_data", "E7"), "project 1 task")
        Check.Equal(12, Cell(app, "proj2_data", "G7"), "project 2's changed duration")
        Check.Equal("w", Cell(app, "proj2_data", "DR9"), "time unit letter")
        Check.Equal("Easter", Cell(app, "Calendar2", "A2"), "project 2 calendar")
        Check.Equal(New Date(2026, 4, 6), Cell(app, "Calendar2", "D5"), "every day of Easter")
        Dim rsrcs = app.ActiveWorkbook.Sheets("Rsrcs")
        Dim peaks = Enumerable.Range(2, 6).Where(Function(r) CStr(rsrcs.Range("E" & r).Value) = "3, Build Crew").Select(Function(r) CStr(rsrcs.Range("H" & r).Value)).ToList()
        Check.Equal("Yes", peaks.Single(), "changed peak")
        ' Proj2_UniqID must cover C5:C11 after the load.
        Check.Equal("$C$5:$C$11", app.ActiveWorkbook.Sheets("proj2_data").Range("Proj2_UniqID").Address(), "Proj2_UniqID")
        Check.IsTrue(Ribbon().oCompareCBForm.Visible, "comparison options open")
        Check.IsTrue(Dialogs.Shown.Last().Contains("Data Load Complete"), "pop-up")
    End Sub

    ''' <summary>
    ''' Get Data on a workbook reopened after a run (Rsrcs protected, old rows left), with a second
    ''' project that has no status date, two calendars, a task in weeks after its blank row and one
    ''' more assignment on its first task.
    ''' </summary>
    Public Sub GetDataReadsAnEditedSecondProjectIntoAReopenedWorkbook()
        ' Edits the second sample as follows: drops StatusDate, adds a second calendar with a
        ' two-day exception, and adds an assignment to the task at index 1. It also sets the last
        ' task's duration in weeks, then saves the result under a unique temp name.
        Dim app = StartExcel()
        Dim doc = XDocument.Load(Sample("Schedule_v2.mpp"))
        doc.Root.Attribute("StatusDate").Remove()
        doc.Root.Element("Calendar").AddAfterSelf(New XElement("Calendar", New XAttribute("Name", "Night Shift"),
            New XElement("Exception", New XAttribute("Name", "Shutdown"), New XAttribute("Start", "2026-07-01"), New XAttribute("Finish", "2026-07-02"))))
        Dim tasks = doc.Root.Elements("Task").ToList()
        tasks(1).Add(New XElement("Assignment", New XAttribute("ResourceName", "Reviewer"), New XAttribute("Work", "8h"), New XAttribute("Peak", "0.5")))
        tasks.Last().SetAttributeValue("Duration", "1w")
        Dim edited = IO.Path.Combine(IO.Path.GetTempPath(), "PMTest_" & Guid.NewGuid().ToString("N") & ".mpp")
        doc.Save(edited)
        ' Sets up a leftover row at E20 and protects Rsrcs with a password; Get Data must still
        ' clear that row.
        Dim rsrcs = app.ActiveWorkbook.Sheets("Rsrcs")
        rsrcs.Range("E20").Value = "9, Gone"
        rsrcs.Protect("0112358$")
        Ribbon().CompareToggle.PerformClick()
        Ribbon().SelectProj1Button.PerformClick()
        Dim pick = Application.OpenForms.OfType(Of PickFilesForm)().Last()
        PickFile(Sample("Schedule_v1.mpp"))
        pick.SelectP1Button.PerformClick()
        PickFile(edited)
        pick.SelectP1Button.PerformClick()
        Dialogs.Answer("No")
        pick.FileFormOkButton.PerformClick()
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        ' A project without a status date shows "Not Set".
        Check.Equal("Not Set", Cell(app, "Setup", "Setup_StatusDateP2"), "no status date")
        ' Column E of Calendar2 holds only the second calendar's exception, ending at E3, so E4
        ' stays empty.
        Check.Equal(New Date(2026, 7, 2), Cell(app, "Calendar2", "E3"), "the second calendar's own days")
        Check.Equal(Nothing, Cell(app, "Calendar2", "E4"), "and no others")
        Check.Equal("w", Cell(app, "proj2_data", "DR11"), "unit of the task after the blank row")
        ' Rows 2 to 9 are searched because the extra assignment pushes the rows down; "3, Build
        ' Crew" must still appear exactly once, marked "Yes".
        Dim peaks = Enumerable.Range(2, 8).Where(Function(r) CStr(rsrcs.Range("E" & r).Value) = "3, Build Crew").Select(Function(r) CStr(rsrcs.Range("H" & r).Value)).ToList()
        Check.Equal("Yes", peaks.Single(), "changed peak found past the extra assignment")
        Check.Equal(Nothing, rsrcs.Range("E20").Value, "the earlier run's rows cleared")
    End Sub

    ''' <summary>
    ''' Select All ticks every comparison option. Run Analysis must run RunCompAnalysis last, set
    ''' the duration flag at Compare H6, and switch the ribbon to comparison results with Save
    ''' Results enabled. Risk Plus asks a question, answered "Yes", and then counts one changed
    ''' predecessor and one changed successor.
    ''' </summary>
    Public Sub AnalyzeRunsTheComparisonAndRiskPlusReRunCountsChangedLinks()
        Dim app = StartExcel()
        GetBothProjects(app)
        Ribbon().oCompareCBForm.CompForm_SelectAll.PerformClick()
        Ribbon().RunAnalysisButton.PerformClick()
        Check.Equal("RunCompAnalysis", app.MacrosRun.Last(), "the workbook's macro")
        Check.Equal(True, Cell(app, "Compare", "H6"), "duration flag")
        Check.IsTrue(Ribbon().CompResultsTog.Checked AndAlso Ribbon().SaveResults.Enabled, "comparison results state")
        Dialogs.Answer("Yes")
        Ribbon().RiskPlusTog.PerformClick()
        Check.Equal(1, Cell(app, "Compare", "Compare_ChangedPreds"), "changed predecessors")
        Check.Equal(1, Cell(app, "Compare", "Compare_ChangedSuccs"), "changed successors")
    End Sub

    ''' <summary>
    ''' Once data is loaded, a second press of the button clears it. It empties proj2_data, Rsrcs
    ''' and Setup B7, sets the label back to "Get Data" and clears p2DataLoaded.
    ''' </summary>
    Public Sub ClearDataInComparisonEmptiesBothProjects()
        Dim app = StartExcel()
        GetBothProjects(app)
        Ribbon().GetDataButton.PerformClick()
        Check.Equal(Nothing, Cell(app, "proj2_data", "C4"), "proj2_data emptied")
        Check.Equal(Nothing, Cell(app, "Rsrcs", "B2"), "Rsrcs emptied")
        Check.Equal(Nothing, Cell(app, "Setup", "B7"), "second file name cleared")
        Check.IsTrue(Ribbon().GetDataButton.Label = "Get Data" AndAlso Not AddInSettings.Settings.p2DataLoaded, "ribbon and flags reset")
    End Sub

    ''' <summary>
    ''' Select Key ticks six entries in the duration list, and a second press unticks all of them.
    ''' </summary>
    Public Sub SelectKeyTogglesTheKeySet()
        Dim app = StartExcel()
        Ribbon().CompareToggle.PerformClick()
        Dim form = Ribbon().oCompareCBForm
        Ribbon().CompOptionsTog.PerformClick()
        form.CompForm_SelectKey.PerformClick()
        ' Counts the checked items by index.
        Dim ticked = Function(list As CheckedListBox) Enumerable.Range(0, list.Items.Count).Count(Function(i) list.GetItemChecked(i))
        Check.Equal(6, ticked(form.CBs_DurationList), "key durations")
        form.CompForm_SelectKey.PerformClick()
        Check.Equal(0, ticked(form.CBs_DurationList), "second press clears")
    End Sub

    ''' <summary>
    ''' Setting the label back to "Get Data" makes the press load data again instead of clearing it.
    ''' Because project 1 is already loaded, the code asks; "No" keeps its edited row, project 2 is
    ''' still reloaded, and "OK" closes the closing pop-up.
    ''' </summary>
    Public Sub ReloadingProjectOneAsksAndNoKeepsIt()
        Dim app = StartExcel()
        GetBothProjects(app)
        app.ActiveWorkbook.Sheets("proj1_data").Range("E7").Value = "kept"
        Ribbon().GetDataButton.Label = "Get Data"
        Dialogs.Answer("No", "OK")
        Ribbon().GetDataButton.PerformClick()
        Check.IsTrue(Dialogs.Shown.Any(Function(s) s.Contains("is already loaded")), "asks")
        Check.Equal("kept", Cell(app, "proj1_data", "E7"), "No keeps project 1's rows")
        Check.Equal("Build", Cell(app, "proj2_data", "E7"), "project 2 reloaded")
    End Sub

    ''' <summary>
    ''' Only project 1's path is set, so Get Data in comparison mode stops with a message and puts
    ''' nothing in proj2_data.
    ''' </summary>
    Public Sub GetDataWithoutAComparisonFileSaysSo()
        Dim app = StartExcel()
        Ribbon().CompareToggle.PerformClick()
        AddInSettings.Settings.Proj1_FilePath = Sample("Schedule_v1.mpp")
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        Check.IsTrue(Dialogs.Shown(0).Contains("No comparison files selected"), "message")
        Check.Equal(Nothing, Cell(app, "proj2_data", "C4"), "nothing loaded")
    End Sub
End Class
