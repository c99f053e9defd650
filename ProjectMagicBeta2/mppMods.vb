Option Explicit On
Imports Microsoft.Office.Interop

''' <summary>
''' Loads one Project schedule into the workbook for the single-project tests, and defines the
''' workbook names over the loaded data.
''' </summary>
Public Class mppMods

    ' The 125 headers of row 4 on the data sheets, column A ("Resrc Count") to DU, as GetCompData
    ' writes them.
    Private Shared ReadOnly DataHeaders() As String = Split("Resrc Count|ID|Unique ID|WBS|Name|Percent Complete|Duration|Start|Finish|Total Slack|Predecessors|Pred Count|Successors|Succ Count|Summary|Actual Duration|Actual Finish|Actual Start|Actual Work|Baseline Duration|Baseline Finish|Baseline Start|Baseline Work|Constraint Date|Constraint Type|Cost|Critical|Deadline|Duration Variance|Early Finish|Early Start|Effort Driven|Estimated|External Task|Finish Slack|Finish Variance|Fixed Cost|Fixed Cost Accrual|Flag1|Flag2|Flag3|Flag4|Flag5|Flag6|Flag7|Flag8|Flag9|Flag10|Flag11|Flag12|Flag13|Flag14|Flag15|Flag16|Flag17|Flag18|Flag19|Flag20|Free Slack|Ignore Resource Calendar|Late Finish|Late Start|Marked|Milestone|Notes|Objects|Outline Level|Outline Number|Preleveled Finish|Preleveled Start|Priority|Rsrc Group Work|Remaining Duration|Remaining Work|Rollup|Scheduled Work|Start Slack|Start Variance|Status|Text1|Text2|Text3|Text4|Text5|Text6|Text7|Text8|Text9|Text10|Text11|Text12|Text13|Text14|Text15|Text16|Text17|Text18|Text19|Text20|Text21|Text22|Text23|Text24|Text25|Text26|Text27|Text28|Text29|Text30|Type|Unique ID Predecessors|Unique ID Successors|WBS Predecessors|WBS Successors|Work Variance|Resource Names|Duration1|Duration2|Duration3|Task Calendar|Work|Time Units|Y/N Copy Column|Old Values|Val Convert if Needed", "|")

    ' The task fields written to columns B ("ID") to DQ ("Work"), in header order. "" marks the
    ' columns filled here: Pred Count, Succ Count and Rsrc Group Work. "Scheduled Work" takes Start,
    ' as in GetCompData.
    Private Shared ReadOnly TaskFields() As String = Split("ID|UniqueID|WBS|Name|PercentComplete|Duration|Start|Finish|TotalSlack|Predecessors||Successors||Summary|ActualDuration|ActualFinish|ActualStart|ActualWork|BaselineDuration|BaselineFinish|BaselineStart|BaselineWork|ConstraintDate|ConstraintType|Cost|Critical|Deadline|DurationVariance|EarlyFinish|EarlyStart|EffortDriven|Estimated|ExternalTask|FinishSlack|FinishVariance|FixedCost|FixedCostAccrual|Flag1|Flag2|Flag3|Flag4|Flag5|Flag6|Flag7|Flag8|Flag9|Flag10|Flag11|Flag12|Flag13|Flag14|Flag15|Flag16|Flag17|Flag18|Flag19|Flag20|FreeSlack|IgnoreResourceCalendar|LateFinish|LateStart|Marked|Milestone|Notes|Objects|OutlineLevel|OutlineNumber|PreleveledFinish|PreleveledStart|Priority||RemainingDuration|RemainingWork|Rollup|Start|StartSlack|StartVariance|Status|Text1|Text2|Text3|Text4|Text5|Text6|Text7|Text8|Text9|Text10|Text11|Text12|Text13|Text14|Text15|Text16|Text17|Text18|Text19|Text20|Text21|Text22|Text23|Text24|Text25|Text26|Text27|Text28|Text29|Text30|Type|UniqueIDPredecessors|UniqueIDSuccessors|WBSPredecessors|WBSSuccessors|WorkVariance|ResourceNames|Duration1|Duration2|Duration3|Calendar|Work", "|")

    ' Fields Project returns in minutes that are written as days of 8 hours (minutes / 480).
    Private Shared ReadOnly DayFields() As String = {"Duration", "TotalSlack", "ActualDuration", "BaselineDuration", "DurationVariance", "FinishSlack", "FinishVariance", "FreeSlack", "RemainingDuration", "StartSlack", "StartVariance"}

    ' Workbook names over the data rows of proj1_data / proj2_data, and the header each stands on.
    Private Shared ReadOnly DataNames(,) As String = {{"UniqID", "Unique ID"}, {"ExtTask", "External Task"}, {"Start", "Start"}, {"Fin", "Finish"}, {"BStart", "Baseline Start"},
        {"Resources", "Resource Names"}, {"UniqIDPreds", "Unique ID Predecessors"}, {"UniqIDSuccs", "Unique ID Successors"}, {"dur", "Duration"}, {"summary", "Summary"},
        {"succs", "Successors"}, {"preds", "Predecessors"}, {"names", "Name"}, {"pctcomplete", "Percent Complete"}, {"totalslack", "Total Slack"}, {"constrainttype", "Constraint Type"}}

    ''' <summary>
    ''' Reads project 1 from a temp copy into proj1_data, Calendar, the status date cells, the
    ''' critical-path settings and Controls, then defines the workbook names over it.
    ''' </summary>
    Sub GetSFDataTest()

        Dim xlApp As Excel.Application = Globals.ThisAddIn.Application
        Dim xlWB As Excel.Workbook = xlApp.ActiveWorkbook
        Dim xlWsSet As Excel.Worksheet
        Dim xlWsCd As Excel.Worksheet
        Dim xlWsCal As Excel.Worksheet
        Dim xlWsC As Excel.Worksheet
        Dim msproj As Microsoft.Office.Interop.MSProject.Application
        Dim currentapp As Microsoft.Office.Interop.MSProject.Project
        Dim mppisopen1 As Boolean
        Dim MSPisOpen As Boolean
        Dim RowB As Integer = 5
        Dim LastRow As Integer

        ' The exit happens before any Excel or Project setting is changed.
        If My.Settings.Proj1_FilePath = "" Then
            MsgBox("No file selected. Please select a project", vbMsgBoxSetForeground)
            xlApp = Nothing
            xlWB = Nothing
            Exit Sub
        End If

        xlWsSet = xlWB.Sheets("Setup")
        xlWsCd = xlWB.Sheets("proj1_data")
        xlWsCal = xlWB.Sheets("Calendar")
        xlWsC = xlWB.Sheets("Controls")

        'Setup excel application
        xlApp.Cursor = Excel.XlMousePointer.xlWait
        xlApp.ScreenUpdating = False
        xlApp.DisplayAlerts = False
        xlApp.EnableEvents = False
        Try
            xlApp.Calculation = Excel.XlCalculation.xlCalculationManual
        Catch ex As Exception

        End Try

        Dim startDate As DateTime = Now
        xlWsCd.Cells.ClearContents()

        'Try MsProject application
        Try
            'GetObject will return an error if MSP is not open.
            msproj = GetObject(, "MSProject.Application")
            mppisopen1 = (msproj.ActiveProject.Name & ".mpp" = My.Settings.Proj1_FileName)
            MSPisOpen = True
        Catch
            msproj = CreateObject("MSProject.Application")
            MSPisOpen = False
        End Try

        msproj.DisplayScheduleMessages = False
        msproj.DisplayAlerts = False
        msproj.Alerts(False)
        msproj.AskToUpdateLinks = False
        msproj.ScreenUpdating = False
        msproj.DisplayStatusBar = False

        ' The user's own file is saved and closed first, so the copy includes its latest changes.
        If mppisopen1 = True Then
            msproj.FileClose(MSProject.PjSaveType.pjSave)
        End If

        Try
            If IO.File.Exists(Environ("temp") & "\PMTmp.mpp") = True Then
                IO.File.Delete(Environ("temp") & "\PMTmp.mpp")
            End If
        Catch ex As Exception
        End Try

        ' Works on a copy in the temp folder so the user's .mpp is never changed here.
        FileCopy(My.Settings.Proj1_FilePath, Environ("temp") & "\PMTmp.mpp")
        msproj.FileOpen(Environ("temp") & "\PMTmp.mpp",,,,,,,,,,, MSProject.PjPoolOpen.pjPromptPool)
        currentapp = msproj.ActiveProject
        ' Waits for the copy, named with or without its extension, for 60 seconds at most.
        Dim openWait As Date = Now.AddSeconds(60)
        Do While IO.Path.GetFileNameWithoutExtension(currentapp.Name) <> "PMTmp"
            If Now > openWait Then Throw New TimeoutException("Project did not open " & Environ("temp") & "\PMTmp.mpp")
            currentapp = msproj.ActiveProject
        Loop
        msproj.CalculateAll()
        My.Settings.Proj1_LastMod = currentapp.LastSaveDate

        '================================Calendar=======================================================
        xlApp.DisplayStatusBar = True
        xlApp.StatusBar = "Reading Project 1 Calendar..."
        Try
            xlWsCal.Cells.ClearContents()
            xlWsCal.Range("A1").Value = "Ex Name"
            xlWsCal.Range("B1").Value = "Ex Start"
            xlWsCal.Range("C1").Value = "Ex Fin"
            Dim CalStartI As Integer = 2
            For CalStartJ = 1 To currentapp.BaseCalendars.Count
                ' One column per base calendar from D, holding every day of its exceptions.
                Dim DayRow As Integer = 2
                xlWsCal.Cells(1, 3 + CalStartJ).Value2 = "P1, Cal" & CalStartJ
                For Each cEX As Microsoft.Office.Interop.MSProject.Exception In currentapp.BaseCalendars(CalStartJ).Exceptions
                    xlWsCal.Range("A" & CalStartI).Value2 = If(cEX.Name = "", "Unnamed", cEX.Name)
                    xlWsCal.Range("B" & CalStartI).Value2 = cEX.Start
                    xlWsCal.Range("C" & CalStartI).Value2 = cEX.Finish
                    CalStartI = CalStartI + 1
                    For DayS = 0 To DateDiff(DateInterval.Day, CDate(cEX.Start), CDate(cEX.Finish))
                        xlWsCal.Cells(DayRow, 3 + CalStartJ).Value2 = CDate(cEX.Start).Date.AddDays(DayS)
                        DayRow = DayRow + 1
                    Next
                Next
            Next
        Catch ex As Exception
            MsgBox("There was an error during calendar data importation." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        '================================Status Date=======================================================
        xlApp.StatusBar = "Downloading Project 1 Data"
        If CStr(currentapp.StatusDate) = "NA" Then
            xlWsCd.Range("A1").Value2 = "Not Set"
            xlWsCd.Range("A2").Value2 = "Not Set"
            xlWsSet.Range("Setup_StatusDateP1").Value2 = "Not Set"
        Else
            Dim StatusDt As Date = currentapp.StatusDate
            xlWsCd.Range("A1").Value2 = StatusDt
            xlWsSet.Range("Setup_StatusDateP1").Value2 = StatusDt
            ' The status date with its start hour normalized to 8am.
            xlWsCd.Range("A2").Value2 = StatusDt.Date.AddHours(8)
        End If

        xlWsCd.Range("A4:DU4").Value2 = DataHeaders

        '================================Time Units=======================================================
        Try
            ' The Duration column is copied as Project shows it, with its unit, e.g. "2w". The
            ' paste lines up with the rows the task loop writes from row 5, once that loop removes
            ' the lines of blank rows.
            msproj.FilterApply("All Tasks")
            msproj.Sort("ID")
            msproj.OutlineShowSubTasks()
            msproj.TableApply("Entry")
            msproj.SelectTaskColumn("Duration")
            msproj.EditCopy()
            xlWsCd.Range("DR5").PasteSpecial(Excel.XlPasteType.xlPasteValues, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
        Catch ex As Exception
            MsgBox("There was an error during the check for Dissimilar Time Units." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        '================================Tasks=======================================================
        For Each Rowwork As Microsoft.Office.Interop.MSProject.Task In currentapp.Tasks
            ' Blank rows in a Project task list come back as Nothing and get no sheet row.
            If Not Rowwork Is Nothing Then
                Try
                    Dim RowArray(TaskFields.Length - 1) As Object
                    For i = 0 To TaskFields.Length - 1
                        If TaskFields(i) = "" Then
                            RowArray(i) = ""
                        ElseIf Array.IndexOf(DayFields, TaskFields(i)) >= 0 Then
                            RowArray(i) = CallByName(Rowwork, TaskFields(i), CallType.Get) / 480
                        Else
                            RowArray(i) = CallByName(Rowwork, TaskFields(i), CallType.Get)
                        End If
                    Next
                    ' Pred Count and Succ Count are commas plus one, 0 for an empty list.
                    RowArray(10) = ListCount(Rowwork.Predecessors)
                    RowArray(12) = ListCount(Rowwork.Successors)
                    xlWsCd.Range("B" & RowB & ":DQ" & RowB).Value2 = RowArray
                    ' Resource count, from the resource names in DL.
                    xlWsCd.Range("A" & RowB).Value2 = ListCount(Rowwork.ResourceNames)

                    ' Assignment work in hours, for non-summary tasks with a duration.
                    If CStr(Rowwork.Summary) = "False" And Rowwork.Duration > 0 And Rowwork.Assignments.Count > 0 Then
                        Dim Dur1 As Double = 0
                        For Each AssCounter As Microsoft.Office.Interop.MSProject.Assignment In Rowwork.Assignments
                            Dur1 = Dur1 + (AssCounter.Work / 60)
                        Next
                        xlWsCd.Range("BT" & RowB).Value2 = Dur1
                    End If
                Catch ex As Exception
                    MsgBox("There was an error during data importation." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                End Try
                RowB = RowB + 1
            Else
                ' A blank row has a line in the pasted durations but no sheet row: the line goes.
                xlWsCd.Range("DR" & RowB).Delete(Shift:=Excel.XlDeleteShiftDirection.xlShiftUp)
            End If
        Next

        '================================Critical Path=======================================================
        Try
            ' The earliest-starting and latest-finishing unfinished critical tasks.
            msproj.FilterApply("All Tasks")
            msproj.FilterEdit(Name:="PMselect", TaskFilter:=True, Create:=True, ShowInMenu:=True, OverwriteExisting:=True,
                              FieldName:="Total Slack", Test:="equals", Value:=0, ShowSummaryTasks:=False)
            msproj.FilterEdit(Name:="PMselect", TaskFilter:=True, FieldName:="", NewFieldName:="% Complete",
                              Test:="is less than", Value:=100, Operation:="And", ShowSummaryTasks:=False)
            msproj.FilterEdit(Name:="PMselect", TaskFilter:=True, FieldName:="", NewFieldName:="Summary",
                              Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
            msproj.FilterEdit(Name:="PMselect", TaskFilter:=True, FieldName:="", NewFieldName:="External Task",
                              Test:="equals", Value:="No", Operation:="And", ShowSummaryTasks:=False)
            msproj.FilterApply("PMselect")
            msproj.Sort("Start", True, , , , , , False)
            msproj.SelectSheet()
            msproj.SelectTaskField(0, "Unique ID")
            My.Settings.CritMinUID = msproj.ActiveCell.Text
            My.Settings.CritMinDate = currentapp.Tasks.UniqueID(My.Settings.CritMinUID).Start
            msproj.Sort("Finish", False, , , , , , False)
            msproj.SelectSheet()
            msproj.SelectTaskField(0, "Unique ID")
            My.Settings.MaxFinUID = msproj.ActiveCell.Text
            My.Settings.MaxFinDate = currentapp.Tasks.UniqueID(My.Settings.MaxFinUID).Finish
            My.Settings.Save()
        Catch ex As Exception
            MsgBox("There was an error caused by Critical Path Tests." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        msproj.FileClose(MSProject.PjSaveType.pjDoNotSave)
        If MSPisOpen = False Then
            msproj.Quit(MSProject.PjSaveType.pjPromptSave)
        Else
            ' Reopens the user's file if it was open, with Project's alerts and display back on.
            If mppisopen1 = True Then
                msproj.FileOpen(My.Settings.Proj1_FilePath,,,,,,,,,,, MSProject.PjPoolOpen.pjPromptPool)
            End If
            msproj.DisplayAlerts = True
            msproj.Alerts(True)
            msproj.DisplayStatusBar = True
            msproj.ScreenUpdating = True
            msproj.Visible = True
        End If
        msproj = Nothing
        currentapp = Nothing

        '================================Resources and Time Units=======================================================
        LastRow = xlWsCd.Range("B" & xlWsCd.Rows.Count).End(Excel.XlDirection.xlUp).Row
        Try
            For RowCounterL = 5 To LastRow
                ' Resource names in proper case, e.g. "design team" becomes "Design Team".
                xlWsCd.Range("DL" & RowCounterL).Value = xlApp.WorksheetFunction.Proper(xlWsCd.Range("DL" & RowCounterL).Text)
            Next
            ' Each pasted Duration text becomes its last character, the unit letter: "2w" gives "w";
            ' text shorter than 2 characters gives "d".
            xlWsCd.Range("DU5").Formula = "=IFERROR(IF(LEN(DR5)<2,""d"",RIGHT(DR5,1)),""d"")"
            xlWsCd.Range("DU5").AutoFill(xlWsCd.Range("DU5:DU" & LastRow), Excel.XlAutoFillType.xlFillDefault)
            xlWsCd.Range("DU5:DU" & LastRow).Calculate()
            xlWsCd.Range("DR5:DR" & LastRow).Value2 = xlWsCd.Range("DU5:DU" & LastRow).Value2
            xlWsCd.Range("DU5:DU" & LastRow).Clear()
        Catch ex As Exception
            MsgBox("There was an error caused by the data importation process, while fixing the Time Unit column." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        Try
            WriteAllNamedRanges(xlApp, xlWB)
            xlWsC.Range("Proj1_CritMinStartUID").Value2 = My.Settings.CritMinUID
            xlWsC.Range("Proj1_MaxFinUID").Value2 = My.Settings.MaxFinUID
            xlWsC.Range("Proj1_CritMinStartDate").Value2 = My.Settings.CritMinDate
            xlWsC.Range("Proj1_CritMaxFinDate").Value2 = My.Settings.MaxFinDate
        Catch ex As Exception
            MsgBox("There was an error caused by the data importation process, while writing Named Ranges." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        Try
            xlWsC.Calculate()
            xlWsSet.Calculate()
            xlWsSet.Activate()
            xlWsSet.Range("A1").Select()

            ' Restores the Excel settings changed at the start. Calculation mode is left manual.
            xlApp.Cursor = Excel.XlMousePointer.xlDefault
            xlApp.StatusBar = False
            xlApp.EnableEvents = True
            xlApp.DisplayAlerts = True
            xlApp.ScreenUpdating = True
            My.Settings.p1DataLoaded = True

            Dim RunTimeL As Long = DateDiff(DateInterval.Second, startDate, Now)
            Dim MsgText As String = "Data Load Complete"
            ' When the Controls_Runtime value is 2, the popup omits the download time.
            If xlWsC.Range("Controls_Runtime").Value2 <> 2 Then
                MsgText = "Data Load Complete, Download Time = " & RunTimeL & " seconds"
            End If
            Dim objShell As IWshRuntimeLibrary.WshShell = CreateObject("WScript.Shell")
            objShell.Popup(MsgText, 4, "PM Alert: Data Retrieved", vbInformation)
            objShell = Nothing
        Catch ex As Exception
            MsgBox("There was an error caused by the ""Get Single File Data"" subroutine." & vbCrLf & "Some functionality may be compromised as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        xlWsSet = Nothing
        xlWsCd = Nothing
        xlWsCal = Nothing
        xlWsC = Nothing
        xlWB = Nothing
        xlApp = Nothing
    End Sub

    ''' <summary>
    ''' The entries of a comma-separated list: commas plus one, 0 when it is empty.
    ''' </summary>
    Private Shared Function ListCount(ByVal list As String) As Integer
        If Len(list) < 1 Then Return 0
        Return Len(list) - Len(Replace(list, ",", "")) + 1
    End Function

    ''' <summary>
    ''' Defines the workbook names over the data rows (row 5 to the last row of column B) of
    ''' proj1_data and proj2_data, each on the column whose row-4 header it names, and the names
    ''' over the imported holidays and the resource comparison columns.
    ''' </summary>
    Sub WriteAllNamedRanges(ByVal xlApp As Excel.Application, ByVal xlWB As Excel.Workbook)
        For p = 1 To 2
            Dim xlWsCd As Excel.Worksheet = xlWB.Sheets("proj" & p & "_data")
            Dim LastRow As Integer = Math.Max(5, xlWsCd.Range("B" & xlApp.Rows.Count).End(Excel.XlDirection.xlUp).Row)
            For n = 0 To DataNames.GetUpperBound(0)
                Dim HeaderCol As Integer = Array.IndexOf(DataHeaders, DataNames(n, 1)) + 1
                Dim ColRange As Excel.Range = xlWsCd.Range(xlWsCd.Cells(5, HeaderCol), xlWsCd.Cells(LastRow, HeaderCol))
                xlWB.Names.Add(Name:="Proj" & p & "_" & DataNames(n, 0), RefersTo:="='proj" & p & "_data'!" & ColRange.Address())
            Next
            xlWB.Names.Add(Name:="proj" & p & "_data_statusdate", RefersTo:="='proj" & p & "_data'!$A$1")

            Dim xlWsCal As Excel.Worksheet = xlWB.Sheets(If(p = 1, "Calendar", "Calendar2"))
            Dim LastCalRow As Integer = Math.Max(2, xlWsCal.Range("D" & xlApp.Rows.Count).End(Excel.XlDirection.xlUp).Row)
            xlWB.Names.Add(Name:="Calendar" & p & "_HolidaysImported", RefersTo:="='" & xlWsCal.Name & "'!$D$2:$D$" & LastCalRow)
        Next

        ' Rsrcs: project 2's task IDs in D and the changed-peak answers in H, from row 2.
        Dim xlWsR As Excel.Worksheet = xlWB.Sheets("Rsrcs")
        Dim LastRsrcRow As Integer = Math.Max(2, xlWsR.Range("D" & xlApp.Rows.Count).End(Excel.XlDirection.xlUp).Row)
        xlWB.Names.Add(Name:="Rsrcs_P2UniqIDs", RefersTo:="=Rsrcs!$D$2:$D$" & LastRsrcRow)
        xlWB.Names.Add(Name:="Rsrcs_YNCol", RefersTo:="=Rsrcs!$H$2:$H$" & LastRsrcRow)
    End Sub

End Class
