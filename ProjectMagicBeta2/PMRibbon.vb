Imports System.IO
Imports System.Net
Imports System.Net.Mail
Imports System.Reflection
Imports System.Windows.Forms
Imports Microsoft.Office.Tools.Ribbon
Imports TurboActivateDotNet
Imports Excel = Microsoft.Office.Interop.Excel

Public Class PMRibbon

    ''' <summary>
    ''' The five form instances are created once with the ribbon and reused through Show and Hide.
    ''' SelectProjButton_Click is the only place that replaces one: it builds a new file-picker form
    ''' when the old one has been disposed.
    ''' </summary>
    Public oStartTipCompareForm As New StartupForm_Compare
    Public oStartTipSingleForm As New StartupForm
    Public oSingleCBForm As New SetupOptForm
    Public oCompareCBForm As New CBsCompForm
    Public oSelectFilesForm As New PickFilesForm
    ''' <summary>
    ''' Helper objects live as long as the ribbon. GetDataButton_Click loads data through
    ''' mppModClass in Single mode and getCompClass in Compare mode. The Externals and Risk+
    ''' handlers re-run analysis through RunAnalClass. modeClass does the clearing, comment
    ''' insertion and mode switching.
    ''' </summary>
    Dim mppModClass As New mppMods
    Dim getCompClass As New GetCompDataClass
    Dim RunAnalClass As New RunAnalysisClass
    Dim modeClass As New ModeSwitchClass
    Dim shpLnkClass As New SetLinksClass
    ''' <summary>
    ''' Set by InitializePM from the IsGenuine result and set again by CheckIfActivated after the
    ''' activation program exits. It starts False, so a failed check on first load leads to the
    ''' trial branch.
    ''' </summary>
    Dim isActivated As Boolean
    ''' <summary>
    ''' Kept as a field so InitializePM can test for InternetError after the Try block that filled
    ''' it.
    ''' </summary>
    Dim gr As IsGenuineResult
    ''' <summary>
    ''' Captured on the ribbon's thread in ExtendTrialButton_Click before the activation process
    ''' starts. p_Exited posts its follow-up check through this context.
    ''' </summary>
    Dim uiContext As System.Threading.SynchronizationContext

    ''' <summary>
    ''' Sends one fixed plain-text notice over SMTP on port 587 with SSL, logging in as the sending
    ''' account. Any failure, such as a wrong password, no network or a refused login, is swallowed
    ''' by the empty Catch, so the caller never learns whether the mail went out.
    ''' </summary>
    Public Sub TryEmail()
        Try
            'establish emailclient as an smtp client
            Dim client As New System.Net.Mail.SmtpClient
            'create a mail message
            Dim mail As New System.Net.Mail.MailMessage

            'set user id and login password (from the environment) for email acct we will send from
            client.UseDefaultCredentials = False
            ' The password is read from the PM_SMTP_PASSWORD environment variable at the moment of
            ' sending, not from a stored setting.
            client.Credentials = New System.Net.NetworkCredential("activation@fabrikam.example", Environ("PM_SMTP_PASSWORD"))
            client.Port = 587
            client.EnableSsl = True
            client.Host = "smtp.gmail.com"

            mail = New MailMessage()
            mail.From = New MailAddress("activation@fabrikam.example")
            'set where the email is going
            mail.To.Add("owner@fabrikam.example")

            'message subject
            mail.Subject = "PM Customer First Time Use"
            'message is html content or text content (or plain)
            mail.IsBodyHtml = False
            'the message itself
            mail.Body = "User loaded Excel file first time successfully."
            ' Send is synchronous. The calling thread waits until the server accepts the message
            ' or an exception ends up in the empty Catch.
            client.Send(mail)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Load handler for the ribbon. It runs InitializePM through Globals.Ribbons.PMRibbon and
    ''' catches anything that escapes. That includes errors outside InitializePM's own Try blocks,
    ''' such as a missing worksheet or a failed file move. These are shown as a foreground message
    ''' box instead of aborting the ribbon load.
    ''' </summary>
    Private Sub PMRibbon_Load(ByVal sender As System.Object, ByVal e As RibbonUIEventArgs) Handles MyBase.Load

        Try
            Globals.Ribbons.PMRibbon.InitializePM()
        Catch ex As Exception
            MsgBox("There was an error caused during Ribbon Load, while calling the ""Initialize PM"" subroutine." & vbCrLf & _
            "Some functionality may be compromised as a result." & vbCrLf & _
            "Please send a screenshot of the error message below to support@fabrikam.example" & vbCrLf & vbCrLf & _
            "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub

    ''' <summary>
    ''' Runs once at load in this order, and the order matters. It puts the activation files next to
    ''' the add-in assembly, checks the licence and shows the trial state. It captures the user's
    ''' Excel settings before changing them, then resets per-session flags. Next it protects the
    ''' active workbook and rebuilds three validation dropdowns. Finally it syncs the ribbon toggles
    ''' from saved settings and shows the startup tips. The active workbook must contain the Setup,
    ''' proj1_data, Diagnostics and Controls sheets, plus the others ProtectAllWS names.
    ''' </summary>
    Public Sub InitializePM()
        ' Takes the directory of the running assembly and passes it through Uri.LocalPath to get a
        ' plain file-system path. The three activation files are expected in that folder.
        Dim strStartupPath As String = New System.Uri(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)).LocalPath
        Dim TA_Path As String = strStartupPath & "\TurboActivate.exe"
        Dim TA_Path_dll As String = strStartupPath & "\TurboActivate.dll"
        Dim TA_Path_dat As String = strStartupPath & "\TurboActivate.dat"
        ' GetTempPath returns a path that already ends in a separator, so the file names are
        ' appended without adding a backslash.
        Dim sublocation As String = Path.GetTempPath()
        Dim TA_TempPath As String = sublocation & "TurboActivate.exe"
        Dim TA_TempPath_dll As String = sublocation & "TurboActivate.dll"
        Dim TA_TempPath_dat As String = sublocation & "TurboActivate.dat"

        ' Each activation file that is missing from the assembly folder is written from embedded
        ' resources to the temp folder and then moved into place. Files already present are left
        ' untouched. WriteAllBytes with append False overwrites any leftover temp copy. File.Move
        ' throws if the target appears in the meantime, and that error reaches PMRibbon_Load's
        ' handler.
        If Not File.Exists(TA_Path) Then
            My.Computer.FileSystem.WriteAllBytes(TA_TempPath, My.Resources.TurboActivate_exe, False)
            File.Move(TA_TempPath, TA_Path)
        End If
        If Not File.Exists(TA_Path_dll) Then
            My.Computer.FileSystem.WriteAllBytes(TA_TempPath_dll, My.Resources.TurboActivate_dll, False)
            File.Move(TA_TempPath_dll, TA_Path_dll)
        End If
        If Not File.Exists(TA_Path_dat) Then
            My.Computer.FileSystem.WriteAllBytes(TA_TempPath_dat, My.Resources.TurboActivate_dat, False)
            File.Move(TA_TempPath_dat, TA_Path_dat)
        End If
        ' The version GUID has to be set before any other TurboActivate call below, including
        ' IsGenuine and TrialDaysRemaining.
        TurboActivate.VersionGUID = "<TURBOACTIVATE_VERSION_GUID>"
        Try
            gr = TurboActivate.IsGenuine(30, 14, True, False)           ' <- grace period = 30 days, refresh interval = 14 days
            ' Three results count as activated: Genuine, GenuineFeaturesChanged and InternetError.
            ' Any other result takes the trial branch. An exception from IsGenuine leaves
            ' isActivated at its previous value.
            isActivated = gr = IsGenuineResult.Genuine OrElse gr = IsGenuineResult.GenuineFeaturesChanged OrElse gr = IsGenuineResult.InternetError
        Catch ex As Exception
            MsgBox("There was an error caused by the ""Initialize PM"" routine, while checking Activation Status." & vbCrLf & _
                        "Some functionality may be compromised as a result." & vbCrLf & _
                        "Please send a screenshot of the error message below to support@fabrikam.example" & vbCrLf & vbCrLf & _
                        "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        If isActivated Then
            My.Settings.ActivateOK = True
            TrialTextGroup.Visible = False
            ' With InternetError the user is treated as activated and the trial group stays
            ' hidden, but a connectivity reminder is still shown.
            If gr = IsGenuineResult.InternetError Then
                MsgBox("Please check that this computer is connected to the internet")
            End If
        Else                                                                        ''If trial period is active            

            TrialTextGroup.Visible = True
            ' Not inside a Try, so an exception here goes up to PMRibbon_Load's message box. The
            ' settings saved below are then skipped.
            My.Settings.lngTimeLeft = TurboActivate.TrialDaysRemaining()
            ' For example, 12 remaining days gives "Trial Ends in 12 days". The same text is
            ' stored in the setting and shown on the ribbon label.
            My.Settings.TimeLeftStr = "Trial Ends in " & My.Settings.lngTimeLeft & " days"
            TimeLeftText.Label = My.Settings.TimeLeftStr
            TimeLeftText.Enabled = True

            ' Below 3 days (2, 1 or 0) the button offers a trial extension; otherwise it offers
            ' activation. ExtendTrialButton_Click picks its branch by comparing this exact label
            ' text, so both strings must stay in step with that method.
            If My.Settings.lngTimeLeft < 3 Then
                ExtendTrialButton.Enabled = True
                ExtendTrialButton.Label = "Extend Trial"
            Else
                ExtendTrialButton.Enabled = True
                ExtendTrialButton.Label = "Activate PM"
            End If

        End If

        ' Saves the activation and trial values before the next sections, which can fail on their
        ' own without losing them.
        My.Settings.Save()

        Try
            ' Must run before the ScreenUpdating, EnableEvents and formula-bar changes below. It
            ' records the user's original values, which ReturnUserSettings restores when PM
            ' closes. Called any later, it would record the add-in's own temporary values.
            GetUserSettings()
        Catch ex As Exception
            MsgBox("There was an error caused by the ""Initialize PM"" routine, while reading Excel settings." & vbCrLf & _
            "Some functionality may be compromised as a result." & vbCrLf & _
            "Please send a screenshot of the error message below to support@fabrikam.example" & vbCrLf & vbCrLf & _
            "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        Try
            My.Settings.blnEnabled = True
            ' On a run where TimesRun equals 1, the remembered project file is cleared. TimesRun
            ' itself is only read here.
            If My.Settings.TimesRun = 1 Then
                My.Settings.LastProjFile = Nothing
            End If
            ' 0 means no unsaved analysis results. RunAnalysisButton_Click sets it to 1, and
            ' PMOpenButton_Click reads it to choose its warning.
            My.Settings.SaveResultsCheck = 0
            My.Settings.Save()
        Catch ex As Exception
            MsgBox("There was an error caused by the ""Initialize PM"" routine, section 2." & vbCrLf & _
            "Some functionality may be compromised as a result." & vbCrLf & _
            "Please send a screenshot of the error message below to support@fabrikam.example" & vbCrLf & vbCrLf & _
            "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try


        '///Set Toggle Buttons///
        Dim oApp As Excel.Application = Globals.ThisAddIn.Application
        Dim oRange As Excel.Range
        Dim oWB As Excel.Workbook
        Dim oWS_P1Data As Excel.Worksheet
        Dim oWS_Setup As Excel.Worksheet
        Dim oWS_Diag As Excel.Worksheet
        Dim oWS_Controls As Excel.Worksheet
        Dim currAnalMode As String

        ' Each application flag is turned off only if it is currently on. Events and screen
        ' updating are turned back on near the end of this method. The formula bar stays hidden
        ' until ReturnUserSettings restores the captured value.
        If oApp.ScreenUpdating Then
            oApp.ScreenUpdating = False
        End If
        If oApp.EnableEvents Then
            oApp.EnableEvents = False
        End If
        If oApp.DisplayFormulaBar Then
            oApp.DisplayFormulaBar = False
        End If

        ' All later sheet lookups use the active workbook. If a named sheet is missing, Sheets
        ' throws, and because this part has no Try the error goes to PMRibbon_Load.
        oWB = oApp.ActiveWorkbook
        oWS_Setup = oWB.Sheets("Setup")
        oWS_P1Data = oWB.Sheets("proj1_data")
        oWS_Diag = oWB.Sheets("Diagnostics")
        oWS_Controls = oWB.Sheets("Controls")


        ' Application.Version is text that Visual Basic converts for the numeric comparison. For
        ' example, "15.0" becomes 15, which is greater than 14 and takes the first branch, while
        ' "14.0" takes the second. The stored ExcelVerMore10 flag later decides whether the mode
        ' toggles switch modes in .NET code or through workbook macros.
        If oApp.Version > 14 Then       ''For MS Excel 2010+, set caption/name for Wb
            My.Settings.ExcelVerMore10 = True
            oWB.Windows(1).Caption = "PROJECT MAGIC"
            oApp.Caption = "BETA"
        Else
            My.Settings.ExcelVerMore10 = False
            oWB.Windows(1).Caption = "Project Magic"
            oApp.Caption = "Beta"
        End If

        ' Every sheet is protected with UserInterfaceOnly first, so code can still write to them.
        ' The block below then briefly lifts Setup and workbook protection to edit validation.
        ProtectAllWS(oWB)

        Try
            ' Workbook structure and Setup sheet protection are lifted only for the validation
            ' edits and restored at the end of this Try. If a step in between throws, the Catch
            ' shows the message and the protections stay lifted.
            oWB.Unprotect("011235813$")
            oWS_Setup.Unprotect("0112358$")

            ' U11 gets a 31-item dropdown: WBS plus Text 1 to Text 30. The cell is cleared first
            ' and then set to the first item.
            oRange = oWS_Setup.Range("U11")
            oRange.ClearContents()
            With oRange.Validation
                ' Existing validation is deleted before Add because Excel raises an error when Add
                ' is called on a cell that already has validation.
                .Delete()
                .Add(Type:=Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, _
                        AlertStyle:=Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, _
                        Formula1:="WBS, Text 1, Text 2, Text 3, Text 4, Text 5, Text 6, Text 7, Text 8, Text 9, Text 10, Text 11, Text 12, Text 13, Text 14, Text 15, Text 16, Text 17, Text 18, Text 19, Text 20, Text 21, Text 22, Text 23, Text 24, Text 25, Text 26, Text 27, Text 28, Text 29, Text 30")
            End With
            ' The default is written after the list exists, so it is one of the listed items.
            oRange.Value2 = "WBS"

            ' U12 gets a 21-item list: "Choose One" plus Flag 1 to Flag 20. It is reset to "Choose
            ' One" on every load.
            oRange = oWS_Setup.Range("U12")
            oRange.ClearContents()
            With oRange.Validation
                .Delete()
                .Add(Type:=Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, _
                        AlertStyle:=Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, _
                        Formula1:="Choose One, Flag 1, Flag 2, Flag 3, Flag 4, Flag 5, Flag 6, Flag 7, Flag 8, Flag 9, Flag 10, Flag 11, Flag 12, Flag 13, Flag 14, Flag 15, Flag 16, Flag 17, Flag 18, Flag 19, Flag 20")
            End With
            oRange.Value2 = "Choose One"

            ' U13 gets the same Text 1 to Text 30 choices as U11 but starts at "Unique ID", giving
            ' 31 items.
            oRange = oWS_Setup.Range("U13")
            oRange.ClearContents()
            With oRange.Validation
                .Delete()
                .Add(Type:=Microsoft.Office.Interop.Excel.XlDVType.xlValidateList, _
                        AlertStyle:=Microsoft.Office.Interop.Excel.XlDVAlertStyle.xlValidAlertStop, _
                        Formula1:="Unique ID, Text 1, Text 2, Text 3, Text 4, Text 5, Text 6, Text 7, Text 8, Text 9, Text 10, Text 11, Text 12, Text 13, Text 14, Text 15, Text 16, Text 17, Text 18, Text 19, Text 20, Text 21, Text 22, Text 23, Text 24, Text 25, Text 26, Text 27, Text 28, Text 29, Text 30")
            End With
            oRange.Value2 = "Unique ID"

            oWS_Setup.Range("A1").Select()
            ' UserInterfaceOnly protection is not kept when the workbook is reopened. That is why
            ' ProtectAllWS and several handlers below call Protect again before writing to cells.
            oWS_Setup.Protect(Password:="0112358$", UserInterfaceOnly:=True)
            oWS_Setup.EnableSelection = Microsoft.Office.Interop.Excel.XlEnableSelection.xlUnlockedCells
            ' Locks sheet structure (adding, deleting and renaming sheets) but not window
            ' arrangement.
            oWB.Protect(Password:="011235813$", Structure:=True, Windows:=False)
        Catch ex As Exception
            MsgBox("There was an error caused by the ""Initialize PM"" routine, while adding Data Validation." & vbCrLf & _
            "Some functionality may be compromised as a result." & vbCrLf & _
            "Please send a screenshot of the error message below to support@fabrikam.example" & vbCrLf & vbCrLf & _
            "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try

        CompareToggle.Enabled = True
        AnalyzeToggle.Enabled = True

        ' The mode comes from the Setup_AnalMode named cell, not from the saved setting. Any value
        ' other than "Single" puts the ribbon into Compare mode.
        currAnalMode = oWS_Setup.Range("Setup_AnalMode").Value2
        If currAnalMode = "Single" Then
            My.Settings.AnalysisMode = "Single"
            CompareToggle.Checked = False
            AnalyzeToggle.Checked = True
        Else
            My.Settings.AnalysisMode = "Compare"
            CompareToggle.Checked = True
            AnalyzeToggle.Checked = False
        End If
        SelectProj1Button.Enabled = True

        SliderMins.Enabled = True
        SliderDefaultsButton.Enabled = True
        SliderMaxes.Enabled = True
        AlertCheckBox.Enabled = True
        CommentsToggle.Enabled = True
        ' The comments toggle is forced on at every load. Its click handler does not run, so no
        ' comments are inserted or removed here.
        CommentsToggle.Checked = True

        ExternalsTog.Enabled = True
        RiskPlusTog.Enabled = True
        DLTimeToggle.Enabled = True
        StartMsgCB.Enabled = True
        SetupToggle.Enabled = True

        ' Writes the saved option codes into named cells on Controls, so the workbook shows the
        ' same options as the ribbon.
        oWS_Controls.Range("Controls_RiskPlusCheck").Value = My.Settings.RiskPlusCheck
        oWS_Controls.Range("Controls_IgnoreExtTest").Value = My.Settings.ExternalsCheck
        oWS_Controls.Range("Controls_Runtime").Value = My.Settings.RunTimeCheck
        oWS_Controls.Range("Controls_ShowWarnings").Value = My.Settings.Alerts

        If My.Settings.Alerts Then
            AlertCheckBox.Checked = True
        Else
            AlertCheckBox.Checked = False
        End If

        oApp.EnableEvents = False       ''Disable Events at this point so toggles don't run code twice

        oRange = oWS_Setup.Range("U16")
        ' Risk+ uses 1 for on and anything else for off; RiskPlusTog_Click writes 1 or 2. U16
        ' holds the Yes or No text shown on Setup.
        If My.Settings.RiskPlusCheck = 1 Then
            oRange.Value2 = "Yes"
            RiskPlusTog.Checked = True
            RiskPlusTog.Label = "Risk+ Check On"
        Else
            oRange.Value2 = "No"
            RiskPlusTog.Checked = False
            RiskPlusTog.Label = "Risk+ Check Off"
        End If

        oRange = oWS_Setup.Range("U17")
        ' Externals uses the opposite encoding: 2 for on and anything else for off.
        ' ExternalsTog_Click writes 2 or 1. U17 holds the matching Yes or No.
        If My.Settings.ExternalsCheck = 2 Then
            oRange.Value2 = "Yes"
            ExternalsTog.Checked = True
            ExternalsTog.Label = "Externals On"
        Else
            oRange.Value2 = "No"
            ExternalsTog.Checked = False
            ExternalsTog.Label = "Externals Off"
        End If

        oRange = oWS_Setup.Range("Setup_TUCheck")
        ' Run-time calculation uses 1 for on and anything else for off, the same as Risk+.
        ' Setup_TUCheck holds the Yes or No text.
        If My.Settings.RunTimeCheck = 1 Then
            oRange.Value2 = "Yes"
            DLTimeToggle.Checked = True
            DLTimeToggle.Label = "Run Time Calc On"
        Else
            oRange.Value2 = "No"
            DLTimeToggle.Checked = False
            DLTimeToggle.Label = "Run Time Calc Off"
        End If

        ' The view toggles start on Setup. Both data-loaded flags are cleared, so Run Analysis
        ' refuses to run until Get Data has run in this session.
        SetupToggle.Checked = True
        DiagToggle.Checked = False
        CompResultsTog.Checked = False
        My.Settings.p1DataLoaded = False
        My.Settings.p2DataLoaded = False
        ' Turns events back on unconditionally, even if they were off before this method ran. The
        ' original value is kept in settings for ReturnUserSettings.
        oApp.EnableEvents = True    ' Re-Enable Events
        oApp.ScreenUpdating = True
        My.Settings.Save()

        oRange = Nothing
        oWS_Controls = Nothing
        oWS_Diag = Nothing
        oWS_P1Data = Nothing
        oWS_Setup = Nothing
        oWB = Nothing
        oApp = Nothing

        ' The saved startup-tips preference sets the checkbox and, when true, shows the tips form
        ' for the mode read above on top of Excel.
        If My.Settings.StartupTipsCB = True Then
            StartMsgCB.Checked = True
            If My.Settings.AnalysisMode = "Single" Then
                oStartTipSingleForm.TopMost = True
                oStartTipSingleForm.Show()
            Else
                oStartTipCompareForm.TopMost = True
                oStartTipCompareForm.Show()
            End If
        Else
            StartMsgCB.Checked = False
        End If

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Acts as the "Close PM" command. Answering No to the confirmation leaves everything as it is.
    ''' Otherwise it closes every open form, restores the user's Excel settings and closes the
    ''' active workbook without saving. It then disables the PM controls and saves the checkbox
    ''' preferences for the next load.
    ''' </summary>
    Private Sub PMOpenButton_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles PMOpenButton.Click
        Dim result As DialogResult

        ' SaveResultsCheck equal to 1 means an analysis ran and SaveResults_Click has not cleared
        ' it since. Only the warning text differs between the two branches; both let the user back
        ' out.
        If My.Settings.SaveResultsCheck = 1 Then
            result = MessageBox.Show("Are you sure? Result not saved.", _
            "PM Alert: Results Not Saved", MessageBoxButtons.YesNo)
            If result = DialogResult.No Then
                PMOpenButton.Label = "Close PM"
                Exit Sub
            End If
        Else
            result = MessageBox.Show("Are you sure you want to exit PM?", _
                "PM Alert: Close Confirmation", MessageBoxButtons.YesNo)
            If result = DialogResult.No Then
                PMOpenButton.Label = "Close PM"
                Exit Sub
            End If
        End If
        ' Loops from the last index down because closing a form removes it from OpenForms. A
        ' forward loop would skip every other form.
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim form As Form = Application.OpenForms(i)
            form.Close()
        Next
        Me.SuspendLayout()
        Globals.ThisAddIn.Application.ScreenUpdating = False
        Dim xlApp As Excel.Application
        Dim xlWb As Excel.Workbook
        Dim xlws As Excel.Worksheet

        xlApp = Globals.ThisAddIn.Application
        xlWb = xlApp.ActiveWorkbook
        xlws = DirectCast(xlWb.Sheets("Controls"), Microsoft.Office.Interop.Excel.Worksheet)

        ' The workbook's full path is taken before the workbook is closed and stored in LastTmpWB
        ' further down.
        Dim LastTempWB As String = Globals.ThisAddIn.Application.ActiveWorkbook.FullName
        ' The flag is written into the workbook just before it closes without saving, so it only
        ' exists while the close is happening.
        xlws.Range("CloseFlag").Value = True
        ' Restores alerts, events, the formula bar and error checking to the values
        ' GetUserSettings captured. It also turns screen updating on and sets calculation to
        ' automatic, all before the workbook is closed.
        ReturnUserSettings()                    'Return enable events to true, set formulafield to false, enable screen updating
        ' SaveChanges False throws away every change made in this session, including the CloseFlag
        ' just set.
        xlApp.ActiveWorkbook.Close(SaveChanges:=False)      ' Close Temp Workbook
        ' All PM controls except PMOpenButton itself are disabled. GetDataButton's label and image
        ' are left as they are.
        SelectProj1Button.Enabled = False         ' Disable Select Form button
        GetDataButton.Enabled = False             ' Disable Get Data button
        CommentsToggle.Enabled = False
        ExternalsTog.Enabled = False
        SliderDefaultsButton.Enabled = False      ' Disable Slider Defaults button
        SliderMins.Enabled = False                ' Disable Slider Mins button
        SliderMaxes.Enabled = False               ' Disable Slider Maxes button
        RiskPlusTog.Enabled = False
        SaveResults.Enabled = False
        SetupToggle.Enabled = False
        SetupToggle.Checked = False
        DiagToggle.Enabled = False
        DLTimeToggle.Enabled = False
        TimeLeftText.Enabled = False
        StartMsgCB.Enabled = False
        AnalyzeToggle.Enabled = False
        CompResultsTog.Enabled = False
        CompOptionsTog.Enabled = False
        CompareToggle.Enabled = False
        AlertCheckBox.Enabled = False
        My.Settings.PMWBPath = Nothing
        ' The checkbox states are copied into settings so InitializePM restores the same choices
        ' on the next load.
        If StartMsgCB.Checked = True Then       ''If option to show StartTip form is checked, set global flag to true so it shows up on next load
            My.Settings.StartupTipsCB = True
        Else
            My.Settings.StartupTipsCB = False
        End If

        If AlertCheckBox.Checked = True Then       ''If Alerts checked, show them during next load
            My.Settings.Alerts = True
        Else
            My.Settings.Alerts = False
        End If
        My.Settings.LastTmpWB = LastTempWB
        My.Settings.p1DataLoaded = False    ''Reset p1 data loaded flag
        My.Settings.p2DataLoaded = False    ''Reset p2 data loaded flag
        My.Settings.Save()

        xlws = Nothing
        xlWb = Nothing
        xlApp = Nothing
        Me.ResumeLayout()
        Globals.ThisAddIn.Application.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' In Compare mode, file choice is left to PickFilesForm. In Single mode, an .mpp file chosen
    ''' by the user is recorded in settings and on the Setup and Controls sheets, Get Data is
    ''' enabled, and the download may start straight away.
    ''' </summary>
    Sub SelectProjButton_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles SelectProj1Button.Click
        Dim SelectedProjectFile As String
        Dim SelectedProjectFileShort As String
        Dim SelectFileDir As String

        If My.Settings.AnalysisMode = "Compare" Then
            ' A form closed by the user or by PMOpenButton_Click is disposed and cannot be shown
            ' again, so a new one is created.
            If oSelectFilesForm.IsDisposed Then oSelectFilesForm = New PickFilesForm
            CompOptionsTog.Enabled = True
            oSelectFilesForm.Show()
            Exit Sub
        End If

        SelectedProjectFile = ""
        SelectedProjectFileShort = ""
        SelectFileDir = ""
        Dim oFileDialog1 As New OpenFileDialog

        oFileDialog1.InitialDirectory = My.Settings.LastProjDir
        oFileDialog1.Title = "Please Select a File"
        oFileDialog1.Filter = "mpp files (*.mpp)|*.mpp"
        oFileDialog1.RestoreDirectory = True

        ' The plain And evaluates both tests. A cancelled dialog or a file name of one character
        ' or less skips straight to the final Save.
        If oFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK And Len(oFileDialog1.SafeFileName) > 1 Then

            Globals.ThisAddIn.Application.ScreenUpdating = False
            Globals.ThisAddIn.Application.EnableEvents = False
            SelectedProjectFile = oFileDialog1.FileName
            SelectedProjectFileShort = oFileDialog1.SafeFileName
            ' The folder is found by cutting the short name off the end of the full path. For
            ' example, "C:\Plans\a.mpp" (14 characters) minus "a.mpp" (5) leaves the first 9
            ' characters, "C:\Plans\", trailing separator included.
            SelectFileDir = Left(SelectedProjectFile, Len(SelectedProjectFile) - Len(SelectedProjectFileShort))
            My.Settings.LastProjDir = SelectFileDir
            My.Settings.LastProjFile = SelectedProjectFile
            My.Settings.LastProjShort = SelectedProjectFileShort
            My.Settings.Proj1_FilePath = SelectedProjectFile
            My.Settings.Proj1_FileName = SelectedProjectFileShort

            Dim xlApp As Excel.Application
            Dim xlWb As Excel.Workbook
            Dim xlws_Setup As Excel.Worksheet
            Dim xlws_Controls As Excel.Worksheet

            xlApp = Globals.ThisAddIn.Application
            xlWb = xlApp.ActiveWorkbook
            xlws_Setup = DirectCast(xlWb.Sheets("Setup"), Microsoft.Office.Interop.Excel.Worksheet)
            xlws_Controls = DirectCast(xlWb.Sheets("Controls"), Microsoft.Office.Interop.Excel.Worksheet)

            ' Protection is applied again with UserInterfaceOnly before the writes below, because
            ' that flag may have been lost since load.
            xlws_Setup.Protect(Password:="0112358$", UserInterfaceOnly:=True)
            xlws_Controls.Protect(Password:="0112358$", UserInterfaceOnly:=True)
            xlws_Setup.Range("A1").Select()

            xlws_Controls.Range("Proj1_FilePath").Value = My.Settings.LastProjFile
            ' The setting goes through CStr and then CDate, so it passes through the current
            ' culture's date text and loses fractions of a second. The Controls cell gets the
            ' exact DateTime instead.
            My.Settings.Proj1_LastMod = CDate(CStr(System.IO.File.GetLastWriteTime(SelectedProjectFile)))
            xlws_Controls.Range("Proj1_LastModDate").Value = System.IO.File.GetLastWriteTime(SelectedProjectFile)
            xlws_Setup.Range("B6").Value = My.Settings.LastProjShort
            xlws_Setup.Range("R6").Value = My.Settings.Proj1_LastMod
            CompOptionsTog.Enabled = True
            GetDataButton.Enabled = True    ''Enable Get Data Button
            xlApp.EnableEvents = True
            xlApp.ScreenUpdating = True
            xlws_Setup = Nothing
            xlws_Controls = Nothing
            xlWb = Nothing
            xlApp = Nothing

            ' Uses Excel's DisplayAlerts value as captured at startup. If it was on, the user is
            ' offered an immediate download. The download calls the Get Data handler with this
            ' click's sender and args.
            If My.Settings.DisplayAlertsCheck Then
                Dim GetDataAnswer As Integer = MsgBox("Would you like to download project data now?", vbYesNo, "PM Alerts: Download Data?")
                If GetDataAnswer = vbYes Then
                    GetDataButton_Click(sender, e)
                End If
            End If
        End If

        My.Settings.Save()

    End Sub

    Private Sub MoreComplexDataSaving()

    End Sub

    Sub CompGetDataClick(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs)       ''Can't call "Sender" as an arguement in VSTO to a normal Sub unless that sub is also a VSTO Sub
        GetDataButton_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The button label stores the state. "Clear Data" clears the loaded data and returns. Any
    ''' other label loads data for the current mode, shows that mode's options form and switches the
    ''' button to "Clear Data".
    ''' </summary>
    Sub GetDataButton_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles GetDataButton.Click
        If GetDataButton.Label = "Clear Data" Then
            ClearDataFunction()
            Exit Sub
        End If

        ' Single mode marks only project 1 as loaded; Compare mode marks both. The flags are set
        ' after the load call returns, so an exception from the load leaves them unchanged and
        ' propagates to the caller.
        If My.Settings.AnalysisMode = "Single" Then
            mppModClass.GetSFDataTest()
            My.Settings.p1DataLoaded = True
        Else
            getCompClass.GetCompData()
            My.Settings.p1DataLoaded = True
            My.Settings.p2DataLoaded = True
        End If

        ''///select only one CB menu active at a time, hide if other menu is active///
        If My.Settings.AnalysisMode = "Single" Then
            ' Only one options form is meant to be visible. The other mode's form is hidden before
            ' this mode's form is shown.
            If Application.OpenForms.OfType(Of CBsCompForm).Any Then
                oCompareCBForm.Hide()
                oSingleCBForm.Show()
            Else
                oSingleCBForm.Show()
            End If
        Else
            If Application.OpenForms.OfType(Of SetupOptForm).Any Then
                oSingleCBForm.Hide()
                oCompareCBForm.Show()
            Else
                oCompareCBForm.Show()
            End If
        End If

        Me.SuspendLayout()
        ' Getting here means the label was not "Clear Data", so for the normal "Get Data" label
        ' this switches it to "Clear Data". ClearDataFunction switches it back.
        If GetDataButton.Label = "Get Data" Then
            GetDataButton.Image = My.Resources.ClearDataIcon
            GetDataButton.Label = "Clear Data"
        Else
            GetDataButton.Image = My.Resources.GetDataIcon
            GetDataButton.Label = "Get Data"
        End If
        ' Run Analysis becomes available and project selection is locked until the data is
        ' cleared.
        RunAnalysisButton.Enabled = True
        SelectProj1Button.Enabled = False
        My.Settings.Save()
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Undoes a Get Data. It clears the remembered project, the unsaved-results flag and the sheet
    ''' data for the current mode. It resets both data flags where needed and returns the buttons to
    ''' their pre-load state while keeping the current mode.
    ''' </summary>
    Private Sub ClearDataFunction()
        Me.SuspendLayout()
        My.Settings.LastProjFile = Nothing
        My.Settings.LastProjShort = Nothing
        My.Settings.SaveResultsCheck = 0

        If My.Settings.AnalysisMode = "Single" Then
            ' Both branches clear the same Single setup data. In the first branch, p2DataLoaded is
            ' true even though the mode is Single, so that flag is cleared as well.
            If My.Settings.p2DataLoaded Then
                modeClass.ClearSingleSetupData()
                My.Settings.p1DataLoaded = False        'Because flag p2DataLoaded = true, but we already switched to Setup Page
                My.Settings.p2DataLoaded = False        'Because flag p2DataLoaded = true, but we already switched to Setup Page
            Else
                modeClass.ClearSingleSetupData()
                My.Settings.p1DataLoaded = False
            End If
        Else
            modeClass.ClearCompSetupData()
            My.Settings.p1DataLoaded = False
            My.Settings.p2DataLoaded = False
        End If
        RunAnalysisButton.Enabled = False
        GetDataButton.Enabled = False
        GetDataButton.Label = "Get Data"
        GetDataButton.Image = My.Resources.GetDataIcon
        SelectProj1Button.Enabled = True
        SaveResults.Enabled = False
        SetupToggle.Checked = True
        DiagToggle.Enabled = False          ''By default, disable Diagnostics tab until analysis is run
        CompResultsTog.Enabled = False      ''Also disable Compare Results tog
        ' If the current mode's options form is open, CompOptionsTog stays enabled and is checked
        ' to match it. Otherwise the toggle is disabled and unchecked.
        If My.Settings.AnalysisMode = "Single" Then
            If Application.OpenForms.OfType(Of SetupOptForm).Any Then
                CompOptionsTog.Checked = True
            Else
                CompOptionsTog.Enabled = False
                CompOptionsTog.Checked = False
            End If
        Else
            If Application.OpenForms.OfType(Of CBsCompForm).Any Then
                CompOptionsTog.Checked = True
            Else
                CompOptionsTog.Enabled = False
                CompOptionsTog.Checked = False
            End If
        End If
        If DiagToggle.Checked = True Then
            DiagToggle.Checked = False
        End If
        If CompResultsTog.Checked = True Then
            CompResultsTog.Checked = False
        End If
        My.Settings.Save()
        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Performs the same reset as ClearDataFunction, with these differences: it leaves
    ''' GetDataButton's label and image and CompResultsTog as they are, and it always disables and
    ''' unchecks CompOptionsTog.
    ''' </summary>
    Private Sub ClearDataButton_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs)
        Me.SuspendLayout()
        My.Settings.LastProjFile = Nothing
        My.Settings.LastProjShort = Nothing
        My.Settings.SaveResultsCheck = 0
        If My.Settings.AnalysisMode = "Single" Then
            modeClass.ClearSingleSetupData()
            My.Settings.p1DataLoaded = False
        Else
            modeClass.ClearCompSetupData()
            My.Settings.p1DataLoaded = False
            My.Settings.p2DataLoaded = False
        End If

        RunAnalysisButton.Enabled = False
        GetDataButton.Enabled = False
        SelectProj1Button.Enabled = True
        SaveResults.Enabled = False
        CompOptionsTog.Enabled = False
        CompOptionsTog.Checked = False
        SetupToggle.Checked = True
        DiagToggle.Enabled = False          ''By default, disable Diagnostics tab until analysis is run
        If DiagToggle.Checked = True Then
            DiagToggle.Checked = False
        End If
        My.Settings.Save()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Opens the support page with the system's default handler. A failure, such as no handler
    ''' being registered, is shown in a message box rather than thrown.
    ''' </summary>
    Private Sub PMHelp_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles PMHelp.Click
        Try
            System.Diagnostics.Process.Start("http://www.fabrikam.example/support")
        Catch ex As Exception
            MsgBox("There was an error while navigating to the PM help page. Please check internet connection." & vbCrLf & _
                  "Some functionality may be compromised as a result." & vbCrLf & _
                  "Please send a screenshot of the error message below to support@fabrikam.example" & vbCrLf & vbCrLf & _
                  "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub


    ''' <summary>
    ''' Runs the workbook macro Setup_RestoreMins by name. Application.Run throws if the active
    ''' workbook has no such macro, and nothing here catches that. If Diagnostics was the checked
    ''' view, only the ribbon toggles move to Setup; this method does not select any sheet.
    ''' </summary>
    Private Sub SliderMins_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles SliderMins.Click
        Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("Setup_RestoreMins")
        If DiagToggle.Checked Then
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Same as SliderMins_Click but runs Setup_RestoreMax. It also moves the toggles to Setup when
    ''' the Compare results view was the checked one.
    ''' </summary>
    Private Sub SliderMaxes_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles SliderMaxes.Click
        Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("Setup_RestoreMax")
        If DiagToggle.Checked Then
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
        ElseIf CompResultsTog.Checked Then
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Runs Setup_RestoreDefaults and moves the view toggles back to Setup in the same two cases as
    ''' SliderMaxes_Click.
    ''' </summary>
    Private Sub SliderDefaultsButton_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles SliderDefaultsButton.Click
        Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("Setup_RestoreDefaults")
        If DiagToggle.Checked Then
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
        ElseIf CompResultsTog.Checked Then
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Copies results with the macro that matches the mode. It then sets SaveResultsCheck to 0, so
    ''' PMOpenButton_Click uses the plain exit question instead of the unsaved-results warning. The
    ''' button itself stays enabled.
    ''' </summary>
    Private Sub SaveResults_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles SaveResults.Click
        If My.Settings.AnalysisMode = "Single" Then
            Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("CopyResults")
        Else
            Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("CopyCompareResults")
        End If
        My.Settings.SaveResultsCheck = 0
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' When the Click event fires, Checked already holds the new state, so unchecked means the user
    ''' just turned comments off.
    ''' </summary>
    Private Sub CommentsToggle_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles CommentsToggle.Click

        If CommentsToggle.Checked = False Then
            CommentsToggle.Label = "Comments Off"
            modeClass.RemoveAllComments()
        Else
            CommentsToggle.Label = "Comments On"
            modeClass.InsertAllComments()
        End If
    End Sub


    ''Reset SaveResults: when externals changes and re-runs analysis
    Private Sub ExternalsTog_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles ExternalsTog.Click
        Globals.ThisAddIn.Application.ScreenUpdating = False
        Dim oApp As Excel.Application
        Dim CurrSheet As Excel.Worksheet
        Dim oWB As Excel.Workbook
        Dim oWSControls As Excel.Worksheet
        Dim oWS_Diag As Excel.Worksheet
        Dim oWS_Setup As Excel.Worksheet
        Dim oWS_P1Data As Excel.Worksheet
        Dim oRangeExt As Excel.Range
        Dim oRangeExtWS As Excel.Range
        Dim ResetExternals As Boolean

        oApp = Globals.ThisAddIn.Application
        oWB = oApp.ActiveWorkbook
        oWSControls = oWB.Sheets("Controls")
        oWS_Diag = oWB.Sheets("Diagnostics")
        oWS_Setup = oWB.Sheets("Setup")
        oWS_P1Data = oWB.Sheets("proj1_data")
        oRangeExt = oWSControls.Range("Controls_IgnoreExtTest")
        oRangeExtWS = oWS_Setup.Range("U17")
        If ExternalsTog.Checked = False Then
            ResetExternals = True
        Else
            ResetExternals = False
        End If

        oWS_Setup.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        ' ActiveSheet is late-bound, so Name is resolved at run time. A chart sheet being active
        ' would also reach this test.
        If oApp.ActiveSheet.Name = "Diagnostics" Then
            Dim answer As Integer = MsgBox("External option changed.  Would you like to re-run analysis to see updated results?", vbYesNoCancel)
            If answer = vbYes Then
                If ResetExternals Then
                    ExternalsTog.Label = "Externals Off"
                    ExternalsTog.Checked = False
                    oRangeExtWS.Value2 = "No"
                    oRangeExt.Value2 = 1
                    My.Settings.ExternalsCheck = 1
                Else
                    ExternalsTog.Label = "Externals On"
                    ExternalsTog.Checked = True
                    oRangeExtWS.Value2 = "Yes"
                    oRangeExt.Value2 = 2
                    My.Settings.ExternalsCheck = 2
                End If
                If My.Settings.AnalysisMode = "Single" Then
                    RunAnalClass.RunSFAnalysis()
                Else
                    RunAnalClass.RunCompAnalysis()
                End If
                oRangeExtWS = Nothing
                oRangeExt = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                ' Jumps past the view-toggle sync to the shared ending, which saves settings and
                ' turns screen updating back on.
                GoTo SaveAndRedraw
            ElseIf answer = vbNo Then    ' Set back to Setup Page, run analysis button is pressed when user is ready   
                oWS_Setup.Select()
                SaveResults.Enabled = False
                DiagToggle.Enabled = False          ''Disable Diagnostics tab until analysis is run  
                SetupToggle.Checked = True
                If ResetExternals Then
                    ExternalsTog.Label = "Externals Off"
                    ExternalsTog.Checked = False
                    oRangeExtWS.Value2 = "No"
                    oRangeExt.Value2 = 1
                    My.Settings.ExternalsCheck = 1
                Else
                    ExternalsTog.Label = "Externals On"
                    ExternalsTog.Checked = True
                    oRangeExtWS.Value2 = "Yes"
                    oRangeExt.Value2 = 2
                    My.Settings.ExternalsCheck = 2
                End If
            ElseIf answer = vbCancel Then    ''Set original value back to what it was
                If ResetExternals Then
                    ExternalsTog.Checked = True
                    oRangeExt.Value2 = 2
                    My.Settings.ExternalsCheck = 2
                Else
                    ExternalsTog.Checked = False
                    oRangeExt.Value2 = 1
                    My.Settings.ExternalsCheck = 1
                End If
                oRangeExtWS = Nothing
                oRangeExt = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                GoTo SaveAndRedraw
            End If
        ElseIf My.Settings.p1DataLoaded And SaveResults.Enabled Then        'If results have not been saved yet and project data is loaded
            Dim answer As Integer = MsgBox("External option changed.  Would you like to re-run analysis to see updated results?", vbYesNoCancel)
            If answer = vbYes Then
                If ResetExternals Then
                    ExternalsTog.Label = "Externals Off"
                    ExternalsTog.Checked = False
                    oRangeExtWS.Value2 = "No"
                    oRangeExt.Value2 = 1
                    My.Settings.ExternalsCheck = 1
                Else
                    ExternalsTog.Label = "Externals On"
                    ExternalsTog.Checked = True
                    oRangeExtWS.Value2 = "Yes"
                    oRangeExt.Value2 = 2
                    My.Settings.ExternalsCheck = 2
                End If
                If My.Settings.AnalysisMode = "Single" Then
                    RunAnalClass.RunSFAnalysis()
                Else
                    RunAnalClass.RunCompAnalysis()
                End If
                oRangeExtWS = Nothing
                oRangeExt = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                GoTo SaveAndRedraw
            ElseIf answer = vbNo Then    ' Set back to Setup Page, run analysis button is pressed when user is ready   
                oWS_Setup.Select()
                RunAnalysisButton.Enabled = True
                SaveResults.Enabled = False
                DiagToggle.Enabled = False          ''Disable Diagnostics tab until analysis is run
                SetupToggle.Checked = True
                DiagToggle.Enabled = False          ''Also disable diag check box for this case
                DiagToggle.Checked = False          ''Also disable diag check box for this case
                If ResetExternals Then
                    ExternalsTog.Label = "Externals Off"
                    ExternalsTog.Checked = False
                    oRangeExtWS.Value2 = "No"
                    oRangeExt.Value2 = 1
                    My.Settings.ExternalsCheck = 1
                Else
                    ExternalsTog.Label = "Externals On"
                    ExternalsTog.Checked = True
                    oRangeExtWS.Value2 = "Yes"
                    oRangeExt.Value2 = 2
                    My.Settings.ExternalsCheck = 2
                End If
            ElseIf answer = vbCancel Then    ''Set original value back to what it was
                If ResetExternals Then
                    ExternalsTog.Checked = True
                    oRangeExt.Value2 = 2
                    My.Settings.ExternalsCheck = 2
                Else
                    ExternalsTog.Checked = False
                    oRangeExt.Value2 = 1
                    My.Settings.ExternalsCheck = 1
                End If
                oRangeExtWS = Nothing
                oRangeExt = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                GoTo SaveAndRedraw
            End If
        Else                                                                  'Otherwise, just change the value
            If ResetExternals Then
                ExternalsTog.Label = "Externals Off"
                ExternalsTog.Checked = False
                oRangeExtWS.Value2 = "No"
                oRangeExt.Value2 = 1
                My.Settings.ExternalsCheck = 1
            Else
                ExternalsTog.Label = "Externals On"
                ExternalsTog.Checked = True
                oRangeExtWS.Value2 = "Yes"
                oRangeExt.Value2 = 2
                My.Settings.ExternalsCheck = 2
            End If
        End If
        ' Reached after a No answer or a direct change. The view toggles are synced to the sheet
        ' that is now active. After No, Setup has just been selected, so the Setup branch applies.
        CurrSheet = oApp.ActiveSheet       'Get name of sheet (tab) we are currently on
        If CurrSheet.Name = "Setup" Then
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
        ElseIf CurrSheet.Name = "Diagnostics" Then
            SetupToggle.Checked = False
            DiagToggle.Checked = True
            CompResultsTog.Checked = False
        ElseIf CurrSheet.Name = "Compare" Then
            SetupToggle.Checked = False
            DiagToggle.Checked = False
            CompResultsTog.Checked = True
        End If

        oRangeExtWS = Nothing
        oRangeExt = Nothing
        oWS_Setup = Nothing
        oWS_Diag = Nothing
        oWSControls = Nothing
        CurrSheet = Nothing
        oWS_P1Data = Nothing
        oWB = Nothing
        oApp = Nothing
SaveAndRedraw:
        My.Settings.Save()
        Globals.ThisAddIn.Application.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Follows the same three-way pattern as ExternalsTog_Click, with three differences. Risk+ is
    ''' stored as 1 for on and 2 for off. The unsaved-results check looks for filled cells on
    ''' proj1_data instead of p1DataLoaded. The Yes and Cancel paths leave by Exit Sub, so the
    ''' My.Settings.Save at the end runs only for the No and direct-change paths.
    ''' </summary>
    Private Sub RiskPlusTog_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles RiskPlusTog.Click
        Dim oApp As Excel.Application
        Dim CurrSheet As Excel.Worksheet
        Dim oWB As Excel.Workbook
        Dim oWSControls As Excel.Worksheet
        Dim oWS_Diag As Excel.Worksheet
        Dim oWS_Setup As Excel.Worksheet
        Dim oWS_P1Data As Excel.Worksheet
        Dim oRangeR As Excel.Range
        Dim oRangeRWS As Excel.Range
        Dim ResetRiskPlus As Boolean

        oApp = Globals.ThisAddIn.Application
        oWB = oApp.ActiveWorkbook
        oWSControls = oWB.Sheets("Controls")
        oWS_Diag = oWB.Sheets("Diagnostics")
        oWS_Setup = oWB.Sheets("Setup")
        oWS_P1Data = oWB.Sheets("proj1_data")
        oRangeR = oWSControls.Range("Controls_RiskPlusCheck")
        oRangeRWS = oWS_Setup.Range("U16")
        If RiskPlusTog.Checked = False Then  'If values of toggle button are 1 for on/yes and 2 for off/no        
            ResetRiskPlus = True
        Else
            ResetRiskPlus = False
        End If

        oWS_Setup.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        ' Fails with a missing-sheet error before this point unless the Controls, Diagnostics,
        ' Setup and proj1_data sheets all exist.
        If oApp.ActiveSheet.Name = "Diagnostics" Then        ''Warn about reloading data before updating if on Diagnostics Page
            Dim answer As Integer = MsgBox("Risk+ option changed.  Would you like to re-run analysis to see updated results?", vbYesNoCancel)
            If answer = vbYes Then
                If ResetRiskPlus Then               ''If values of toggle button are 1 for on/yes and 2 for off/no
                    RiskPlusTog.Label = "Risk+ Off"
                    RiskPlusTog.Checked = False
                    oRangeRWS.Value2 = "No"
                    oRangeR.Value2 = 2
                    My.Settings.RiskPlusCheck = 2
                Else
                    RiskPlusTog.Label = "Risk+ On"
                    RiskPlusTog.Checked = True
                    oRangeRWS.Value2 = "Yes"
                    oRangeR.Value2 = 1
                    My.Settings.RiskPlusCheck = 1
                End If
                If My.Settings.AnalysisMode = "Single" Then
                    RunAnalClass.RunSFAnalysis()
                Else
                    RunAnalClass.RunCompAnalysis()
                End If
                oRangeRWS = Nothing
                oRangeR = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                Exit Sub
            ElseIf answer = vbNo Then    ' Set back to Setup Page, run analysis button is pressed when user is ready   
                oWS_Setup.Select()
                RunAnalysisButton.Enabled = True
                SaveResults.Enabled = False
                DiagToggle.Enabled = False          ''Disable Diagnostics tab until analysis is run
                SetupToggle.Checked = True
                DiagToggle.Enabled = False          ''Also disable diag check box for this case
                DiagToggle.Checked = False          ''Also disable diag check box for this case
                If ResetRiskPlus Then
                    RiskPlusTog.Label = "Risk+ Off"
                    RiskPlusTog.Checked = False
                    oRangeRWS.Value2 = "No"
                    oRangeR.Value2 = 2
                    My.Settings.RiskPlusCheck = 2
                Else
                    RiskPlusTog.Label = "Risk+ On"
                    RiskPlusTog.Checked = True
                    oRangeRWS.Value2 = "Yes"
                    oRangeR.Value2 = 1
                    My.Settings.RiskPlusCheck = 1
                End If
            ElseIf answer = vbCancel Then    ''Set original value back to what it was
                If ResetRiskPlus Then
                    RiskPlusTog.Checked = True
                    My.Settings.RiskPlusCheck = 1
                    oRangeR.Value2 = 1
                Else
                    RiskPlusTog.Checked = False
                    My.Settings.RiskPlusCheck = 2
                    oRangeR.Value2 = 2
                End If
                oRangeRWS = Nothing
                oRangeR = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                Exit Sub
            End If
        ElseIf Globals.ThisAddIn.Application.WorksheetFunction.CountA(oWS_P1Data.Range("B1:B20")) > 0 And SaveResults.Enabled Then        'If results have not been saved yet and "proj1_data" still holds data
            Dim answer As Integer = MsgBox("Risk+ option changed.  Would you like to re-run analysis to see updated results?", vbYesNoCancel)
            If answer = vbYes Then
                If ResetRiskPlus Then
                    RiskPlusTog.Label = "Risk+ Off"
                    RiskPlusTog.Checked = False
                    oRangeRWS.Value2 = "No"
                    oRangeR.Value2 = 2
                    My.Settings.RiskPlusCheck = 2
                Else
                    RiskPlusTog.Label = "Risk+ On"
                    RiskPlusTog.Checked = True
                    oRangeRWS.Value2 = "Yes"
                    oRangeR.Value2 = 1
                    My.Settings.RiskPlusCheck = 1
                End If
                If My.Settings.AnalysisMode = "Single" Then
                    RunAnalClass.RunSFAnalysis()
                Else
                    RunAnalClass.RunCompAnalysis()
                End If
                oRangeRWS = Nothing
                oRangeR = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                Exit Sub
            ElseIf answer = vbNo Then    ' Set back to Setup Page, run analysis button is pressed when user is ready   
                oWS_Setup.Select()
                RunAnalysisButton.Enabled = True
                SaveResults.Enabled = False
                DiagToggle.Enabled = False          ''Disable Diagnostics tab until analysis is run
                SetupToggle.Checked = True
                DiagToggle.Enabled = False          ''Also disable diag check box for this case
                DiagToggle.Checked = False          ''Also disable diag check box for this case
                If ResetRiskPlus Then
                    RiskPlusTog.Label = "Risk+ Off"
                    RiskPlusTog.Checked = False
                    oRangeRWS.Value2 = "No"
                    oRangeR.Value2 = 2
                    My.Settings.RiskPlusCheck = 2
                Else
                    RiskPlusTog.Label = "Risk+ On"
                    RiskPlusTog.Checked = True
                    oRangeRWS.Value2 = "Yes"
                    oRangeR.Value2 = 1
                    My.Settings.RiskPlusCheck = 1
                End If
            ElseIf answer = vbCancel Then    ''Set original value back to what it was
                If ResetRiskPlus Then
                    RiskPlusTog.Checked = True
                    My.Settings.RiskPlusCheck = 1
                    oRangeR.Value2 = 1
                Else
                    RiskPlusTog.Checked = False
                    My.Settings.RiskPlusCheck = 2
                    oRangeR.Value2 = 2
                End If
                oRangeRWS = Nothing
                oRangeR = Nothing
                oWS_P1Data = Nothing
                oWSControls = Nothing
                oWS_Diag = Nothing
                oWS_Setup = Nothing
                oWB = Nothing
                oApp = Nothing
                Exit Sub
            End If
        Else
            'If Not re-running analysis just switch option - don't force change to screen
            If ResetRiskPlus Then
                RiskPlusTog.Label = "Risk+ Off"
                RiskPlusTog.Checked = False
                oRangeRWS.Value2 = "No"
                oRangeR.Value2 = 2
                My.Settings.RiskPlusCheck = 2
            Else
                RiskPlusTog.Label = "Risk+ On"
                RiskPlusTog.Checked = True
                oRangeRWS.Value2 = "Yes"
                oRangeR.Value2 = 1
                My.Settings.RiskPlusCheck = 1
            End If
        End If
        CurrSheet = oApp.ActiveSheet                   ''Get name of sheet (tab) we are currently on
        If CurrSheet.Name = "Setup" Then
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
        ElseIf CurrSheet.Name = "Diagnostics" Then
            SetupToggle.Checked = False
            DiagToggle.Checked = True
            CompResultsTog.Checked = False
        ElseIf CurrSheet.Name = "Compare" Then
            SetupToggle.Checked = False
            DiagToggle.Checked = False
            CompResultsTog.Checked = True
        End If


        CurrSheet = Nothing
        oRangeRWS = Nothing
        oRangeR = Nothing
        oWS_Setup = Nothing
        oWS_Diag = Nothing
        oWSControls = Nothing
        oWS_P1Data = Nothing
        oWB = Nothing
        oApp = Nothing
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Writes the run-time calculation code to Controls_Runtime and the Yes or No text to
    ''' Setup_TUCheck: 1 and Yes when on, 2 and No when off. There is no prompt, and the setting is
    ''' not saved here; the next My.Settings.Save in another handler persists it.
    ''' </summary>
    Private Sub DLTimeToggle_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles DLTimeToggle.Click
        Globals.ThisAddIn.Application.ScreenUpdating = False
        Dim oApp As Excel.Application
        Dim oWB As Excel.Workbook
        Dim oWSControls As Excel.Worksheet
        Dim oWS_Setup As Excel.Worksheet
        Dim oRange1 As Excel.Range
        Dim oRange2 As Excel.Range

        oApp = Globals.ThisAddIn.Application
        oWB = oApp.ActiveWorkbook
        oWSControls = oWB.Sheets("Controls")
        oWS_Setup = oWB.Sheets("Setup")

        oRange1 = oWSControls.Range("Controls_Runtime")
        oRange2 = oWS_Setup.Range("Setup_TUCheck")

        oWS_Setup.Protect(Password:="0112358$", UserInterfaceOnly:=True)

        If DLTimeToggle.Checked = False Then
            oRange1.Value2 = 2
            oRange2.Value2 = "No"
            DLTimeToggle.Label = "Run Time Calc Off"
            My.Settings.RunTimeCheck = 2
        Else
            oRange1.Value2 = 1
            oRange2.Value2 = "Yes"
            DLTimeToggle.Label = "Run Time Calc On"
            My.Settings.RunTimeCheck = 1
        End If

        oRange2 = Nothing
        oRange1 = Nothing
        oWSControls = Nothing
        oWS_Setup = Nothing
        oWB = Nothing
        oApp = Nothing
        Globals.ThisAddIn.Application.ScreenUpdating = True
    End Sub

    ''' <summary>
    ''' Clicking an already-checked ribbon toggle unchecks it, so Checked is set back to True in
    ''' both branches, which makes the view toggles act like radio buttons. Switching to Setup
    ''' recalculates that sheet and re-enables Run Analysis.
    ''' </summary>
    Private Sub SetupToggle_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles SetupToggle.Click
        Dim oApp As Excel.Application
        Dim oWB As Excel.Workbook
        Dim oWSControls As Excel.Worksheet
        Dim oWSSetup As Excel.Worksheet
        Dim oRange As Excel.Range


        oApp = Globals.ThisAddIn.Application
        oWB = oApp.ActiveWorkbook
        oWSControls = oWB.Sheets("Controls")
        oWSSetup = oWB.Sheets("Setup")
        oRange = oWSControls.Range("Controls_Runtime")

        If Not oApp.ActiveSheet.Equals(oWSSetup) Then
            oWSSetup.Select()
            oWSSetup.Calculate()
            SetupToggle.Checked = True
            DiagToggle.Checked = False
            CompResultsTog.Checked = False
            RunAnalysisButton.Enabled = True
        Else
            SetupToggle.Checked = True
        End If

        oRange = Nothing
        oWSControls = Nothing
        oWSSetup = Nothing
        oWB = Nothing
        oApp = Nothing
    End Sub

    ''' <summary>
    ''' Selects Diagnostics and marks it as the only checked view. If Diagnostics is already active,
    ''' only the toggle's checked state is restored after the click.
    ''' </summary>
    Private Sub DiagToggle_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles DiagToggle.Click
        Dim oApp As Excel.Application
        Dim oWB As Excel.Workbook
        Dim oWSDiag As Excel.Worksheet

        oApp = Globals.ThisAddIn.Application
        oWB = oApp.ActiveWorkbook
        oWSDiag = oWB.Sheets("Diagnostics")

        If Not oApp.ActiveSheet.Equals(oWSDiag) Then
            oWSDiag.Select()
            ''Not calculating sheet here since leads to sloppy Run-time calcs if user goes back to setup page later
            SetupToggle.Checked = False
            DiagToggle.Checked = True
            CompResultsTog.Checked = False
        Else
            DiagToggle.Checked = True
        End If

        oWSDiag = Nothing
        oWB = Nothing
        oApp = Nothing
    End Sub


    ''' <summary>
    ''' Same radio-button behaviour as DiagToggle_Click, for the Compare sheet. The Compare sheet
    ''' must exist or Sheets throws.
    ''' </summary>
    Private Sub CompResultsTog_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles CompResultsTog.Click
        Dim oApp As Excel.Application
        Dim oWB As Excel.Workbook
        Dim oWS As Excel.Worksheet

        oApp = Globals.ThisAddIn.Application
        oWB = oApp.ActiveWorkbook
        oWS = oWB.Sheets("Compare")

        If Not oApp.ActiveSheet.Equals(oWS) Then
            oWS.Select()
            'Don't calculate sheet here since leads to sloppy run-time calcs
            SetupToggle.Checked = False
            DiagToggle.Checked = False
            CompResultsTog.Checked = True
        Else
            CompResultsTog.Checked = True
        End If

        oWS = Nothing
        oWB = Nothing
        oApp = Nothing
    End Sub

    ''' <summary>
    ''' Takes a snapshot of four Excel application settings into My.Settings. It does not save them;
    ''' InitializePM's next Save writes them to disk.
    ''' </summary>
    Private Sub GetUserSettings()
        My.Settings.DisplayAlertsCheck = Globals.ThisAddIn.Application.DisplayAlerts
        My.Settings.EnableEventsCheck = Globals.ThisAddIn.Application.EnableEvents
        My.Settings.FormulaBarCheck = Globals.ThisAddIn.Application.DisplayFormulaBar
        My.Settings.ErrorChecking = Globals.ThisAddIn.Application.ErrorCheckingOptions.BackgroundChecking

    End Sub

    ''' <summary>
    ''' Writes the snapshot back. It also forces screen updating on and calculation to automatic
    ''' whatever they were before, because neither value was captured.
    ''' </summary>
    Private Sub ReturnUserSettings()
        Globals.ThisAddIn.Application.DisplayAlerts = My.Settings.DisplayAlertsCheck ''Display alerts back on for saving a document when exiting
        Globals.ThisAddIn.Application.EnableEvents = My.Settings.EnableEventsCheck      'Re-enable events after macros or formula
        Globals.ThisAddIn.Application.DisplayFormulaBar = My.Settings.FormulaBarCheck   ''Re-enable formula bar
        Globals.ThisAddIn.Application.ErrorCheckingOptions.BackgroundChecking = My.Settings.ErrorChecking   ''Re-enable error checking
        Globals.ThisAddIn.Application.ScreenUpdating = True
        Globals.ThisAddIn.Application.Calculation = Excel.XlCalculation.xlCalculationAutomatic

    End Sub

    ''' <summary>
    ''' Opens the purchase page with the default handler. Failures are shown in a message box.
    ''' </summary>
    Private Sub PurchasePM_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles PurchasePM.Click
        Try
            System.Diagnostics.Process.Start("http://www.fabrikam.example/store/purchase.html")
        Catch ex As Exception
            MsgBox("There was an error while navigation to the ""PM Purchase"" webpage." & vbCrLf & _
                   "Please check your internet connection and problem persists, " & vbCrLf & _
                   "Please send a screenshot of the error message below to support@fabrikam.example" & vbCrLf & vbCrLf & _
                   "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
        End Try
    End Sub

    ''' <summary>
    ''' Checked already holds the new state. Checking it shows the tips form for the current mode
    ''' and hides the other one. Unchecking it hides whichever tips form is open and turns off the
    ''' saved preference.
    ''' </summary>
    Private Sub StartMsgCB_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles StartMsgCB.Click
        If StartMsgCB.Checked Then
            My.Settings.StartupTipsCB = True    ' Set flag to open after closing Excel
            If My.Settings.AnalysisMode = "Single" Then
                If Application.OpenForms.OfType(Of StartupForm_Compare).Any Then
                    oStartTipCompareForm.Hide()
                    oStartTipSingleForm.Show()
                Else
                    oStartTipSingleForm.Show()
                End If
            Else
                If Application.OpenForms.OfType(Of StartupForm).Any Then
                    oStartTipSingleForm.Hide()
                    oStartTipCompareForm.Show()
                Else
                    oStartTipCompareForm.Show()
                End If
            End If
        Else
            If Application.OpenForms.OfType(Of StartupForm_Compare).Any Then
                oStartTipCompareForm.Hide()
            End If
            If Application.OpenForms.OfType(Of StartupForm).Any Then
                oStartTipSingleForm.Hide()
            End If
            My.Settings.StartupTipsCB = False
        End If
    End Sub


    ''' <summary>
    ''' Disables the open/close button and sets the trial and purchase labels to their ended-trial
    ''' wording.
    ''' </summary>
    Private Sub DisableAppFeatures()
        PMOpenButton.Enabled = False
        TimeLeftText.Label = "Trial Ended"
        PurchasePM.Label = "Purchase PM"
    End Sub

    ''' <summary>
    ''' Hides the trial group, which contains the days-left text and the extend/activate button.
    ''' </summary>
    Private Sub ReEnableAppFeatures()
        TrialTextGroup.Visible = False
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' The label set by InitializePM picks the branch. "Extend Trial" opens a modal extension
    ''' dialog and, after OK, re-reads the remaining days. Any other label starts the activation
    ''' program from the add-in folder and waits for it to exit without blocking the ribbon.
    ''' </summary>
    Private Sub ExtendTrialButton_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles ExtendTrialButton.Click
        If ExtendTrialButton.Label = "Extend Trial" Then
            Dim oTrialExtensionForm As New TrialExtension
            If (oTrialExtensionForm.ShowDialog = Windows.Forms.DialogResult.OK) Then
                Dim deltaTrialDaysRemaining As Integer = 0
                ' An exception from TrialDaysRemaining leaves the count at 0, so the label stays
                ' as it was. For example, 7 remaining days shows "Trial expires in 7 days" and
                ' hides the trial group.
                Try
                    deltaTrialDaysRemaining = TurboActivate.TrialDaysRemaining()
                Catch
                End Try
                If deltaTrialDaysRemaining > 0 Then
                    ReEnableAppFeatures()           '' hide 'trial ended' text
                    TimeLeftText.Label = "Trial expires in " & deltaTrialDaysRemaining & " days"
                End If
            End If
        Else
            Dim strStartupPath As New System.Uri(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location))
            Dim strFilePath As String = strStartupPath.LocalPath
            Dim TA_Path As String = strFilePath & "\TurboActivate.exe"

            ' Declare the process 
            Dim p As New System.Diagnostics.Process()
            p.StartInfo.FileName = TA_Path
            ' Without EnableRaisingEvents the Exited event would never fire, and the activation
            ' check would not run.
            p.EnableRaisingEvents = True

            ' Set the function to handle the process exit event 
            AddHandler p.Exited, AddressOf p_Exited
            ' The exit event comes on another thread: the re-check is handed back to this one.
            uiContext = New WindowsFormsSynchronizationContext()
            ' Start the process 
            p.Start()
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread when the activation program ends. It unhooks itself and posts
    ''' CheckIfActivated to the ribbon's context, because ribbon controls must only be changed on
    ''' that thread.
    ''' </summary>
    Private Sub p_Exited(ByVal sender As Object, ByVal e As EventArgs)
        Dim p As System.Diagnostics.Process = DirectCast(sender, System.Diagnostics.Process)

        RemoveHandler p.Exited, AddressOf p_Exited

        Dim checkDelegate As New IsActivatedDelegate(AddressOf CheckIfActivated)
        ' Post is asynchronous. This handler returns at once and the check runs later on the
        ' ribbon thread.
        uiContext.Post(Sub(state) checkDelegate.Invoke(), Nothing)
    End Sub

    Private Delegate Sub IsActivatedDelegate()
    ''' <summary>
    ''' Asks TurboActivate directly whether the product is activated. Only a TurboActivateException
    ''' is caught and reported. When activated, the field is set and the trial group is hidden; if
    ''' not activated, nothing changes.
    ''' </summary>
    Private Sub CheckIfActivated()
        Dim activated As Boolean = False
        Try
            activated = TurboActivate.IsActivated()
        Catch ex As TurboActivateException
            MessageBox.Show("Failed to check if activated: " & ex.Message)
            Return
        End Try

        If (activated) Then
            isActivated = True
            ReEnableAppFeatures()
        End If
    End Sub


    ''' <summary>
    ''' Releases one runtime wrapper reference to a COM object. The Finally block forces a garbage
    ''' collection whether or not the release succeeded, including the case where the object is not
    ''' a COM object and ReleaseComObject throws.
    ''' </summary>
    Private Sub releaseObject(ByVal obj As Object)
        Try
            System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            obj = Nothing
        Catch ex As Exception
            obj = Nothing
        Finally
            GC.Collect()
        End Try
    End Sub

    ''' <summary>
    ''' Stores the checkbox's new state in the Alerts setting and in Controls_ShowWarnings, then
    ''' saves. InitializePM reads Alerts back on the next load.
    ''' </summary>
    Private Sub AlertCheckBox_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles AlertCheckBox.Click
        Dim oApp As Excel.Application
        Dim oWB As Excel.Workbook
        Dim oWSControls As Excel.Worksheet


        oApp = Globals.ThisAddIn.Application
        oWB = oApp.ActiveWorkbook
        oWSControls = oWB.Sheets("Controls")


        If AlertCheckBox.Checked = False Then
            My.Settings.Alerts = False
            oWSControls.Range("Controls_ShowWarnings").Value = False
        Else
            My.Settings.Alerts = True
            oWSControls.Range("Controls_ShowWarnings").Value = True
        End If

        oWSControls = Nothing
        oWB = Nothing
        oApp = Nothing
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Switches to Single mode. If the mode is already Single, the click would uncheck the toggle,
    ''' so it is re-checked and the method returns. The workbook switch runs in .NET on newer Excel
    ''' and through the ToSingle2007 macro otherwise. AnalysisMode changes to "Single" only at the
    ''' end, so everything before that still sees "Compare".
    ''' </summary>
    Sub AnalyzeToggle_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles AnalyzeToggle.Click
        AnalyzeToggle.Checked = True
        CompareToggle.Checked = False

        If My.Settings.AnalysisMode = "Compare" Then
            If Application.OpenForms.OfType(Of PickFilesForm).Any Then
                oSelectFilesForm.Hide()         ''Hide compare form
            End If
            If My.Settings.ExcelVerMore10 Then
                modeClass.ToSingle()
            Else
                Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("ToSingle2007")
            End If
            CompResultsTog.Checked = False
        Else
            AnalyzeToggle.Checked = True
            Exit Sub
        End If

        ' When project 1 data is loaded, the Single options form replaces the Compare one.
        If My.Settings.p1DataLoaded Then
            If Application.OpenForms.OfType(Of CBsCompForm).Any Then
                oCompareCBForm.Hide()
                oSingleCBForm.Show()
            Else
                oSingleCBForm.Show()
            End If
        End If
        If My.Settings.StartupTipsCB = True Then
            oStartTipSingleForm.Show()
            oStartTipCompareForm.Hide()
        End If

        Me.SuspendLayout()
        SaveResults.Enabled = False
        SetupToggle.Checked = True
        DiagToggle.Enabled = True
        My.Settings.AnalysisMode = "Single"
        My.Settings.Save()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Mirror of AnalyzeToggle_Click for Compare mode. It exits early when the mode is already
    ''' Compare and switches the workbook the same version-dependent way. If only project 1 data is
    ''' loaded, it asks for a second file and resets Get Data so the next click loads data instead
    ''' of clearing it.
    ''' </summary>
    Sub CompareToggle_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles CompareToggle.Click
        AnalyzeToggle.Checked = False
        CompareToggle.Checked = True

        If My.Settings.AnalysisMode = "Single" Then
            If Application.OpenForms.OfType(Of SetupOptForm).Any Then
                oSingleCBForm.Hide()
            End If
            If My.Settings.ExcelVerMore10 Then
                modeClass.ToCompare()
            Else
                Globals.ThisAddIn.Application.ActiveWorkbook.Application.Run("ToCompare2007")
            End If
        Else
            CompareToggle.Checked = True
            Exit Sub
        End If

        If My.Settings.p1DataLoaded Then
            DiagToggle.Enabled = True
            If Not My.Settings.p2DataLoaded Then        ''If p2 data (Compare Project File) not loaded, show message to select File2
                MsgBox("Select a file for comparison", vbOKOnly, "Project Magic")
                GetDataButton.Image = My.Resources.GetDataIcon
                GetDataButton.Label = "Get Data"
                oSelectFilesForm.Show()
            Else                                        ''If p2 data is loaded, show CBs
                oCompareCBForm.Show()
            End If
        End If
        If My.Settings.StartupTipsCB = True Then
            oStartTipCompareForm.Show()
            oStartTipSingleForm.Hide()
        End If
        Me.SuspendLayout()
        SaveResults.Enabled = False
        SetupToggle.Checked = True
        CompResultsTog.Enabled = True
        DiagToggle.Checked = False
        My.Settings.AnalysisMode = "Compare"
        My.Settings.Save()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Checked already holds the new state. When the user unchecks it, an open options form with
    ''' its data loaded is hidden, shown again and re-checked, so it cannot be turned off while data
    ''' is loaded. Without that data the form is hidden and the toggle unchecked. When the user
    ''' checks it, the form for the current mode is shown and the other mode's form is hidden.
    ''' </summary>
    Public Sub CompOptionsTog_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles CompOptionsTog.Click
        Dim FormCurrOnOff As Boolean = Me.CompOptionsTog.Checked
        If FormCurrOnOff = False Then
            If Application.OpenForms.OfType(Of SetupOptForm).Any Then
                If My.Settings.p1DataLoaded Then
                    oSingleCBForm.Hide()
                    oSingleCBForm.Show()
                    CompOptionsTog.Checked = True
                Else
                    oSingleCBForm.Hide()
                    CompOptionsTog.Checked = False
                End If
            End If
            If Application.OpenForms.OfType(Of CBsCompForm).Any Then
                If My.Settings.p1DataLoaded And My.Settings.p2DataLoaded Then
                    oCompareCBForm.Hide()
                    oCompareCBForm.Show()
                    CompOptionsTog.Checked = True
                Else
                    oCompareCBForm.Hide()
                    CompOptionsTog.Checked = False
                End If
            End If
        Else
            If My.Settings.AnalysisMode = "Compare" Then
                If Application.OpenForms.OfType(Of SetupOptForm).Any Then       'Hide single output menu if on
                    oSingleCBForm.Hide()
                    oCompareCBForm.Show()
                    CompOptionsTog.Checked = True
                Else
                    oCompareCBForm.Show()
                    CompOptionsTog.Checked = True
                End If
            Else
                If Application.OpenForms.OfType(Of CBsCompForm).Any Then       'Hide compare output menu if on
                    oCompareCBForm.Hide()
                    oSingleCBForm.Show()
                    CompOptionsTog.Checked = True
                Else
                    oSingleCBForm.Show()
                    CompOptionsTog.Checked = True
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Single mode needs project 1 data; Compare mode checks only project 2 data. The analysis runs
    ''' through the options form's OK handler, with the ribbon args cast to EventArgs. The matching
    ''' results view is then checked, and SaveResultsCheck is set to 1 so closing warns about
    ''' unsaved results.
    ''' </summary>
    Sub RunAnalysisButton_Click(ByVal sender As System.Object, ByVal e As RibbonControlEventArgs) Handles RunAnalysisButton.Click
        If My.Settings.AnalysisMode = "Single" Then
            If My.Settings.p1DataLoaded = False Then
                MsgBox("Get data first")
                Exit Sub
            End If
            oSingleCBForm.SetupForm_OkButton_Click(sender, CType(e, System.EventArgs))
            SetupToggle.Checked = False
            DiagToggle.Enabled = True   ''Enable Diagnostics results
            DiagToggle.Checked = True
            If My.Settings.p2DataLoaded = False Then
                CompResultsTog.Enabled = False
            End If
            CompResultsTog.Checked = False
        Else
            If My.Settings.p2DataLoaded = False Then
                MsgBox("Get data first")
                Exit Sub
            End If
            oCompareCBForm.CompForm_OkButton_Click(sender, CType(e, System.EventArgs))
            SetupToggle.Checked = False
            DiagToggle.Checked = False
            If My.Settings.p1DataLoaded = False Then
                DiagToggle.Enabled = False
            End If
            CompResultsTog.Enabled = True
            CompResultsTog.Checked = True
        End If
        SaveResults.Enabled = True          ''Enable "Save Results" because we just ran the analysis and haven't saved the results yet
        My.Settings.SaveResultsCheck = 1
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Protects all nine named sheets with UserInterfaceOnly, so add-in code can still write to
    ''' them. Each sheet must exist or Sheets throws. On Setup, Diagnostics and Compare the user can
    ''' select only unlocked cells. On Diagnostics and Compare, existing AutoFilter arrows stay
    ''' usable while the sheet is protected.
    ''' </summary>
    Sub ProtectAllWS(ByVal xlWorkBook As Excel.Workbook)
        Dim xlws_Setup As Excel.Worksheet
        Dim xlws_Diag As Excel.Worksheet
        Dim xlws_Compare As Excel.Worksheet
        Dim xlws_P1Data As Excel.Worksheet
        Dim xlws_P2Data As Excel.Worksheet
        Dim xlws_Controls As Excel.Worksheet
        Dim xlws_calendar As Excel.Worksheet
        Dim xlws_calendar2 As Excel.Worksheet
        Dim xlws_rsrcs As Excel.Worksheet

        xlws_Setup = DirectCast(xlWorkBook.Sheets("Setup"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_Diag = DirectCast(xlWorkBook.Sheets("Diagnostics"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_Compare = DirectCast(xlWorkBook.Sheets("Compare"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_P1Data = DirectCast(xlWorkBook.Sheets("proj1_data"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_P2Data = DirectCast(xlWorkBook.Sheets("proj2_data"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_Controls = DirectCast(xlWorkBook.Sheets("Controls"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_calendar = DirectCast(xlWorkBook.Sheets("Calendar"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_calendar2 = DirectCast(xlWorkBook.Sheets("Calendar2"), Microsoft.Office.Interop.Excel.Worksheet)
        xlws_rsrcs = DirectCast(xlWorkBook.Sheets("Rsrcs"), Microsoft.Office.Interop.Excel.Worksheet)

        xlws_Setup.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_Diag.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_Compare.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_P1Data.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_P2Data.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_Controls.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_calendar.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_calendar2.Protect(Password:="0112358$", UserInterfaceOnly:=True)
        xlws_rsrcs.Protect(Password:="0112358$", UserInterfaceOnly:=True)

        xlws_Setup.EnableSelection = Microsoft.Office.Interop.Excel.XlEnableSelection.xlUnlockedCells
        xlws_Diag.EnableSelection = Microsoft.Office.Interop.Excel.XlEnableSelection.xlUnlockedCells
        xlws_Compare.EnableSelection = Microsoft.Office.Interop.Excel.XlEnableSelection.xlUnlockedCells
        xlws_Diag.EnableAutoFilter = True
        xlws_Compare.EnableAutoFilter = True

        xlws_Setup = Nothing
        xlws_Diag = Nothing
        xlws_Compare = Nothing
        xlws_P1Data = Nothing
        xlws_P2Data = Nothing
        xlws_Controls = Nothing
        xlws_calendar = Nothing
        xlws_calendar2 = Nothing
        xlws_rsrcs = Nothing
        xlWorkBook = Nothing
    End Sub


End Class
