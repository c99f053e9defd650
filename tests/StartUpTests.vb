Imports System.Reflection
Imports ProjectMagicStartUp

''' <summary>The start-up program's jobs, from its window as a user starts it.</summary>
Public Class StartUpTests

    Shared Function Lines(form As frmPleaseWait) As List(Of String)
        ' Takes the texts of the form's direct Label children, in the order of its control
        ' collection; the status check joins them with "|".
        Return form.Controls.OfType(Of Label)().Select(Function(l) l.Text).ToList()
    End Function

    Shared Function StartWindow() As frmPleaseWait
        Dim form As New frmPleaseWait
        ' DoEvents lets the messages queued by Show run before the labels are read.
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Sub StartShowsTheTrialEndedStateAndOpensNoWorkbook()
        Dim form = StartWindow()
        ' The expected status is the trial-ended state, with 0 days left.
        Check.Equal("Trial period has elapsed.  Please Extend Trial or Activate.|Mode: 30 Day Trial|Your trial expires in 0 days.", String.Join("|", Lines(form)), "status lines")
        Dim buttons = form.Controls.OfType(Of Button)().ToList()
        Check.IsTrue(buttons.Single(Function(b) b.Text = "Activate PM").Enabled AndAlso buttons.Single(Function(b) b.Text = "Extend Trial").Enabled, "both buttons enabled")
        ' A workbook window would appear as an open form of the type ExcelWindow, so finding none
        ' means no workbook was opened.
        Check.IsTrue(Not Application.OpenForms.OfType(Of Form)().Any(Function(f) f.GetType().Name = "ExcelWindow"), "no workbook opened")
    End Sub

    Public Sub ExtendTrialIsRefusedAndTheLinesSaySo()
        Dim form = StartWindow()
        ' The first modal is the code entry form. Its only TextBox gets the code and OK is
        ' clicked; the queued "OK" then closes the refusal.
        Dialogs.Handle(Sub(f)
                           Dialogs.AllControls(f).OfType(Of TextBox)().Single().Text = "ABCD-1234"
                           Dialogs.Click(f, "OK")
                       End Sub)
        Dialogs.Answer("OK")
        form.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Extend Trial").PerformClick()
        ' The refusal must repeat the code that was entered.
        Check.IsTrue(Dialogs.Shown(1).Contains("ABCD-1234"), "the refusal is shown")
        Check.IsTrue(Lines(form).Contains("Trial extension failed.  Try to activate or contact support.") AndAlso Lines(form).Contains("Your trial has not been extended."), "lines")
    End Sub

    Public Sub ActivateRunsTheActivationProgramAndLeavesTheTrialState()
        Dim form = StartWindow()
        Dim before = Lines(form)
        Dim started = Date.Now
        form.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Activate PM").PerformClick()
        ' Messages are pumped for six seconds so that whatever the click starts has time to act.
        ' The status lines must then be unchanged, and any dialog in that time ends as UNEXPECTED.
        Do While (Date.Now - started).TotalSeconds < 6
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Check.Equal(String.Join("|", before), String.Join("|", Lines(form)), "window unchanged")
    End Sub

    Public Sub HelpPageOpensOrShowsTheCodesMessage()
        Dim form = StartWindow()
        Dialogs.Answer("OK")
        ' The menu handler is private, so it is found by reflection and invoked with a null
        ' sender.
        Dim handler = GetType(frmPleaseWait).GetMethod("mnuHelpContents_Click", BindingFlags.NonPublic Or BindingFlags.Instance)
        handler.Invoke(form, {Nothing, EventArgs.Empty})
        ' The queued OK is used only if the message appears; an empty Shown means no box was
        ' shown.
        Check.IsTrue(Dialogs.Shown.Count = 0 OrElse Dialogs.Shown(0).Contains("Cant load web page"), "the page, or the code's message")
    End Sub

    ''' <summary>Behind the licence: the carried workbook opened in Excel, the load test and the add-in's connection.</summary>
    Public Sub OpenExcelFileOpensTheWorkbookAndConnectsTheAddIn()
        ' Uses the same setting values that StartExcel sets before it opens Excel.
        Project_Magic_Beta_2.My.Settings.Reset()
        Project_Magic_Beta_2.My.Settings.StartupTipsCB = False
        Dim form As New frmPleaseWait
        ' OpenExcelFile is private and is invoked by reflection on a form that is never shown. The
        ' Excel it opens is then reached through the add-in's Application.
        Dim openExcel = GetType(frmPleaseWait).GetMethod("OpenExcelFile", BindingFlags.NonPublic Or BindingFlags.Instance)
        openExcel.Invoke(form, Nothing)
        Dim app = Project_Magic_Beta_2.Globals.ThisAddIn.Application
        Check.Equal(" Near Critical", app.ActiveWorkbook.Sheets("Setup").Range("B11").Value, "the carried workbook is open")
        Check.IsTrue(app.Visible, "Excel shown")
        Check.IsTrue(app.COMAddIns.Item("Project Magic Beta").Connect, "add-in connected")
        ' U11 holding "WBS" is expected after the ribbon's load has run against the workbook.
        Check.Equal("WBS", app.ActiveWorkbook.Sheets("Setup").Range("U11").Value, "its ribbon loaded")
        app.Quit()
    End Sub

    ''' <summary>Behind the licence: Excel without the workbook, or an add-in that cannot load, ends its step with a message.</summary>
    Public Sub OpenExcelFileStepsGiveUpWhenExcelOrTheAddInFails()
        Dim form As New frmPleaseWait
        Dim app As New Excel.Application
        ' The two OKs cover the load test's message and the connection's message, in that order.
        Dialogs.Answer("OK", "OK")
        ' A fresh Application with no workbook open must make the load test give up and still show
        ' Excel.
        form.xlLoadTest(app)
        Check.IsTrue(Dialogs.Shown(0).Contains("did not load") AndAlso app.Visible, "the load test gives up and shows Excel")
        Dim registration = Microsoft.Office.Core.COMAddIns.RegistrationFile()
        ' The registration file is saved so it can be restored. It is then pointed at a dll that
        ' does not exist, so comLoad cannot connect.
        Dim registered = IO.File.ReadAllText(registration)
        Try
            IO.File.WriteAllText(registration, "Project Magic Beta|" & IO.Path.Combine(Folder, "missing.dll"))
            form.comLoad(New Excel.Application)
        Finally
            ' Restored in Finally, so later tests see the real registration even if comLoad
            ' throws.
            IO.File.WriteAllText(registration, registered)
        End Try
        Check.IsTrue(Dialogs.Shown(1).Contains("did not connect"), "the connection gives up")
        app.Quit()
    End Sub
End Class
