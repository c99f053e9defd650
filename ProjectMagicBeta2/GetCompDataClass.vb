' Loads two Microsoft Project schedules into the active Excel workbook so its sheets can compare
' them. GetCompData copies each selected .mpp file to a temporary file and opens that copy in a
' running or newly created Project instance. For each copy it writes base-calendar exceptions, the
' status date, one row of task fields per task, and assignment peaks into the
' proj1_data/proj2_data, Calendar/Calendar2 and Rsrcs sheets. Project 1 also yields the
' earliest-starting and latest-finishing open zero-slack tasks, which are kept in My.Settings and
' copied to the Controls sheet. After both passes it derives time-unit letters and resource-change
' flags, recalculates the dependent sheets, and restores the Project session it found.
Option Explicit On
Imports Microsoft.Office.Tools.Excel
Imports Microsoft.Office.Tools.Excel.Extensions
Imports Microsoft.Office.Interop
Imports System.Threading
Imports System.Runtime.InteropServices
Imports System.Globalization


''' <summary>
''' Holds no state besides the mppMods helper; all the work happens in one call to GetCompData. That
''' method looks up its sheets by name before any Try, so a workbook without one of them raises an
''' error out of GetCompData before Excel's settings are changed.
''' </summary>
Public Class GetCompDataClass

    ''' <summary>
    ''' A single helper instance per GetCompDataClass, used only near the end of GetCompData to
    ''' write the workbook's named ranges.
    ''' </summary>
    Private mppModClass_Comp As mppMods = New mppMods


    ''' <summary>
    ''' Needs My.Settings.Proj1_FilePath and Proj2_FilePath to be set, and needs the sheets named
    ''' below plus Calendar and Calendar2. Work runs in this order: prepare Excel and Project, then
    ''' make one pass per project (calendars, status date, task rows, critical dates for project 1,
    ''' resources), then close or restore Project, then post-process the data sheets and Rsrcs, then
    ''' recalculate and report. Most sections sit in their own Try, so a failure shows a message and
    ''' the later sections still run.
    ''' </summary>
    Sub GetCompData()

        Dim xlApp As Excel.Application = Globals.ThisAddIn.Application
        Dim xlWB As Excel.Workbook = xlApp.ActiveWorkbook
        Dim xlWsCal As Excel.Worksheet
        Dim xlWsCd As Excel.Worksheet
        Dim xlWsSet As Excel.Worksheet
        Dim xlWsDiagnostics As Excel.Worksheet
        Dim xlWsCompare As Excel.Worksheet
        Dim xlWsP1data As Excel.Worksheet
        Dim xlWsP2data As Excel.Worksheet
        Dim xlWsC As Excel.Worksheet
        Dim xlWsR As Excel.Worksheet
        Dim msproj As Microsoft.Office.Interop.MSProject.Application
        Dim currentapp As Microsoft.Office.Interop.MSProject.Project
        Dim Visibility As Boolean
        Dim CalStartI As Integer
        Dim cEX As Microsoft.Office.Interop.MSProject.Exception
        Dim ExceptionName As String
        Dim CellH As Integer
        Dim RowA As Integer
        Dim tasksE As Integer
        Dim RowCounterL As Long
        Dim ColL As Long
        Dim rowCheckI As Integer
        Dim Rowwork As Microsoft.Office.Interop.MSProject.Task
        Dim RowB0 As Excel.Range
        Dim DayS As String
        Dim RangeArray() As String
        Dim FinArray2() As Object
        Dim FinArray3() As Object
        Dim ResColLast As Integer
        Dim ResColLast2 As Integer

        Dim mppisopen1 As Boolean
        Dim mppisopen2 As Boolean
        Dim MSPisOpen As Boolean
        Dim currentappN1 As String
        Dim currentappN2 As String

        ' Both paths are required. Either one being empty ends the call here, before any sheet is
        ' touched or any Excel setting is changed.
        If My.Settings.Proj1_FilePath = "" Then
            MsgBox("No file selected. Please select a project", vbMsgBoxSetForeground)
            xlApp = Nothing
            xlWB = Nothing
            Exit Sub
        End If

        If My.Settings.Proj2_FilePath = "" Then
            MsgBox("No comparison files selected. Please select a project", vbMsgBoxSetForeground)
            xlApp = Nothing
            xlWB = Nothing
            Exit Sub
        End If

        xlWsSet = xlWB.Sheets("Setup")
        xlWsDiagnostics = xlWB.Sheets("Diagnostics")
        xlWsCompare = xlWB.Sheets("Compare")
        xlWsP1data = xlWB.Sheets("proj1_data")
        xlWsP2data = xlWB.Sheets("proj2_data")
        xlWsC = xlWB.Sheets("Controls")
        xlWsR = xlWB.Sheets("Rsrcs")

        'Setup excel application
        xlApp.Cursor = Excel.XlMousePointer.xlWait
        ' Screen updating, alerts and events stay off for the whole load. They are turned back on
        ' only in the final Try block, after the resource formulas are written.
        xlApp.ScreenUpdating = False
        xlApp.DisplayAlerts = False
        xlApp.EnableEvents = False
        Try
            ' Setting Calculation can raise a COM error in some Excel states. Any failure is
            ' ignored, and the load goes on in whatever calculation mode is active.
            xlApp.Calculation = Excel.XlCalculation.xlCalculationManual
        Catch ex As Exception

        End Try

        ' Kept for the elapsed-seconds figure shown in the closing popup.
        Dim startDate As DateTime = Now


        'reload data prompt
        If My.Settings.p1DataLoaded = True Then
            Dim Response As Integer
            Response = MsgBox("Data for " & My.Settings.Proj1_FileName & " is already loaded." & vbCrLf + "Would you like to download this data again?",
               vbYesNo)
            If Response = vbYes Then
                xlWsP1data.Cells.ClearContents()
                My.Settings.p1DataLoaded = False
            End If
        End If

        ' Project 2 data is always cleared and reloaded, with no prompt.
        If My.Settings.p2DataLoaded = True Then
            xlWsP2data.Cells.ClearContents()
            My.Settings.p2DataLoaded = False
        End If

        ' Compare is recalculated explicitly because calculation was set to manual above; this
        ' pass runs against the just-cleared data sheets.
        xlWsCompare.Calculate()


        'Try MsProject application
        Try
            'GetObject will return an error if MSP is not open.

            msproj = GetObject(, "MSProject.Application")
            ' Reaching this line means GetObject found a running Project. Any error in this Try,
            ' including one from reading ActiveProject.Name, sends control to the Catch, which
            ' starts a separate instance instead.
            Visibility = msproj.Visible
            ' Only the active project is checked. Its name with ".mpp" appended is compared to
            ' each stored file name, and a match marks that file as open in the user's session.
            currentappN1 = msproj.ActiveProject.Name & ".mpp"
            If currentappN1 = My.Settings.Proj1_FileName Then
                mppisopen1 = True
            Else
                mppisopen1 = False
            End If
            If currentappN1 = My.Settings.Proj2_FileName Then
                mppisopen2 = True
            Else
                mppisopen2 = False
            End If
            MSPisOpen = True
        Catch
            ' A Project instance created here has MSPisOpen False and both mppisopen flags False.
            ' At the end it is quit rather than restored.
            msproj = CreateObject("MSProject.Application")
            MSPisOpen = False
        End Try

        Visibility = msproj.Visible
        msproj.Visible = Visibility

        ' All prompts and on-screen refreshes in Project are switched off so that FileOpen,
        ' FileClose and the view commands below run without user input.
        msproj.DisplayScheduleMessages = False
        msproj.DisplayAlerts = False
        msproj.Alerts(False)
        msproj.AskToUpdateLinks = False
        msproj.ScreenUpdating = False
        msproj.DisplayStatusBar = False


        ' If the user has one of the two files active, it is saved and closed before it is copied.
        ' That way the copy matches the saved file. It is reopened from its own path after both
        ' passes.
        If mppisopen1 = True Or mppisopen2 = True Then
            msproj.FileClose(MSProject.PjSaveType.pjSave)
        End If

        'Delete Old PMTMP Files if they exist.
        Try
            ' %temp%\PMTmp.mpp is the single working copy. Each pass copies a source file over it,
            ' and the copy is deleted again near the end when the user's session is restored.
            If IO.File.Exists(Environ("temp") & "\PMTmp.mpp") = True Then
                IO.File.Delete(Environ("temp") & "\PMTmp.mpp")
            End If
        Catch ex As Exception
        End Try

        Dim myP1DataLoadedCh As Integer
        ' A value of 1 reads both projects. A value of 2 reads only project 2, which happens when
        ' the project 1 data was kept at the reload prompt.
        If My.Settings.p1DataLoaded = True Then
            myP1DataLoadedCh = 2
        Else
            myP1DataLoadedCh = 1
        End If

        Dim p As Integer
        ' Each pass has the same steps: copy and open the source, read the calendars, write the
        ' status date, write the header row, paste durations, write one row per task, read the
        ' critical dates (p = 1 only), record the resources, and close the copy without saving.
        For p = myP1DataLoadedCh To 2

            If p = 1 Then
                ' The passes open and read only the temporary copy, never the source file itself.
                FileCopy(My.Settings.Proj1_FilePath,
               Environ("temp") & "\PMTmp.mpp")

                msproj.FileOpen(Environ("temp") & "\PMTmp.mpp",,,,,,,,,,, MSProject.PjPoolOpen.pjPromptPool)
                currentapp = msproj.ActiveProject
                currentappN2 = currentapp.Name
                ' Waits until the active project reports the temp copy's name, with or without its
                ' extension, so every read below comes from that file and not from another open
                ' project. After 60 seconds the run stops with an error.
                Dim openWait As Date = Now.AddSeconds(60)
                Do While IO.Path.GetFileNameWithoutExtension(currentappN2) <> "PMTmp"
                    If Now > openWait Then Throw New TimeoutException("Project did not open " & Environ("temp") & "\PMTmp.mpp")
                    currentapp = msproj.ActiveProject
                    currentappN2 = currentapp.Name
                Loop
                ' The recalculated schedule is read back through a fresh ActiveProject reference.
                ' Its LastSaveDate is taken from the copy, which FileCopy has just written.
                currentapp = Nothing
                msproj.CalculateAll()
                currentapp = msproj.ActiveProject
                My.Settings.Proj1_LastMod = currentapp.LastSaveDate

            Else
                FileCopy(My.Settings.Proj2_FilePath,
               Environ("temp") & "\PMTmp.mpp")

                msproj.FileOpen(Environ("temp") & "\PMTmp.mpp",,,,,,,,,,, MSProject.PjPoolOpen.pjPromptPool)
                currentapp = msproj.ActiveProject
                currentappN2 = currentapp.Name
                Dim openWait As Date = Now.AddSeconds(60)
                Do While IO.Path.GetFileNameWithoutExtension(currentappN2) <> "PMTmp"
                    If Now > openWait Then Throw New TimeoutException("Project did not open " & Environ("temp") & "\PMTmp.mpp")
                    currentapp = msproj.ActiveProject
                    currentappN2 = currentapp.Name
                Loop
                currentapp = Nothing
                msproj.CalculateAll()
                currentapp = msproj.ActiveProject
                My.Settings.Proj2_LastMod = currentapp.LastSaveDate
            End If
            ' The schedule is calculated again before the calendars and task fields are read, so
            ' derived values such as slack and early dates reflect the current schedule.
            msproj.CalculateAll()
            xlApp.DisplayStatusBar = True
            xlApp.StatusBar = "Reading Project " & p & " Calendar..."

            ' StatusDt is kept as Object because Project reports an unset status date as the text
            ' "NA" rather than as a date. The check below relies on that.
            Dim StatusDt As Object = currentapp.StatusDate
            Dim BaseCalCount As Integer
            Dim CalStartJ As Integer
            Dim CalRow As Excel.Range


            ' Project 1 writes to proj1_data and Calendar, and project 2 writes to proj2_data and
            ' Calendar2. Each sheet is used only in its own pass.
            If p = 1 Then
                xlWsCd = xlWB.Sheets("proj1_data")
                xlWsCal = xlWB.Sheets("Calendar")
            Else
                xlWsCd = xlWB.Sheets("proj2_data")
                xlWsCal = xlWB.Sheets("Calendar2")
            End If

            ' Columns A:C list every exception of every base calendar, one per row from row 2
            ' downward, in calendar order. Column D and the columns after it hold one calendar
            ' each: one date per day covered by that calendar's exceptions, starting at row 2.
            xlWsCal.Cells.ClearContents()
            CalStartI = 2
            CalStartJ = 0
            xlWsCal.Range("A1").Value = "Ex Name"
            xlWsCal.Range("B1").Value = "Ex Start"
            xlWsCal.Range("C1").Value = "Ex Fin"
            BaseCalCount = 4


            ' BaseCalCount is the output column for calendar CalStartJ. It starts at 4 (column D)
            ' and moves right only when a calendar's expansion finishes without error.
            For CalStartJ = 1 To currentapp.BaseCalendars.Count
                CalRow = xlWsCal.Cells.Item(1, BaseCalCount)
                CalRow.Value2 = "P1, Cal" & CalStartJ
                xlApp.StatusBar = "Reading Project Calendar " & CalStartJ
                ' CalStartI keeps growing across calendars. tasksE records where this calendar's
                ' exceptions begin in columns A:C.
                tasksE = CalStartI
                For Each cEX In currentapp.BaseCalendars(CalStartJ).Exceptions
                    ' An exception with an empty name is listed as "Unnamed", so the A cell is
                    ' never blank for a real exception.
                    If cEX.Name = "" Then
                        ExceptionName = "Unnamed"
                    Else
                        ExceptionName = cEX.Name
                    End If
                    xlWsCal.Range("A" & CalStartI).Value2 = ExceptionName
                    xlWsCal.Range("B" & CalStartI).Value2 = cEX.Start
                    xlWsCal.Range("C" & CalStartI).Value2 = cEX.Finish
                    CalStartI = CalStartI + 1
                Next
                ' Counts this calendar's exception rows, from tasksE, its first row; rows of
                ' earlier calendars stay out of its column.
                RowA = CalStartI - tasksE
                CellH = 2

                Try
                    ' Each exception adds one row per day to this calendar's column. An exception
                    ' from a Monday to the following Wednesday gives DateDiff 2, so ColL is 3, and
                    ' Monday, Tuesday and Wednesday fill three rows. The dates are read back from
                    ' the cells' displayed text, so CDate parses them using the sheet's format and
                    ' the current locale.
                    For RowCounterL = 1 To RowA
                        ColL = DateDiff(DateInterval.Day, CDate(xlWsCal.Range("B" & tasksE).Text),
                                              CDate(xlWsCal.Range("C" & tasksE).Text)) + 1

                        If ColL > 1 Then
                            ' The For loop's upper bound is fixed when the loop starts, so
                            ' lowering ColL inside the loop does not change the number of days
                            ' written.
                            For rowCheckI = 1 To ColL
                                RowB0 = xlWsCal.Cells.Item(CellH, BaseCalCount)
                                DayS = CDate(xlWsCal.Range("B" & tasksE).Text)
                                RowB0.Value2 = CDate(DayS).AddDays(rowCheckI - 1)
                                CellH = CellH + 1
                                ColL = ColL - 1
                            Next
                        Else
                            ' A one-day exception (ColL of 1 or less) writes only its start date
                            ' into the calendar column.
                            RowB0 = xlWsCal.Cells.Item(CellH, BaseCalCount)
                            DayS = CDate(xlWsCal.Range("B" & tasksE).Text)
                            RowB0.Value2 = DayS
                            CellH = CellH + 1
                        End If
                        tasksE = tasksE + 1

                    Next
                    BaseCalCount = BaseCalCount + 1
                Catch ex As Exception
                    ' An error here stops the expansion of this calendar. The message appears once
                    ' for each calendar that fails, and the loop moves on to the next one.
                    MsgBox("There was an error during calendar data importation." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                End Try
            Next

            xlApp.StatusBar = "Downloading Project " & p & " Data"

            Try
                ' An unset status date writes "Not Set" to A1, to A2, and to the Setup named range
                ' for this project. The GoTo then skips the date normalisation.
                If StatusDt.ToString = "NA" Then
                    xlWsCd.Range("A1").Value2 = "Not Set"
                    If p = 1 Then
                        xlWsSet.Range("Setup_StatusDateP1").Value2 = "Not Set"
                    Else
                        xlWsSet.Range("Setup_StatusDateP2").Value2 = "Not Set"
                    End If
                    xlWsCd.Range("A2").Value2 = "Not Set"

                    GoTo skip1
                Else
                    ' A1 and the Setup named range receive the status date exactly as Project
                    ' returns it. A2 receives a copy of that date with the time of day replaced.
                    xlWsCd.Range("A1").Value2 = StatusDt
                    If p = 1 Then
                        xlWsSet.Range("Setup_StatusDateP1").Value2 = StatusDt
                    Else
                        xlWsSet.Range("Setup_StatusDateP2").Value2 = StatusDt
                    End If

                    'normalize start hour to 8am
                    Dim Hr1 As Long = Hour(StatusDt)
                    ' Whatever hour the status date carries, Hr1 ends up as 8. For example, a
                    ' status date at 17:30 gives the same day at 08:00:00 in A2, with the minutes
                    ' dropped as well.
                    If Hr1 = 8 Then
                    Else
                        Hr1 = 8
                    End If
                    Dim d1 As Long = DateAndTime.Day(StatusDt)
                    Dim m1 As Long = Month(StatusDt)
                    Dim y1 As Long = Year(StatusDt)

                    Dim newStDt As New DateTime(y1, m1, d1, Hr1, 0, 0)
                    xlWsCd.Range("A2").Value2 = newStDt
                End If

            Catch ex As Exception
            End Try
skip1:

            Try
                ' The 125 labels, indexes 0 to 124, fill A4:DU4 exactly, and index i lands in
                ' column i + 1. So index 71, "Rsrc Group Work", is column BT; 115, "Resource
                ' Names", is DL; and 121, "Time Units", is DR. The per-task writes below rely on
                ' these positions.
                ReDim RangeArray(124)
                RangeArray(0) = "Resrc Count"
                RangeArray(1) = "ID"
                RangeArray(2) = "Unique ID"
                RangeArray(3) = "WBS"
                RangeArray(4) = "Name"
                RangeArray(5) = "Percent Complete"
                RangeArray(6) = "Duration"
                RangeArray(7) = "Start"
                RangeArray(8) = "Finish"
                RangeArray(9) = "Total Slack"
                RangeArray(10) = "Predecessors"
                RangeArray(11) = "Pred Count"
                RangeArray(12) = "Successors"
                RangeArray(13) = "Succ Count"
                RangeArray(14) = "Summary"
                RangeArray(15) = "Actual Duration"
                RangeArray(16) = "Actual Finish"
                RangeArray(17) = "Actual Start"
                RangeArray(18) = "Actual Work"
                RangeArray(19) = "Baseline Duration"
                RangeArray(20) = "Baseline Finish"
                RangeArray(21) = "Baseline Start"
                RangeArray(22) = "Baseline Work"
                RangeArray(23) = "Constraint Date"
                RangeArray(24) = "Constraint Type"
                RangeArray(25) = "Cost"
                RangeArray(26) = "Critical"
                RangeArray(27) = "Deadline"
                RangeArray(28) = "Duration Variance"
                RangeArray(29) = "Early Finish"
                RangeArray(30) = "Early Start"
                RangeArray(31) = "Effort Driven"
                RangeArray(32) = "Estimated"
                RangeArray(33) = "External Task"
                RangeArray(34) = "Finish Slack"
                RangeArray(35) = "Finish Variance"
                RangeArray(36) = "Fixed Cost"
                RangeArray(37) = "Fixed Cost Accrual"
                RangeArray(38) = "Flag1"
                RangeArray(39) = "Flag2"
                RangeArray(40) = "Flag3"
                RangeArray(41) = "Flag4"
                RangeArray(42) = "Flag5"
                RangeArray(43) = "Flag6"
                RangeArray(44) = "Flag7"
                RangeArray(45) = "Flag8"
                RangeArray(46) = "Flag9"
                RangeArray(47) = "Flag10"
                RangeArray(48) = "Flag11"
                RangeArray(49) = "Flag12"
                RangeArray(50) = "Flag13"
                RangeArray(51) = "Flag14"
                RangeArray(52) = "Flag15"
                RangeArray(53) = "Flag16"
                RangeArray(54) = "Flag17"
                RangeArray(55) = "Flag18"
                RangeArray(56) = "Flag19"
                RangeArray(57) = "Flag20"
                RangeArray(58) = "Free Slack"
                RangeArray(59) = "Ignore Resource Calendar"
                RangeArray(60) = "Late Finish"
                RangeArray(61) = "Late Start"
                RangeArray(62) = "Marked"
                RangeArray(63) = "Milestone"
                RangeArray(64) = "Notes"
                RangeArray(65) = "Objects"
                RangeArray(66) = "Outline Level"
                RangeArray(67) = "Outline Number"
                RangeArray(68) = "Preleveled Finish"
                RangeArray(69) = "Preleveled Start"
                RangeArray(70) = "Priority"
                RangeArray(71) = "Rsrc Group Work"
                RangeArray(72) = "Remaining Duration"
                RangeArray(73) = "Remaining Work"
                RangeArray(74) = "Rollup"
                RangeArray(75) = "Scheduled Work"
                RangeArray(76) = "Start Slack"
                RangeArray(77) = "Start Variance"
                RangeArray(78) = "Status"
                RangeArray(79) = "Text1"
                RangeArray(80) = "Text2"
                RangeArray(81) = "Text3"
                RangeArray(82) = "Text4"
                RangeArray(83) = "Text5"
                RangeArray(84) = "Text6"
                RangeArray(85) = "Text7"
                RangeArray(86) = "Text8"
                RangeArray(87) = "Text9"
                RangeArray(88) = "Text10"
                RangeArray(89) = "Text11"
                RangeArray(90) = "Text12"
                RangeArray(91) = "Text13"
                RangeArray(92) = "Text14"
                RangeArray(93) = "Text15"
                RangeArray(94) = "Text16"
                RangeArray(95) = "Text17"
                RangeArray(96) = "Text18"
                RangeArray(97) = "Text19"
                RangeArray(98) = "Text20"
                RangeArray(99) = "Text21"
                RangeArray(100) = "Text22"
                RangeArray(101) = "Text23"
                RangeArray(102) = "Text24"
                RangeArray(103) = "Text25"
                RangeArray(104) = "Text26"
                RangeArray(105) = "Text27"
                RangeArray(106) = "Text28"
                RangeArray(107) = "Text29"
                RangeArray(108) = "Text30"
                RangeArray(109) = "Type"
                RangeArray(110) = "Unique ID Predecessors"
                RangeArray(111) = "Unique ID Successors"
                RangeArray(112) = "WBS Predecessors"
                RangeArray(113) = "WBS Successors"
                RangeArray(114) = "Work Variance"
                RangeArray(115) = "Resource Names"
                RangeArray(116) = "Duration1"
                RangeArray(117) = "Duration2"
                RangeArray(118) = "Duration3"
                RangeArray(119) = "Task Calendar"
                RangeArray(120) = "Work"
                RangeArray(121) = "Time Units"
                RangeArray(122) = "Y/N Copy Column"
                RangeArray(123) = "Old Values"
                RangeArray(124) = "Val Convert if Needed"

                ' Row 4 is the header row, and task rows start at row 5, which is where RowB
                ' begins.
                xlWsCd.Range("A4:DU4").Value2 = RangeArray
            Catch ex As Exception
            End Try


            'Lock MSP into creating the Unit Export Column


            Try
                ' All Tasks, the ID sort and the expanded outline make Project's rows follow the
                ' order of currentapp.Tasks. The pasted column then lines up with the rows the
                ' task loop writes from row 5, once that loop removes the lines of blank rows.
                msproj.FilterApply("All Tasks")
                ' Sorting by ID and expanding all subtasks make the displayed rows match the order
                ' of currentapp.Tasks. The row-by-row paste at DR5 depends on that match.
                msproj.Sort("ID")
                msproj.SelectTaskColumn("Name")
                msproj.OutlineShowSubTasks()
                ' The two TableEdit calls set the ID and Duration columns of the Entry table, and
                ' TableApply then shows it. Only the copied Duration column is carried to Excel.
                msproj.TableEdit("&Entry", True, True, True, ,
                                    "ID", , "", 6, 1, True, True)
                msproj.TableEdit("&Entry", True, , , , , "Duration",
         "", 10, 2, , True)
                msproj.TableApply("Entry")
                msproj.SelectTaskColumn("Duration")
                ' EditCopy takes the Duration column as it is displayed in Project, units
                ' included. Those displayed strings are what reach DR, and the time-unit letter is
                ' later taken from them.
                msproj.EditCopy()
                msproj.EditUndo()
                msproj.EditUndo()
                msproj.EditUndo()
                ' The paste takes values only and starts at DR5, which is the same row the first
                ' task is written to.
                xlWsCd.Range("DR5").PasteSpecial(Excel.XlPasteType.xlPasteValues,
                Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone)
            Catch ex As Exception
                MsgBox("There was an error during the check for Dissimilar Time Units." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
            End Try


            ' RowB is the sheet row for the next non-blank task. ErrorFoundCount1 and Text30Count
            ' are reset for each pass, so the Flag and Text warnings appear at most once per
            ' project.
            Dim RowB As Integer = 5
            Dim ErrorFoundCount1 As Integer = 0
            Dim Text30Count As Integer = 0
            Dim ResCountI As Integer
            Dim ResCounter As Integer = 2

            xlApp.StatusBar = "Downloading Project " & p & " Data"
            ' currentapp.Tasks yields Nothing for blank rows in the schedule. Those rows get no
            ' sheet row, and RowB does not advance for them.
            For Each Rowwork In currentapp.Tasks
                If Not Rowwork Is Nothing Then

                    Dim PredecountResult As Integer
                    ' The count of predecessors is the number of commas plus one. For example,
                    ' "3,5FS+2d,7" has length 10, or 8 once its commas are removed, which gives 10
                    ' - 8 + 1 = 3. An empty field gives 0.
                    If Len(Rowwork.Predecessors) < 1 Then
                        PredecountResult = 0
                        GoTo CheckSuccessors1
                    Else
                        Dim Predecount1 As Integer
                        Dim PredeCount2 As Integer
                        Predecount1 = Len(Rowwork.Predecessors)
                        PredeCount2 = Len(Replace(Rowwork.Predecessors, ",", ""))
                        PredecountResult = Predecount1 - PredeCount2 + 1
                    End If

CheckSuccessors1:
                    ' Successors are counted in the same way: the comma count plus one, or 0 when
                    ' the field is empty.
                    Dim SuccessorCountResult As Integer
                    If Len(Rowwork.Successors) < 1 Then
                        SuccessorCountResult = 0
                        GoTo GetOtherFields
                    Else
                        Dim SuccessorCount1 As Integer
                        Dim SuccessorCount2 As Integer
                        SuccessorCount1 = Len(Rowwork.Successors)
                        SuccessorCount2 = Len(Replace(Rowwork.Successors, ",", ""))
                        SuccessorCountResult = SuccessorCount1 - SuccessorCount2 + 1
                    End If


GetOtherFields:
                    ' Both branches write the same columns. Non-external tasks go through this
                    ' block and jump past the second block. External tasks skip this block and use
                    ' the second one, whose Flag and Text messages leave out the task's ID and
                    ' name.
                    If Not Rowwork.ExternalTask Then
                        Try
                            ' Duration-type fields come from Project in minutes and are divided by
                            ' 480, one 8-hour day. A duration of 2400 is written as 5. Work fields
                            ' such as ActualWork, BaselineWork and Work are written unchanged,
                            ' still in minutes.
                            FinArray2 = New Object() {Rowwork.ID,
                                    Rowwork.UniqueID,
                                    Rowwork.WBS,
                                    Rowwork.Name,
                                    Rowwork.PercentComplete,
                                    Rowwork.Duration / 480,
                                    Rowwork.Start,
                                    Rowwork.Finish,
                                    Rowwork.TotalSlack / 480,
                                    Rowwork.Predecessors,
                                    PredecountResult,
                                    Rowwork.Successors,
                                    SuccessorCountResult,
                                    Rowwork.Summary,
                                    Rowwork.ActualDuration / 480,
                                    Rowwork.ActualFinish,
                                    Rowwork.ActualStart,
                                    Rowwork.ActualWork,
                                    Rowwork.BaselineDuration / 480,
                                    Rowwork.BaselineFinish,
                                    Rowwork.BaselineStart,
                                    Rowwork.BaselineWork,
                                    Rowwork.ConstraintDate,
                                    Rowwork.ConstraintType,
                                    Rowwork.Cost,
                                    Rowwork.Critical,
                                    Rowwork.Deadline,
                                    Rowwork.DurationVariance / 480,
                                    Rowwork.EarlyFinish,
                                    Rowwork.EarlyStart,
                                    Rowwork.EffortDriven,
                                    Rowwork.Estimated,
                                    Rowwork.ExternalTask,
                                    Rowwork.FinishSlack / 480,
                                    Rowwork.FinishVariance / 480,
                                    Rowwork.FixedCost,
                                    Rowwork.FixedCostAccrual}
                            ' The 37 values fill B:AL (columns 2 to 38) and match header indexes 1
                            ' to 37.
                            xlWsCd.Range("B" & RowB & ":AL" & RowB).Value2 = FinArray2
                        Catch ex As Exception
                            MsgBox("There was an error during data importation, Array 1." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                        End Try
                        Try
                            FinArray3 = New Object() {Rowwork.Flag1,
                                    Rowwork.Flag2,
                                    Rowwork.Flag3,
                                    Rowwork.Flag4,
                                    Rowwork.Flag5,
                                    Rowwork.Flag6,
                                    Rowwork.Flag7,
                                    Rowwork.Flag8,
                                    Rowwork.Flag9,
                                    Rowwork.Flag10,
                                    Rowwork.Flag11,
                                    Rowwork.Flag12,
                                    Rowwork.Flag13,
                                    Rowwork.Flag14,
                                    Rowwork.Flag15,
                                    Rowwork.Flag16,
                                    Rowwork.Flag17,
                                    Rowwork.Flag18,
                                    Rowwork.Flag19,
                                    Rowwork.Flag20}

                            ' The 20 flags fill AM:BF. If any one flag throws while the array is
                            ' being built, none of this task's flags are written.
                            xlWsCd.Range("AM" & RowB & ":BF" & RowB).Value2 = FinArray3
                        Catch FlagEx1 As Exception
                            If ErrorFoundCount1 = 0 And My.Settings.Alerts = True Then
                                ' The popup appears only for the first Flag failure in this pass,
                                ' and only when the Alerts setting is on. Later failures leave
                                ' their cells unwritten without a message.
                                MsgBox("One or more Flag fields custom formulas results in a '#Error' value, which cannot be exported to Excel.  Project data will continue to load, however Flag fields should be checked for errors." & vbCrLf & vbCrLf & "Error Details:  " & FlagEx1.Message & vbCrLf & "Task Unique ID: " & Rowwork.UniqueID & vbCrLf & "Task Name: " & Rowwork.Name, vbMsgBoxSetForeground)
                                ErrorFoundCount1 = ErrorFoundCount1 + 1
                            End If
                            xlApp.StatusBar = "Downloading Project " & p & " Data"
                        End Try
                        Try
                            FinArray3 = New Object() {Rowwork.Text1,
                                            Rowwork.Text2,
                                            Rowwork.Text3,
                                            Rowwork.Text4,
                                            Rowwork.Text5,
                                            Rowwork.Text6,
                                            Rowwork.Text7,
                                            Rowwork.Text8,
                                            Rowwork.Text9,
                                            Rowwork.Text10,
                                            Rowwork.Text11,
                                            Rowwork.Text12,
                                            Rowwork.Text13,
                                            Rowwork.Text14,
                                            Rowwork.Text15,
                                            Rowwork.Text16,
                                            Rowwork.Text17,
                                            Rowwork.Text18,
                                            Rowwork.Text19,
                                            Rowwork.Text20,
                                            Rowwork.Text21,
                                            Rowwork.Text22,
                                            Rowwork.Text23,
                                            Rowwork.Text24,
                                            Rowwork.Text25,
                                            Rowwork.Text26,
                                            Rowwork.Text27,
                                            Rowwork.Text28,
                                            Rowwork.Text29,
                                            Rowwork.Text30}
                            ' The 30 text fields fill CB:DE (columns 80 to 109). As with the
                            ' flags, a single failing field skips all 30 cells for this task.
                            xlWsCd.Range("CB" & RowB & ":DE" & RowB).Value2 = FinArray3
                        Catch FlagEx2 As Exception
                            If Text30Count = 0 And My.Settings.Alerts = True Then
                                MsgBox("One or more Text field custom formulas results in a '#Error' value, which cannot be exported to Excel.  Project data will continue to load, however Flag fields should be checked for errors." & vbCrLf & vbCrLf & "Error Details:  " & FlagEx2.Message & vbCrLf & "Task Unique ID: " & Rowwork.UniqueID & vbCrLf & "Task Name: " & Rowwork.Name, vbMsgBoxSetForeground)
                                Text30Count = Text30Count + 1
                            End If
                            xlApp.StatusBar = "Downloading Project " & p & " Data"
                        End Try

                        Try
                            ' These 21 values fill BG:CA. The empty string at position 14 lands in
                            ' BT, "Rsrc Group Work", which the assignment loop below fills for
                            ' tasks that have assignments.
                            FinArray3 = New Object() {(Rowwork.FreeSlack / 480),
                                                  Rowwork.IgnoreResourceCalendar,
                                                  Rowwork.LateFinish,
                                                  Rowwork.LateStart,
                                                  Rowwork.Marked,
                                                  Rowwork.Milestone,
                                                  Rowwork.Notes,
                                                  Rowwork.Objects,
                                                  Rowwork.OutlineLevel,
                                                  Rowwork.OutlineNumber,
                                                  Rowwork.PreleveledFinish,
                                                  Rowwork.PreleveledStart,
                                                  Rowwork.Priority,
                                                  "",
                                                  Rowwork.RemainingDuration / 480,
                                                  Rowwork.RemainingWork,
                                                  Rowwork.Rollup,
                                                  Rowwork.Start,
                                                  Rowwork.StartSlack / 480,
                                                  Rowwork.StartVariance / 480,
                                                  Rowwork.Status}


                            xlWsCd.Range("BG" & RowB & ":CA" & RowB).Value2 = FinArray3

                            FinArray3 = New Object() {Rowwork.Type,
                                              Rowwork.UniqueIDPredecessors,
                                              Rowwork.UniqueIDSuccessors,
                                              Rowwork.WBSPredecessors,
                                              Rowwork.WBSSuccessors,
                                              Rowwork.WorkVariance,
                                              Rowwork.ResourceNames,
                                              Rowwork.Duration1,
                                              Rowwork.Duration2,
                                              Rowwork.Duration3,
                                              Rowwork.Calendar,
                                              Rowwork.Work}

                            ' These 12 values fill DF:DQ. ResourceNames, the seventh value, lands
                            ' in DL, which the resource count below reads back.
                            xlWsCd.Range("DF" & RowB & ":DQ" & RowB).Value2 = FinArray3

                        Catch ex As Exception
                            MsgBox("There was an error during data importation, Arrays 4 & 5." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                        End Try

                        ' The jump keeps a non-external task from being written a second time by
                        ' the block that follows.
                        GoTo skipFinArray2
                    End If

                    ' This block is reached only by external tasks. It writes the same arrays into
                    ' the same columns as the block above.
                    Try
                        FinArray2 = New Object() {Rowwork.ID,
                                                    Rowwork.UniqueID,
                                                    Rowwork.WBS,
                                                    Rowwork.Name,
                                                    Rowwork.PercentComplete,
                                                    Rowwork.Duration / 480,
                                                    Rowwork.Start,
                                                    Rowwork.Finish,
                                                    Rowwork.TotalSlack / 480,
                                                    Rowwork.Predecessors,
                                                    PredecountResult,
                                                    Rowwork.Successors,
                                                    SuccessorCountResult,
                                                    Rowwork.Summary,
                                                    Rowwork.ActualDuration / 480,
                                                    Rowwork.ActualFinish,
                                                    Rowwork.ActualStart,
                                                    Rowwork.ActualWork,
                                                    Rowwork.BaselineDuration / 480,
                                                    Rowwork.BaselineFinish,
                                                    Rowwork.BaselineStart,
                                                    Rowwork.BaselineWork,
                                                    Rowwork.ConstraintDate,
                                                    Rowwork.ConstraintType,
                                                    Rowwork.Cost,
                                                    Rowwork.Critical,
                                                    Rowwork.Deadline,
                                                    Rowwork.DurationVariance / 480,
                                                    Rowwork.EarlyFinish,
                                                    Rowwork.EarlyStart,
                                                    Rowwork.EffortDriven,
                                                    Rowwork.Estimated,
                                                    Rowwork.ExternalTask,
                                                    Rowwork.FinishSlack / 480,
                                                    Rowwork.FinishVariance / 480,
                                                    Rowwork.FixedCost,
                                                    Rowwork.FixedCostAccrual}
                        xlWsCd.Range("B" & RowB & ":AL" & RowB).Value2 = FinArray2
                    Catch ex As Exception
                        MsgBox("There was an error during data importation, Array 1." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                    End Try
                    Try
                        FinArray3 = New Object() {Rowwork.Flag1,
                                    Rowwork.Flag2,
                                    Rowwork.Flag3,
                                    Rowwork.Flag4,
                                    Rowwork.Flag5,
                                    Rowwork.Flag6,
                                    Rowwork.Flag7,
                                    Rowwork.Flag8,
                                    Rowwork.Flag9,
                                    Rowwork.Flag10,
                                    Rowwork.Flag11,
                                    Rowwork.Flag12,
                                    Rowwork.Flag13,
                                    Rowwork.Flag14,
                                    Rowwork.Flag15,
                                    Rowwork.Flag16,
                                    Rowwork.Flag17,
                                    Rowwork.Flag18,
                                    Rowwork.Flag19,
                                    Rowwork.Flag20}

                        xlWsCd.Range("AM" & RowB & ":BF" & RowB).Value2 = FinArray3
                    Catch FlagEx1 As Exception
                        If ErrorFoundCount1 = 0 And My.Settings.Alerts = True Then
                            MsgBox("One or more Flag fields custom formulas results in a '#Error' value, which cannot be exported to Excel.  Project data will continue to load, however Flag fields should be checked for errors." & vbCrLf & vbCrLf & "Error Details:  " & FlagEx1.Message, vbMsgBoxSetForeground)
                            ErrorFoundCount1 = ErrorFoundCount1 + 1
                        End If
                        xlApp.StatusBar = "Downloading Project " & p & " Data"
                    End Try
                    Try
                        FinArray3 = New Object() {Rowwork.Text1,
                                        Rowwork.Text2,
                                        Rowwork.Text3,
                                        Rowwork.Text4,
                                        Rowwork.Text5,
                                        Rowwork.Text6,
                                        Rowwork.Text7,
                                        Rowwork.Text8,
                                        Rowwork.Text9,
                                        Rowwork.Text10,
                                        Rowwork.Text11,
                                        Rowwork.Text12,
                                        Rowwork.Text13,
                                        Rowwork.Text14,
                                        Rowwork.Text15,
                                        Rowwork.Text16,
                                        Rowwork.Text17,
                                        Rowwork.Text18,
                                        Rowwork.Text19,
                                        Rowwork.Text20,
                                        Rowwork.Text21,
                                        Rowwork.Text22,
                                        Rowwork.Text23,
                                        Rowwork.Text24,
                                        Rowwork.Text25,
                                        Rowwork.Text26,
                                        Rowwork.Text27,
                                        Rowwork.Text28,
                                        Rowwork.Text29,
                                        Rowwork.Text30}
                        xlWsCd.Range("CB" & RowB & ":DE" & RowB).Value2 = FinArray3
                    Catch FlagEx2 As Exception
                        If Text30Count = 0 And My.Settings.Alerts = True Then
                            MsgBox("One or more Ttext field custom formulas results in a '#Error' value, which cannot be exported to Excel.  Project data will continue to load, however Flag fields should be checked for errors." & vbCrLf & vbCrLf & "Error Details:  " & FlagEx2.Message, vbMsgBoxSetForeground)
                            Text30Count = Text30Count + 1
                        End If
                        xlApp.StatusBar = "Downloading Project " & p & " Data"
                    End Try

                    Try
                        FinArray3 = New Object() {(Rowwork.FreeSlack / 480),
                                          Rowwork.IgnoreResourceCalendar,
                                          Rowwork.LateFinish,
                                          Rowwork.LateStart,
                                          Rowwork.Marked,
                                          Rowwork.Milestone,
                                          Rowwork.Notes,
                                          Rowwork.Objects,
                                          Rowwork.OutlineLevel,
                                          Rowwork.OutlineNumber,
                                          Rowwork.PreleveledFinish,
                                          Rowwork.PreleveledStart,
                                          Rowwork.Priority,
                                          "",
                                          Rowwork.RemainingDuration / 480,
                                          Rowwork.RemainingWork,
                                          Rowwork.Rollup,
                                          Rowwork.Start,
                                          Rowwork.StartSlack / 480,
                                          Rowwork.StartVariance / 480,
                                          Rowwork.Status}

                        xlWsCd.Range("BG" & RowB & ":CA" & RowB).Value2 = FinArray3

                        FinArray3 = New Object() {Rowwork.Type,
                                          Rowwork.UniqueIDPredecessors,
                                          Rowwork.UniqueIDSuccessors,
                                          Rowwork.WBSPredecessors,
                                          Rowwork.WBSSuccessors,
                                          Rowwork.WorkVariance,
                                          Rowwork.ResourceNames,
                                          Rowwork.Duration1,
                                          Rowwork.Duration2,
                                          Rowwork.Duration3,
                                          Rowwork.Calendar,
                                          Rowwork.Work}

                        xlWsCd.Range("DF" & RowB & ":DQ" & RowB).Value2 = FinArray3
                    Catch ex As Exception
                        MsgBox("There was an error during data importation, Arrays 4 & 5." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)

                    End Try
skipFinArray2:
                    xlApp.StatusBar = "Downloading Project " & p & " Data"
                    '================================ResourceNames=======================================================
                    ResCountI = 0
                    Try
                        ' The resource count is taken from the DL cell just written, not from the
                        ' task itself. A task whose last array failed is therefore counted from
                        ' whatever DL now holds.
                        Dim ResNamesArray As String = xlWsCd.Range("DL" & RowB).Value2
                        Dim ResNamesArrayL1 As Integer
                        Dim ResNameArrayStr1 As String
                        Dim ResnamesArrayStr1L As Integer
                        Dim ResCountI1 As String
                        Dim ResnamesArrayStr2L As Integer
                        Dim ResCountI2 As Integer
                        ResNamesArrayL1 = Len(ResNamesArray)
                        If ResNamesArrayL1 < 1 Then
                            xlWsCd.Range("A" & RowB).Value2 = 0
                            GoTo skipResCounter
                        Else
                            ResNameArrayStr1 = ResNamesArray
                            ResnamesArrayStr1L = Len(ResNameArrayStr1)
                            ' The count is the number of commas plus one, written to column A. For
                            ' example, "Ann,Bob,Cy" loses 2 characters when its commas are
                            ' removed, so A gets 3. A single name gets 1, and an empty cell gets
                            ' 0.
                            ResCountI1 = xlApp.WorksheetFunction.Substitute(ResNameArrayStr1, ",", "")
                            ResnamesArrayStr2L = Len(ResCountI1)
                            ResCountI2 = ResnamesArrayStr1L - ResnamesArrayStr2L
                            If ResCountI2 = 0 Then
                                xlWsCd.Range("A" & RowB).Value2 = 1
                            Else
                                xlWsCd.Range("A" & RowB).Value2 = ResCountI2 + 1
                            End If
                        End If
                    Catch ex As Exception
                        If ResCountI > 1 Then
                            MsgBox("There was an error during the process of checking Resource Counts." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                        End If

                        ResCountI = ResCountI + 1
                    End Try

skipResCounter:
                    Try
                        Dim Dur1 As Long
                        Dur1 = 0
                        Dim AssCounter As Microsoft.Office.Interop.MSProject.Assignment
                        If Not Rowwork Is Nothing Then
                            ' Only non-summary tasks with a duration above zero are summed. Each
                            ' assignment's Work, in minutes, is divided by 60 to give hours.
                            ' Assignments of 960 and 480 give 16 + 8 = 24 in BT, because the cell
                            ' is rewritten after each assignment and ends at the total.
                            If CStr(Rowwork.Summary) = "False" And Rowwork.Duration > 0 Then
                                For Each AssCounter In Rowwork.Assignments
                                    Dur1 = Dur1 + (AssCounter.Work / 60)
                                    xlWsCd.Range("BT" & RowB).Value2 = Dur1
                                Next
                            End If
                        End If
                        ' RowB advances exactly once for every non-blank task, either here or in
                        ' the Catch. This keeps each task on its own row and in step with the
                        ' pasted durations in DR.
                        RowB = RowB + 1

                        GoTo skip1Dur1
                    Catch ex As Exception
                        MsgBox("There was an error during the process of Getting Assignment Group Work." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                        RowB = RowB + 1

                    End Try
skip1Dur1:
                Else
                    ' A blank row has a line in the pasted durations but no sheet row: the line goes.
                    xlWsCd.Range("DR" & RowB).Delete(Shift:=Excel.XlDeleteShiftDirection.xlShiftUp)
                End If
            Next

            ' The critical-date search runs for project 1 only. Its results go to My.Settings and
            ' are later copied to the Controls sheet.
            If p = 1 Then
                Try
                    msproj.FilterApply("All Tasks")
                    ' PMselect is rebuilt from scratch on every run. It keeps non-summary,
                    ' non-external tasks that have zero total slack and are less than 100%
                    ' complete.
                    msproj.FilterEdit(Name:="PMselect",
                                  TaskFilter:=True,
                                  Create:=True,
                                  ShowInMenu:=True,
                                  OverwriteExisting:=True,
                                  FieldName:="Total Slack",
                                  Test:="equals", Value:=0,
                                  ShowSummaryTasks:=False)
                    msproj.FilterEdit(Name:="PMselect",
                                           TaskFilter:=True,
                                           FieldName:="",
                                           NewFieldName:="% Complete",
                                           Test:="is less than", Value:=100,
                                           Operation:="And",
                                           ShowSummaryTasks:=False)
                    msproj.FilterEdit(Name:="PMselect",
                                  TaskFilter:=True,
                                  FieldName:="",
                                  NewFieldName:="Summary",
                                  Test:="equals", Value:="No",
                                  Operation:="And",
                                  ShowSummaryTasks:=False)
                    msproj.FilterEdit(Name:="PMselect",
                                  TaskFilter:=True,
                                  FieldName:="",
                                  NewFieldName:="External Task",
                                  Test:="equals", Value:="No",
                                  Operation:="And",
                                  ShowSummaryTasks:=False)
                    msproj.FilterApply("PMselect")
                    ' With PMselect applied, the list is sorted by Start in ascending order. The
                    ' Unique ID read from the active cell after SelectSheet gives CritMinUID, and
                    ' that task's Start becomes CritMinDate.
                    msproj.Sort("Start", True, , , , , , False)
                    msproj.SelectSheet()
                    msproj.SelectTaskField(0, "Unique ID")
                    My.Settings.CritMinUID = msproj.ActiveCell.Text
                    ' The Unique ID text from the view is used to look the task up again in
                    ' currentapp.Tasks, so the date comes straight from the task rather than from
                    ' the displayed text.
                    My.Settings.CritMinDate = currentapp.Tasks.UniqueID(My.Settings.CritMinUID).Start
                    ' A descending sort on Finish puts the latest-finishing task first. Its Unique
                    ' ID and Finish become MaxFinUID and MaxFinDate.
                    msproj.Sort("Finish", False, , , , , , False)
                    msproj.SelectSheet()
                    msproj.SelectTaskField(0, "Unique ID")
                    My.Settings.MaxFinUID = msproj.ActiveCell.Text
                    My.Settings.MaxFinDate = currentapp.Tasks.UniqueID(My.Settings.MaxFinUID).Finish
                    ' The four values are saved at once, so they persist even if a later step
                    ' fails.
                    My.Settings.Save()
                Catch ex As Exception
                    MsgBox("There was an error caused by Critical Path Tests." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
                End Try
            End If

            Try
                ' Row 1 holds column labels, so assignment rows begin at 2. ResCounter starts
                ' again at 2 for each project, whose columns are emptied first. The sheet may still
                ' be protected from a run before the workbook was reopened.
                xlWsR.Unprotect("0112358$")
                ' Each pass clears only its own columns: project 1 clears A:C, and project 2
                ' clears D:K, which includes the derived columns G:K that are rebuilt after both
                ' passes.
                xlWsR.Range(If(p = 1, "A2:C", "D2:K") & xlWsR.Rows.Count).ClearContents()
                ' Row 1 holds the labels 1 to 11 for columns A to K.
                xlWsR.Range("A1").Value2 = "1"
                xlWsR.Range("B1").Value2 = "2"
                xlWsR.Range("C1").Value2 = "3"
                xlWsR.Range("D1").Value2 = "4"
                xlWsR.Range("E1").Value2 = "5"
                xlWsR.Range("F1").Value2 = "6"
                xlWsR.Range("G1").Value2 = "7"
                xlWsR.Range("H1").Value2 = "8"
                xlWsR.Range("I1").Value2 = "9"
                xlWsR.Range("J1").Value2 = "10"
                xlWsR.Range("K1").Value2 = "11"

                Dim Rowwork2 As Microsoft.Office.Interop.MSProject.Task
                Dim RsrcCounter2 As Microsoft.Office.Interop.MSProject.Assignment
                Dim ScheduledWork As String
                For Each Rowwork2 In currentapp.Tasks
                    ' Blank rows and zero-duration tasks contribute no assignment rows.
                    If Not Rowwork2 Is Nothing AndAlso Rowwork2.Duration > 0 Then
                        If p = 1 Then
                            For Each RsrcCounter2 In Rowwork2.Assignments
                                ScheduledWork = RsrcCounter2.ResourceName
                                xlWsR.Range("A" & ResCounter).Value2 = Rowwork2.UniqueID
                                ' The key column joins the Unique ID and the resource name. Task
                                ' 12 with resource Ann gives "12, Ann". The G formula later
                                ' matches project 2's keys in E against project 1's keys in B.
                                xlWsR.Range("B" & ResCounter).Value2 = Rowwork2.UniqueID & ", " & ScheduledWork
                                xlWsR.Range("C" & ResCounter).Value2 = RsrcCounter2.Peak
                                ResCounter = ResCounter + 1
                            Next
                        Else
                            For Each RsrcCounter2 In Rowwork2.Assignments
                                ScheduledWork = RsrcCounter2.ResourceName
                                xlWsR.Range("D" & ResCounter).Value2 = Rowwork2.UniqueID
                                xlWsR.Range("E" & ResCounter).Value2 = Rowwork2.UniqueID & ", " & ScheduledWork
                                xlWsR.Range("F" & ResCounter).Value2 = RsrcCounter2.Peak
                                xlWsR.Range("I" & ResCounter).Value2 = Rowwork2.UniqueID
                                ResCounter = ResCounter + 1
                            Next
                        End If
                    End If
                Next
            Catch ex As Exception
                ' After a failure the sheet is protected with UserInterfaceOnly set. Users cannot
                ' edit it, but code can still write to it. On success it stays unprotected until
                ' the formulas below have been written.
                xlWsR.Protect("0112358$",,,, True)
                MsgBox("There was an error caused by Resource Percent Change Tests." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
            End Try

            ' Each temporary copy is closed without saving before the next pass copies over
            ' PMTmp.mpp.
            msproj.FileClose(MSProject.PjSaveType.pjDoNotSave)
        Next

        Try
            ' An instance this method created is quit. pjPromptSave lets Project ask about any
            ' project that still has unsaved changes.
            If MSPisOpen = False Then
                msproj.Quit(MSProject.PjSaveType.pjPromptSave)
            Else
                If mppisopen1 = False And mppisopen2 = False And MSPisOpen = False Then
                    msproj.Quit(MSProject.PjSaveType.pjPromptSave)
                Else
                    ' Each temp copy was closed in the loop above: only a copy still open is closed
                    ' here, never the user's own project. With no project left open, none is.
                    Try
                        If IO.Path.GetFileNameWithoutExtension(msproj.ActiveProject.Name) = "PMTmp" Then msproj.FileClose(MSProject.PjSaveType.pjDoNotSave)
                    Catch ex As Exception
                    End Try
                    Try

                        If IO.File.Exists(Environ("temp") & "\PMTmp.mpp") = True Then
                            IO.File.Delete(Environ("temp") & "\PMTmp.mpp")
                        End If
                    Catch ex As Exception
                    End Try

                    ' Files that were saved and closed before the passes are reopened from their
                    ' own paths. The display and alert settings are then restored.
                    If mppisopen1 = True Then
                        msproj.FileOpen(My.Settings.Proj1_FilePath,,,,,,,,,,, MSProject.PjPoolOpen.pjPromptPool)
                    End If
                    If mppisopen2 = True Then
                        msproj.FileOpen(My.Settings.Proj2_FilePath,,,,,,,,,,, MSProject.PjPoolOpen.pjPromptPool)
                    End If
                    msproj.DisplayAlerts = True
                    msproj.Alerts(True)
                    msproj.DisplayStatusBar = True
                    msproj.ScreenUpdating = True
                    msproj.Visible = True
                End If
            End If
        Catch ex As Exception

        End Try
        ' Both Project references are released here, whatever path the block above took.
        msproj = Nothing
        currentapp = Nothing


        Try


            ' ResColLast is the last row holding a task ID in column B. It bounds both the
            ' resource name pass and the time-unit pass.
            ResColLast = xlWsP1data.Range("B" & xlWsP1data.Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row


            For RowCounterL = 5 To ResColLast
                ' Resource names in proj1_data's DL are rewritten with each word capitalised, so
                ' "ann smith" becomes "Ann Smith". proj2_data's names are left as they are.
                xlWsP1data.Range("DL" & RowCounterL).Value = xlApp.WorksheetFunction.Proper(xlWsP1data.Range("DL" & RowCounterL).Text)
            Next

        Catch ex As Exception
            MsgBox("There was an error caused by the data importation process, while fixing Resources Cases." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        ' The last row is found again outside the Try, so the time-unit step still has a bound if
        ' the resource name step failed.
        ResColLast = xlWsP1data.Range("B" & xlWsP1data.Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

        Try
            ' The helper formula takes the last character of the pasted duration text as the unit.
            ' "5d" gives "d" and "3w" gives "w", while an empty cell, a one-character cell or an
            ' error gives "d". The result replaces DR as plain values.
            xlWsP1data.Range("DU5").Formula = "=IFERROR(IF(LEN(DR5)<2,""d"",RIGHT(DR5,1)),""d"")"
            xlWsP1data.Range("DU5").AutoFill(xlWsP1data.Range("DU5:DU" & ResColLast),
            Excel.XlAutoFillType.xlFillDefault)
            xlWsP1data.Range("DU5:DU" & ResColLast).Calculate()
            xlWsP1data.Range("DR5:DR" & ResColLast).Value2 = xlWsP1data.Range("DU5:DU" & ResColLast).Value2
            ' Only proj1_data's helper column DU is cleared. The header in DU4 sits above row 5
            ' and is kept.
            xlWsP1data.Range("DU5:DU" & ResColLast).Clear()

            ResColLast2 = xlWsP2data.Range("B" & xlWsP2data.Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

            ' Project 2 gets the same conversion, bounded by its own last row.
            xlWsP2data.Range("DU5").Formula = "=IFERROR(IF(LEN(DR5)<2,""d"",RIGHT(DR5,1)),""d"")"
            xlWsP2data.Range("DU5").AutoFill(xlWsP2data.Range("DU5:DU" & ResColLast2),
            Excel.XlAutoFillType.xlFillDefault)
            xlWsP2data.Range("DU5:DU" & ResColLast2).Calculate()
            xlWsP2data.Range("DR5:DR" & ResColLast2).Value2 = xlWsP2data.Range("DU5:DU" & ResColLast2).Value2
        Catch ex As Exception
            MsgBox("There was an error caused by the data importation process, while fixing the Time Unit column." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        Try
            ' An error in the named range write also skips the four Controls writes and the
            ' AppendFS macro, because all of them share this Try.
            mppModClass_Comp.WriteAllNamedRanges(xlApp, xlWB)

            ' These cells take the critical dates read during the project 1 pass. When only
            ' project 2 was reloaded, they hold the values saved on an earlier run.
            xlWsC.Range("Proj1_CritMinStartUID").Value2 = My.Settings.CritMinUID
            xlWsC.Range("Proj1_MaxFinUID").Value2 = My.Settings.MaxFinUID
            xlWsC.Range("Proj1_CritMinStartDate").Value2 = My.Settings.CritMinDate
            xlWsC.Range("Proj1_CritMaxFinDate").Value2 = My.Settings.MaxFinDate

            'Run FS and FF Logic Constraint Appending Macro
            Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("AppendFS")
        Catch ex As Exception
            MsgBox("There was an error caused by the data importation process, while writing Named Ranges." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        Try
            xlWsR.Unprotect("0112358$")
            ' The last row is taken from column D, project 2's task IDs, because G and H compare
            ' each project 2 assignment against project 1.
            Dim LastRowRS As Integer = xlWsR.Range("D" & xlApp.Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row
            ' G looks up the project 1 peak for the same task and resource key, or gives "N/A"
            ' when there is none. H gives "Yes" only when both peaks exist and differ. Peaks of 1
            ' in C and 0.5 in F give Yes, and a key missing from project 1 gives No.
            xlWsR.Range("G2").Formula = "=IFERROR(VLOOKUP(E2,$B$2:$C$1000,2,FALSE),""N/A"")"
            xlWsR.Range("H2").Formula = "=IF(G2<>""N/A"",IF(F2<>G2,""Yes"",""No""),""No"")"
            xlWsR.Range("G2:H2").AutoFill(xlWsR.Range("G2:H" & LastRowRS), Excel.XlAutoFillType.xlFillDefault)
            xlWsR.Range("G2:H" & LastRowRS).Calculate()

            xlWsR.Range("I2:I" & LastRowRS).RemoveDuplicates(Columns:=1,
            Header:=Excel.XlYesNoGuess.xlNo)
            LastRowRS = xlWsR.Range("I" & xlApp.Rows.Count).End(Microsoft.Office.Interop.Excel.XlDirection.xlUp).Row

            ' J counts the Yes flags in H for each task in I, using the workbook names
            ' Rsrcs_P2UniqIDs and Rsrcs_YNCol, so it gives the number of changed peaks per task.
            xlWsR.Range("J2").Formula = "=COUNTIFS(Rsrcs_P2UniqIDs,I2,Rsrcs_YNCol,""Yes"")"
            xlWsR.Range("J2").AutoFill(xlWsR.Range("J2:J" & LastRowRS), Excel.XlAutoFillType.xlFillDefault)
            xlWsR.Calculate()
            xlWsR.Range("J2:J" & LastRowRS).Calculate()

            ' The sheet is protected again with UserInterfaceOnly set, once its formulas are in
            ' place.
            xlWsR.Protect("0112358$",,,, True)
        Catch ex As Exception

            MsgBox("There was an error caused by the data importation process, while calculating resources." & vbCrLf & "Some calculations may not be possible as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)
        End Try

        Try
            ' The sheets are recalculated in a fixed order, with Controls both first and last,
            ' because calculation is still manual.
            xlWsC.Calculate()
            xlWsDiagnostics.Calculate()
            xlWsCompare.Calculate()
            xlWsC.Calculate()


            xlWsSet.Calculate()
            xlWsSet.Activate()
            xlWsSet.Range("A1").Select()

            xlWsCd = Nothing
            xlWsCal = Nothing


            xlApp.Cursor = Excel.XlMousePointer.xlDefault
            xlApp.StatusBar = False
            xlApp.EnableEvents = True
            xlApp.DisplayAlerts = True

            xlWsCompare.Calculate()

            xlApp.ScreenUpdating = True
            Dim FinishTime As Date = Now
            Dim RunTimeL As Long
            RunTimeL = DateDiff(DateInterval.Second, startDate, FinishTime)
            ' The Controls_Runtime value is read before the sheet references are released. A value
            ' of 2 selects the popup without a time.
            Dim RuntimeControl As Long = xlWsC.Range("Controls_Runtime").Value2
            xlWsC = Nothing
            xlWsDiagnostics = Nothing
            xlWsCompare = Nothing
            xlWsP1data = Nothing
            xlWsP2data = Nothing
            xlWsSet = Nothing
            xlWsR = Nothing
            xlWB = Nothing
            xlApp = Nothing
            ' Both loaded flags are set only when this final block gets this far. A failure
            ' earlier in the block leaves them as they were.
            My.Settings.p1DataLoaded = True
            My.Settings.p2DataLoaded = True

            If RuntimeControl = 2 Then
                Dim objShell As IWshRuntimeLibrary.WshShell = CreateObject("WScript.Shell")
                Dim msgresult As String
                ' The popup closes by itself after 4 seconds.
                msgresult = objShell.Popup("Data Load Complete",
                        4,
                        "PM Alert: Data Retrieved",
                        vbInformation)
                objShell = Nothing
                Exit Sub
            Else

                ' RunTimeL is the whole seconds between startDate and the finish, so a load of
                ' 95.6 seconds is reported as 95 or 96, depending on where the second boundaries
                ' fall.
                Dim MsgText As String = "Data Load Complete, Download Time = " & RunTimeL & " seconds"
                Dim msgresult As String
                Dim objShell As IWshRuntimeLibrary.WshShell = CreateObject("WScript.Shell")
                msgresult = objShell.Popup(MsgText,
                            4,
                            "PM Alert: Data Retrieved",
                            vbInformation)


                objShell = Nothing
            End If


        Catch ex As Exception
            MsgBox("There was an error caused by the ""Get Comparison Data"" subroutine, section 6." & vbCrLf & "Some functionality may be compromised as a result." & vbCrLf & "Please send a screenshot of the error message below to support@helpdesk.example" & vbCrLf & vbCrLf & "Error Message: " & ex.Message, vbMsgBoxSetForeground)

        End Try

    End Sub


End Class
