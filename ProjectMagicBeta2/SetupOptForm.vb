Public Class SetupOptForm

    '***************** optimized ****************5-20-14 *************
    '@@@@@@@@@@@@@@@  tested  1-13-15 @@@@@@@@@@@@@@@@@@``````
    '@@@@@@@@@@@@@@@@  tested   5-20-14  @@@@@@@@@@@@@@@@@@``````

    '***********08/25/15 start run analysis and runsfanalysis *********
    Dim RunAnalClass As New RunAnalysisClass


    ''' <summary>
    ''' Keeps the ribbon toggle in step with the form whichever path shows or hides it, including
    ''' the Hide calls in the Cancel button and the closing handler below.
    ''' </summary>
    Private Sub SetupOptForm_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = True Then
            Globals.Ribbons.PMRibbon.CompOptionsTog.Checked = True
        Else
            Globals.Ribbons.PMRibbon.CompOptionsTog.Checked = False
        End If
    End Sub

    Private Sub SetupOptForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a user close is turned into a hide; other close reasons, such as the system
        ' shutting down, let the form close normally.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            ' Cancel must be set, or the form would still close and be disposed after the hide,
            ' and the instance with its check states would be lost.
            e.Cancel = True
        End If
    End Sub


    Private Sub SetupForm_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupForm_Cancel.Click
        ' Hide raises VisibleChanged, which clears the same toggle, so this line and the hide
        ' agree on the result.
        Globals.Ribbons.PMRibbon.CompOptionsTog.Checked = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Acts as a toggle over the checkboxes that sit directly on the form. If at least one is
    ''' checked, all are cleared; otherwise all are checked. Checkboxes nested inside a panel or
    ''' group box are not in Me.Controls and are left alone.
    ''' </summary>
    Private Sub SetupForm_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupForm_SelectAll.Click

        Dim counter As Integer = 0

        For Each ctrlv As Windows.Forms.Control In Me.Controls
            If TypeOf ctrlv Is Windows.Forms.CheckBox Then
                Dim ctrlv_cb As Windows.Forms.CheckBox = CType(ctrlv, CheckBox)
                If ctrlv_cb.Checked = True Then
                    counter = counter + 1
                End If
            End If
        Next

        ' Example: with three checkboxes and one ticked, counter is 1, so all three are cleared;
        ' pressing again finds counter 0 and ticks all three.
        If counter > 0 Then
            For Each ctrlv As Windows.Forms.Control In Me.Controls
                If TypeOf ctrlv Is Windows.Forms.CheckBox Then
                    Dim ctrlv_cb As Windows.Forms.CheckBox = CType(ctrlv, CheckBox)
                    ' When a group checkbox is among these, changing it raises its CheckedChanged
                    ' handler below, which sets every item of the matching list to the same state.
                    ctrlv_cb.Checked = False
                End If
            Next
        Else
            For Each ctrlv As Windows.Forms.Control In Me.Controls
                If TypeOf ctrlv Is Windows.Forms.CheckBox Then
                    Dim ctrlv_cb As Windows.Forms.CheckBox = CType(ctrlv, CheckBox)
                    ctrlv_cb.Checked = True
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Loads the standard preset by clearing every checkbox and list item, then checking a fixed
    ''' set of item positions. The positions are indexes into the lists' items, so reordering or
    ''' removing items changes which tests the preset picks, and an index past the end of a list
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub SetupForm_StdSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupForm_StdSet.Click

        Dim setstd As Boolean = True
        Dim setnostd As Boolean = False
        Dim j As Int32
        ' Layout is suspended while many check states change and resumed once at the end.
        Me.SuspendLayout()

        For Each ctrlv As Windows.Forms.Control In Me.Controls
            If TypeOf ctrlv Is Windows.Forms.CheckBox Then
                Dim chkboxctrlv As Windows.Forms.CheckBox = CType(ctrlv, CheckBox)
                ' Unchecking a group checkbox clears its list through its handler, but a group
                ' checkbox that was already unchecked raises no event, so the loops below still
                ' clear every list explicitly.
                chkboxctrlv.Checked = False
            End If
        Next

        For j = 0 To (Setup_DCMAList.Items.Count) - 1
            Setup_DCMAList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_SlackList.Items.Count) - 1
            Setup_SlackList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_ConstList.Items.Count) - 1
            Setup_ConstList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_RelsList.Items.Count) - 1
            Setup_RelsList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_StartFinList.Items.Count) - 1
            Setup_StartFinList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_DurList.Items.Count) - 1
            Setup_DurList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_OthersList.Items.Count) - 1
            Setup_OthersList.SetItemChecked(j, setnostd)
        Next

        ' The preset is applied only after all clearing, because the loops above would otherwise
        ' wipe it. Each SetItemChecked call also raises that list's ItemCheck handler.
        Setup_OthersList.SetItemChecked(1, setstd)
        Setup_OthersList.SetItemChecked(2, setstd)
        Setup_OthersList.SetItemChecked(3, setstd)
        Setup_OthersList.SetItemChecked(4, setstd)
        Setup_OthersList.SetItemChecked(5, setstd)
        Setup_StartFinList.SetItemChecked(12, setstd)
        Setup_StartFinList.SetItemChecked(13, setstd)
        Setup_StartFinList.SetItemChecked(14, setstd)
        Setup_RelsList.SetItemChecked(4, setstd)
        Setup_RelsList.SetItemChecked(5, setstd)
        Setup_SlackList.SetItemChecked(1, setstd)
        Setup_DurList.SetItemChecked(4, setstd)
        Setup_ConstList.SetItemChecked(3, setstd)
        Setup_ConstList.SetItemChecked(8, setstd)
        Setup_DCMAList.SetItemChecked(6, setstd)

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Uses the same clearing sequence as the standard preset with a different fixed set of
    ''' positions. The same index rule applies, so for example the duration list must hold at least
    ''' ten items for index 9.
    ''' </summary>
    Private Sub SetupForm_Sliders_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupForm_Sliders.Click

        Dim setstd As Boolean = True
        Dim setnostd As Boolean = False
        Dim j As Int32

        Me.SuspendLayout()
        For Each ctrlv As Windows.Forms.Control In Me.Controls
            If TypeOf ctrlv Is Windows.Forms.CheckBox Then
                Dim chkboxctrlv As Windows.Forms.CheckBox = CType(ctrlv, CheckBox)
                chkboxctrlv.Checked = False
            End If
        Next

        For j = 0 To (Setup_DCMAList.Items.Count) - 1
            Setup_DCMAList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_SlackList.Items.Count) - 1
            Setup_SlackList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_ConstList.Items.Count) - 1
            Setup_ConstList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_RelsList.Items.Count) - 1
            Setup_RelsList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_StartFinList.Items.Count) - 1
            Setup_StartFinList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_DurList.Items.Count) - 1
            Setup_DurList.SetItemChecked(j, setnostd)
        Next
        For j = 0 To (Setup_OthersList.Items.Count) - 1
            Setup_OthersList.SetItemChecked(j, setnostd)
        Next


        ' These checks run after all clearing, so none of them is undone by the group checkbox
        ' handlers.
        Setup_DurList.SetItemChecked(8, setstd)
        Setup_DurList.SetItemChecked(9, setstd)
        Setup_RelsList.SetItemChecked(6, setstd)
        Setup_RelsList.SetItemChecked(7, setstd)
        Setup_SlackList.SetItemChecked(4, setstd)
        Setup_SlackList.SetItemChecked(5, setstd)
        Setup_SlackList.SetItemChecked(6, setstd)
        Setup_StartFinList.SetItemChecked(8, setstd)
        Setup_StartFinList.SetItemChecked(9, setstd)
        Setup_StartFinList.SetItemChecked(10, setstd)
        Setup_StartFinList.SetItemChecked(11, setstd)
        Setup_StartFinList.SetItemChecked(12, setstd)
        Setup_StartFinList.SetItemChecked(13, setstd)
        Setup_OthersList.SetItemChecked(6, setstd)

        Me.ResumeLayout()

    End Sub


    ''' <summary>
    ''' Runs only once My.Settings.p1DataLoaded is True. It writes every list's check states to the
    ''' Diagnostics sheet, stops if nothing is checked, then starts the analysis and updates the
    ''' ribbon.
    ''' </summary>
    Public Sub SetupForm_OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupForm_OkButton.Click

        If My.Settings.p1DataLoaded = False Then
            MsgBox("Get Data First")
            Exit Sub
        End If
        Dim setbool As Boolean
        Dim testsChecked As Integer
        Dim i As Integer
        Dim testcount As Integer

        Dim xlApp As Microsoft.Office.Interop.Excel.Application = Globals.ThisAddIn.Application

        Dim xlRange As Microsoft.Office.Interop.Excel.Range
        Dim xlSheet As Microsoft.Office.Interop.Excel.Worksheet
        Dim xlBook As Microsoft.Office.Interop.Excel.Workbook

        xlBook = xlApp.ActiveWorkbook
        xlBook.Activate()
        ' Throws if the active workbook has no sheet named "Diagnostics", before any setting below
        ' is changed.
        xlSheet = xlBook.Sheets("Diagnostics")

        ' These are turned off so the many single-cell writes below neither redraw the sheet nor
        ' trigger workbook event handlers. The no-tests exit restores all three settings.
        xlApp.ScreenUpdating = False
        xlApp.EnableEvents = False
        xlApp.DisplayAlerts = False

        'set slack tests True/False

        testsChecked = 0
        ' testcount becomes 1 as soon as any item in any list is checked and is never reset
        ' between groups, so it acts as the overall gate checked after the last group.
        testcount = 0
        testsChecked = 0
        ' Each group uses one header row, set to True if any item in the group is checked, with
        ' one row per item directly beneath it.
        Dim rowup As Integer = 22
        Dim inputrow As Integer
        Dim SetList As Boolean = False
        For i = 0 To ((Setup_SlackList.Items.Count) - 1)
            ' Example: slack item index 2 goes to row 23 + 2 = 25, cell I25, and the slack header
            ' is I22.
            inputrow = 23 + i
            setbool = Setup_SlackList.GetItemChecked(i)
            xlRange = xlSheet.Range("I" & inputrow)
            xlRange.Value = setbool
            If setbool = True Then
                testsChecked = 1
                testcount = 1
                SetList = True
            End If

        Next
        ' SetList reads False here only when no slack item is checked; a single checked item is
        ' enough to make it True.
        xlRange = xlSheet.Range("I" & rowup)
        xlRange.Value = SetList


        '**************************************  CONSTRAINT TESTS   *********************************************            
        'set constraint tests True/False

        testsChecked = 0
        ' Header and first-item rows by group are: slack 22/23, constraint 30/31, relationship
        ' 40/41, start-finish 49/50, duration 65/66, others 76/77 and DCMA 86/87.
        rowup = 30
        SetList = False
        For i = 0 To ((Setup_ConstList.Items.Count) - 1)
            inputrow = 31 + i
            setbool = Setup_ConstList.GetItemChecked(i)
            xlRange = xlSheet.Range("I" & inputrow)
            xlRange.Value = setbool
            If setbool = True Then
                testsChecked = 1
                testcount = 1
                SetList = True
            End If
        Next
        ' Each header is written after its group's items. For example, a constraint list long
        ' enough to reach row 40 would have that cell replaced by the relationship header written
        ' next.
        xlRange = xlSheet.Range("I" & rowup)
        xlRange.Value = SetList

        '***************************************  REL TESTS   ****************************************
        'set rel tests True/False

        testsChecked = 0
        rowup = 40
        SetList = False
        For i = 0 To ((Setup_RelsList.Items.Count) - 1)
            inputrow = 41 + i
            setbool = Setup_RelsList.GetItemChecked(i)
            xlRange = xlSheet.Range("I" & inputrow)
            xlRange.Value = setbool
            If setbool = True Then
                testsChecked = 1
                testcount = 1
                SetList = True
            End If
        Next
        xlRange = xlSheet.Range("I" & rowup)
        xlRange.Value = SetList
        '***************************************  STARTFIN TESTS   ****************************************
        'set startfin tests True/False

        testsChecked = 0
        rowup = 49
        SetList = False
        For i = 0 To ((Setup_StartFinList.Items.Count) - 1)
            inputrow = 50 + i
            setbool = Setup_StartFinList.GetItemChecked(i)
            xlRange = xlSheet.Range("I" & inputrow)
            xlRange.Value = setbool
            If setbool = True Then
                testsChecked = 1
                testcount = 1
                SetList = True
            End If
        Next
        xlRange = xlSheet.Range("I" & rowup)
        xlRange.Value = SetList
        '***************************************  DUR TESTS   ****************************************
        'set dur tests True/False

        testsChecked = 0
        rowup = 65
        SetList = False
        For i = 0 To ((Setup_DurList.Items.Count) - 1)
            inputrow = 66 + i
            setbool = Setup_DurList.GetItemChecked(i)
            xlRange = xlSheet.Range("I" & inputrow)
            xlRange.Value = setbool
            If setbool = True Then
                testsChecked = 1
                testcount = 1
                SetList = True
            End If
        Next
        xlRange = xlSheet.Range("I" & rowup)
        xlRange.Value = SetList
        '***************************************  OTHERS TESTS   ****************************************
        'set others tests True/False

        testsChecked = 0
        rowup = 76
        SetList = False
        For i = 0 To ((Setup_OthersList.Items.Count) - 1)
            inputrow = 77 + i
            setbool = Setup_OthersList.GetItemChecked(i)
            xlRange = xlSheet.Range("I" & inputrow)
            xlRange.Value = setbool
            If setbool = True Then
                testsChecked = 1
                testcount = 1
                SetList = True
            End If
        Next
        xlRange = xlSheet.Range("I" & rowup)
        xlRange.Value = SetList
        '***************************************  DCMA TESTS   ****************************************
        'set dcma tests True/False

        testsChecked = 0
        rowup = 86
        SetList = False
        For i = 0 To ((Setup_DCMAList.Items.Count) - 1)
            inputrow = 87 + i
            setbool = Setup_DCMAList.GetItemChecked(i)
            xlRange = xlSheet.Range("I" & inputrow)
            xlRange.Value = setbool
            If setbool = True Then
                testsChecked = 1
                testcount = 1
                SetList = True
            End If
        Next
        xlRange = xlSheet.Range("I" & rowup)
        xlRange.Value = SetList

        ' I84 and I85 receive SetList as the DCMA loop left it, so they hold the DCMA group's
        ' any-checked flag, not a flag combined across all groups.
        xlRange = xlSheet.Range("I84")
        xlRange.Value = SetList
        xlRange = xlSheet.Range("I85")
        xlRange.Value = SetList

        ' Example: with nothing checked in any of the seven lists, testcount stays 0. Every item
        ' and header cell has already been written False at this point, so the sheet shows the
        ' empty selection even though no analysis runs.
        If testcount < 1 Then
            MsgBox("Select at least one test to run analysis")
            xlApp.ScreenUpdating = True
            xlApp.EnableEvents = True
            xlApp.DisplayAlerts = True
            ' Setting these to Nothing only drops this method's references to the Excel objects.
            xlRange = Nothing
            xlSheet = Nothing
            xlBook = Nothing
            xlApp = Nothing

            Exit Sub
        End If


        ' Only ScreenUpdating is turned back on here; EnableEvents and DisplayAlerts are still
        ' False when RunSFAnalysis starts.
        Globals.ThisAddIn.Application.ScreenUpdating = True

        ' The analysis runs on the form's own RunAnalysisClass instance, after every Diagnostics
        ' flag for this run has been written.
        RunAnalClass.RunSFAnalysis()

        xlRange = Nothing
        xlSheet = Nothing
        xlBook = Nothing
        xlApp = Nothing

        Me.SuspendLayout()
        ' After a run, saving and diagnostics are enabled, the diagnostics toggle shows on, and
        ' the setup and results toggles show off. SaveResultsCheck is set to 1 and saved to user
        ' settings.
        Globals.Ribbons.PMRibbon.SaveResults.Enabled = True
        Globals.Ribbons.PMRibbon.SetupToggle.Checked = False
        Globals.Ribbons.PMRibbon.DiagToggle.Enabled = True
        Globals.Ribbons.PMRibbon.DiagToggle.Checked = True
        Globals.Ribbons.PMRibbon.CompResultsTog.Checked = False
        My.Settings.SaveResultsCheck = 1
        My.Settings.Save()
        Me.ResumeLayout()

    End Sub



    ''' <summary>
    ''' Sets every DCMA item to match the group checkbox. CBool on CheckState turns Unchecked (0)
    ''' into False, and both Checked (1) and Indeterminate (2) into True.
    ''' </summary>
    Private Sub SetupCB_DCMA_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SetupCB_DCMA.CheckedChanged
        Dim set_count As Int32
        Dim new_bool As Boolean
        new_bool = CBool(SetupCB_DCMA.CheckState)
        For set_count = 0 To (Setup_DCMAList.Items.Count) - 1
            Setup_DCMAList.SetItemChecked(set_count, new_bool)
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the slack list: every item takes the group checkbox's state,
    ''' and each change raises the list's ItemCheck handler.
    ''' </summary>
    Private Sub SetupCB_Slack_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupCB_Slack.CheckedChanged
        Dim set_count As Int32
        Dim new_bool As Boolean
        new_bool = CBool(SetupCB_Slack.CheckState)
        For set_count = 0 To (Setup_SlackList.Items.Count) - 1
            Setup_SlackList.SetItemChecked(set_count, new_bool)
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the constraint list, so toggling this checkbox overrides any
    ''' individual item choices.
    ''' </summary>
    Private Sub SetupCB_Constraints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupCB_Constraints.CheckedChanged
        Dim set_count As Int32
        Dim new_bool As Boolean
        new_bool = CBool(SetupCB_Constraints.CheckState)
        For set_count = 0 To (Setup_ConstList.Items.Count) - 1
            Setup_ConstList.SetItemChecked(set_count, new_bool)
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the relationship list.
    ''' </summary>
    Private Sub SetupCB_Rels_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupCB_Rels.CheckedChanged
        Dim set_count As Int32
        Dim new_bool As Boolean
        new_bool = CBool(SetupCB_Rels.CheckState)
        For set_count = 0 To (Setup_RelsList.Items.Count) - 1
            Setup_RelsList.SetItemChecked(set_count, new_bool)
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the start-finish list.
    ''' </summary>
    Private Sub SetupCB_StartFin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupCB_StartFin.CheckedChanged
        Dim set_count As Int32
        Dim new_bool As Boolean
        new_bool = CBool(SetupCB_StartFin.CheckState)
        For set_count = 0 To (Setup_StartFinList.Items.Count) - 1
            Setup_StartFinList.SetItemChecked(set_count, new_bool)
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the duration list.
    ''' </summary>
    Private Sub SetupCB_Duration_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupCB_Duration.CheckedChanged
        Dim set_count As Int32
        Dim new_bool As Boolean
        new_bool = CBool(SetupCB_Duration.CheckState)
        For set_count = 0 To (Setup_DurList.Items.Count) - 1
            Setup_DurList.SetItemChecked(set_count, new_bool)
        Next
    End Sub

    ''' <summary>
    ''' Follows the same pattern for the others list.
    ''' </summary>
    Private Sub SetupCB_Others_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetupCB_Others.CheckedChanged
        Dim set_count As Int32
        Dim new_bool As Boolean
        new_bool = CBool(SetupCB_Others.CheckState)
        For set_count = 0 To (Setup_OthersList.Items.Count) - 1
            Setup_OthersList.SetItemChecked(set_count, new_bool)
        Next
    End Sub


    ''' <summary>
    ''' ItemCheck fires before an item's state changes, both for user clicks and for SetItemChecked
    ''' calls, and each time it deselects item 0. On an empty list, SetSelected(0, False) throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub Setup_SlackList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Setup_SlackList.ItemCheck
        Setup_SlackList.SetSelected(0, False)
    End Sub

    ''' <summary>
    ''' Same deselection as the slack list, applied to the constraint list.
    ''' </summary>
    Private Sub Setup_ConstList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Setup_ConstList.ItemCheck
        Setup_ConstList.SetSelected(0, False)
    End Sub

    ''' <summary>
    ''' Same deselection, applied to the DCMA list; it also runs for every item set by the DCMA
    ''' group checkbox.
    ''' </summary>
    Private Sub Setup_DCMAList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Setup_DCMAList.ItemCheck
        Setup_DCMAList.SetSelected(0, False)
    End Sub

    ''' <summary>
    ''' Same deselection, applied to the duration list.
    ''' </summary>
    Private Sub Setup_DurList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Setup_DurList.ItemCheck
        Setup_DurList.SetSelected(0, False)
    End Sub

    ''' <summary>
    ''' Same deselection, applied to the others list.
    ''' </summary>
    Private Sub Setup_OthersList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Setup_OthersList.ItemCheck
        Setup_OthersList.SetSelected(0, False)
    End Sub

    ''' <summary>
    ''' Same deselection, applied to the relationship list.
    ''' </summary>
    Private Sub Setup_RelsList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Setup_RelsList.ItemCheck
        Setup_RelsList.SetSelected(0, False)
    End Sub

    ''' <summary>
    ''' Same deselection, applied to the start-finish list; it also runs during both preset buttons'
    ''' clearing loops.
    ''' </summary>
    Private Sub Setup_StartFinList_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles Setup_StartFinList.ItemCheck
        Setup_StartFinList.SetSelected(0, False)
    End Sub
End Class
