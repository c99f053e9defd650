Imports System.Windows.Forms
Imports TurboActivateDotNet

''' <summary>
''' Takes a trial-extension code and hands it to TurboActivate. It closes with OK either way, so
''' the caller re-checks the days left.
''' </summary>
Public Class TrialExtension
    Inherits Form

    ''' <summary>
    ''' Only read when OK is clicked, and its text is trimmed before it is passed on.
    ''' </summary>
    Friend WithEvents ExtensionCodeText As New TextBox
    Friend WithEvents OkButton As New Button
    ''' <summary>
    ''' Form already has a CancelButton property, and this button is assigned to it below, so Escape
    ''' also closes the dialog.
    ''' </summary>
    Friend WithEvents CancelButton1 As New Button

    Public Sub New()
        Me.Text = "Extend Trial"
        Me.ClientSize = New System.Drawing.Size(320, 100)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Dim prompt As New Label With {.Text = "Trial extension code:", .Location = New System.Drawing.Point(12, 12), .AutoSize = True}
        ExtensionCodeText.Location = New System.Drawing.Point(12, 32)
        ExtensionCodeText.Size = New System.Drawing.Size(296, 20)
        OkButton.Text = "OK"
        OkButton.Location = New System.Drawing.Point(152, 66)
        CancelButton1.Text = "Cancel"
        CancelButton1.Location = New System.Drawing.Point(233, 66)
        ' Closes the dialog as Cancel without calling TurboActivate.
        CancelButton1.DialogResult = DialogResult.Cancel
        ' Enter runs OkButton_Click, the same as clicking OK.
        Me.AcceptButton = OkButton
        Me.CancelButton = CancelButton1
        Me.Controls.AddRange(New Control() {prompt, ExtensionCodeText, OkButton, CancelButton1})
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        Try
            TurboActivate.ExtendTrial(ExtensionCodeText.Text.Trim())
        Catch ex As TurboActivateException
            ' A failed extension only shows the library's message, and the dialog still returns OK
            ' below.
            MsgBox("The trial could not be extended: " & ex.Message)
        End Try
        ' OK is returned whether or not the extension succeeded, so the caller has to check the
        ' trial state itself.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
