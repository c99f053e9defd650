''' <summary>
''' Lets the user choose comparison tests in an Excel add-in, writes the choices to the active
''' workbook and then runs the comparison there. The tests sit in nine checked lists, and each list
''' has a master checkbox that ticks or clears every item in it. The OK handler first requires both
''' data-loaded settings and at least one ticked item. It then writes every item's state as
''' True/False into column H of the "Compare" sheet, plus one summary flag per group, runs the
''' workbook macro RunCompAnalysis and updates the ribbon. The form's visibility is mirrored on the
''' ribbon toggle CompOptionsTog, and a user close only hides the form, so the ticks survive between
''' runs.
''' </summary>
Public Class CBsCompForm
    Private RunCompAnal As New RunAnalysisClass

    ''' <summary>
    ''' Keeps the ribbon toggle in step with the form whatever shows or hides it: Show/Hide here,
    ''' the Cancel button, or the close box.
    ''' </summary>
    Private Sub CBsCompForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            Globals.Ribbons.PMRibbon.CompOptionsTog.Checked = True
        Else
            Globals.Ribbons.PMRibbon.CompOptionsTog.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Only a user close (title-bar X, Alt+F4) is cancelled and turned into Hide, so the form
    ''' object and all its ticks live on for the next opening; other close reasons such as Excel
    ''' shutting down are let through. The Hide fires VisibleChanged, which clears the ribbon
    ''' toggle.
    ''' </summary>
    Private Sub CBsCompForm_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    Private Sub CompForm_Cancel_Click(sender As System.Object, e As System.EventArgs) Handles CompForm_Cancel.Click
        ' Hide would also clear the toggle through VisibleChanged; setting it first leaves the
        ' ribbon right even if the form is already hidden and no visibility change fires.
        Globals.Ribbons.PMRibbon.CompOptionsTog.Checked = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Master checkbox for the Duration list: pushes its state onto every item, so a user-set
    ''' pattern of ticks in that list is overwritten either way.
    ''' </summary>
    Private Sub CB_Duration_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Duration.CheckedChanged
        Dim cs As CheckState
        cs = CB_Duration.CheckState

        Dim newcheck As Boolean

        ' Only Checked counts as on; Indeterminate (possible if the box is three-state) clears the
        ' items like Unchecked.
        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        ' For an empty list the range is 0 To -1 and the loop does nothing. Each SetItemChecked
        ' raises the list's ItemCheck event, so the list's ItemCheck handler runs once per item.
        For i = 0 To CBs_DurationList.Items.Count - 1
            CBs_DurationList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same master-to-list cascade as the Duration box, for the Slack/Criticality list.
    ''' </summary>
    Private Sub CB_SlackCrit_CheckedChanged(sender As Object, e As EventArgs) Handles CB_SlackCrit.CheckedChanged
        Dim cs As CheckState
        cs = CB_SlackCrit.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_SlackCritList.Items.Count - 1
            CBs_SlackCritList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same cascade for the Total Tasks list, whose three items each drive a four-row block on the
    ''' sheet.
    ''' </summary>
    Private Sub CB_Tasks_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Tasks.CheckedChanged
        Dim cs As CheckState
        cs = CB_Tasks.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_TaskList.Items.Count - 1
            CBs_TaskList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same cascade for the Resource list.
    ''' </summary>
    Private Sub CB_Resource_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Resource.CheckedChanged
        Dim cs As CheckState
        cs = CB_Resource.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_ResourceList.Items.Count - 1
            CBs_ResourceList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same cascade for the Constraint list.
    ''' </summary>
    Private Sub CB_Constraints_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Constraints.CheckedChanged
        Dim cs As CheckState
        cs = CB_Constraints.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_ConstraintList.Items.Count - 1
            CBs_ConstraintList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same cascade for the Relations list.
    ''' </summary>
    Private Sub CB_Relations_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Relations.CheckedChanged
        Dim cs As CheckState
        cs = CB_Relations.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_RelationList.Items.Count - 1
            CBs_RelationList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same cascade for the Start/Finish list; ticking all of it sets both of its sheet groups
    ''' (rows 66 and 76) on the next OK.
    ''' </summary>
    Private Sub CB_StartFin_CheckedChanged(sender As Object, e As EventArgs) Handles CB_StartFin.CheckedChanged
        Dim cs As CheckState
        cs = CB_StartFin.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_StartFinList.Items.Count - 1
            CBs_StartFinList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same cascade for the Margin list.
    ''' </summary>
    Private Sub CB_Margin_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Margin.CheckedChanged
        Dim cs As CheckState
        cs = CB_Margin.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_MarginList.Items.Count - 1
            CBs_MarginList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Same cascade for the Other list.
    ''' </summary>
    Private Sub CB_Other_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Other.CheckedChanged
        Dim cs As CheckState
        cs = CB_Other.CheckState

        Dim newcheck As Boolean

        If cs = CheckState.Checked Then
            newcheck = True
        Else
            newcheck = False
        End If

        Dim i As Integer
        For i = 0 To CBs_OtherList.Items.Count - 1
            CBs_OtherList.SetItemChecked(i, newcheck)
        Next
    End Sub

    ''' <summary>
    ''' Stores a fixed string in the tooltip's Tag each time it pops up; the text the tooltip shows
    ''' is not changed by this.
    ''' </summary>
    Private Sub ToolTip1_Popup(sender As Object, e As System.Windows.Forms.PopupEventArgs) Handles ToolTip1.Popup
        ToolTip1.Tag = "Test Tooltip"
    End Sub

    ''' <summary>
    ''' Validates the selection, writes it to the Compare sheet, runs the workbook macro and
    ''' switches the ribbon to the results view. Both early exits come before any workbook access,
    ''' so a refused click leaves the sheet untouched.
    ''' </summary>
    Public Sub CompForm_OkButton_Click(sender As System.Object, e As System.EventArgs) Handles CompForm_OkButton.Click
        ' Or evaluates both settings; the run goes on only if both data sets are marked loaded.
        If My.Settings.p1DataLoaded = False Or My.Settings.p2DataLoaded = False Then
            MsgBox("Get data first")
            Exit Sub
        End If

        Dim i, tc As Integer

        tc = 0

        ' Counts ticked items across all nine lists; tc only serves the zero check below, so it
        ' does not matter which lists the ticks are in.
        For i = 0 To CBs_DurationList.Items.Count - 1
            If CBs_DurationList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_SlackCritList.Items.Count - 1
            If CBs_SlackCritList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_TaskList.Items.Count - 1
            If CBs_TaskList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_ResourceList.Items.Count - 1
            If CBs_ResourceList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_ConstraintList.Items.Count - 1
            If CBs_ConstraintList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_RelationList.Items.Count - 1
            If CBs_RelationList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_StartFinList.Items.Count - 1
            If CBs_StartFinList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_MarginList.Items.Count - 1
            If CBs_MarginList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        For i = 0 To CBs_OtherList.Items.Count - 1
            If CBs_OtherList.GetItemChecked(i) = True Then
                tc = tc + 1
            End If
        Next

        If tc < 1 Then
            MsgBox("Select at least one test to run analysis")

            Exit Sub
        End If

        ' All later writes go to the workbook active at the moment of the click, which must
        ' contain a sheet named "Compare".
        Dim XL_APP As Microsoft.Office.Interop.Excel.Application
        Dim mySheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim XL_WB As Microsoft.Office.Interop.Excel.Workbook

        XL_APP = Globals.ThisAddIn.Application
        XL_WB = XL_APP.ActiveWorkbook
        XL_WB.Activate()

        mySheet = XL_WB.Sheets("Compare")

        ' Screen redraw is off for the many single-cell writes below and is turned back on just
        ' before the macro runs.
        XL_APP.Application.ScreenUpdating = False

        Dim comp_run As Boolean = False
        Dim checker As Integer = 0

        ' Layout used by most groups: a summary row holds "any item ticked" and the items fill the
        ' rows right below it, item ind going to summary row + 1 + ind.
        Dim rowind As Integer = 5
        Dim ind As Integer
        '--------------------------------        
        'Durations
        '--------------------------------
        checker = 0
        comp_run = False
        rowind = 5

        ' Every item is written, ticked or not, so a True left on the sheet by an earlier run is
        ' reset to False when the item is cleared.
        For ind = 0 To CBs_DurationList.Items.Count - 1
            ' Durations use summary row 5 and items from row 6: item 0 goes to H6, item 3 to H9.
            Dim rownum As Integer = ind + 6

            Dim m_Check As Boolean = CBs_DurationList.GetItemChecked(ind)
            mySheet.Range("H" & rownum).Value = m_Check

            If m_Check = True Then
                checker = 1
                comp_run = True
            End If
        Next ind

        ' comp_run is True when at least one Duration item was ticked; for example, only item 2
        ' ticked gives H8 = True and H5 = True.
        mySheet.Range("H" & rowind).Value = comp_run
        '--------------------------------
        'Slack / Criticality
        '--------------------------------
        checker = 0
        comp_run = False
        ' Slack/Criticality summary is H17 and its items start at H18, so item 4 lands in H22.
        rowind = 17

        For ind = 0 To CBs_SlackCritList.Items.Count - 1
            Dim rownum As Integer = ind + 18

            Dim m_Check As Boolean = CBs_SlackCritList.GetItemChecked(ind)
            mySheet.Range("H" & rownum).Value = m_Check

            If m_Check = True Then
                checker = 1
                comp_run = True
            End If
        Next ind

        mySheet.Range("H" & rowind).Value = comp_run

        '--------------------------------
        'Total Tasks
        '--------------------------------
        Dim rowind2 As Integer
        Dim rowind3 As Integer
        Dim dur_rowind As Integer
        Dim add_rowind As Integer
        Dim del_rowind As Integer

        Dim dur_run As Boolean
        Dim add_run As Boolean
        Dim del_run As Boolean
        checker = 0
        dur_run = False
        add_run = False
        del_run = False
        ' Total Tasks uses three five-row blocks with summaries at H28, H33 and H38; item 0 fills
        ' H29:H32, item 1 H34:H37 and item 2 H39:H42.
        rowind = 28
        rowind2 = 33
        rowind3 = 38

        For ind = 0 To CBs_TaskList.Items.Count - 1
            ' dur_rowind is declared outside the loop, so an index with no branch here keeps the
            ' previous value; indices above 2 therefore stay at 39.
            If ind = 0 Then
                dur_rowind = 29

            ElseIf ind = 1 Then
                dur_rowind = 34
            ElseIf ind = 2 Then
                dur_rowind = 39
            End If

            Dim m_Check As Boolean = CBs_TaskList.GetItemChecked(ind)

            ' One tick is copied to all four rows of its block, so the macro sees the four rows
            ' switched together.
            mySheet.Range("H" & dur_rowind).Value = m_Check
            mySheet.Range("H" & (dur_rowind + 1)).Value = m_Check
            mySheet.Range("H" & (dur_rowind + 2)).Value = m_Check
            mySheet.Range("H" & (dur_rowind + 3)).Value = m_Check

            If m_Check = True Then
                ' The block start decides which summary flag is raised: 29 raises dur_run (H28),
                ' 34 raises add_run (H33) and any other value raises del_run (H38).
                If dur_rowind = 29 Then
                    dur_run = True
                ElseIf dur_rowind = 34 Then
                    add_run = True
                Else
                    del_run = True
                End If
                checker = 1
            End If
        Next ind

        ' Each block gets its own summary, so ticking only item 1 writes H28 False, H33 True and
        ' H38 False.
        mySheet.Range("H" & rowind).Value = dur_run
        mySheet.Range("H" & rowind2).Value = add_run
        mySheet.Range("H" & rowind3).Value = del_run

        '--------------------------------
        'Resources
        '--------------------------------
        checker = 0
        comp_run = False
        ' Resources summary is H43, with items from H44.
        rowind = 43

        For ind = 0 To CBs_ResourceList.Items.Count - 1
            Dim rownum As Integer = ind + 44

            Dim m_Check As Boolean = CBs_ResourceList.GetItemChecked(ind)
            mySheet.Range("H" & rownum).Value = m_Check

            If m_Check = True Then
                checker = 1
                comp_run = True
            End If
        Next ind

        mySheet.Range("H" & rowind).Value = comp_run

        '--------------------------------
        'Contraints
        '--------------------------------
        checker = 0
        comp_run = False
        ' Constraints summary is H49, with items from H50.
        rowind = 49

        For ind = 0 To CBs_ConstraintList.Items.Count - 1
            Dim rownum As Integer = ind + 50

            Dim m_Check As Boolean = CBs_ConstraintList.GetItemChecked(ind)
            mySheet.Range("H" & rownum).Value = m_Check

            If m_Check = True Then
                checker = 1
                comp_run = True
            End If
        Next ind

        mySheet.Range("H" & rowind).Value = comp_run


        '--------------------------------
        'Relationships, Preds, Succ's
        '--------------------------------
        checker = 0
        comp_run = False
        ' Relations summary is H55, with items from H56.
        rowind = 55

        For ind = 0 To CBs_RelationList.Items.Count - 1
            Dim rownum As Integer = ind + 56

            Dim m_Check As Boolean = CBs_RelationList.GetItemChecked(ind)
            mySheet.Range("H" & rownum).Value = m_Check

            If m_Check = True Then
                checker = 1
                comp_run = True
            End If
        Next ind

        mySheet.Range("H" & rowind).Value = comp_run

        '--------------------------------
        'Start / Finishes
        '--------------------------------
        dur_run = False
        checker = 0
        comp_run = False
        rowind = 66
        rowind2 = 76

        For ind = 0 To CBs_StartFinList.Items.Count - 1

            ' Rows are fixed per index rather than computed, and not in list order: item 5 writes
            ' H77 ahead of item 3 at H78. An index above 12 matches no Case, so it writes nothing
            ' and raises no flag.
            Select Case ind
                Case 0
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 67).Value = m_Check
                    If m_Check = True Then
                        comp_run = True
                    End If
                Case 1
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 68).Value = m_Check
                    If m_Check = True Then
                        comp_run = True
                    End If
                Case 2
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 69).Value = m_Check
                    If m_Check = True Then
                        comp_run = True
                    End If
                Case 3
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 78).Value = m_Check
                    If m_Check = True Then
                        dur_run = True
                    End If
                Case 4
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 79).Value = m_Check
                    If m_Check = True Then
                        dur_run = True
                    End If
                Case 5
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 77).Value = m_Check
                    If m_Check = True Then
                        dur_run = True
                    End If
                ' Item 6 drives the four rows H70:H73 of the first group.
                Case 6
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 70).Value = m_Check
                    mySheet.Range("H" & 71).Value = m_Check
                    mySheet.Range("H" & 72).Value = m_Check
                    mySheet.Range("H" & 73).Value = m_Check

                    If m_Check = True Then
                        comp_run = True
                    End If
                ' Item 7 drives the four rows H80:H83 of the second group.
                Case 7
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 80).Value = m_Check
                    mySheet.Range("H" & 81).Value = m_Check
                    mySheet.Range("H" & 82).Value = m_Check
                    mySheet.Range("H" & 83).Value = m_Check

                    If m_Check = True Then
                        dur_run = True
                    End If
                ' Items 8 and 9 each write one row in both groups (H74/H84 and H75/H85) and raise
                ' both summary flags.
                Case 8
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 74).Value = m_Check
                    mySheet.Range("H" & 84).Value = m_Check

                    If m_Check = True Then
                        comp_run = True
                        dur_run = True
                    End If

                Case 9
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 75).Value = m_Check
                    mySheet.Range("H" & 85).Value = m_Check

                    If m_Check = True Then
                        comp_run = True
                        dur_run = True
                    End If
                ' Items 10 to 12 belong only to the second group, at H86 to H88.
                Case 10
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 86).Value = m_Check

                    If m_Check = True Then
                        dur_run = True
                    End If

                Case 11
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 87).Value = m_Check

                    If m_Check = True Then
                        dur_run = True
                    End If
                Case 12
                    Dim m_Check As Boolean = CBs_StartFinList.GetItemChecked(ind)

                    mySheet.Range("H" & 88).Value = m_Check

                    If m_Check = True Then
                        dur_run = True
                    End If
            End Select
        Next ind

        ' For example, ticking only item 8 gives H74 and H84 True, and both H66 and H76 True.
        mySheet.Range("H" & rowind).Value = comp_run
        mySheet.Range("H" & rowind2).Value = dur_run

        '--------------------------------
        'Margin
        '--------------------------------
        checker = 0
        comp_run = False
        ' Margin summary is H89, with items from H90.
        rowind = 89

        For ind = 0 To CBs_MarginList.Items.Count - 1
            Dim rownum As Integer = ind + 90

            Dim m_Check As Boolean = CBs_MarginList.GetItemChecked(ind)
            mySheet.Range("H" & rownum).Value = m_Check

            If m_Check = True Then
                checker = 1
                comp_run = True
            End If
        Next ind

        mySheet.Range("H" & rowind).Value = comp_run
        '--------------------------------
        'Other
        '--------------------------------
        checker = 0
        comp_run = False
        ' Other summary is H93, with items from H94.
        rowind = 93

        For ind = 0 To CBs_OtherList.Items.Count - 1
            Dim rownum As Integer = ind + 94

            Dim m_Check As Boolean = CBs_OtherList.GetItemChecked(ind)

            ' Item 4 (row 98) also writes its tick to row 99, so one list entry drives two sheet
            ' rows.
            If ind <> 4 Then
                mySheet.Range("H" & rownum).Value = m_Check
            Else
                mySheet.Range("H" & rownum).Value = m_Check
                mySheet.Range("H" & (rownum + 1)).Value = m_Check
            End If
            If m_Check = True Then
                checker = 1
                comp_run = True
            End If
        Next ind

        mySheet.Range("H" & rowind).Value = comp_run

        ' Redraw is back on before the macro starts, so the macro runs with normal screen
        ' updating.
        Globals.ThisAddIn.Application.ScreenUpdating = True

        ' Application.Run executes the macro named RunCompAnalysis through Excel; the flags just
        ' written stay on the Compare sheet for it.
        Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("RunCompAnalysis")

        ' Drops the local references to the Excel objects once the macro call has returned.
        mySheet = Nothing
        XL_WB = Nothing
        XL_APP = Nothing


        Me.SuspendLayout()


        ' After a run the setup and diagnostics toggles are cleared, and the results toggle and
        ' Save Results become available, with the results toggle switched on.
        Globals.Ribbons.PMRibbon.SetupToggle.Checked = False
        Globals.Ribbons.PMRibbon.DiagToggle.Checked = False

        Globals.Ribbons.PMRibbon.CompResultsTog.Enabled = True
        Globals.Ribbons.PMRibbon.CompResultsTog.Checked = True
        Globals.Ribbons.PMRibbon.SaveResults.Enabled = True

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Toggles every top-level master checkbox: if any is ticked all are cleared, otherwise all are
    ''' ticked. Each change cascades to its list through that box's CheckedChanged handler.
    ''' </summary>
    Private Sub CompForm_SelectAll_Click(sender As System.Object, e As System.EventArgs) Handles CompForm_SelectAll.Click
        Me.SuspendLayout()

        Dim checknum As Integer = 0

        ' Me.Controls holds only the form's direct children, so a checkbox placed inside a panel
        ' or group box is neither counted nor changed here.
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                If chk.Checked = True Then
                    checknum += 1
                End If
            End If
        Next

        ' Setting Checked to its current value raises no CheckedChanged, so a list whose master
        ' was already clear keeps any items ticked by hand when everything is cleared.
        If checknum > 0 Then
            For Each ctrl As Control In Me.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                    chk.Checked = False
                End If
            Next
            Me.ResumeLayout()
            Exit Sub
        Else
            For Each ctrl As Control In Me.Controls
                If TypeOf ctrl Is CheckBox Then
                    Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                    chk.Checked = True
                End If
            Next
            Me.ResumeLayout()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Applies the key set of tests: all master boxes are cleared, then a fixed subset of items is
    ''' ticked, or cleared instead if too many items are still ticked.
    ''' </summary>
    Private Sub CompForm_SelectKey_Click(sender As System.Object, e As System.EventArgs) Handles CompForm_SelectKey.Click

        Me.SuspendLayout()

        Dim testvalue As Boolean = True

        Dim testcheck As Boolean

        Dim totaltests As Integer = 0

        ' Clearing a master that was ticked empties its whole list through the cascade; lists
        ' whose master was already clear keep their individual ticks for the count below.
        For Each ctrl As Control In Me.Controls
            If TypeOf ctrl Is CheckBox Then
                Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                chk.Checked = False
            End If
        Next

        Dim i As Integer
        '--------------------------------        
        'Durations
        '--------------------------------
        For i = 0 To CBs_DurationList.Items.Count - 1

            testcheck = CBs_DurationList.GetItemChecked(i)
            If testcheck = True Then
                totaltests += 1
            End If
        Next
        '--------------------------------
        'Slack / Criticality
        '--------------------------------
        For i = 0 To CBs_SlackCritList.Items.Count - 1
            testcheck = CBs_SlackCritList.GetItemChecked(i)
            If testcheck = True Then
                totaltests += 1
            End If
        Next
        '--------------------------------
        'Totals
        '--------------------------------
        For i = 0 To CBs_TaskList.Items.Count - 1
            testcheck = CBs_TaskList.GetItemChecked(i)
            If testcheck = True Then
                totaltests += 1
            End If
        Next
        '--------------------------------
        'Resources
        '--------------------------------
        testcheck = CBs_ResourceList.GetItemChecked(0)
        If testcheck = True Then
            totaltests += 1
        End If
        '--------------------------------
        'Constraints
        '--------------------------------
        testcheck = CBs_ConstraintList.GetItemChecked(2)
        If testcheck = True Then
            totaltests += 1
        End If
        '--------------------------------
        'Relations, Preds, Succs
        '--------------------------------
        For i = 0 To CBs_RelationList.Items.Count - 1
            testcheck = CBs_RelationList.GetItemChecked(i)
            If testcheck = True Then
                totaltests += 1
            End If
        Next
        '--------------------------------
        'Start / Finish
        '--------------------------------
        For i = 0 To CBs_StartFinList.Items.Count - 1

            testcheck = CBs_StartFinList.GetItemChecked(i)
            If testcheck = True Then
                totaltests += 1
            End If

        Next

        '--------------------------------
        'Margin
        '--------------------------------
        testcheck = CBs_MarginList.GetItemChecked(0)
        If testcheck = True Then
            totaltests += 1
        End If
        '--------------------------------
        'Other
        '--------------------------------
        testcheck = CBs_OtherList.GetItemChecked(0)
        If testcheck = True Then
            totaltests += 1
        End If

        ' The count works as a toggle: with more than 25 ticks the key items are cleared,
        ' otherwise they are ticked. For example, 30 leftover ticks give False and 10 give True.
        If totaltests > 25 Then
            testvalue = False
        Else
            testvalue = True
        End If

        ' The fixed indices are a precondition on list sizes: Duration needs at least 10 items,
        ' Slack/Criticality 8, Relations 7, Tasks 3, Constraints 3 and Start/Finish 2, or
        ' SetItemChecked throws ArgumentOutOfRangeException.
        CBs_DurationList.SetItemChecked(0, testvalue)
        CBs_DurationList.SetItemChecked(1, testvalue)
        CBs_DurationList.SetItemChecked(2, testvalue)
        CBs_DurationList.SetItemChecked(3, testvalue)
        CBs_DurationList.SetItemChecked(8, testvalue)
        CBs_DurationList.SetItemChecked(9, testvalue)
        '--------------------------------        
        'Slack / Criticality
        '--------------------------------
        CBs_SlackCritList.SetItemChecked(1, testvalue)
        CBs_SlackCritList.SetItemChecked(2, testvalue)
        CBs_SlackCritList.SetItemChecked(6, testvalue)
        CBs_SlackCritList.SetItemChecked(7, testvalue)
        '--------------------------------
        'Totals
        '--------------------------------
        CBs_TaskList.SetItemChecked(0, testvalue)
        CBs_TaskList.SetItemChecked(1, testvalue)
        CBs_TaskList.SetItemChecked(2, testvalue)
        '--------------------------------
        'Resources
        '--------------------------------
        CBs_ResourceList.SetItemChecked(0, testvalue)
        '--------------------------------
        'Constraints
        '--------------------------------
        CBs_ConstraintList.SetItemChecked(2, testvalue)
        '--------------------------------
        'Relationships Preds, Succs
        '--------------------------------
        CBs_RelationList.SetItemChecked(0, testvalue)
        CBs_RelationList.SetItemChecked(1, testvalue)
        CBs_RelationList.SetItemChecked(2, testvalue)
        CBs_RelationList.SetItemChecked(3, testvalue)
        CBs_RelationList.SetItemChecked(4, testvalue)
        CBs_RelationList.SetItemChecked(5, testvalue)
        CBs_RelationList.SetItemChecked(6, testvalue)
        '--------------------------------
        'Start / Finish
        '--------------------------------
        CBs_StartFinList.SetItemChecked(0, testvalue)
        CBs_StartFinList.SetItemChecked(1, testvalue)
        '--------------------------------
        'Margin
        '--------------------------------
        CBs_MarginList.SetItemChecked(0, testvalue)
        '--------------------------------
        'Other
        '--------------------------------
        CBs_OtherList.SetItemChecked(0, testvalue)

        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' ItemCheck fires before an item's tick changes. Each list's handler removes the selection
    ''' highlight from item 0 only and leaves the check state and other selections alone.
    ''' </summary>
    Private Sub CBs_ConstraintList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_ConstraintList.ItemCheck
        CBs_ConstraintList.SetSelected(0, False)
    End Sub

    Private Sub CBs_DurationList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_DurationList.ItemCheck
        CBs_DurationList.SetSelected(0, False)
    End Sub

    Private Sub CBs_MarginList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_MarginList.ItemCheck
        CBs_MarginList.SetSelected(0, False)
    End Sub

    Private Sub CBs_OtherList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_OtherList.ItemCheck
        CBs_OtherList.SetSelected(0, False)
    End Sub

    Private Sub CBs_RelationList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_RelationList.ItemCheck
        CBs_RelationList.SetSelected(0, False)
    End Sub

    Private Sub CBs_ResourceList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_ResourceList.ItemCheck
        CBs_ResourceList.SetSelected(0, False)
    End Sub

    Private Sub CBs_SlackCritList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_SlackCritList.ItemCheck
        CBs_SlackCritList.SetSelected(0, False)
    End Sub

    Private Sub CBs_StartFinList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_StartFinList.ItemCheck
        CBs_StartFinList.SetSelected(0, False)
    End Sub

    Private Sub CBs_TaskList_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles CBs_TaskList.ItemCheck
        CBs_TaskList.SetSelected(0, False)
    End Sub

    ''' <summary>
    ''' The Load event does no setup, so the first showing uses the lists and master boxes exactly
    ''' as the designer built them.
    ''' </summary>
    Private Sub CBsCompForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
