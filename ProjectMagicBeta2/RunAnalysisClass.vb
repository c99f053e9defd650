' Runs schedule checks on a Microsoft Project file from an Excel workbook and writes the results
' to the Diagnostics, Controls and Compare sheets. RunSFAnalysis drives a single-file run: it
' saves and copies the schedule named in the settings to two temporary files and counts tasks in
' the first copy through Project's automation objects. It then hands the second copy to CritTests
' and calls OutofSequence, which works only on the proj1_data sheet. RunCompAnalysis is separate
' and compares proj2_data with project 1 through worksheet formulas. Excel's screen updating,
' events and alerts are switched off at the start and given back at the end. When the ribbon
' toggle is on, the Diagnostics comments are cleared before calculation and rebuilt after it.
Imports System.IO
Imports Microsoft.Office.Interop
''' <summary>
''' Holds no fields. Every routine reaches Excel through its arguments or through the add-in's
''' Application and the active workbook, which must contain the sheets each routine names.
''' </summary>
Public Class RunAnalysisClass
    Public Sub RunSFAnalysis()
        Dim xlapp = Globals.ThisAddIn.Application
        ' These stay off for the whole run and are set back near the end; the early exit after a
        ' failed open restores them too.
        xlapp.ScreenUpdating = False
        xlapp.EnableEvents = False
        xlapp.DisplayAlerts = False
        Dim xlwb As Excel.Workbook = xlapp.ActiveWorkbook
        Dim xlSheet_setup As Excel.Worksheet = xlwb.Sheets("Setup")
        Dim xlSheet_pDiag As Excel.Worksheet = xlwb.Sheets("Diagnostics")
        Dim xlSheet_Controls As Excel.Worksheet = xlwb.Sheets("Controls")
        Dim xlSheet_p1Data As Excel.Worksheet = xlwb.Sheets("proj1_data")
        Dim xlSheet_activesheet As Excel.Worksheet = xlwb.ActiveSheet()
        Dim ActiveSheetName = xlSheet_activesheet.Name
        ' The same toggle value decides both the clearing of comments here and their rebuilding
        ' after the analysis, so both blocks run or neither does.
        Dim commentToggles As Boolean = Globals.Ribbons.PMRibbon.CommentsToggle.Checked
        If commentToggles = True Then
            ' Workbook and Diagnostics protection is lifted so comments can be removed and the
            ' sheet unhidden; both are protected again at the end of this block.
            xlwb.Unprotect("011235813$")
            xlSheet_pDiag.Unprotect("0112358$")
            Dim tdRange As Excel.Range
            ' Rows 2 to 100 are scanned, and only rows with text in column H carry a comment; it
            ' sits in column C, and row 85 also has one in column B. Clearing them here lets the
            ' later AddComment calls succeed, because Excel raises an error when a comment is
            ' added to a cell that already has one. Each row has its own Try, so a failing row
            ' shows a message and the scan goes on.
            For CommentClear = 2 To 100
                Try
                    If CStr(xlSheet_pDiag.Range("H" & CommentClear).Text) = "" Then

                    Else
                        tdRange = xlSheet_pDiag.Range("C" & CommentClear)
                        tdRange.ClearComments()
                        If CommentClear = 85 Then
                            tdRange = xlSheet_pDiag.Range("B" & CommentClear)
                            tdRange.ClearComments()
                        Else : End If
                    End If
                Catch ex As Exception
                    MsgBox("There was an error caused while clearing comments on the Diagnostics Page." & vbNewLine & _
                           "Some functionality may be unavailable as a result." & vbNewLine & _
                           "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                           "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
                End Try
            Next CommentClear
            Try
                ' A hidden Diagnostics sheet is made visible; any error here is ignored.
                If xlSheet_pDiag.Visible <> Excel.XlSheetVisibility.xlSheetVisible Then
                    xlSheet_pDiag.Visible = Excel.XlSheetVisibility.xlSheetVisible
                Else : End If
            Catch ex As Exception

            End Try
            xlwb.Protect("011235813$", True, False)
            ' UserInterfaceOnly lets this add-in's code keep writing to the sheet while the user
            ' is limited to unlocked cells and the autofilter.
            xlSheet_pDiag.Protect("0112358$", UserInterfaceOnly:=True)
            xlSheet_pDiag.EnableSelection = Excel.XlEnableSelection.xlUnlockedCells
            xlSheet_pDiag.EnableAutoFilter = True
            tdRange = Nothing
        Else : End If

        ' Procstart marks the start of the run time that is written to Diag_RunTime after
        ' OutofSequence.
        xlapp.Cursor = Excel.XlMousePointer.xlWait
        xlapp.StatusBar = "Running Analyses..."
        Dim Procstart As DateTime = Now

        xlSheet_pDiag.EnableAutoFilter = True
        ' Calling AutoFilter on field 1 with no criteria shows every row again while the link rows
        ' are bordered and the sheet is recalculated. The filter on TRUE is put back after the
        ' comments are rebuilt.
        xlSheet_pDiag.Range("Diag_TFAutoFilterRange").AutoFilter(1)
        Dim LinkRowRange As Excel.Range = xlSheet_pDiag.Range("Diag_LinkRange")

        Dim LinkRowRangeAllRows As Excel.Range = xlSheet_pDiag.Range("Diag_LinkRangeAllRows")

        ' The number of passes is the sum of Diag_LinkRange, so that range is expected to hold 1
        ' for each linked row; a sum of 0 skips the loop.
        Dim LinkRowRangeAllRowsCount As Integer = CInt(xlapp.WorksheetFunction.Sum(LinkRowRange))

        If LinkRowRangeAllRowsCount > 0 Then
            For x = 1 To LinkRowRangeAllRowsCount
                ' Match returns the position of the first 1 in Diag_LinkRangeAllRows, and that
                ' position is used directly as the sheet row, so the two agree only when the named
                ' range starts at row 1. Example: a 1 in the third cell borders C3:G3 and sets A3
                ' to 0. The next pass finds a different row only if that zero changes the range's
                ' values, and Match throws when no 1 is left.
                Dim ValuetoSearch As Long = xlapp.WorksheetFunction.Match(1, LinkRowRangeAllRows, 0)
                xlSheet_pDiag.Range("C" & ValuetoSearch, "G" & ValuetoSearch).BorderAround2(Excel.XlLineStyle.xlContinuous, Excel.XlBorderWeight.xlThin, 2)
                xlSheet_pDiag.Range("A" & ValuetoSearch).Value = 0
            Next
        Else
            'do nothing
        End If

        ' Both sheets are recalculated after the link rows change and before the schedule is
        ' opened.
        xlSheet_pDiag.Calculate()
        xlSheet_setup.Calculate()

        Dim mpApplication As Microsoft.Office.Interop.MSProject.Application = Nothing
        Dim mpProj1 As Microsoft.Office.Interop.MSProject.Project = Nothing

        'Starts MSP in the background and defines variables
        Dim MSPVisible As Boolean
        ' MSPalreadyOpen is True only when Project was running with the analysed file active.
        ' MSPisOpen records whether Project was already running, which decides at the end whether
        ' it is quit or left open with the original file.
        Dim MSPalreadyOpen As Boolean = False
        Dim MSPisOpen As Boolean
        Try

            ' GetObject with no path attaches to a running Project. Any exception in this block,
            ' including one from reading the active project's name, sends control to the Catch,
            ' which starts a new instance and marks it as started here.
            mpApplication = GetObject(Nothing, "MSProject.Application")
            MSPVisible = mpApplication.Visible
            ' The project name plus ".mpp" is compared with the stored file name; for example, a
            ' project named "Plan" matches a setting of "Plan.mpp".
            Dim ActiveProjTitle As String = mpApplication.ActiveProject.Name & ".mpp"
            If ActiveProjTitle = My.Settings.Proj1_FileName Then
                MSPalreadyOpen = True
            Else
                MSPalreadyOpen = False
            End If
            MSPisOpen = True
        Catch
            mpApplication = CreateObject("MSProject.Application")
            MSPisOpen = False
        End Try

        ' Visibility is read and written back unchanged. Messages, alerts, link prompts and screen
        ' updating are switched off so that automation calls do not stop for dialogs.
        MSPVisible = mpApplication.Visible
        mpApplication.Visible = MSPVisible
        mpApplication.DisplayScheduleMessages = False
        mpApplication.DisplayAlerts = False
        mpApplication.Alerts(False)
        mpApplication.AskToUpdateLinks = False
        mpApplication.ScreenUpdating = False
        Dim mpTitle As String = mpApplication.Caption

        If MSPalreadyOpen = True Then
            ' Closing the open original with pjSave writes its current state to disk before the
            ' file is copied below.
            mpApplication.FileClose(Microsoft.Office.Interop.MSProject.PjSaveType.pjSave)
        Else
        End If
        'Makes two temporary copies of the schedule and opens the first one in MSP

        Try
            ' Copies left over from an earlier run are deleted; a failure to delete is ignored.
            If (System.IO.File.Exists(Environ("temp") & "\PMTmp.mpp")) Then
                System.IO.File.Delete(Environ("temp") & "\PMTmp.mpp")
            Else

            End If
            If (System.IO.File.Exists(Environ("temp") & "\PMTmp_CritTests.mpp")) Then
                System.IO.File.Delete(Environ("temp") & "\PMTmp_CritTests.mpp")
            Else

            End If
        Catch ex As Exception
        End Try
        Dim mpProj As Microsoft.Office.Interop.MSProject.Project
        Try
            ' Two copies are made. PMTmp is analysed here, and PMTmp_CritTests is opened by
            ' CritTests, which changes constraints and durations, so those edits never reach the
            ' first copy or the original. pjPromptPool makes Project ask the user how to open a
            ' resource-pool link.
            FileCopy(My.Settings.Proj1_FilePath, Environ("temp") & "\PMTmp.mpp")
            FileCopy(My.Settings.Proj1_FilePath, Environ("temp") & "\PMTmp_CritTests.mpp")
            mpApplication.FileOpen(Environ("temp") & "\PMTmp.mpp",,,,,,,,,,, Microsoft.Office.Interop.MSProject.PjPoolOpen.pjPromptPool)

            mpProj = mpApplication.ActiveProject
            Dim mpProjName As String = mpProj.Name
            ' Waits until FileOpen has made the copy the active project, with or without its
            ' extension in the name, for 60 seconds at most.
            Dim openWait As Date = Now.AddSeconds(60)
            ' FileOpen may return before the copy becomes the active project, so the active
            ' project's name is polled without pause until the deadline. The TimeoutException then
            ' lands in the Catch below.
            Do While IO.Path.GetFileNameWithoutExtension(mpProjName) <> "PMTmp"
                If Now > openWait Then Throw New TimeoutException("Project did not open " & Environ("temp") & "\PMTmp.mpp")
                mpProj = mpApplication.ActiveProject
                mpProjName = mpProj.Name
            Loop
        Catch ex As Exception
            ' The schedule could not be copied or opened: Project, if started here, quits and
            ' Excel is given back its settings.
            MsgBox("There was an error caused by the Single File Analysis, while opening a copy of the project file." & vbNewLine & _
                   "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                   "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            ' Project is quit only if this routine started it, so a Project the user already had
            ' running stays open.
            If MSPisOpen = False Then mpApplication.Quit(Microsoft.Office.Interop.MSProject.PjSaveType.pjDoNotSave)
            xlapp.Cursor = Excel.XlMousePointer.xlDefault
            xlapp.StatusBar = False
            xlapp.EnableEvents = True
            xlapp.DisplayAlerts = True
            xlapp.ScreenUpdating = True
            Exit Sub
        End Try
        ' mpProj1 is taken after a full recalculation and is the PMTmp copy made active above; the
        ' counts below read task values that depend on that recalculation.
        mpProj = Nothing
        mpApplication.CalculateAll()
        mpProj1 = mpApplication.ActiveProject

        ' Counts tasks whose total slack is below a percentage of their remaining duration. The
        ' whole-number percentage from Setup_TSLessRemDur is divided by 100 into a factor inside a
        ' Project formula: 25 gives "[remaining duration] * 0.25" in the custom field Duration10.
        ' U17 decides whether external tasks are filtered out.
        If CBool(xlSheet_pDiag.Range("Diag_TSLessPctRemDurCheck").Value2) Then
            Dim TSLessRemDurThreash As Long = xlSheet_setup.Range("Setup_TSLessRemDur").Value
            Dim TSLessRemDurProjType As String = xlSheet_setup.Range("U17").Value2
            Dim TaskCount As Integer = 0
            Dim RemainingDur As String
            RemainingDur = "[remaining duration] * " & TSLessRemDurThreash / 100
            mpApplication.FilterApply("All Tasks")
            ' The first call creates or overwrites the PMEntry table with ID as its first column.
            ' Each later call with NewFieldName adds one more column, ending with Duration10 so
            ' the formula result shows in the table.
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, Create:=True, OverwriteExisting:=True, FieldName:="ID", Title:="", Width:=128, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, ShowInMenu:=False, LockFirstColumn:=True, DateFormat:=255, RowHeight:=2, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Unique ID", Title:="UID", Width:=7, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Name", Title:="", Width:=50, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="% Complete", Title:="% Done", Width:=6, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Duration", Title:="Dur'n", Width:=6, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Start", Title:="", Width:=8, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Finish", Title:="", Width:=8, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Total Slack", Title:="TSlack", Width:=7, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjLeft, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Remaining Duration", Title:="Rem Dur", Width:=6, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjCenter, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, NewFieldName:="Duration10", Title:="Rem Dur Calc", Width:=6, Align:=Microsoft.Office.Interop.MSProject.PjAlignment.pjCenter, LockFirstColumn:=True, DateFormat:=255, RowHeight:=1, AlignTitle:=1)
            Try
                ' Duration10 receives the formula and is set to show formula values with no
                ' summary roll-up. If this fails, a message is shown and the filter below compares
                ' slack against whatever Duration10 already holds.
                mpApplication.CustomFieldSetFormula(Microsoft.Office.Interop.MSProject.PjCustomField.pjCustomTaskDuration10, RemainingDur)
                mpApplication.CustomFieldPropertiesEx(Microsoft.Office.Interop.MSProject.PjCustomField.pjCustomTaskDuration10, Microsoft.Office.Interop.MSProject.PjCustomFieldAttribute.pjFieldAttributeFormula, Microsoft.Office.Interop.MSProject.PjSummaryCalc.pjCalcNone, False, , False)
            Catch ex As Exception
                MsgBox("There was an error caused during Single File Analysis, TS < Remaining Duration calculation." & vbNewLine & _
                       "Some calculations may not be possible as a result." & vbNewLine & _
                       "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                       "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try
            ' Recalculation fills Duration10 for every task before the filter compares Total Slack
            ' against it.
            mpApplication.CalculateAll()

            mpApplication.TableApply("PMEntry")
            mpApplication.SelectRow(0)
            ' After the table is applied and row 0 selected, the ID column built with width 128 is
            ' narrowed to 6.
            mpApplication.TableEdit(Name:="PMEntry", TaskTable:=True, FieldName:="ID", Title:="", Width:=6, LockFirstColumn:=True)
            mpApplication.TableApply("PMEntry")
            ' PMselect is rebuilt from scratch with four conditions: Total Slack less than
            ' Duration10, Duration above 0, Total Slack above 0, and not a summary task. Each
            ' FilterEdit with Operation "And" adds one condition.
            mpApplication.FilterEdit(Name:="PMselect", TaskFilter:=True, Create:=True, OverwriteExisting:=True, _
                                       FieldName:="Total Slack", Test:="is less than", Value:="[Duration10]", _
                                       ShowInMenu:=True, ShowSummaryTasks:=False)
            mpApplication.FilterEdit(Name:="PMselect", TaskFilter:=True, FieldName:="", NewFieldName:="Duration", _
                                       Test:="is greater than", _
                                       Value:=0, Operation:="And", ShowSummaryTasks:=False)
            mpApplication.FilterEdit(Name:="PMselect", TaskFilter:=True, FieldName:="", NewFieldName:="Total Slack", _
                                       Test:="is greater than", _
                                       Value:=0, Operation:="And", ShowSummaryTasks:=False)
            mpApplication.FilterEdit(Name:="PMselect", TaskFilter:=True, FieldName:="", NewFieldName:="Summary", _
                                       Test:="equals", Value:="No", _
                                       Operation:="And", ShowSummaryTasks:=False)


            ' When U17 reads "No", external tasks are also excluded; any other value leaves them
            ' in.
            If TSLessRemDurProjType = "No" Then
                mpApplication.FilterEdit(Name:="PMselect", TaskFilter:=True, FieldName:="", NewFieldName:="External Task", _
                                           Test:="equals", Value:="No", _
                                           Operation:="And", ShowSummaryTasks:=False)
            Else
            End If

            mpApplication.FilterApply(Name:="PMselect")
            mpApplication.TimescaleEdit(TierCount:=2)
            ' SelectSheet selects every row the filter left visible, and ActiveSelection.Tasks
            ' below iterates those rows.
            mpApplication.SelectSheet()

            Try
                Dim tasks As Microsoft.Office.Interop.MSProject.Tasks
                tasks = mpApplication.ActiveSelection.Tasks
                For Each tsk As Microsoft.Office.Interop.MSProject.Task In tasks
                    ' The filter's tests are repeated in code and tasks at 100 percent complete
                    ' are dropped as well. All four tests are evaluated, because And does not
                    ' short-circuit.
                    If Not CBool(tsk.Summary) And CLng(tsk.PercentComplete) < 100 And CLng(tsk.Duration) > 0 And CLng(tsk.TotalSlack) > 0 Then
                        TaskCount = TaskCount + 1
                    Else
                    End If
                Next tsk
                Dim TSLessPctRemDurAns As Integer = TaskCount
                ' The filter and table stay applied in the PMTmp copy, which is later closed
                ' without saving.
                xlSheet_pDiag.Range("Diag_TSLessPctRDurAns").Value = TSLessPctRemDurAns
            Catch ex As Exception
                ' Any exception while reading the selection or its tasks writes 0 rather than
                ' leaving an earlier answer in Diag_TSLessPctRDurAns.
                Dim TSLessPctRemDurAns As Integer = 0
                xlSheet_pDiag.Range("Diag_TSLessPctRDurAns").Value = TSLessPctRemDurAns
            End Try
        Else

        End If

        Try
            ' Counts incomplete, non-summary tasks with positive duration that Project has split
            ' into more than one part. The count covers every task in the PMTmp copy's Tasks
            ' collection, not only rows left visible by PMselect.
            If CBool(xlSheet_pDiag.Range("Diag_SplitTaskCheck").Value2) Then
                Dim SplitTaskCoutner As Integer = 1
                If CStr(xlSheet_setup.Range("u17").Value2) = "No" Then
                    Dim TSLessRemDurProjType As Boolean = False
                Else
                    Dim TSLessRemDurProjType As Boolean = True
                End If
                ' Spaces are removed from the chosen field name and "t." is put in front, so "Flag
                ' 1" becomes "t.Flag1".
                Dim SplitTaskField As String = Replace(xlSheet_setup.Range("Setup_SplitTaskField").Value2, " ", "")
                Dim SplitTaskFieldfull = "t." & SplitTaskField
                Dim SplitTaskCount As Integer = 0

                ' The count cell is reset to 0 first, so a failure later in this block leaves 0
                ' rather than a previous result.
                xlSheet_pDiag.Range("Diag_SplitTaskCount").Value = SplitTaskCount

                ' The placeholder "Choose One" means no field was picked, and the cell then shows
                ' "Not Chosen" instead of a count.
                If CStr(xlSheet_setup.Range("Setup_SplitTaskField").Value2) = "Choose One" Then
                    SplitTaskCount = 0
                    xlSheet_pDiag.Range("Diag_SplitTaskCount").Value = "Not Chosen"
                Else

                    For Each t As Microsoft.Office.Interop.MSProject.Task In mpProj1.Tasks
                        ' Blank rows in a Project task list come back as Nothing, so they are
                        ' skipped before any property is read.
                        If Not (t Is Nothing) Then
                            If Not CBool(t.Summary) And CLng(t.PercentComplete) < 100 And CLng(t.Duration) > 0 And t.SplitParts.Count > 1 Then
                                SplitTaskCount = SplitTaskCount + 1
                                SplitTaskFieldfull = "Yes"
                            End If
                        End If
                    Next

                    ' This count replaces the 0 written above only when the loop finishes without
                    ' an exception.
                    xlSheet_pDiag.Range("Diag_SplitTaskCount").Value = SplitTaskCount
                End If
            End If
        Catch ex As Exception
            MsgBox("There was an error caused during Single File Analysis, while counting Split Tasks." & vbNewLine & _
                   "Some calculations may not be possible as a result." & vbNewLine & _
                   "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                   "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        ' CritTests works on the second copy, PMTmp_CritTests, in whatever running Project
        ' instance GetObject finds. It leaves that instance running, and it is closed below.
        CritTests(xlSheet_pDiag, xlSheet_Controls)

        ' When this routine started Project, the copy is closed unsaved and Project quits. When
        ' Project was already running, the copy is closed and PMTmp deleted. The original file is
        ' then reopened and Project's alerts, messages, screen updating and visibility are turned
        ' back on.
        If Not MSPisOpen Then
            mpApplication.FileClose(Microsoft.Office.Interop.MSProject.PjSaveType.pjDoNotSave)
            mpApplication.Quit(Microsoft.Office.Interop.MSProject.PjSaveType.pjPromptSave)
        ElseIf Not MSPalreadyOpen And Not MSPisOpen Then
            mpApplication.FileClose(Microsoft.Office.Interop.MSProject.PjSaveType.pjDoNotSave)
            mpApplication.Quit(Microsoft.Office.Interop.MSProject.PjSaveType.pjPromptSave)
        Else
            mpApplication.FileClose(Microsoft.Office.Interop.MSProject.PjSaveType.pjDoNotSave)
            Try
                If (System.IO.File.Exists(Environ("temp") & "\PMTmp.mpp")) Then
                    System.IO.File.Delete(Environ("temp") & "\PMTmp.mpp")
                Else

                End If
            Catch ex As Exception
            End Try
            mpApplication.FileOpen(My.Settings.Proj1_FilePath,,,,,,,,,,, Microsoft.Office.Interop.MSProject.PjPoolOpen.pjPromptPool)
            mpApplication.DisplayAlerts = True
            mpApplication.Alerts(True)
            mpApplication.DisplayScheduleMessages = True
            mpApplication.ScreenUpdating = True
            mpApplication.Visible = True
        End If

        mpApplication = Nothing
        mpProj1 = Nothing

        ' LastRow is the last filled row of column B on proj1_data, found by searching upward from
        ' the bottom of the sheet.
        Dim LastRow As Integer = xlSheet_p1Data.Range("B" & xlapp.Rows.Count).End(Excel.XlDirection.xlUp).Row
        Dim P1UserSelectorData As String = Trim(xlSheet_p1Data.Range("DR5").Value2)

        ' The cell count of DR5:DR<LastRow> is LastRow minus 4, so LastRow 104 gives 100. CountIf
        ' counts the proj1_data cells equal to the trimmed DR5 value. Diag_DissTUResult therefore
        ' becomes "Yes" as soon as one cell differs from DR5, and "No" when all match.
        Dim pFFLinkcount As Integer = xlSheet_pDiag.Range("DR5:DR" & LastRow).Count
        Dim pFFLinkcountif As Integer = xlapp.WorksheetFunction.CountIf(xlSheet_p1Data.Range("DR5:DR" & LastRow), P1UserSelectorData)

        If pFFLinkcount <> pFFLinkcountif Then
            xlSheet_pDiag.Range("Diag_DissTUResult").Value2 = "Yes"
        Else
            xlSheet_pDiag.Range("Diag_DissTUResult").Value2 = "No"
        End If

        ' A RiskPlusCheck setting of 1 writes False to I8; any other value writes True.
        If My.Settings.RiskPlusCheck = 1 Then
            xlSheet_pDiag.Range("I8").Value2 = False
        Else
            xlSheet_pDiag.Range("I8").Value2 = True
        End If


        ' OutofSequence fills DS and DT of proj1_data and writes its three counts to E81:G81 of
        ' Diagnostics before the end time is taken.
        OutofSequence(xlapp, xlSheet_p1Data, xlSheet_pDiag)

        Dim Procend As DateTime = Now
        ' DateDiff with "s" counts second boundaries crossed, so a run lasting a fraction of a
        ' second across one boundary records 1.
        xlSheet_pDiag.Range("Diag_RunTime").Value2 = DateDiff("s", Procstart, Procend)

        ' Setup_TUCheck "No" writes False to I7; anything else writes True.
        If CStr(xlSheet_setup.Range("Setup_TUCheck").Value2) = "No" Then
            xlSheet_pDiag.Range("I7").Value = False
        Else
            xlSheet_pDiag.Range("I7").Value = True
        End If

        xlSheet_pDiag.Calculate()
        xlSheet_setup.Calculate()

        'Writes the comments from column H back onto the Diagnostics page

        If commentToggles = True Then
            xlSheet_pDiag.Unprotect("0112358$")
            Dim tdRange As Excel.Range
            ' This Try wraps the whole loop, so the first failure ends rebuilding for all later
            ' rows, unlike the clearing loop, where each row has its own Try.
            Try
                For CommentClear = 2 To 100
                    If CStr(xlSheet_pDiag.Range("H" & CommentClear).Text) = "" Then

                    Else
                        tdRange = xlSheet_pDiag.Range("C" & CommentClear)
                        Dim tcmdn As String
                        tcmdn = xlSheet_pDiag.Range("H" & CommentClear).Value
                        ' Row 2's comment stays where Excel places it. Every other comment box is
                        ' moved up one point after AutoSize. Row 85's comment goes on column B
                        ' instead of C, matching the cells cleared at the start.
                        If CommentClear = 2 Then
                            tdRange.AddComment(tcmdn)
                            tdRange.Comment.Shape.TextFrame.AutoSize = True
                        ElseIf CommentClear = 85 Then
                            tdRange = xlSheet_pDiag.Range("B" & CommentClear)
                            tdRange.AddComment(tcmdn)
                            tdRange.Comment.Shape.TextFrame.AutoSize = True
                            Dim TopV As Double
                            Dim TopN As Double
                            TopV = tdRange.Comment.Shape.Top
                            TopN = TopV - 1
                            tdRange.Comment.Shape.Top = TopN
                        Else
                            Dim TopV As Double
                            Dim TopN As Double
                            tdRange.AddComment(tcmdn)
                            tdRange.Comment.Shape.TextFrame.AutoSize = True
                            TopV = tdRange.Comment.Shape.Top
                            TopN = TopV - 1
                            tdRange.Comment.Shape.Top = TopN
                        End If
                    End If
                Next CommentClear
            Catch ex As Exception
                MsgBox("There was an error caused while re-inserting comments." & vbNewLine & _
                           "Some functionality may be missing as a result." & vbNewLine & _
                           "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                           "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try
            ' Protection is restored with the same settings used after the clearing step.
            xlSheet_pDiag.Protect("0112358$", UserInterfaceOnly:=True)
            xlSheet_pDiag.EnableSelection = Excel.XlEnableSelection.xlUnlockedCells
            xlSheet_pDiag.EnableAutoFilter = True
            tdRange = Nothing
        Else : End If
        ' Field 1 is filtered back to "TRUE", hiding the rows whose first filter column is not
        ' TRUE.
        xlSheet_pDiag.Range("Diag_TFAutoFilterRange").AutoFilter(1, "TRUE")

        xlapp.ScreenUpdating = False
        Dim LinkToggle As Boolean = False
        Dim LastRow2 As Integer = 1
        Dim Sheetname As Excel.Worksheet = xlwb.ActiveSheet()
        Dim SheetSelected As String = Sheetname.Name

        xlSheet_pDiag.Calculate()
        ' OutofSequence activates proj1_data, so Diagnostics is selected again and scrolled to the
        ' top so the user sees the results.
        xlSheet_pDiag.Select()
        xlapp.ScreenUpdating = False

        xlSheet_pDiag.Range("A1").Select()

        xlapp.ScreenUpdating = False
        xlapp.ActiveWindow.ScrollRow = 1

        xlapp.ScreenUpdating = False
        xlSheet_pDiag.Calculate()

        ' Excel's cursor, status bar, events, alerts and screen updating are given back before the
        ' references are dropped.
        xlapp.Cursor = Excel.XlMousePointer.xlDefault
        xlapp.StatusBar = False
        xlapp.EnableEvents = True
        xlapp.DisplayAlerts = True
        xlapp.ScreenUpdating = True
        Sheetname = Nothing
        xlSheet_Controls = Nothing
        xlSheet_pDiag = Nothing
        xlSheet_p1Data = Nothing
        xlSheet_setup = Nothing
        xlwb = Nothing
        xlapp = Nothing
    End Sub

    ''' <summary>
    ''' Runs only when Diag_CPTestCheck1 or Diag_CPTestCheck2 is true. Opens PMTmp_CritTests, which
    ''' RunSFAnalysis must have copied first. Sets a Finish No Later Than constraint at the current
    ''' finish of the task with unique ID MaxFinUID and adds 288000 to the remaining duration of the
    ''' task with unique ID CritMinUID. Then recalculates and writes a figure derived from the
    ''' MaxFinUID task's total slack, plus its new finish, to Controls. The copy is closed unsaved
    ''' and deleted, while Project itself is left running for the caller.
    ''' </summary>
    Public Sub CritTests(ByVal xlSheet_DiagCrit As Excel.Worksheet, ByVal xlSheet_ControlsCrit As Excel.Worksheet)
        If CBool(xlSheet_DiagCrit.Range("Diag_CPTestCheck1").Value2) Or CBool(xlSheet_DiagCrit.Range("Diag_CPTestCheck2").Value2) Then

            Dim mpApplicationCrit As Microsoft.Office.Interop.MSProject.Application
            Try

                ' Attaches to a running Project instance; a new instance is created only when
                ' GetObject throws.
                mpApplicationCrit = GetObject(Nothing, "MSProject.Application")
            Catch ex As Exception
                mpApplicationCrit = CreateObject("MSProject.Application")
            End Try
            Try
                ' Uses the same settings as RunSFAnalysis so automation calls do not stop on
                ' dialogs; a failure only shows a message and the routine continues.
                Dim MSPVisibleCrit As Boolean = mpApplicationCrit.Visible
                mpApplicationCrit.Visible = MSPVisibleCrit
                mpApplicationCrit.DisplayScheduleMessages = False
                mpApplicationCrit.DisplayAlerts = False
                mpApplicationCrit.Alerts(False)
                mpApplicationCrit.AskToUpdateLinks = False
                mpApplicationCrit.ScreenUpdating = False
            Catch ex As Exception
                MsgBox("There was an error caused by the Single File Analysis, Critical Tests subroutine, while configuring MS Project." & vbNewLine & _
                       "Some calculations may not be possible as a result." & vbNewLine & _
                       "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                       "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try
            Try
                ' An open failure is ignored. The loop below then waits for a project named
                ' PMTmp_CritTests for 60 seconds at most.
                mpApplicationCrit.FileOpen(Environ("temp") & "\PMTmp_CritTests.mpp",,,,,,,,,,, Microsoft.Office.Interop.MSProject.PjPoolOpen.pjPromptPool)
            Catch ex As Exception
            End Try
            Dim mpProjCrit As Microsoft.Office.Interop.MSProject.Project
            Dim mpProjNameCrit As String
            Try
                ' A timeout only shows a message, and the steps below then use whichever project
                ' is active.
                mpProjCrit = mpApplicationCrit.ActiveProject
                mpProjNameCrit = mpProjCrit.Name
                Dim openWaitCrit As Date = Now.AddSeconds(60)
                Do While IO.Path.GetFileNameWithoutExtension(mpProjNameCrit) <> "PMTmp_CritTests"
                    If Now > openWaitCrit Then Throw New TimeoutException("Project did not open " & Environ("temp") & "\PMTmp_CritTests.mpp")
                    mpProjCrit = mpApplicationCrit.ActiveProject
                    mpProjNameCrit = mpProjCrit.Name
                Loop
            Catch ex As Exception
                MsgBox("Critical Tests Error, Do Loop.  Err Msg: " & ex.Message(), MsgBoxStyle.MsgBoxSetForeground)
            End Try
            mpProjCrit = Nothing
            Dim mpProj1Crit As Microsoft.Office.Interop.MSProject.Project
            Try
                mpApplicationCrit.CalculateAll()
                mpProj1Crit = mpApplicationCrit.ActiveProject
            Catch ex As Exception
                MsgBox("Critical Tests Error, mpProj.  Err Msg: " & ex.Message(), MsgBoxStyle.MsgBoxSetForeground)
            End Try
            ' The active project is read again outside the Try, so mpProj1Crit is set even when
            ' the recalculation above failed.
            mpProj1Crit = mpApplicationCrit.ActiveProject
            Dim criticalfinishdate As DateTime
            Dim CPTestWorkingDays As Long
            Dim CPTestWorkingTenDayBlks As Long
            Dim CPTestOffset As Long
            Dim PostTestCritPathFinDate As DateTime

            Try
                ' After the CritMinUID task grows by 288000, any push of the MaxFinUID task past
                ' the constraint date appears as negative total slack on that task, which is read
                ' below.
                criticalfinishdate = mpProj1Crit.Tasks.UniqueID(My.Settings.MaxFinUID).Finish
                mpProj1Crit.Tasks.UniqueID(My.Settings.MaxFinUID).ConstraintType = "Finish No Later Than"
                mpProj1Crit.Tasks.UniqueID(My.Settings.MaxFinUID).ConstraintDate = criticalfinishdate
                mpProj1Crit.Tasks.UniqueID(My.Settings.CritMinUID).RemainingDuration = CInt(mpProj1Crit.Tasks.UniqueID(My.Settings.CritMinUID).RemainingDuration) + 288000
                mpApplicationCrit.CalculateAll()
                'Sets a FNLT constraint on the longest critical path task so that the critical tests do not move its finish date
            Catch ex As Exception
                MsgBox("Critical Tests Error, FNLT Date.  Err Msg: " & ex.Message(), MsgBoxStyle.MsgBoxSetForeground)
            End Try

            ' Worked example: a total slack of -4800 gives -4800 / 480 = -10, and -10 / -600 then
            ' rounds to 0. A slack of -288000 gives -600 and then 1. The sign is dropped, so only
            ' the magnitude reaches CPTestOutput. CLng rounds halves to the nearest even number.
            CPTestOffset = mpProj1Crit.Tasks.UniqueID(My.Settings.MaxFinUID).TotalSlack
            CPTestWorkingDays = CLng(CPTestOffset / 480)
            CPTestWorkingTenDayBlks = CLng(CPTestWorkingDays / -600)
            If CPTestWorkingTenDayBlks < 0 Then
                CPTestWorkingTenDayBlks = CPTestWorkingTenDayBlks * -1
            Else
            End If
            PostTestCritPathFinDate = mpProj1Crit.Tasks.UniqueID(My.Settings.MaxFinUID).Finish
            Try
                ' The block count and the post-test finish of the MaxFinUID task are written to
                ' Controls, and then Diag_CPTestsColERange is recalculated.
                xlSheet_ControlsCrit.Range("CPTestOutput").Value2 = CPTestWorkingTenDayBlks
                xlSheet_ControlsCrit.Range("PostTestFinDate").Value2 = PostTestCritPathFinDate
                xlSheet_DiagCrit.Range("Diag_CPTestsColERange").Calculate()
            Catch ex As Exception
                MsgBox("Critical Tests Error, Writing to WSs.  Err Msg: " & ex.Message(), MsgBoxStyle.MsgBoxSetForeground)
            End Try
            Try
                ' Closing without saving keeps the added constraint and duration out of every
                ' file, and the temporary copy is then deleted, ignoring errors.
                mpApplicationCrit.FileClose(Microsoft.Office.Interop.MSProject.PjSaveType.pjDoNotSave)
            Catch ex As Exception
                MsgBox("Critical Tests Error, FileClose.  Err Msg: " & ex.Message(), MsgBoxStyle.MsgBoxSetForeground)
            End Try

            Try
                System.IO.File.Delete(Environ("temp") & "\PMTmp_CritTests.mpp")
            Catch ex As Exception

            End Try
            Try
                mpProj1Crit = Nothing
                mpApplicationCrit = Nothing
            Catch ex As Exception

            End Try
        Else
            'End the macro, do nothing
        End If
        Try
            ' These are ByVal parameters, so setting them to Nothing clears only the local
            ' references, not the caller's.
            xlSheet_ControlsCrit = Nothing
            xlSheet_DiagCrit = Nothing
        Catch ex As Exception
            MsgBox("Critical Tests Error, Setting Excel to Nothing.  Err Msg: " & ex.Message(), MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the whole workbook, then writes two formulas into proj2_data and fills them
    ''' down. Stores the counts of changed predecessors and successors on Compare, then refreshes
    ''' the Compare filter and protection. Finally waits for Excel to finish calculating. Any
    ''' exception ends the routine with a single message.
    ''' </summary>
    Public Sub RunCompAnalysis()
        Try
            Dim xlapp = Globals.ThisAddIn.Application
            Dim xlwb As Excel.Workbook = xlapp.ActiveWorkbook
            ' CalculateFull recalculates every formula, so the named ranges the formulas below
            ' read are current.
            xlapp.CalculateFull()
            Dim xlSheet_setup As Excel.Worksheet = xlwb.Sheets("Setup")
            Dim xlSheet_pDiag As Excel.Worksheet = xlwb.Sheets("Diagnostics")
            Dim xlSheet_Compare As Excel.Worksheet = xlwb.Sheets("Compare")
            Dim xlSheet_p1Data As Excel.Worksheet = xlwb.Sheets("proj1_data")
            ' Project 2's rows are compared with project 1's by Unique ID, in DS:DT of proj2_data.
            Dim xlSheet_p2Data As Excel.Worksheet = xlwb.Sheets("proj2_data")
            Dim xlSheet_Controls As Excel.Worksheet = xlwb.Sheets("Controls")
            Dim xlSheet_Resource As Excel.Worksheet = xlwb.Sheets("Rsrcs")
            xlapp.ScreenUpdating = False

            xlSheet_Resource.Calculate()
            xlwb.Unprotect("011235813$")
            xlSheet_Compare.Unprotect("0112358$")

            If xlSheet_Compare.Visible <> Excel.XlSheetVisibility.xlSheetVisible Then
                xlSheet_Compare.Visible = Excel.XlSheetVisibility.xlSheetVisible
            Else
            End If
            ' DS shows "Y" when three things hold: the row's predecessor text in DG differs from
            ' project 1's predecessors for the same unique ID in C, G is above 0, and O is FALSE.
            ' DT does the same for successors in DH. IFERROR turns a unique ID not found in
            ' Proj1_UniqID into "N".
            xlSheet_p2Data.Range("DS5").Formula = "=IFERROR(IF(AND(DG5<>INDEX(Proj1_UniqIDPreds,MATCH(C5,Proj1_UniqID,0)),G5>0,O5=FALSE),""Y"",""N""),""N"")"
            xlSheet_p2Data.Range("DT5").Formula = "=IFERROR(IF(AND(DH5<>INDEX(Proj1_UniqIDSuccs,MATCH(C5,Proj1_UniqID,0)),G5>0,O5=FALSE),""Y"",""N""),""N"")"
            ' The fill runs to the last filled row of column C, the unique-ID column the formulas
            ' match on, and only that block is recalculated before the Y counts are taken.
            Dim LastRowRng = CInt(xlSheet_p2Data.Range("C" & xlapp.Rows.Count).End(Excel.XlDirection.xlUp).Row())
            Dim rng1 As Excel.Range = xlSheet_p2Data.Range("DS5:DT5")
            Dim rng2 As Excel.Range = xlSheet_p2Data.Range("DS5:DT" & LastRowRng)
            rng1.AutoFill(rng2, Excel.XlAutoFillType.xlFillDefault)
            xlSheet_p2Data.Range("DS5:DT" & LastRowRng).Calculate()
            ' DS is counted for predecessors and DT for successors, so one row can add to both
            ' counts.
            Dim CountPredChange As Integer = CInt(xlapp.WorksheetFunction.CountIf(xlSheet_p2Data.Range("DS5:DS" & LastRowRng), "Y"))
            Dim CountSuccChange As Integer = CInt(xlapp.WorksheetFunction.CountIf(xlSheet_p2Data.Range("DT5:DT" & LastRowRng), "Y"))

            xlSheet_Compare.Range("Compare_ChangedPreds").Value2 = CountPredChange
            xlSheet_Compare.Range("Compare_ChangedSuccs").Value2 = CountSuccChange
            xlSheet_Resource.Range("A1:J1000").Calculate()
            ' The filter on field 1 is cleared and the sheet recalculated, then the filter is set
            ' to TRUE and the sheet recalculated again.
            xlSheet_Compare.Range("Comp_TFAutoFilterRange").AutoFilter(1)
            xlSheet_Compare.Calculate()
            xlSheet_Compare.Range("Comp_TFAutoFilterRange").AutoFilter(1, "TRUE")
            xlSheet_Compare.Calculate()

            xlSheet_Compare.Select()
            xlapp.ActiveWindow.ScrollRow = 1
            xlSheet_Compare.Range("A1").Select()


            xlSheet_Compare.Calculate()
            ' Protection is restored as in RunSFAnalysis: code can still write, the user reaches
            ' only unlocked cells and the autofilter, and the workbook structure is locked again.
            xlSheet_Compare.Protect("0112358$", UserInterfaceOnly:=True)
            xlSheet_Compare.EnableSelection = Excel.XlEnableSelection.xlUnlockedCells
            xlSheet_Compare.EnableAutoFilter = True
            xlwb.Protect("011235813$", True, False)
            xlapp.EnableEvents = True
            Dim TimeOuter As Integer = 0
            xlapp.Calculate()
            ' After Calculate, the loop spins without pause until Excel reports xlDone; TimeOuter
            ' only counts the passes and sets no limit.
            Do While xlapp.CalculationState <> Excel.XlCalculationState.xlDone
                TimeOuter = TimeOuter + 1
            Loop
            xlSheet_Compare.Calculate()

            xlapp.ScreenUpdating = True
            xlSheet_Controls = Nothing
            xlSheet_pDiag = Nothing
            xlSheet_Compare = Nothing
            xlSheet_p1Data = Nothing
            xlSheet_p2Data = Nothing
            xlSheet_setup = Nothing
            xlSheet_Resource = Nothing
            xlwb = Nothing
            xlapp = Nothing

        Catch ex As Exception
            MsgBox("There was an error caused by the Comparison Analysis Routine." & vbNewLine & _
                   "Some calculations may not be possible as a result." & vbNewLine & _
                   "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                   "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

    End Sub

    ''' <summary>
    ''' Marks rows of proj1_data by the column F values of their FS predecessors. A formula in DS
    ''' counts the FS links in each row's predecessor text in column K. For each link, the
    ''' predecessor's ID is matched in column B and its F value is copied into the row, one column
    ''' per link from DU rightwards. A value below 100 marks the row. DT gets "Y" or "N", and marked
    ''' rows are counted into three groups written to E81:G81 of Diagnostics.
    ''' </summary>
    Public Sub OutofSequence(ByVal xlapp As Excel.Application, ByVal xlSheet_p1Data As Excel.Worksheet, ByVal xlSheet_Diag As Excel.Worksheet)

        'LoopCount variables declared, looking at ints for Out of Sequence tasks.
        Dim iLoopCount As Integer
        Dim jLoopCount As Integer
        Dim Earlieridcol As Integer
        Dim LaterFingCol As Integer
        Dim Laterstartfinish As Integer

        Dim CountFS As Integer
        Dim ParseFS As String
        Dim idonlyFS As String
        Dim messageidStart As String
        Dim NewDateDiff As Integer
        Dim LastRow As Integer
        Dim oosCount As Integer
        Dim NoStartCount As Integer
        Dim RedoneCount As Integer
        Dim oosCheck As Boolean
        Dim ScriptCtl As MSScriptControl.ScriptControl
        oosCount = 0
        NoStartCount = 0
        RedoneCount = 0

        '*******************************Out of Sequence calc*******************************************
        xlSheet_p1Data.Range("DS5").Formula = "=IF(AND(L5>0,F5>0,AH5=IF(Controls_IgnoreExtTest=1,FALSE,TRUE),ISNUMBER(SEARCH(""FS"",K5))),(LEN(K5)-LEN(SUBSTITUTE(K5,""FS"","""")))/2,0)"

        LastRow = xlSheet_p1Data.Range("B" & xlapp.Rows.Count).End(Excel.XlDirection.xlUp).Row

        xlSheet_p1Data.Range("DS5").AutoFill(xlSheet_p1Data.Range("DS5:DS" & CStr(LastRow)), Excel.XlAutoFillType.xlFillDefault)
        xlSheet_p1Data.Range("DS5:DS" & CStr(LastRow)).Calculate()

        Try
            ' Column 124 is DT, so the first link's value goes to column 125 (DU), the second to
            ' DV, and so on, while DT holds the Y or N result.
            Earlieridcol = 124
            For iLoopCount = 5 To LastRow
                ' oosCheck is reset for each row, and one predecessor value below 100 is enough to
                ' mark the row however many others pass.
                oosCheck = False
                If CLng(xlSheet_p1Data.Range("DS" & CStr(iLoopCount)).Value2) > 0 Then
                    'Takes the predecessor text and the number of FS links in the row
                    ParseFS = xlSheet_p1Data.Range("K" & CStr(iLoopCount)).Text
                    CountFS = xlSheet_p1Data.Range("DS" & CStr(iLoopCount)).Value2
                    ' The CountFS entries holding FS are taken from the left of the list, split at
                    ' commas; entries without FS (SS, SF, FF or a bare ID) are passed over, and the
                    ' last entry is taken whole. Example: "3SS,12FS+1d,15FS" gives "12FS+1d" and
                    ' then "15FS".
                    For jLoopCount = 1 To CountFS
                        LaterFingCol = Earlieridcol + jLoopCount
                        Do While InStr(1, ParseFS, ",") > 0 And InStr(1, Left(ParseFS, InStr(1, ParseFS, ",")), "FS") = 0
                            ParseFS = Right(ParseFS, Len(ParseFS) - InStr(1, ParseFS, ","))
                        Loop
                        If InStr(1, ParseFS, ",") > 0 Then
                            Laterstartfinish = InStr(1, ParseFS, ",") 'Position of the first comma
                            idonlyFS = Left(ParseFS, Laterstartfinish - 1) 'Text before the first comma
                            ParseFS = Right(ParseFS, Len(ParseFS) - Laterstartfinish) 'Stores the rightmost characters after the first comma.
                        Else
                            idonlyFS = ParseFS
                        End If
                        ' Link types are tested in this order, and the ID is the text before the
                        ' first link-type letters: "12SS" gives "12" through the SS branch, and
                        ' "15FS+2d" gives "15" through the last branch.
                        If InStr(1, idonlyFS, "SS") Then ' tests for SS, SF, FF or FS to find the predecessor id
                            messageidStart = Left(idonlyFS, (InStr(1, idonlyFS, "SS") - 1))
                        ElseIf InStr(1, idonlyFS, "SF") Then
                            messageidStart = Left(idonlyFS, (InStr(1, idonlyFS, "SF") - 1))
                        ElseIf InStr(1, idonlyFS, "FF") Then
                            messageidStart = Left(idonlyFS, (InStr(1, idonlyFS, "FF") - 1))
                        Else
                            messageidStart = Left(idonlyFS, (InStr(1, idonlyFS, "FS") - 1))
                        End If
                        xlSheet_p1Data.Activate()
                        ScriptCtl = New MSScriptControl.ScriptControl
                        Dim MyMatch As Integer

                        Try
                            ' CInt turns the ID text into a number, Match finds its position in
                            ' B5:B<LastRow>, and adding 4 converts the position to a sheet row, so
                            ' position 1 is row 5. A failed conversion or match shows the
                            ' diagnostic message and moves on to the next link.
                            MyMatch = xlapp.WorksheetFunction.Match(CInt(messageidStart), xlSheet_p1Data.Range("B5:B" & CStr(LastRow)), 0)
                            NewDateDiff = xlSheet_p1Data.Range("F" & CStr(MyMatch + 4)).Value2
                            CType(xlSheet_p1Data.Cells(iLoopCount, LaterFingCol), Excel.Range).Value2 = NewDateDiff

                            ' The predecessor's F value is written to the row before this test, so
                            ' it stays on the sheet whether or not the row is marked.
                            If NewDateDiff < 100 Then
                                oosCheck = True
                            Else
                                'you're good to go
                            End If
                        Catch ex As Exception
                            MsgBox("Match Functions Failed. Error Message: " & ex.Message & vbNewLine & _
                                   "Variable Checks:" & vbNewLine & _
                                   "idOnly = " & messageidStart & vbNewLine & _
                                   "P1 Data Row = " & CStr(iLoopCount) & vbNewLine & _
                                   "LastRow = " & CStr(LastRow), MsgBoxStyle.OkOnly)

                        End Try
                    Next jLoopCount
                Else
                    'Nothing to do
                End If
                ' A marked row falls into exactly one group: RedoneCount when O is true, otherwise
                ' NoStartCount when G is above 0, otherwise oosCount.
                If oosCheck = True Then
                    xlSheet_p1Data.Range("DT" & CStr(iLoopCount)).Value2 = "Y"
                    If CBool(xlSheet_p1Data.Range("O" & CStr(iLoopCount)).Value2) Then
                        RedoneCount = RedoneCount + 1
                    ElseIf CLng(xlSheet_p1Data.Range("G" & CStr(iLoopCount)).Value2) > 0 Then
                        NoStartCount = NoStartCount + 1
                    Else
                        oosCount = oosCount + 1
                    End If
                Else
                    xlSheet_p1Data.Range("DT" & CStr(iLoopCount)).Value2 = "N"
                End If
            Next iLoopCount

        Catch ex As Exception
            MsgBox("There was an error caused by the Out of Sequenece subroutine." & vbNewLine & _
                   "Some calculations may not be possible as a result." & vbNewLine & _
                   "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                   "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
        ' The counts are written even when the loop stopped early on an error, and they then cover
        ' only the rows handled before it.
        xlSheet_Diag.Range("E81").Value2 = oosCount
        xlSheet_Diag.Range("F81").Value2 = NoStartCount
        xlSheet_Diag.Range("G81").Value2 = RedoneCount

        '************************************************************
        xlSheet_Diag = Nothing
        xlSheet_p1Data = Nothing
        xlapp = Nothing
    End Sub
End Class
