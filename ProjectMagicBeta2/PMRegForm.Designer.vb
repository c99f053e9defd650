<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PMRegForm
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Reg_FirstName = New System.Windows.Forms.TextBox()
        Me.Reg_LastName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Reg_Email = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Reg_Phone = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.InstallID_Button = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel()
        Me.RegExitButton = New System.Windows.Forms.Button()
        Me.PMKeyBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox()
        Me.ActivateButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Reg_FirstName
        '
        Me.Reg_FirstName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Reg_FirstName.Location = New System.Drawing.Point(93, 42)
        Me.Reg_FirstName.Name = "Reg_FirstName"
        Me.Reg_FirstName.Size = New System.Drawing.Size(228, 20)
        Me.Reg_FirstName.TabIndex = 0
        '
        'Reg_LastName
        '
        Me.Reg_LastName.Location = New System.Drawing.Point(93, 68)
        Me.Reg_LastName.Name = "Reg_LastName"
        Me.Reg_LastName.Size = New System.Drawing.Size(228, 20)
        Me.Reg_LastName.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "* First Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "* Last Name:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "* Email:"
        '
        'Reg_Email
        '
        Me.Reg_Email.Location = New System.Drawing.Point(93, 95)
        Me.Reg_Email.Name = "Reg_Email"
        Me.Reg_Email.Size = New System.Drawing.Size(228, 20)
        Me.Reg_Email.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(310, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Step 1:  Complete fields below  ( * fields are required)"
        '
        'Reg_Phone
        '
        Me.Reg_Phone.Location = New System.Drawing.Point(93, 122)
        Me.Reg_Phone.Name = "Reg_Phone"
        Me.Reg_Phone.Size = New System.Drawing.Size(228, 20)
        Me.Reg_Phone.TabIndex = 7
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 125)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(47, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "  Phone:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(1, 161)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(316, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Step 2:  Click ""Retrieve Installation Key"" button below"
        '
        'InstallID_Button
        '
        Me.InstallID_Button.Location = New System.Drawing.Point(93, 187)
        Me.InstallID_Button.Name = "InstallID_Button"
        Me.InstallID_Button.Size = New System.Drawing.Size(228, 23)
        Me.InstallID_Button.TabIndex = 10
        Me.InstallID_Button.Text = "Retrieve Installation Key"
        Me.InstallID_Button.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 263)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(340, 56)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Step 3: Copy the code above (also sent to email address provided) and click ""Acti" & _
            "vate"" to activate Project Magic via our third party provider on the next screen." & _
            ""
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(4, 398)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(170, 13)
        Me.LinkLabel1.TabIndex = 16
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "testers@vendor.example"
        '
        'RegExitButton
        '
        Me.RegExitButton.Location = New System.Drawing.Point(234, 393)
        Me.RegExitButton.Name = "RegExitButton"
        Me.RegExitButton.Size = New System.Drawing.Size(100, 23)
        Me.RegExitButton.TabIndex = 14
        Me.RegExitButton.Text = "Exit"
        Me.RegExitButton.UseVisualStyleBackColor = True
        '
        'PMKeyBox
        '
        Me.PMKeyBox.Location = New System.Drawing.Point(93, 227)
        Me.PMKeyBox.Name = "PMKeyBox"
        Me.PMKeyBox.ReadOnly = True
        Me.PMKeyBox.Size = New System.Drawing.Size(241, 20)
        Me.PMKeyBox.TabIndex = 18
        Me.PMKeyBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.PMKeyBox.WordWrap = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(9, 230)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(78, 13)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Activation Key:"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.CausesValidation = False
        Me.RichTextBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RichTextBox1.HideSelection = False
        Me.RichTextBox1.Location = New System.Drawing.Point(7, 354)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBox1.Size = New System.Drawing.Size(336, 33)
        Me.RichTextBox1.TabIndex = 22
        Me.RichTextBox1.Text = "* Should you require off-line activation, please email us at the address below an" & _
            "d we will forward instructions for activating manually."
        '
        'ActivateButton
        '
        Me.ActivateButton.Location = New System.Drawing.Point(93, 315)
        Me.ActivateButton.Name = "ActivateButton"
        Me.ActivateButton.Size = New System.Drawing.Size(228, 23)
        Me.ActivateButton.TabIndex = 23
        Me.ActivateButton.Text = "Activate"
        Me.ActivateButton.UseVisualStyleBackColor = True
        '
        'PMRegForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.ClientSize = New System.Drawing.Size(357, 429)
        Me.ControlBox = False
        Me.Controls.Add(Me.ActivateButton)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.PMKeyBox)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.RegExitButton)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.InstallID_Button)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Reg_Phone)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Reg_Email)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Reg_LastName)
        Me.Controls.Add(Me.Reg_FirstName)
        Me.Name = "PMRegForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PM Registation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Reg_FirstName As System.Windows.Forms.TextBox
    Friend WithEvents Reg_LastName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Reg_Email As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Reg_Phone As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents InstallID_Button As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents RegExitButton As System.Windows.Forms.Button
    Friend WithEvents PMKeyBox As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ActivateButton As System.Windows.Forms.Button
End Class
