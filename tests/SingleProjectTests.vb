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

    Public Sub GetDataWithNoFileSelectedSaysSoAndLoadsNothing()
        Dim app = StartExcel()
        Dialogs.Answer("OK")
        Ribbon().GetDataButton.PerformClick()
        Check.IsTrue(Dialogs.Shown(0).Contains("No file selected"), "message")
        Check.Equal(Nothing, Cell(app, "proj1_data", "C4"), "nothing loaded")
    End Sub
End Class
