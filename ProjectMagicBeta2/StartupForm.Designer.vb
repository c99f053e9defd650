<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartupForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TipsLabel = New System.Windows.Forms.Label()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TipsLabel
        '
        Me.TipsLabel.Location = New System.Drawing.Point(12, 12)
        Me.TipsLabel.Name = "TipsLabel"
        Me.TipsLabel.Size = New System.Drawing.Size(380, 90)
        Me.TipsLabel.Text = "1. Select File(s): choose the project file to analyse." & vbCrLf & "2. Get Data: read the schedule into the workbook." & vbCrLf & "3. Test Options: choose the tests to run." & vbCrLf & "4. Analyze: run the tests and see the results on the Diagnostics page."
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(317, 110)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.Text = "Close"
        '
        'StartupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 145)
        Me.Controls.Add(Me.TipsLabel)
        Me.Controls.Add(Me.CloseButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "StartupForm"
        Me.Text = "Project Magic: Single Project Tips"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TipsLabel As System.Windows.Forms.Label
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
