Imports System.IO
Imports System.Diagnostics


Public Class frmPleaseWait
    ''' <summary>
    ''' Lets p_Exited hand CheckIfActivated to the form's UI thread through Me.Invoke, because the
    ''' Process.Exited event is not raised on that thread.
    ''' </summary>
    Private Delegate Sub IsActivatedDelegate()
    ''' <summary>
    ''' Set by TACheck and CheckIfActivated and read by LayoutConfig to choose between the fully
    ''' activated layout and the trial layout.
    ''' </summary>
    Dim isActivated As Boolean
    Dim gr As IsGenuineResult

    ''' <summary>
    ''' Runs from the Shown handler. It sets the version GUID before any other TurboActivate call,
    ''' decides isActivated from IsGenuine, then hands off to LayoutConfig. If IsGenuine throws,
    ''' isActivated keeps its False default and the form falls back to the trial path.
    ''' </summary>
    Public Sub TACheck()

        InitializeComponent()
        '======Turbo Activate Code Start  =====
        Const TAVersionGUID = "YOUR-TURBOACTIVATE-VERSION-GUID"
        TurboActivate.VersionGUID = TAVersionGUID

        Try
            Dim gr As IsGenuineResult = TurboActivate.IsGenuine(gracePeriod:=30, _
                                         trialDaysToAdd:=14, _
                                         forceWgaCheck:=True, _
                                         forceRevalidation:=False)

            ' InternetError is counted as activated along with the two genuine results, so a
            ' machine that can't reach the server is still let through. The user only gets the
            ' message below.
            Me.isActivated = (gr = IsGenuineResult.Genuine) OrElse _
                (gr = IsGenuineResult.GenuineFeaturesChanged) OrElse _
                (gr = IsGenuineResult.InternetError)

            If gr = IsGenuineResult.InternetError Then
                MsgBox("Please check that this computer is connected to the internet")
            End If
        Catch ex As Exception
            ' If you have an antivirus/firewall/etc message, show the appropriate sentence to the user
            MsgBox("Failed to check if activated: " + ex.Message)
        End Try

        '======Turbo Activate Code End=====

        'Okay we have some status information, Lets mix up a suitable message to display it:

        LayoutConfig()

    End Sub
    ''' <summary>
    ''' Builds the status labels and buttons in code rather than the designer. The names linelable1
    ''' and linelable3 are what UpdateLineTextOK and UpdateLineTextNotOK search for later. line2
    ''' gets no name, so those methods never change it.
    ''' </summary>
    Private Sub LayoutConfig()
        Me.SuspendLayout()

        Dim bActButEn As Boolean
        Dim bExtButEn As Boolean
        Dim bOpenxlfile As Boolean
        Dim iTrialDaysLeft As Integer = 0
        Dim sTrialMsg As String
        Dim sMode As String
        Dim sLine1 As String

        Dim line1 As System.Windows.Forms.Label
        Dim line2 As System.Windows.Forms.Label
        Dim line3 As System.Windows.Forms.Label

        If isActivated = True Then
            'fully activated
            sLine1 = "Configuring Project Magic..."
            sMode = "Mode: Fully Activated"
            sTrialMsg = ""
            bActButEn = False
            bExtButEn = False
            bOpenxlfile = True

        Else
            'Trial Mode
            sMode = "Mode: 30 Day Trial"
            'time to use UseTrial Function
            Try
                ' UseTrial must run before TrialDaysRemaining. If either call throws, the catch
                ' keeps iTrialDaysLeft at 0, and the expired branch below handles it.
                TurboActivate.UseTrial(TurboActivate.TA_Flags.TA_SYSTEM)

                'Returns 0 if invalid
                iTrialDaysLeft = TurboActivate.TrialDaysRemaining()

            Catch
                'This could occur if the user uses changes their system date
                'Or if the internet connection drops whilst remote checks are being made
            End Try

            'Also evaluates as true if error (returns zero)
            If iTrialDaysLeft = 0 Then
                'this is the trial is expired situation:
                sLine1 = "Trial period has elapsed.  Please Extend Trial or Activate."
                ' Both buttons are enabled and the workbook is not opened, so the only ways
                ' forward are activating or extending the trial.
                sTrialMsg = "Your trial expires in 0 days."
                bActButEn = True
                bExtButEn = True
                bOpenxlfile = False

            Else
                'normal trial situation:
                sLine1 = "Configuring Project Magic..."
                ' For example, 5 remaining days gives "Your trial expires in 5 days."
                sTrialMsg = "Your trial expires in " & iTrialDaysLeft & " days."
                bActButEn = True
                bExtButEn = False
                bOpenxlfile = True
            End If

        End If

        'set up the labels

        line1 = New System.Windows.Forms.Label
        line1.Name = "linelable1"
        line1.AutoSize = False
        line1.Size = New System.Drawing.Size(335, 20)
        line1.BackColor = Color.White
        line1.Location = New System.Drawing.Point(25, 10)
        line1.TextAlign = ContentAlignment.MiddleLeft
        line1.Text = sLine1

        line2 = New System.Windows.Forms.Label
        line2.AutoSize = False
        line2.Size = New System.Drawing.Size(335, 20)
        line2.BackColor = Color.White
        line2.Location = New System.Drawing.Point(25, 30)
        line2.TextAlign = ContentAlignment.MiddleLeft
        line2.Text = sMode


        line3 = New System.Windows.Forms.Label
        line3.Name = "linelable3"
        line3.AutoSize = False
        line3.Size = New System.Drawing.Size(335, 20)
        line3.BackColor = Color.White
        line3.Location = New System.Drawing.Point(25, 50)
        line3.TextAlign = ContentAlignment.MiddleLeft
        line3.Text = sTrialMsg

        Me.Controls.Add(line1)
        Me.Controls.Add(line2)
        Me.Controls.Add(line3)

        'Set up the two buttons:
        Dim ActButton As System.Windows.Forms.Button
        Dim ExtButton As System.Windows.Forms.Button

        ActButton = New System.Windows.Forms.Button()
        ActButton.Size = New System.Drawing.Size(88, 23)
        ActButton.Location = New System.Drawing.Point(177, 89)
        ActButton.TextAlign = ContentAlignment.MiddleCenter
        ActButton.Text = "Activate PM"
        ActButton.Visible = True
        ActButton.Enabled = bActButEn
        ' The handlers are attached here because the buttons are created at runtime and have no
        ' Handles clause.
        AddHandler ActButton.Click, AddressOf ActButton_Click


        ExtButton = New System.Windows.Forms.Button()
        ExtButton.Size = New System.Drawing.Size(88, 23)
        ExtButton.Location = New System.Drawing.Point(272, 89)
        ExtButton.TextAlign = ContentAlignment.MiddleCenter
        ExtButton.Text = "Extend Trial"
        ExtButton.Visible = True
        ExtButton.Enabled = bExtButEn
        AddHandler ExtButton.Click, AddressOf ExtButton_Click

        Me.Controls.Add(ActButton)
        Me.Controls.Add(ExtButton)


        ' Resuming layout and calling Update on each label and the form forces a repaint now.
        ' OpenExcelFile below blocks the UI thread while Excel starts, so without this the
        ' messages would not show.
        Me.ResumeLayout()
        line1.Update()
        line2.Update()
        line3.Update()
        Me.Update()

        If bOpenxlfile Then
            OpenExcelFile()
        End If

    End Sub
    ''' <summary>
    ''' Starts TurboActivate.exe from the folder that holds the running assembly. The Uri conversion
    ''' turns that folder into a LocalPath string. The process runs without waiting, and
    ''' CheckIfActivated runs only when it exits.
    ''' </summary>
    Private Sub ActButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'This Should Show the Activation Dialog from TurboActivate
        Dim path As New Uri(System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location))

        Dim taExe As String

        Dim taPath As String = path.LocalPath
        ' add TurboActivate.exe
        taExe = taPath & "\TurboActivate.exe"

        ' run taExe

        Dim p As New Process
        p.StartInfo.FileName = taExe
        ' Without EnableRaisingEvents the Exited event never fires, and p_Exited would never
        ' recheck activation.
        p.EnableRaisingEvents = True
        AddHandler p.Exited, AddressOf p_Exited
        p.Start()

    End Sub
    ''' <summary>
    ''' Shows the TrialExtension dialog modally. Only an OK result triggers a recheck. If
    ''' TrialDaysRemaining throws, tdr stays 0 and the failure text is shown.
    ''' </summary>
    Private Sub ExtButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        'Should show the Extend Trial Dialog

        Dim teForm As TrialExtension
        teForm = New TrialExtension

        If teForm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            Dim tdr As Integer
            tdr = 0

            Try

                tdr = TurboActivate.TrialDaysRemaining()
            Catch

            End Try

            If tdr > 0 Then
                UpdateLineTextOK()
            Else
                UpdateLineTextNotOK()
            End If
        End If

    End Sub
    Private Sub UpdateLineTextNotOK()
        ' Just change linelable1 and linelable3 to show trial has not been extended
        Me.SuspendLayout()

        ' Walks the controls looking for the named labels and rewrites only the first and third
        ' lines. The second line, which shows the mode, is left unchanged.
        For ctrlIndex As Integer = Me.Controls.Count - 1 To 0 Step -1
            If TypeOf Me.Controls(ctrlIndex) Is Label Then


                If Me.Controls(ctrlIndex).Name = "linelable1" Then

                    Me.Controls(ctrlIndex).Text = "Trial extension failed.  Try to activate or contact support."
                    Me.Controls(ctrlIndex).Update()

                ElseIf Me.Controls(ctrlIndex).Name = "linelable3" Then

                    Me.Controls(ctrlIndex).Text = "Your trial has not been extended."
                    Me.Controls(ctrlIndex).Update()
                End If
            End If
        Next

        Me.ResumeLayout()
        Me.Update()

    End Sub
    Private Sub UpdateLineTextOK()
        ' Just change linelable1 and linelable3 to show trial message has been exteneded and then call OpenExcelFile()

        Me.SuspendLayout()

        ' Same label search as UpdateLineTextNotOK. After the text is repainted, the workbook is
        ' opened just as in a normal trial start.
        For ctrlIndex As Integer = Me.Controls.Count - 1 To 0 Step -1
            If TypeOf Me.Controls(ctrlIndex) Is Label Then


                If Me.Controls(ctrlIndex).Name = "linelable1" Then

                    Me.Controls(ctrlIndex).Text = "Re-Configuring Project Magic..."
                    Me.Controls(ctrlIndex).Update()

                ElseIf Me.Controls(ctrlIndex).Name = "linelable3" Then

                    Me.Controls(ctrlIndex).Text = "Your trial has been extended."
                    Me.Controls(ctrlIndex).Update()
                End If
            End If
        Next

        Me.ResumeLayout()
        Me.Update()

        OpenExcelFile()

    End Sub
    ''' <summary>
    ''' TACheck is run from Shown rather than Load, so the form is already on screen while the
    ''' activation calls and the Excel start are in progress.
    ''' </summary>
    Private Sub PMStartForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown


        TACheck()



    End Sub

    ''' <summary>
    ''' Called by comLoad once add-in loading is finished or has failed. Any error while closing is
    ''' swallowed.
    ''' </summary>
    Private Sub CloseForm(ByVal xlapp)

        Try
            Me.Close()
            xlapp = Nothing
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Starts a hidden late-bound Excel instance and writes an embedded workbook to a temp file. It
    ''' then opens that file, waits for it in xlLoadTest and connects the add-in in comLoad. The
    ''' order matters because comLoad closes this form at the end.
    ''' </summary>
    Private Sub OpenExcelFile()

        Dim excelApp As Object

        excelApp = CreateObject("Excel.Application")

        excelApp.visible = False

        Dim xlver As Long
        ' Excel's Version is used to choose the resource below. Anything under 13 gets the
        ' Project_Magic_v07 bytes, and everything else gets Project_Magic_v10.
        xlver = excelApp.Version

        Dim TmpWB As String

        TmpWB = My.Computer.FileSystem.GetTempFileName

        ' If the new temp name matches the one stored in settings from the last run, that file is
        ' deleted and a fresh name is taken. The name chosen is then stored for the next
        ' comparison.
        If TmpWB = My.Settings.LastTmpWB Then
            My.Computer.FileSystem.DeleteFile(TmpWB)
            TmpWB = My.Computer.FileSystem.GetTempFileName
        End If

        My.Settings.LastTmpWB = TmpWB

        Try
            If xlver < 13 Then
                ' Append is False, so the empty file that GetTempFileName created is overwritten
                ' with the workbook bytes.
                My.Computer.FileSystem.WriteAllBytes(TmpWB, My.Resources.Project_Magic_v07, False)
            Else
                My.Computer.FileSystem.WriteAllBytes(TmpWB, My.Resources.Project_Magic_v10, False)
            End If

        Catch ex As Exception
            MsgBox("There was an error caused during Project Magic configuration." & vbNewLine & _
                   "This may be a result of the Excel version being used on this PC." & vbNewLine & _
                   "Please send a screenshot of the error message below to support@helpdesk.example" & vbNewLine & vbNewLine & _
                   "Error Message: " & ex.Message, MsgBoxStyle.MsgBoxSetForeground)
            ' On a write failure the hidden Excel instance is quit, so no invisible process is
            ' left behind, and the method returns before opening anything.
            excelApp.Quit()
            Exit Sub
        End Try

        excelApp.Workbooks.Open(TmpWB, _
                                FileAttribute.Hidden, _
                                FileOptions.DeleteOnClose)


        ' xlLoadTest must finish before comLoad, which ends by closing this form.
        xlLoadTest(xlapp:=excelApp)

        comLoad(xlapp2:=excelApp)

        excelApp = Nothing

    End Sub

    ''' <summary>
    ''' Polls the active workbook for up to 10 seconds until Setup!B11 holds " Near Critical" (with
    ''' its leading space). Read errors count as not ready. On success it clears the captions and
    ''' shows Excel. On timeout it shows a message and makes Excel visible without clearing the
    ''' captions.
    ''' </summary>
    Sub xlLoadTest(ByVal xlapp)

        Dim ChkRng As Object
        Dim cwkbk As Object
        Dim ckwksh As Object

        Dim chkstr As String

        ' The deadline is fixed once, so each failed read just loops again until the time runs
        ' out. No delay is added between attempts.
        Dim giveUp As Date = Now.AddSeconds(10)

        '; Else Wb hasnt been opened and initiated correctly, try again, for 10 seconds at most!
        Do
            Try
                cwkbk = xlapp.ActiveWorkbook

                ckwksh = cwkbk.Sheets("Setup")

                ChkRng = ckwksh.Range("B11")

                chkstr = ChkRng.Value2
            Catch ex As Exception
                ' No workbook yet, or not ready: checked again until giveUp.
            End Try
            ' Both conditions must hold: before the deadline a missing or wrong value keeps the
            ' loop going, and after it the method gives up.
            If chkstr <> " Near Critical" And Now > giveUp Then
                MsgBox("The Project Magic workbook did not load in Excel.", MsgBoxStyle.MsgBoxSetForeground)
                xlapp.Visible = True
                Exit Sub
            End If
        Loop Until chkstr = " Near Critical"

        xlapp.Caption = ""
        cwkbk.Windows(1).Caption = ""

        ChkRng = Nothing
        ckwksh = Nothing
        cwkbk = Nothing

        xlapp.Visible = True

    End Sub

    ''' <summary>
    ''' Searches Excel's COM add-ins (indexed from 1) for the one described as "Project Magic Beta".
    ''' If it is not connected, it sets Connect up to three times. Any exception, including the one
    ''' thrown when it still won't connect, is shown in a message. The form is closed in every case.
    ''' </summary>
    Sub comLoad(ByVal xlapp2)

        Dim xlAddinCt As Integer

        xlAddinCt = xlapp2.COMAddIns.Count

        Dim ctr As Integer
        Dim strDescription As String

        Try


            For ctr = 1 To xlAddinCt
                strDescription = xlapp2.COMAddIns.Item(ctr).Description
                If strDescription = "Project Magic Beta" Then
                    If Not xlapp2.COMAddIns.Item(ctr).Connect Then

                        Dim tries As Integer = 0
                        ' tries caps this at 3 attempts. For example, if Connect stays False,
                        ' tries goes 1, 2, 3 and the loop stops.
                        Do Until xlapp2.COMAddIns.Item(ctr).Connect = True Or tries = 3

                            xlapp2.COMAddIns.Item(ctr).Connect = True
                            tries = tries + 1
                        Loop
                        If Not xlapp2.COMAddIns.Item(ctr).Connect Then Throw New Exception("The add-in Project Magic Beta did not connect.")

                        ' The scan stops only after a connection attempt. If the add-in was
                        ' already connected, the loop keeps checking the remaining add-ins.
                        Exit For
                    End If


                End If

            Next


        Catch ex As Exception
            MsgBox("comLoad Failed. Err Msg: " & ex.Message)
        End Try

        CloseForm(xlapp2)

        xlapp2 = Nothing

    End Sub
    ''' <summary>
    ''' Runs on the UI thread after TurboActivate.exe exits. Only a TurboActivateException is caught
    ''' here. If activation succeeded, the workbook is opened, but the labels still show the trial
    ''' text.
    ''' </summary>
    Private Sub CheckIfActivated()

        Dim bIsActivated As Boolean = False

        Try
            bIsActivated = TurboActivate.IsActivated()
        Catch ex As TurboActivateException
            ' If you have an antivirus/firewall/etc message, show the appropriate sentence to the user
            MsgBox("Failed to check if activated: " + ex.Message)
            Exit Sub
        End Try

        ' TurboActivate.VersionGUID needs to be set for this to work.
        
        If bIsActivated Then

            isActivated = True

            OpenExcelFile()

        End If

    End Sub
    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click

        Dim targetURL As String


        targetURL = "http://www.helpdesk.example/support"

        Try
            ' Process.Start with a URL opens it in the default browser. Any failure is reported
            ' rather than thrown.
            System.Diagnostics.Process.Start(targetURL)
        Catch ex As Exception
            'Respond to the exception

            MsgBox("Cant load web page. Please check internet connection." & _
                   "  Error Message: " & vbNewLine & ex.Message)

        End Try

    End Sub

    Private Sub p_Exited(ByVal sender As Object, ByVal e As EventArgs)

        Dim myProcess As Process = DirectCast(sender, Process)

        ' Removing the handler lets the finished Process be released.
        RemoveHandler myProcess.Exited, AddressOf p_Exited

        ' Invoke blocks this event thread until CheckIfActivated has finished on the form's
        ' thread.
        Me.Invoke(New IsActivatedDelegate(AddressOf CheckIfActivated))

    End Sub

End Class
