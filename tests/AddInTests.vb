Imports Project_Magic_Beta_2
Imports AddInSettings = Project_Magic_Beta_2.My.MySettingsProperty

''' <summary>The add-in's remaining ribbon jobs and the classes nothing on the ribbon calls.</summary>
Public Class AddInTests

    ''' <summary>
    ''' Returns the visible window of that type name, or Nothing when none is visible;
    ''' SingleOrDefault throws if two are visible.
    ''' </summary>
    Shared Function ExcelWindow() As Form
        Return Application.OpenForms.Cast(Of Form)().SingleOrDefault(Function(f) f.GetType().Name = "ExcelWindow" AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Dialogs.Answer queues replies for the next message boxes, so each answer is set before the
    ''' click that raises its box; "Yes" confirms the exit. The formula bar is turned on first so
    ''' the final check shows it is restored. StartMsgCB is clicked so a tip form is open to be
    ''' closed.
    ''' </summary>
    Public Sub ClosePMConfirmedClosesTheWorkbookAndDisablesTheRibbon()
        Dim app = StartExcel()
        Dim wb = app.ActiveWorkbook
        app.DisplayFormulaBar = True
        app.Visible = True
        Ribbon().StartMsgCB.PerformClick()
        Dialogs.Answer("Yes")
        ' The close is clicked through the window's own button, not through the ribbon object.
        Dialogs.AllControls(ExcelWindow()).OfType(Of Button)().Single(Function(b) b.Name = "PMOpenButton").PerformClick()
        Check.IsTrue(Dialogs.Shown(0).Contains("Are you sure you want to exit PM?"), "confirmation")
        Check.IsTrue(ExcelWindow() IsNot Nothing, "Excel's window stays")
        Check.IsTrue(Not Ribbon().oStartTipSingleForm.Visible, "the add-in's own forms closed")
        Check.Equal(True, wb.Sheets("Controls").Range("CloseFlag").Value, "CloseFlag")
        Check.Equal(0, app.Workbooks.Count, "workbook closed")
        Check.IsTrue(app.DisplayFormulaBar, "user's formula bar restored")
        Check.IsTrue(Not Ribbon().SelectProj1Button.Enabled AndAlso Not Ribbon().CompareToggle.Enabled, "controls disabled")
    End Sub

    ''' <summary>
    ''' SaveResultsCheck = 1 marks results as unsaved, so the close asks about them instead.
    ''' Answering "No" must abandon the close completely, leaving the forms, the workbook and the
    ''' ribbon as they were.
    ''' </summary>
    Public Sub ClosePMWithUnsavedResultsAnsweredNoLeavesAllAsItWas()
        Dim app = StartExcel()
        app.Visible = True
        AddInSettings.Settings.SaveResultsCheck = 1
        ' Opens the comparison options form, so there is an add-in form whose staying open can be
        ' checked.
        Ribbon().CompOptionsTog.PerformClick()
        Dialogs.Answer("No")
        Ribbon().PMOpenButton.PerformClick()
        Check.IsTrue(Ribbon().oSingleCBForm.Visible, "the add-in's forms stay open")
        Check.IsTrue(Dialogs.Shown(0).Contains("Result not saved"), "confirmation for unsaved results")
        Check.IsTrue(ExcelWindow() IsNot Nothing, "Excel's window stays")
        Check.Equal(1, app.Workbooks.Count, "workbook still open")
        Check.IsTrue(Ribbon().SelectProj1Button.Enabled, "controls still enabled")
    End Sub

    ''' <summary>
    ''' app.MacrosRun records each workbook macro the add-in runs, in order: one Setup_Restore macro
    ''' per slider button, then CopyResults for Save Results. Diagnostics is ticked first to show
    ''' that a slider button returns the ribbon to Setup. Saving sets SaveResultsCheck back to 0.
    ''' </summary>
    Public Sub SaveResultsAndSlidersCallTheWorkbooksMacros()
        Dim app = StartExcel()
        Ribbon().DiagToggle.PerformClick()
        Ribbon().SliderMins.PerformClick()
        Check.IsTrue(Ribbon().SetupToggle.Checked AndAlso Not Ribbon().DiagToggle.Checked, "back to the Setup toggle")
        Ribbon().SliderDefaultsButton.PerformClick()
        Ribbon().SliderMaxes.PerformClick()
        AddInSettings.Settings.SaveResultsCheck = 1
        Ribbon().SaveResults.PerformClick()
        Check.Equal("Setup_RestoreMins|Setup_RestoreDefaults|Setup_RestoreMax|CopyResults", String.Join("|", app.MacrosRun), "macros")
        Check.Equal(0, AddInSettings.Settings.SaveResultsCheck, "results saved")
    End Sub

    ''' <summary>
    ''' Two "OK" answers are queued, one for each button. The check accepts either the page
    ''' navigation or the message the code shows instead, as long as every shown text contains
    ''' "navigat".
    ''' </summary>
    Public Sub HelpAndPurchasePagesOpenOrShowTheCodesMessage()
        Dim app = StartExcel()
        Dialogs.Answer("OK", "OK")
        Ribbon().PMHelp.PerformClick()
        Ribbon().PurchasePM.PerformClick()
        Check.IsTrue(Dialogs.Shown.All(Function(s) s.Contains("navigat")), "the pages, or the code's messages")
    End Sub

    ''' <summary>
    ''' Dialogs.Handle fills the extension form's only text box and presses OK.
    ''' TurboActivate.ExtendTrial then throws with the code in its message, so the second shown
    ''' dialog, at index 1, carries "WXYZ-0000". The trial group and day count must stay unchanged.
    ''' </summary>
    Public Sub ExtendTrialInTheAddInIsRefused()
        Dim app = StartExcel()
        Dialogs.Handle(Sub(f)
                           Dialogs.AllControls(f).OfType(Of TextBox)().Single().Text = "WXYZ-0000"
                           Dialogs.Click(f, "OK")
                       End Sub)
        Dialogs.Answer("OK")
        Ribbon().ExtendTrialButton.PerformClick()
        Check.IsTrue(Dialogs.Shown(1).Contains("WXYZ-0000"), "refusal shown")
        Check.IsTrue(Ribbon().TrialTextGroup.Visible, "trial group still shown")
        Check.Equal("Trial Ends in 0 days", Ribbon().TimeLeftText.Label, "days left unchanged")
    End Sub

    ''' <summary>
    ''' Unticking first and then clicking ticks the box, which shows the tip form for the current
    ''' mode. Switching mode swaps the two forms. The second click hides the tips and stores False
    ''' in StartupTipsCB.
    ''' </summary>
    Public Sub StartupTipsShowForTheCurrentModeAndHide()
        Dim app = StartExcel()
        Ribbon().StartMsgCB.Checked = False
        Ribbon().StartMsgCB.PerformClick()
        Check.IsTrue(Ribbon().oStartTipSingleForm.Visible AndAlso Not Ribbon().oStartTipCompareForm.Visible, "single-mode tips shown")
        Ribbon().CompareToggle.PerformClick()
        Check.IsTrue(Ribbon().oStartTipCompareForm.Visible AndAlso Not Ribbon().oStartTipSingleForm.Visible, "mode switch swaps the tips")
        Ribbon().StartMsgCB.PerformClick()
        Check.IsTrue(Not Ribbon().oStartTipCompareForm.Visible, "unticking hides them")
        Check.Equal(False, AddInSettings.Settings.StartupTipsCB, "setting")
    End Sub

    ''' <summary>
    ''' The setting is changed after StartExcel, so InitializePM is called again to run Load with
    ''' tips on.
    ''' </summary>
    Public Sub LoadWithStartupTipsOnShowsThem()
        StartExcel()
        AddInSettings.Settings.StartupTipsCB = True
        Ribbon().InitializePM()
        Check.IsTrue(Ribbon().oStartTipSingleForm.Visible, "tips shown at Load")
    End Sub

    ''' <summary>
    ''' Uses PMRegForm on its own, without Excel. DoEvents lets the shown form finish activating
    ''' before a button is pressed. Activate only hides the form, so it can be shown again. Exit
    ''' disposes the form and clears Reg_Email.
    ''' </summary>
    Public Sub RegFormExitClearsTheRegistrationAndActivateRecordsIt()
        AddInSettings.Settings.Reg_Email = "someone@example.org"
        Dim form As New PMRegForm
        form.Show()
        form.Activate()
        Application.DoEvents()
        form.ActivateButton.PerformClick()
        Check.IsTrue(Not form.Visible AndAlso AddInSettings.Settings.RegFormWorked, "Activate hides the form and records it")
        form.Show()
        form.Activate()
        Application.DoEvents()
        form.RegExitButton.PerformClick()
        Check.IsTrue(form.IsDisposed, "Exit closes the form")
        Check.IsTrue(String.IsNullOrEmpty(AddInSettings.Settings.Reg_Email), "registration cleared")
    End Sub

    ''' <summary>
    ''' The queued "No" must come back as DialogResult.No, so the helper returns the button chosen.
    ''' </summary>
    Public Sub TopMostMessageBoxReturnsTheButtonChosen()
        Dialogs.Answer("No")
        Check.Equal(DialogResult.No, clsTopMostMessageBox.Show("PM", "Continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question), "answer")
        Check.IsTrue(Dialogs.Shown(0).Contains("Continue?"), "message shown")
    End Sub

    ''' <summary>
    ''' SetCompLinks must add exactly one shape on Compare, with its top level with B9 and its
    ''' OnAction set to the named macro.
    ''' </summary>
    Public Sub SetCompLinksPutsTheLinkPictureOnCompare()
        Dim app = StartExcel()
        Dim links As New SetLinksClass
        links.SetCompLinks()
        Dim compare = app.ActiveWorkbook.Sheets("Compare")
        Check.Equal(1, compare.Shapes.Count, "one picture")
        Check.Equal(compare.Range("B9").Top, CDbl(compare.Shapes.Item(1).Top), "at B9")
        Check.Equal("CompLnkClass.Comp_DurMore100d()", compare.Shapes.Item(1).OnAction, "with its action")
    End Sub
End Class
