' Switches a workbook's Setup sheet between a two-project comparison layout and a single-project
' analysis layout. It also adds and strips explanatory cell notes, and clears the data and result
' cells those layouts read. Every method takes the active workbook from the add-in's Excel
' application and turns events and screen updating off while it works. The layout and note methods
' unprotect the sheets they edit, rewrite cells, formulas, notes or formats, then protect again
' with UserInterfaceOnly and restore the application flags. Each section has its own Try, so a
' failure there is shown in a message box and the later sections still run.
Imports Microsoft.Office.Interop.Excel
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>
''' Holds no state beyond the helper below. Every method looks up the workbook afresh through the
''' add-in, so each call acts on whichever workbook is active at that moment.
''' </summary>
Public Class ModeSwitchClass
    ''' <summary>
    ''' Helper used only by ToCompare, which hands it the application and the workbook once the
    ''' Setup block has been rebuilt.
    ''' </summary>
    Dim mppModClass As New mppMods

    ''' <summary>
    ''' Adds hover notes to Diagnostics, Setup and Compare. The Diagnostics notes take their text
    ''' from column H of rows 2 to 100 and go on column C of the same row, or on column B for row
    ''' 85. Excel's AddComment raises an error on a cell that already has a note. So
    ''' RemoveAllComments must run first whenever notes may already exist; otherwise section 1 stops
    ''' at the first such cell.
    ''' </summary>
    Sub InsertAllComments()
        Dim strComment1, strComment2 As String
        Dim dblSettingTop, dblMovingTop As Double
        Dim strComment3 As String
        Dim rngCurrCell As Range
        Dim i As Integer
        Dim rg1, rg2, rg3 As Range

        Dim appXL As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        Dim wbCurrWBk As Workbook = appXL.ActiveWorkbook
        Dim shtCompare As Worksheet = CType(wbCurrWBk.Sheets("Compare"), Excel.Worksheet)
        Dim shtDiagnostics As Worksheet = CType(wbCurrWBk.Sheets("Diagnostics"), Excel.Worksheet)
        Dim shtSetup As Worksheet = CType(wbCurrWBk.Sheets("Setup"), Excel.Worksheet)

        ' Events and redraws stay off until the protection section near the end, so sheet event
        ' handlers do not fire for each note as it is added.
        appXL.EnableEvents = False
        appXL.ScreenUpdating = False

        ' Any error from unprotecting is ignored and the method carries on; the later sections
        ' then report their own errors if a sheet is still locked.
        Try
            shtCompare.Unprotect("PLACEHOLDER_PASSWORD")
            shtDiagnostics.Unprotect("PLACEHOLDER_PASSWORD")
            shtSetup.Unprotect("PLACEHOLDER_PASSWORD")
        Catch errMsg As Exception
            'Do Nothing
        End Try

        Try
            ' Rows 2 to 100 are the same range RemoveAllComments scans. A row is used only when
            ' column H shows text, judged by the displayed Text, so a formula that shows nothing
            ' is skipped.
            For i = 2 To 100
                If shtDiagnostics("H" & i).Text <> "" Then
                    rngCurrCell = shtDiagnostics("C" & i)
                    ' The note body comes from Value rather than Text, so a number or date in H is
                    ' turned into a plain string and does not keep its cell formatting.
                    strComment3 = shtDiagnostics("H" & i).Value

                    ' Row 2's note keeps the position Excel gives it; every later note is lifted
                    ' by one point after it has been auto-sized.
                    If i = 2 Then
                        rngCurrCell.AddComment(strComment3)
                        rngCurrCell.Comment.Shape.TextFrame.AutoSize = True
                    ElseIf i = 85 Then
                        ' Row 85 is the one row whose note goes on column B instead of column C,
                        ' and RemoveAllComments clears that same cell.
                        rngCurrCell = shtDiagnostics("B" & i)
                        rngCurrCell.AddComment(strComment3)
                        rngCurrCell.Comment.Shape.TextFrame.AutoSize = True
                        ' Top is read back after AutoSize and reduced by 1, so a note placed at
                        ' 120 points ends at 119.
                        dblSettingTop = rngCurrCell.Comment.Shape.Top
                        dblMovingTop = dblSettingTop - 1
                        rngCurrCell.Comment.Shape.Top = dblMovingTop

                    Else
                        rngCurrCell.AddComment(strComment3)
                        rngCurrCell.Comment.Shape.TextFrame.AutoSize = True
                        dblSettingTop = rngCurrCell.Comment.Shape.Top
                        dblMovingTop = dblSettingTop - 1
                        rngCurrCell.Comment.Shape.Top = dblMovingTop
                    End If
                Else
                    'do nothing
                End If
            Next i
        Catch errMsg As Exception
            ' An error anywhere in the loop ends it at that row, so earlier rows keep their notes
            ' and later rows get none.
            MsgBox("There was an error caused by the Insert Comments subroutine, section 1" + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        ' Setup_Comm1Cell and Setup_Comm2Cell are workbook names resolved through the sheet. If
        ' either name is renamed or removed, this section fails and shows its own message.
        Try
            'Instructions Comments
            rg1 = shtSetup("Setup_Comm1Cell")
            rg2 = shtSetup("Setup_Comm2Cell")

            strComment1 = "Adjust values using slider.  Double click on values to return to default values."
            ' Doubled quotes put literal quote marks around Min, Default and Max. vbCrLf splits
            ' the note into two lines, and AutoSize then grows the box to fit both.
            strComment2 = "*   Field Options are user-modifiable ranges (drop-down boxes)." + vbCrLf + _
                               "** ""Min"", ""Default"", and ""Max"" buttons set all sliders to described settings."

            'Add Comments at Cell Locations
            rg1.AddComment(strComment1)
            rg1.Comment.Shape.TextFrame.AutoSize = True

            rg2.AddComment(strComment2)
            rg2.Comment.Shape.TextFrame.AutoSize = True

            shtSetup.Calculate()
        Catch errMsg As Exception
            MsgBox("There was an error caused by the Insert Comments subroutine, section 2" + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        'Instructions Comments
        Try
            strComment3 = "The term ""Task"" refers to all Project Activities, Summary Tasks, and Milestones; ""Activities"" refers to non-summary & non-milestone tasks."

            ' Compare gets a single note on Comp_Comm1Cell; as with the others, AddComment fails
            ' if that cell already has one.
            shtCompare("Comp_Comm1Cell").AddComment(strComment3)
            shtCompare("Comp_Comm1Cell").Comment.Shape.TextFrame.AutoSize = True

        Catch errMsg As Exception
            MsgBox("There was an error caused by the Insert Comments subroutine, section 3" + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
        Try

            ' UserInterfaceOnly protection blocks edits from the user but still lets code change
            ' the sheet. Excel does not keep that flag once the file is closed, so it is applied
            ' again on every call. Selection is limited to unlocked cells, and AutoFilter stays
            ' usable on Diagnostics and Compare only.
            shtDiagnostics.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtDiagnostics.EnableSelection = XlEnableSelection.xlUnlockedCells
            shtDiagnostics.EnableAutoFilter = True

            shtCompare.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtCompare.EnableSelection = XlEnableSelection.xlUnlockedCells
            shtCompare.EnableAutoFilter = True

            shtSetup.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtSetup.EnableSelection = XlEnableSelection.xlUnlockedCells

            appXL.EnableEvents = True
            appXL.ScreenUpdating = True


        Catch errMsg As Exception
            MsgBox("There was an error caused by the Insert Comments subroutine, section 4" + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        ' Dropping the local references means this method holds no link to the sheets, workbook or
        ' application once it returns.
        rg1 = Nothing
        rg2 = Nothing
        rg3 = Nothing
        rngCurrCell = Nothing

        shtCompare = Nothing
        shtDiagnostics = Nothing
        shtSetup = Nothing
        wbCurrWBk = Nothing
        appXL = Nothing
    End Sub
    ''' <summary>
    ''' Strips the notes InsertAllComments adds and visits the same cells: column C of Diagnostics
    ''' rows 2 to 100 whose H shows text, column B on row 85, and the three named instruction cells.
    ''' Everything sits in one Try, so the first error ends the method with a single message.
    ''' </summary>
    Sub RemoveAllComments()
        Try

            Dim rg1, rg2, rg3, rg4 As Range
            Dim i As Integer
            Dim appXL As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
            Dim wbCurrWBk As Workbook = appXL.ActiveWorkbook
            Dim shtCompare As Worksheet = CType(wbCurrWBk.Sheets("Compare"), Excel.Worksheet)
            Dim shtDiagnostics As Worksheet = CType(wbCurrWBk.Sheets("Diagnostics"), Excel.Worksheet)
            Dim shtSetup As Worksheet = CType(wbCurrWBk.Sheets("Setup"), Excel.Worksheet)
            appXL.EnableEvents = False
            appXL.ScreenUpdating = False

            ' Unlike InsertAllComments, a failure to unprotect is not ignored here; it jumps
            ' straight to the message at the end.
            shtCompare.Unprotect("PLACEHOLDER_PASSWORD")
            shtDiagnostics.Unprotect("PLACEHOLDER_PASSWORD")
            shtSetup.Unprotect("PLACEHOLDER_PASSWORD")

            For i = 2 To 100
                ' The row test reads column H as it is now, not as it was when the notes were
                ' added. A row whose H has become empty since then keeps its note.
                If shtDiagnostics("H" & i).Text <> "" Then
                    If i = 85 Then
                        rg1 = shtDiagnostics("B" & i)
                        ' ClearComments does nothing on a cell without a note, so running this
                        ' method a second time changes nothing.
                        rg1.ClearComments()
                    Else
                        rg1 = shtDiagnostics("C" & i)
                        rg1.ClearComments()
                    End If
                Else
                    'Do nothing
                End If
            Next i

            ' Only H2:H100 is recalculated, which is the range whose text decides which rows carry
            ' notes.
            shtDiagnostics("H2:H100").Calculate()

            'Instructions Comments
            rg2 = shtSetup("Setup_Comm1Cell")
            rg3 = shtSetup("Setup_Comm2Cell")

            rg2.ClearComments()
            rg3.ClearComments()

            shtSetup.Calculate()

            'Instructions Comments
            rg4 = shtCompare("Comp_Comm1Cell")
            rg4.ClearComments()

            ' Only this one cell is recalculated on Compare, whereas Setup was recalculated as a
            ' whole above.
            rg4.Calculate()

            ' Protection is applied with the same settings as in InsertAllComments, so the sheets
            ' end in the same state after either method.
            shtDiagnostics.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtDiagnostics.EnableSelection = XlEnableSelection.xlUnlockedCells
            shtDiagnostics.EnableAutoFilter = True
            shtCompare.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtCompare.EnableSelection = XlEnableSelection.xlUnlockedCells
            shtCompare.EnableAutoFilter = True
            shtSetup.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtSetup.EnableSelection = XlEnableSelection.xlUnlockedCells

            appXL.EnableEvents = True
            appXL.ScreenUpdating = True

            rg1 = Nothing
            rg2 = Nothing
            rg3 = Nothing
            rg4 = Nothing

            shtCompare = Nothing
            shtDiagnostics = Nothing
            shtSetup = Nothing
            wbCurrWBk = Nothing
            appXL = Nothing
        Catch errMsg As Exception
            MsgBox("There was an error caused by the Remove Comments subroutine." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the workbook after a two-project comparison. It un-ticks the flagged rows on Compare,
    ''' empties both projects' data and calendar sheets and Rsrcs, and clears the file path,
    ''' modified date and saved flags on Controls. It also removes the filters on Diagnostics and
    ''' Compare and empties the merged inputs in rows 6 and 7 of Setup. Inner Try blocks report
    ''' their own failures and let the rest run; the outer Try catches the others, such as a missing
    ''' sheet name.
    ''' </summary>
    Sub ClearCompSetupData()
        Try
            Dim rngToCompare As Range
            Dim rngFreqSecCheck As Range
            Dim lngFreqSecCount As Long
            Dim intCurrFreqSec As Integer
            Dim i As Integer

            Dim appXL As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
            Dim wbCurrWBk As Workbook = appXL.ActiveWorkbook
            Dim shtProj1Data As Worksheet = CType(wbCurrWBk.Sheets("proj1_data"), Excel.Worksheet)
            Dim shtProj1Cal As Worksheet = CType(wbCurrWBk.Sheets("Calendar"), Excel.Worksheet)
            Dim shtControls As Worksheet = CType(wbCurrWBk.Sheets("Controls"), Excel.Worksheet)
            Dim shtProj2Data As Worksheet = CType(wbCurrWBk.Sheets("proj2_data"), Excel.Worksheet)
            Dim shtProj2Cal As Worksheet = CType(wbCurrWBk.Sheets("Calendar2"), Excel.Worksheet)
            Dim shtCompare As Worksheet = CType(wbCurrWBk.Sheets("Compare"), Excel.Worksheet)
            Dim shtDiagnostics As Worksheet = CType(wbCurrWBk.Sheets("Diagnostics"), Excel.Worksheet)
            Dim shtSetup As Worksheet = CType(wbCurrWBk.Sheets("Setup"), Excel.Worksheet)
            Dim shtResources As Worksheet = CType(wbCurrWBk.Sheets("Rsrcs"), Excel.Worksheet)


            appXL.EnableEvents = False
            appXL.ScreenUpdating = False

            ' The flags that are summed sit in A8:A97, but the search covers A1:A97, so the
            ' position Match returns equals the worksheet row number.
            rngToCompare = shtCompare("A8:A97")
            rngFreqSecCheck = shtCompare("A1:A97")
            ' When the flags are 1 or 0, this sum is the number of rows to reset.
            lngFreqSecCount = appXL.WorksheetFunction.Sum(rngToCompare)

            If lngFreqSecCount > 0 Then
                ' Each pass finds the first 1 in column A, redraws a thin border round C to G on
                ' that row and writes 0 back to A, so the next Match moves on. For example, if A10
                ' and A15 hold 1, the sum is 2: the first pass resets row 10 and the second finds
                ' row 15. If Match finds no 1, it raises an error that lands in the outer Catch,
                ' and all remaining clearing is skipped.
                For i = 1 To lngFreqSecCount
                    intCurrFreqSec = appXL.WorksheetFunction.Match(1, rngFreqSecCheck, 0)
                    shtCompare("C" & intCurrFreqSec, "G" & intCurrFreqSec).BorderAround2(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, 2)
                    shtCompare("A" & intCurrFreqSec).Value = 0
                Next i
            Else
                'do nothing
            End If

            'clear Worksheet Data
            Try
                ' Cells.ClearContents empties values and formulas across the whole sheet but
                ' leaves formats in place.
                shtProj1Data.Cells.ClearContents()
                shtProj2Data.Cells.ClearContents()
                shtResources.Cells.ClearContents()
            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Comparison Data subroutine, ""Proj Data"" section." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            'clear Controls
            Try
                ' These are workbook names looked up on Controls; they are cleared in their own
                ' Try so a bad name does not stop the data sheets above from being emptied.
                shtControls("Proj1_FilePath").ClearContents()
                shtControls("Proj1_LastModDate").ClearContents()
                shtControls("Proj2_FilePath").ClearContents()
                shtControls("Proj2_LastModDate").ClearContents()
                shtControls("Controls_P1DataSaved").ClearContents()
                shtControls("Controls_P2DataSaved").ClearContents()

            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Comparison Data subroutine, ""Controls"" section." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            'clear AutoFilter
            Try
                ' Calling AutoFilter with a field but no criteria removes the filter on that
                ' field, so every row of the named range shows again. This happens before
                ' Diagnostics is recalculated below.
                shtDiagnostics("Diag_TFAutoFilterRange").AutoFilter(Field:=1, Operator:=XlAutoFilterOperator.xlAnd)
            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Comparison Data subroutine, ""AutoFilter"" section 1." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            'clear Diagnostics
            Try
                ' Diagnostics is recalculated first, then its run time, split-task count and
                ' result cells are emptied.
                shtDiagnostics.Calculate()
                shtDiagnostics("Diag_DissTUResult").ClearContents()
                shtDiagnostics("Diag_SplitTaskCount").ClearContents()
                shtDiagnostics("Diag_RunTime").ClearContents()
            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Comparison Data subroutine, ""Diag"" section." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            'clear Sheet5 Data
            shtProj1Cal.Cells.ClearContents()
            shtProj2Cal.Cells.ClearContents()

            'clear AutoFilter
            Try
                ' The two calendar sheets just above are cleared outside any inner Try. A failure
                ' there goes to the outer Catch and skips this filter reset and the Setup section.
                shtCompare("Comp_TFAutoFilterRange").AutoFilter(Field:=1, Operator:=XlAutoFilterOperator.xlAnd)
            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Comparison Data subroutine, ""AutoFilter"" section 2." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            'clear Sheet13 Data
            Try
                ' Setup is activated first because selecting A1 at the end needs it to be the
                ' active sheet. Each input is cleared through MergeArea, because Excel refuses to
                ' clear part of a merged block; when a cell is not merged, MergeArea is just that
                ' cell.
                shtSetup.Activate()
                shtSetup.Calculate()
                shtSetup("B6").MergeArea.ClearContents()
                shtSetup("B7").MergeArea.ClearContents()
                shtSetup("R6").MergeArea.ClearContents()
                shtSetup("R7").MergeArea.ClearContents()
                shtSetup("T6").MergeArea.ClearContents()
                shtSetup("T7").MergeArea.ClearContents()
                shtSetup("A1").Select()
            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Comparison Data subroutine, ""Sheet13"" section." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            ' Events and redraws come back on only after every clearing section has run, so
            ' recalculations and clears above do not set off event handlers.
            appXL.EnableEvents = True
            appXL.ScreenUpdating = True


            'necessary to clean VBA environment
            Try
                shtProj1Data = Nothing
                shtProj1Cal = Nothing
                shtControls = Nothing
                shtProj2Data = Nothing
                shtProj2Cal = Nothing
                shtCompare = Nothing
                shtDiagnostics = Nothing
                shtSetup = Nothing
                shtResources = Nothing
                wbCurrWBk = Nothing
                appXL = Nothing
            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Comparison Data subroutine, ""Nothing"" section." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

        Catch errMsg As Exception
            MsgBox("There was an error caused by the Clear Comparison Data subroutine." + vbCrLf + _
                                   "Some functionality may be compromised as a result." + vbCrLf + _
                                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub
    ''' <summary>
    ''' Resets the workbook for single-project use. It un-ticks the flagged rows in the Diagnostics
    ''' link range, then clears the data sheets, the Controls cells, the Diagnostics filter and
    ''' results, both calendars and the row-6 inputs on Setup. Unlike ClearCompSetupData, it leaves
    ''' Rsrcs, the Compare filter and the row-7 inputs alone. All of section 2 shares one Try, so
    ''' its first failure skips the rest of that section.
    ''' </summary>
    Sub ClearSingleSetupData()
        Try
            Dim rngSetupLinking As Range
            Dim rngDiagAllRows As Range
            Dim lngSetupLinking As Long
            Dim intCurrSetupLink As Long
            Dim i As Integer

            Dim appXL As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
            Dim wbCurrWBk As Workbook = appXL.ActiveWorkbook

            appXL.EnableEvents = False
            appXL.ScreenUpdating = False

            Dim shtProj1Data As Worksheet = CType(wbCurrWBk.Sheets("proj1_data"), Excel.Worksheet)
            Dim shtProj1Cal As Worksheet = CType(wbCurrWBk.Sheets("Calendar"), Excel.Worksheet)
            Dim shtControls As Worksheet = CType(wbCurrWBk.Sheets("Controls"), Excel.Worksheet)
            Dim shtProj2Data As Worksheet = CType(wbCurrWBk.Sheets("proj2_data"), Excel.Worksheet)
            Dim shtProj2Cal As Worksheet = CType(wbCurrWBk.Sheets("Calendar2"), Excel.Worksheet)
            Dim shtCompare As Worksheet = CType(wbCurrWBk.Sheets("Compare"), Excel.Worksheet)
            Dim shtDiagnostics As Worksheet = CType(wbCurrWBk.Sheets("Diagnostics"), Excel.Worksheet)
            Dim shtSetup As Worksheet = CType(wbCurrWBk.Sheets("Setup"), Excel.Worksheet)

            'change frequency select boxes back to "false"
            Try
                rngSetupLinking = shtDiagnostics("Diag_LinkRange")
                rngDiagAllRows = shtDiagnostics("Diag_LinkRangeAllRows")
                ' The sum of Diag_LinkRange gives the number of flagged rows. Match then searches
                ' the wider Diag_LinkRangeAllRows, and its 1-based position is used directly as
                ' the row for columns A, C and G.
                lngSetupLinking = appXL.WorksheetFunction.Sum(rngSetupLinking)

                If lngSetupLinking > 0 Then
                    ' Same reset loop as on Compare: writing 0 to column A after each border
                    ' redraw makes the next Match find the next flag. With three flags the loop
                    ' runs three times. If Match finds fewer 1s than the sum promised, it raises
                    ' an error and section 1 ends with its message.
                    For i = 1 To lngSetupLinking
                        intCurrSetupLink = appXL.WorksheetFunction.Match(1, rngDiagAllRows, 0)
                        shtDiagnostics("C" & intCurrSetupLink, "G" & intCurrSetupLink).BorderAround2(XlLineStyle.xlContinuous, XlBorderWeight.xlThin, 2)
                        shtDiagnostics("A" & intCurrSetupLink).Value = 0
                    Next i
                Else
                    'do nothing
                End If

            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Single File Data subroutine, section 1." + vbCrLf + _
                       "Some functionality may be compromised as a result." + vbCrLf + _
                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            ' The steps below share a single Try, in this order: data sheets, then Controls cells,
            ' then Diagnostics, then calendars, then Setup. A failure partway leaves the earlier
            ' parts cleared and the later ones untouched.
            Try
                'clear Worksheet Data (sheets 1,2)
                shtProj1Data.Cells.ClearContents()
                shtProj2Data.Cells.ClearContents()

                'clear Controls (Names, File & MoDates)
                shtControls("Proj1_FilePath").ClearContents()
                shtControls("Proj1_LastModDate").ClearContents()
                shtControls("Proj2_FilePath").ClearContents()
                shtControls("Proj2_LastModDate").ClearContents()
                shtControls("Controls_P1DataSaved").ClearContents()
                shtControls("Controls_P2DataSaved").ClearContents()

                'clear DCMA
                shtControls("Diag_CritMinMaxTable").Calculate()

                'clear Diagnostics
                shtDiagnostics("Diag_TFAutoFilterRange").AutoFilter(Field:=1, Operator:=XlAutoFilterOperator.xlAnd)
                ' The named table on Controls just above is only recalculated, not cleared. The
                ' Diagnostics filter is removed before Diagnostics is recalculated and its three
                ' result cells emptied, the same order ClearCompSetupData uses.
                shtDiagnostics.Calculate()

                shtDiagnostics("Diag_DissTUResult").ClearContents()
                shtDiagnostics("Diag_SplitTaskCount").ClearContents()
                shtDiagnostics("Diag_RunTime").ClearContents()

                'clear Sheet5 Data
                shtProj1Cal.Cells.ClearContents()
                shtProj2Cal.Cells.ClearContents()

                'clear Sheet13 Data
                shtSetup.Activate()
                shtSetup.Calculate()
                ' Only the row-6 merged inputs are cleared here. Row 7 of Setup is the one
                ' ToCompare shows and ToSingle hides.
                shtSetup("B6").MergeArea.ClearContents()
                shtSetup("R6").MergeArea.ClearContents()
                shtSetup("T6").MergeArea.ClearContents()
                shtSetup("A1").Select()

            Catch ex As Exception
                MsgBox("There was an error caused by the Clear Single File Data subroutine, section 2." + vbCrLf + _
                                       "Some functionality may be compromised as a result." + vbCrLf + _
                                       "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                       "Error Message: " + ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            End Try

            ' Flags are restored after both sections, whatever either of them reported.
            appXL.EnableEvents = True
            appXL.ScreenUpdating = True

            'necessary to clean VBA environment
            shtProj1Data = Nothing
            shtProj1Cal = Nothing
            shtControls = Nothing
            shtProj2Data = Nothing
            shtProj2Cal = Nothing
            shtCompare = Nothing
            shtDiagnostics = Nothing
            shtSetup = Nothing
            wbCurrWBk = Nothing
            appXL = Nothing


        Catch errMsg As Exception
            MsgBox("There was an error caused by the Clear Single File Data subroutine, section 3." + vbCrLf + _
                                   "Some functionality may be compromised as a result." + vbCrLf + _
                                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the Setup summary block R21:U31 for comparing two projects. It shows row 7 and
    ''' splits S and T in rows 23 to 31 into separate P1 and P2 columns. Each row gets a label in R
    ''' and a pair of formulas over the Proj1_ and Proj2_ named ranges. Column U gets a small trend
    ''' graphic per row: a sparkline on version 14 or later, an embedded line chart otherwise. The
    ''' sheet is then protected again and the helper class is called.
    ''' </summary>
    Sub ToCompare()
        Dim appXL As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        'set screenupdating and disableevents to false to increase performance
        appXL.ScreenUpdating = False
        appXL.EnableEvents = False
        ' Alerts stay off until section 4 turns them back on together with events and redraws.
        appXL.DisplayAlerts = False
        Dim j As Integer
        Dim rg1 As Range
        Dim rg2 As Range
        Dim ch1 As Chart
        Dim mySeries As Series
        Dim ax1 As Axis

        'Check for Excel version

        Dim xlVersion As Double
        ' Version comes back as text such as "14.0" and is converted to a number for the sparkline
        ' test further down.
        xlVersion = appXL.Version
        Dim wbCurrWbk As Workbook = appXL.ActiveWorkbook
        Dim shtSetup As Worksheet = CType(wbCurrWbk.Sheets("Setup"), Excel.Worksheet)
        ' Only Setup is unprotected, since every cell and chart this method changes directly is on
        ' that sheet.
        shtSetup.Unprotect("PLACEHOLDER_PASSWORD")
        shtSetup.Select()


        'Unhide "Compare Tests" columns
        Try
            ' Row 7 is shown in this layout; ToSingle hides it again.
            rg1 = shtSetup.Rows(7)
            rg1.EntireRow.Hidden = False

            'Clear titles
            shtSetup("S23:U31").ClearContents()
            shtSetup("R21").Value = "Quick Comparison Overview"
            shtSetup("U23").Value = "Trend"
            shtSetup("U19").Value = "Compare"
            ' Conditional formats on U24:U31, including the data bars ToSingle adds, are deleted
            ' so they do not sit on top of the trend graphics.
            shtSetup("U24:U31").FormatConditions.Delete()
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Compare"" subroutine, section 1." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            ' Rows 23 to 31 are handled in order. Each row is first unmerged and given a border,
            ' then its T cell is given S's format, and only then does the Select Case write the
            ' label and formulas.
            For j = 23 To 31
                ' ToSingle merges S:T on every row, so the pair is split here to hold separate P1
                ' and P2 values with a vertical border between them.
                shtSetup("S" & j & ":T" & j).MergeCells = False
                shtSetup("S" & j & ":T" & j).Borders(XlBordersIndex.xlInsideVertical).LineStyle = XlLineStyle.xlContinuous
                shtSetup("S" & j & ":T" & j).Borders(XlBordersIndex.xlInsideVertical).ThemeColor = 1

                ' Copy puts S's contents and format into T. The Select Case then overwrites T's
                ' contents, so in effect only the format survives from the copy.
                shtSetup("S" & j).Copy(shtSetup("T" & j))

                Select Case j
                    Case 23
                        shtSetup("R23").Value = "Compare Tests"
                        shtSetup("S23").Value = "P1"
                        shtSetup("T23").Value = "P2"
                    Case 24
                        shtSetup("R" & j).Value = " Total Duration"
                        ' Entered as an array formula so MIN(IF(...)) and MAX(IF(...)) work over
                        ' every row. The earliest start among non-external rows that have an ID
                        ' and the latest finish among non-external rows bound the span.
                        ' NETWORKDAYS counts the working days between them, leaving out the
                        ' imported holidays; a Monday start with a finish on the following week's
                        ' Friday and no holidays gives 10. On error the cell falls back to
                        ' Compare!E6, or F6 for project 2.
                        shtSetup("S" & j).FormulaArray = "=iferror(NETWORKDAYS(MIN(IF(Proj1_ExtTask=FALSE,IF(Proj1_UniqID<>""""," & _
                                                      "Proj1_Start))),MAX(IF(Proj1_ExtTask=FALSE,Proj1_Fin))," & _
                                                      "Calendar1_HolidaysImported),Compare!E6)"
                        shtSetup("T" & j).FormulaArray = "=iferror(NETWORKDAYS(MIN(IF(Proj2_ExtTask=FALSE," & _
                                                      "IF(Proj2_UniqID<>""""," & _
                                                      "Proj2_Start))),MAX(IF(Proj2_ExtTask=FALSE,Proj2_Fin))," & _
                                                      "Calendar2_HolidaysImported),Compare!F6)"

                    Case 25
                        shtSetup("R" & j).Value = " Total Tasks"
                        ' When Controls_IgnoreExtTest is 1, only rows whose ext-task value is
                        ' FALSE are counted; otherwise the criterion is "<>0". An empty ID column
                        ' gives 0 straight away.
                        shtSetup("S" & j).Formula = "=IF(COUNTA(Proj1_UniqID)=0,0," & _
                        "COUNTIFS(Proj1_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")))"
                        shtSetup("T" & j).Formula = "=IF(COUNTA(Proj2_UniqID)=0,0," & _
                        "COUNTIFS(Proj2_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")))"

                    Case 26
                        shtSetup("R" & j).Value = " # w/o Resources"
                        ' If there are IDs but the resources column is wholly empty, every task
                        ' passing the ext-task rule counts as lacking resources. Otherwise the
                        ' count is rows with duration above 0 and summary FALSE, under the same
                        ' ext-task rule.
                        shtSetup("S" & j).Formula = "=IF(COUNTA(Proj1_UniqID)=0,0,IF(COUNTA(Proj1_Resources)=0," & _
                        "COUNTIFS(Proj1_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0""))," & _
                        "(COUNTIFS(proj1_dur,"">0"",Proj1_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")," & _
                        "proj1_summary,""FALSE""))))"
                        shtSetup("T" & j).Formula = "=IF(COUNTA(Proj2_UniqID)=0,0,IF(COUNTA(Proj2_Resources)=0," & _
                        "COUNTIFS(Proj2_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0""))," & _
                        "(COUNTIFS(proj2_dur,"">0"",Proj2_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")," & _
                        "proj2_summary,""FALSE""))))"

                    Case 27
                        shtSetup("R" & j).Value = " # w/o Pred's/Succ's"
                        ' Each row adds 1 for an empty successor cell and 1 for an empty
                        ' predecessor cell, so a row with neither adds 2. That sum counts only for
                        ' rows with duration above 0 and a summary value containing FALSE. When
                        ' the ignore flag is 1, the row also needs an ext-task value containing
                        ' FALSE.
                        shtSetup("S" & j).Formula = "=SUMPRODUCT(((proj1_succs="""")+(proj1_preds=""""))" & _
                            "*(proj1_dur>0)*(ISNUMBER(SEARCH(IF(Controls_IgnoreExtTest=1,""FALSE"","""")," & _
                            "Proj1_ExtTask)))*(ISNUMBER(SEARCH(""FALSE"",proj1_summary))))"
                        shtSetup("T" & j).Formula = "=SUMPRODUCT(((proj2_succs="""")+(proj2_preds=""""))" & _
                            "*(proj2_dur>0)*(ISNUMBER(SEARCH(IF(Controls_IgnoreExtTest=1,""FALSE"","""")," & _
                            "Proj2_ExtTask)))*(ISNUMBER(SEARCH(""FALSE"",proj2_summary))))"

                    Case 28
                        shtSetup("R" & j).Value = " With Lead"
                        ' Predecessor text containing a minus sign counts as a lead, among
                        ' non-summary rows with duration above 0 under the ext-task rule; if
                        ' COUNTIFS errors, the cell shows empty.
                        shtSetup("S" & j).Formula = "=IFERROR(COUNTIFS(proj1_summary,FALSE,proj1_dur,"">0"",Proj1_ExtTask," & _
                        "IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")" & _
                        ",proj1_preds,""*-*""),"""")"
                        shtSetup("T" & j).Formula = "=IFERROR(COUNTIFS(proj2_summary,FALSE,proj2_dur,"">0"",Proj2_ExtTask," & _
                        "IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")" & _
                        ",proj2_preds,""*-*""),"""")"

                    Case 29
                        shtSetup("R" & j).Value = " With Lag"
                        ' Mirror of the lead count, but matching predecessor text that contains a
                        ' plus sign.
                        shtSetup("S" & j).Formula = "=IFERROR(COUNTIFS(proj1_summary,FALSE,proj1_dur,"">0""," & _
                         "Proj1_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")" & _
                         ",proj1_preds,""*+*""),"""")"
                        shtSetup("T" & j).Formula = "=IFERROR(COUNTIFS(Proj2_summary,FALSE,Proj2_dur,"">0""," & _
                         "Proj2_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")" & _
                         ",Proj2_preds,""*+*""),"""")"

                    Case 30
                        shtSetup("R" & j).Value = " Duplicates"
                        ' Each nonblank name is counted once for every occurrence of that name,
                        ' the counts are summed, and the number of nonblank names is subtracted.
                        ' Names A, A, B give 2+2+1−3 = 2; A, A, A give 9−3 = 6; all-distinct names
                        ' give 0. An error shows "None".
                        shtSetup("S" & j).Formula = "=IFERROR(SUMPRODUCT((COUNTIFS(proj1_names,proj1_names,proj1_names,""<>""&"""")))" & _
                        "-COUNTA(proj1_names),""None"")"
                        shtSetup("T" & j).Formula = "=IFERROR(SUMPRODUCT((COUNTIFS(proj2_names,proj2_names,proj2_names,""<>""&"""")))" & _
                        "-COUNTA(proj2_names),""None"")"

                    Case 31
                        shtSetup("R" & j).Value = " With SNETs"
                        ' Multiplies per-row 0/1 factors: has an ID, has duration above 0, passes
                        ' the ext-task search, has constraint type equal to 4, and has a summary
                        ' value containing FALSE. The sum counts rows meeting all five.
                        shtSetup("S" & j).Formula = "=SUMPRODUCT((--(Proj1_UniqID<>""""))*(proj1_dur>0)*" & _
                            "(ISNUMBER(SEARCH(IF(Controls_IgnoreExtTest=1,""FALSE"","""")," & _
                            "Proj1_ExtTask)))*(proj1_constrainttype=4)*(ISNUMBER(SEARCH(""FALSE"",proj1_summary))))"
                        shtSetup("T" & j).Formula = "=SUMPRODUCT((--(Proj2_UniqID<>""""))*(proj2_dur>0)*" & _
                            "(ISNUMBER(SEARCH(IF(Controls_IgnoreExtTest=1,""FALSE"","""")," & _
                            "Proj2_ExtTask)))*(proj2_constrainttype=4)*(ISNUMBER(SEARCH(""FALSE"",proj2_summary))))"
                End Select

            Next j

        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Compare"" subroutine, section 2." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        'Spark line charts if Excel 2010 or higher
        Try
            If xlVersion >= 14 Then
                'Sparklines for Excel 2010
                For j = 24 To 31
                    ' Each U cell gets a sparkline drawn from the S and T values of its own row,
                    ' and index 1 of that cell's groups is then styled with theme colors and
                    ' visible markers.
                    shtSetup("U" & j).SparklineGroups.Add(XlSparkType.xlSparkLine, "S" & j & ":T" & j)
                    shtSetup("U" & j).SparklineGroups(1).SeriesColor.ThemeColor = 9
                    shtSetup("U" & j).SparklineGroups(1).Points.Markers.Visible = True
                    shtSetup("U" & j).SparklineGroups(1).Points.Markers.Color.ThemeColor = 10
                Next j
            Else
                For j = 24 To 31
                    ' When sparklines are not used, one embedded chart per row plots S:T as a
                    ' line. It is stripped of legend, gridlines, value axis, fills and borders,
                    ' and placed over the U cell at 90% of its size; a 60 by 15 point cell gives a
                    ' 54 by 13.5 point chart.
                    rg1 = shtSetup("S" & j & ":T" & j)
                    rg2 = shtSetup("U" & j)
                    ch1 = shtSetup.Shapes.AddChart().Chart

                    ' The value axis is fetched now, but it is only changed after the chart type
                    ' and source data below have been set.
                    ax1 = ch1.Axes(Excel.XlAxisType.xlValue, Excel.XlAxisGroup.xlPrimary)

                    'Chart type settings
                    Try
                        ch1.ChartType = XlChartType.xlLine
                        ch1.SetSourceData(rg1)
                        ch1.Legend.Delete()
                    Catch errmsg As Exception
                        MsgBox("ToCompare failed, section Properties.  Err Message: " + errmsg.Message)
                    End Try

                    'Axes Settings
                    Try
                        ax1.MajorGridlines.Delete()
                        ax1.Delete()
                    Catch errmsg As Exception
                        MsgBox("ToCompare failed, section Axes Formats.  Err Message: " + errmsg.Message)
                    End Try

                    'Chart area formats
                    Try
                        ch1.ChartArea.Format.Fill.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        ch1.ChartArea.Format.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

                        ch1.ChartArea.Left = CDbl(rg2.Left)
                        ch1.ChartArea.Top = CDbl(rg2.Top)
                        ch1.ChartArea.Width = CDbl(rg2.Width) * 0.9
                        ch1.ChartArea.Height = CDbl(rg2.Height) * 0.9
                    Catch errmsg As Exception
                        MsgBox("ToCompare failed, section Chart Area Formats.  Err Message: " + errmsg.Message)
                    End Try


                    'plot area formats
                    Try
                        ch1.PlotArea.Format.Fill.Visible = Microsoft.Office.Core.MsoTriState.msoFalse
                        ch1.PlotArea.Format.Line.Visible = Microsoft.Office.Core.MsoTriState.msoFalse

                        ' The plot area is stretched to the chart area's size so the line fills
                        ' the whole small chart.
                        ch1.PlotArea.Width = ch1.ChartArea.Width
                        ch1.PlotArea.Height = ch1.ChartArea.Height
                    Catch errmsg As Exception
                        MsgBox("ToCompare failed, section Plot Area Formats.  Err Message: " + errmsg.Message)
                    End Try

                    'Series formats
                    Try
                        ' The first series holds the S:T values, and its line is drawn at 1 point.
                        mySeries = ch1.SeriesCollection(1)
                        mySeries.Format.Line.Weight = 1
                    Catch errmsg As Exception
                        MsgBox("ToCompare failed, section mySeries.  Err Message: " + errmsg.Message)
                    End Try
                Next j
                ' Each formatting step inside the loop reports its own failure, so a bad setting
                ' on one chart does not stop the remaining rows.
                rg2 = Nothing
                ax1 = Nothing
                ch1 = Nothing
            End If
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Compare"" subroutine, section 3." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            ' Alignment and recalculation come after all formulas are in place. Setup is then
            ' protected with UserInterfaceOnly so code can still change it, and the application
            ' flags are restored.
            shtSetup("S23:T31").HorizontalAlignment = XlHAlign.xlHAlignCenter
            shtSetup.Calculate()

            shtSetup.Select()
            shtSetup("A1").Select()
            shtSetup.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtSetup.EnableSelection = XlEnableSelection.xlUnlockedCells
            'set screenupdating and disableevents back to true
            appXL.DisplayAlerts = True
            appXL.EnableEvents = True
            appXL.ScreenUpdating = True
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Compare"" subroutine, section 4." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            ' Runs after Setup is protected and events and alerts are back on. A failure here is
            ' reported as section 5, and none of the layout changes above are undone.
            mppModClass.WriteAllNamedRanges(appXL, wbCurrWbk)
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Compare"" subroutine, section 5." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        rg1 = Nothing
        shtSetup = Nothing
        wbCurrWbk = Nothing
        appXL = Nothing

    End Sub
    ''' <summary>
    ''' Rebuilds the same Setup block for one project. Row 7 is hidden, and sparklines and
    ''' conditional formats in U24:U31 are removed. Each row from 23 to 31 gets a label, a single
    ''' result formula in S that is then merged across S:T, and from row 26 on a ratio in U. Data
    ''' bars then draw those ratios; all formulas read only the Proj1_ ranges and diagnostic names.
    ''' </summary>
    Sub ToSingle()
        Dim appXL As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application
        'set screenupdating and disableevents to false to increase performance
        appXL.ScreenUpdating = False
        appXL.EnableEvents = False
        appXL.DisplayAlerts = False
        Dim rg1 As Range
        Dim shtSetup As Worksheet
        Dim wbCurrWbk As Workbook = appXL.ActiveWorkbook

        Dim databar1 As Databar
        Dim FormatColor1, FormatColor2 As FormatColor

        shtSetup = CType(wbCurrWbk.Sheets("Setup"), Excel.Worksheet)
        appXL.EnableEvents = False
        shtSetup.Unprotect("PLACEHOLDER_PASSWORD")
        shtSetup.Select()

        'Hide "Compare Tests" columns
        Try
            ' Old sparklines and rules are cleared before sections 4 and 5 add new data bars, so a
            ' repeated run starts from an empty rule list.
            rg1 = shtSetup.Rows(7)
            rg1.EntireRow.Hidden = True
            shtSetup("U24:U31").FormatConditions.Delete()
            shtSetup("U24:U31").SparklineGroups.Clear()
            shtSetup("R21").Value = "Quick Analysis Overview"
            shtSetup("U19").Value = "Single"

            shtSetup("U24:U31").SparklineGroups.Clear()

            'Clear titles
            shtSetup("S23:U31").ClearContents()
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Single"" subroutine, section 1." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            ' Each row writes its label in R and its result in S. S:T is merged after the Select
            ' Case so the result spans both columns, and the merged pair shows S's value.
            For i = 23 To 31
                Select Case i
                    Case 23
                        shtSetup("R23").Value = "Analysis Tests"
                        shtSetup("S23").Value = "Results"
                        shtSetup("U23").Value = "Chart if Applicable"
                    Case 24
                        shtSetup("R" & i).Value = " Baseline Set?"
                        ' COUNT counts only numeric IDs, so a sheet without any leaves the cell
                        ' blank. The baseline is reported as "Set" when any baseline start is
                        ' something other than NA.
                        shtSetup("S" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"""",IF(COUNTIF(Proj1_BStart,""<>NA"")>0,""Set"",""Not Set""))"
                    Case 25
                        shtSetup("R" & i).Value = " Status Date Set?"
                        ' The status date text "Not Set" and a value of 0 or less both read "Not
                        ' Set"; a positive date reads "Set".
                        shtSetup("S" & i).Formula = "=IF(COUNTA(Proj1_UniqID)=0,"""",IF(proj1_data_statusdate=""Not Set"",""Not Set"",IF(proj1_data_statusdate>0,""Set"",""Not Set"")))"
                    Case 26
                        shtSetup("R" & i).Value = " Activities"
                        ' Activities are rows with duration above 0, summary FALSE and under 100
                        ' percent complete. This count is the denominator for the ratios in U27
                        ' and U28.
                        shtSetup("S" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"""",COUNTIFS(proj1_dur,"">0"",proj1_summary," & _
                        """FALSE"",proj1_pctcomplete,""<100""))"
                        ' U26 divides S26 by itself, so it is 1 whenever S26 is a nonzero count.
                        ' Under the shared automatic scale that makes it the full-width reference
                        ' bar for U27 and U28; when S26 is 0 or blank, the division gives an
                        ' error.
                        shtSetup("U" & i).Value = "=S26/S26"

                    Case 27
                        shtSetup("R" & i).Value = " Near Critical"
                        ' Near critical means total slack no more than setup_NearCritical,
                        ' combined with the activity filters and the ext-task rule. For example,
                        ' 10 of 40 activities gives U27 a value of 0.25.
                        shtSetup("S" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"""",COUNTIFS(proj1_dur,"">0"",Proj1_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")," & _
                        "proj1_summary,""FALSE"",proj1_totalslack,""<=""&(setup_NearCritical),proj1_pctcomplete,""<100""))"
                        shtSetup("U" & i).Formula = "=S27/S26"

                    Case 28
                        shtSetup("R" & i).Value = " Critical"
                        ' Critical uses the same filters as near critical but requires total slack
                        ' exactly 0, so every critical row is also counted in S27.
                        shtSetup("S" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"""",COUNTIFS(proj1_dur,"">0"",Proj1_ExtTask,IF(Controls_IgnoreExtTest=1,""FALSE"",""<>0"")" & _
                        ",proj1_summary,""FALSE"",proj1_totalslack,0,proj1_pctcomplete,""<100""))"
                        shtSetup("U" & i).Formula = "=S28/S26"

                    Case 29
                        ' The label shows 14 less the number of DCMA_Results cells reading N/A;
                        ' with 2 N/A it reads "DCMA Correct (of 12)", and U29 divides by the same
                        ' 12. Both clear methods empty Diag_RunTime, so after a clear S29 to S31
                        ' show "Analyze 1st" until it is filled again.
                        shtSetup("R" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"" DCMA Correct (of 14)"","" DCMA Correct (of ""&14-COUNTIF(DCMA_Results,""N/A"")&"")"")"
                        shtSetup("S" & i).Formula = "=IF(COUNTA(Proj1_UniqID)=0,"""",IF(Diag_RunTime="""",""Analyze 1st"",COUNTIF(DCMA_Count,1)))"
                        shtSetup("U" & i).Formula = "=S29/(14-COUNTIF(DCMA_Results,""N/A""))"

                    Case 30
                        shtSetup("R" & i).Value = " Std Set Correct (of 15)"
                        ' The standard set uses a fixed 15 as its total, so 12 correct gives U30 a
                        ' value of 0.8.
                        shtSetup("S" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"""",IF(Diag_RunTime="""",""Analyze 1st"",COUNTIF(StandardSetContigCount,1)))"
                        shtSetup("U" & i).Formula = "=S30/15"

                    Case 31
                        ' The overall total is 70 less the N/A count from DCMA_Results, and the
                        ' label and U31 share that denominator; S31 counts AllTest_Count cells at
                        ' or above 0.
                        shtSetup("R" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"" All Correct (of 70)"","" All Correct (of ""&70-COUNTIF(DCMA_Results,""N/A"")&"")"")"
                        shtSetup("S" & i).Formula = "=IF(COUNT(Proj1_UniqID)=0,"""",IF(Diag_RunTime="""",""Analyze 1st"",COUNTIF(AllTest_Count,"">=0"")))"
                        shtSetup("U" & i).Formula = "=S31/(70-COUNTIF(DCMA_Results,""N/A""))"

                End Select
                shtSetup("S" & i & ":T" & i).MergeCells = True
            Next i
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Single"" subroutine, section 2." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            shtSetup("S23:T31").HorizontalAlignment = XlHAlign.xlHAlignCenter
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Single"" subroutine, section 3." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            ' U26:U28 share one data bar rule with automatic minimum and maximum, so bar lengths
            ' are relative among those three cells. The value is hidden behind the bar, and the
            ' rule is moved to first priority so it applies ahead of any other rule on these
            ' cells.
            rg1 = shtSetup("U26:U28")
            databar1 = CType(rg1.FormatConditions.AddDatabar(), Excel.Databar)
            FormatColor1 = CType(databar1.BarColor, Excel.FormatColor)
            FormatColor2 = CType(databar1.AxisColor, Excel.FormatColor)

            databar1.ShowValue = False
            databar1.SetFirstPriority()

            ' Set minimum and maximum values. 
            databar1.MinPoint.Modify(newtype:=Excel.XlConditionValueTypes.xlConditionValueAutomaticMin, _
                newvalue:=Type.Missing)
            databar1.MaxPoint.Modify(newtype:=Excel.XlConditionValueTypes.xlConditionValueAutomaticMax, _
                newvalue:=Type.Missing)


            databar1.BarFillType = Excel.XlDataBarFillType.xlDataBarFillSolid

            FormatColor1.Color = 13012579
            FormatColor1.TintAndShade = 0

            FormatColor2.Color = 0
            FormatColor2.TintAndShade = 0

        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Single"" subroutine, section 4." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            ' Rows 29 to 31 get one rule each with fixed bounds 0 and 1, so a ratio of 0.8 fills
            ' 80% of its cell whatever the other rows hold. Those bars use the gray given by
            ' RGB(166, 166, 166).
            For i = 29 To 31

                rg1 = shtSetup("U" & i)
                databar1 = CType(rg1.FormatConditions.AddDatabar(), Excel.Databar)
                FormatColor1 = CType(databar1.BarColor, Excel.FormatColor)
                FormatColor2 = CType(databar1.AxisColor, Excel.FormatColor)

                databar1.ShowValue = False
                databar1.SetFirstPriority()

                ' Set minimum and maximum values. 
                databar1.MinPoint.Modify(newtype:=Excel.XlConditionValueTypes.xlConditionValueNumber, newvalue:=0)
                databar1.MaxPoint.Modify(newtype:=Excel.XlConditionValueTypes.xlConditionValueNumber, newvalue:=1)

                databar1.BarFillType = Excel.XlDataBarFillType.xlDataBarFillSolid

                FormatColor1.Color = RGB(166, 166, 166)
                FormatColor1.TintAndShade = 0

                FormatColor2.Color = 0
                FormatColor2.TintAndShade = 0
            Next i
        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Single"" subroutine, section 5." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try

            databar1 = Nothing
            FormatColor1 = Nothing
            FormatColor2 = Nothing
            ' Setup is recalculated so the new formulas and bars show current values before it is
            ' protected again. Events, alerts and redraws are restored inside this same Try.
            shtSetup.Calculate()
            shtSetup("A1").Select()

            shtSetup.Protect("PLACEHOLDER_PASSWORD", UserInterfaceOnly:=True)
            shtSetup.EnableSelection = XlEnableSelection.xlUnlockedCells

            appXL.DisplayAlerts = True
            appXL.EnableEvents = True

            'set screenupdating and disableevents back to true
            appXL.ScreenUpdating = True

            rg1 = Nothing
            shtSetup = Nothing
            wbCurrWbk = Nothing
            appXL = Nothing

        Catch errMsg As Exception
            MsgBox("There was an error caused by the ""To Single"" subroutine, section 6." + vbCrLf + _
                   "Some functionality may be compromised as a result." + vbCrLf + _
                   "Please send a screenshot of the error message below to support@sched-helpdesk.example" + vbCrLf + vbCrLf + _
                   "Error Message: " + errMsg.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub

End Class
