Imports Project_Magic_Beta_2
Imports AddInSettings = Project_Magic_Beta_2.My.MySettingsProperty

''' <summary>The single-project jobs, from the ribbon's handlers as the add-in joins them.</summary>
Public Class SingleProjectTests

    ''' <summary>What Select File(s) leaves behind for the chosen file.</summary>
    Friend Shared Sub ChooseFile(app As Excel.Application, file As String)
        AddInSettings.Settings.Proj1_FilePath = file
        AddInSettings.Settings.Proj1_FileName = IO.Path.GetFileName(file)
        Ribbon().GetDataButton.Enabled = True
    End Sub

    Friend Shared Function GetData(app As Excel.Application) As Excel.Worksheet
        ChooseFile(app, Sample("Schedule_v1.mpp"))
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        Return app.ActiveWorkbook.Sheets("proj1_data")
    End Function

    Public Sub GetDataLoadsTheProjectIntoTheWorkbook()
        Dim app = StartExcel()
        Dim data = GetData(app)
        Check.Equal("Unique ID", data.Range("C4").Value, "header C4")
        Check.Equal("Work", data.Range("DQ4").Value, "header DQ4")
        Check.Equal("Design", data.Range("E6").Value, "second task's name")
        Check.Equal(5, data.Range("G6").Value, "Design's duration in days")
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
        Check.Equal("$C$5:$C$11", app.ActiveWorkbook.Sheets("proj1_data").Range("Proj1_UniqID").Address(), "Proj1_UniqID")
        Check.Equal("$K$5:$K$11", app.ActiveWorkbook.Sheets("proj1_data").Range("proj1_preds").Address(), "proj1_preds")
        Check.Equal("Clear Data", Ribbon().GetDataButton.Label, "Get Data turns into Clear Data")
        Check.IsTrue(Application.OpenForms.OfType(Of SetupOptForm).Any(), "test options form open")
        Check.IsTrue(Dialogs.Shown(0).Contains("Data Load Complete, Download Time ="), "pop-up with the run time")
    End Sub

    Public Sub AnalyzeWritesTheCountsToDiagnostics()
        Dim app = StartExcel()
        GetData(app)
        app.ActiveWorkbook.Sheets("Setup").Range("U12").Value = "Flag 1"
        Ribbon().oSingleCBForm.SetupForm_Sliders.PerformClick()
        Ribbon().RunAnalysisButton.PerformClick()
        Dim diag = app.ActiveWorkbook.Sheets("Diagnostics")
        Check.Equal(1, diag.Range("Diag_TSLessPctRDurAns").Value, "TS below 25% of remaining duration")
        Check.Equal(1, diag.Range("Diag_SplitTaskCount").Value, "split tasks")
        Check.Equal("Yes", diag.Range("Diag_DissTUResult").Value, "dissimilar time units")
        Check.Equal(1, diag.Range("F81").Value, "out of sequence, not started")
        Check.IsTrue(IsNumeric(diag.Range("Diag_RunTime").Value), "run time")
        Check.Equal(diag.Range("H29").Value, diag.Range("C29").Comment.Text(), "comment from column H")
        Check.Equal("Diagnostics", app.ActiveSheet.Name, "Diagnostics shown")
        Check.IsTrue(Ribbon().SaveResults.Enabled AndAlso Ribbon().DiagToggle.Checked, "results state")
    End Sub

    Public Sub SetupOptFormButtonsTickWhatTheySay()
        Dim app = StartExcel()
        Dim form = Ribbon().oSingleCBForm
        Ribbon().CompOptionsTog.PerformClick()
        Check.IsTrue(form.Visible, "the Test Options toggle shows the form")
        form.SetupForm_SelectAll.PerformClick()
        Dim ticked = Function(list As CheckedListBox) Enumerable.Range(0, list.Items.Count).Count(Function(i) list.GetItemChecked(i))
        Check.Equal(form.Setup_DCMAList.Items.Count, ticked(form.Setup_DCMAList), "Select All ticks every test")
        form.SetupForm_StdSet.PerformClick()
        Check.IsTrue(form.Setup_SlackList.GetItemChecked(1) AndAlso Not form.Setup_SlackList.GetItemChecked(0) AndAlso ticked(form.Setup_DCMAList) = 1, "Std Set")
        form.SetupForm_Sliders.PerformClick()
        Check.IsTrue(form.Setup_SlackList.GetItemChecked(6) AndAlso ticked(form.Setup_DCMAList) = 0, "Sliders")
        form.SetupForm_Cancel.PerformClick()
        Check.IsTrue(Not form.Visible AndAlso Not Ribbon().CompOptionsTog.Checked, "Cancel hides the form")
    End Sub

    Public Sub OkWithNoTestTickedSaysSoAndRunsNothing()
        Dim app = StartExcel()
        GetData(app)
        Dialogs.Answer("OK")
        Ribbon().oSingleCBForm.SetupForm_OkButton.PerformClick()
        Check.IsTrue(Dialogs.Shown(1).Contains("Select at least one test"), "message")
        Check.Equal(Nothing, Cell(app, "Diagnostics", "Diag_RunTime"), "no analysis run")
    End Sub

    Public Sub GetDataWithNoFileSelectedSaysSoAndLoadsNothing()
        Dim app = StartExcel()
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        Check.IsTrue(Dialogs.Shown(0).Contains("No file selected"), "message")
        Check.Equal(Nothing, Cell(app, "proj1_data", "C4"), "nothing loaded")
    End Sub
End Class
