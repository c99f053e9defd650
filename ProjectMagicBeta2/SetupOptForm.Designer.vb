<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetupOptForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetupOptForm))
        Me.SetupForm_SelectAll = New System.Windows.Forms.Button()
        Me.SetupCB_Duration = New System.Windows.Forms.CheckBox()
        Me.Setup_DurList = New System.Windows.Forms.CheckedListBox()
        Me.Setup_SlackList = New System.Windows.Forms.CheckedListBox()
        Me.SetupCB_Slack = New System.Windows.Forms.CheckBox()
        Me.Setup_ConstList = New System.Windows.Forms.CheckedListBox()
        Me.SetupCB_Constraints = New System.Windows.Forms.CheckBox()
        Me.Setup_RelsList = New System.Windows.Forms.CheckedListBox()
        Me.SetupCB_Rels = New System.Windows.Forms.CheckBox()
        Me.Setup_StartFinList = New System.Windows.Forms.CheckedListBox()
        Me.SetupCB_StartFin = New System.Windows.Forms.CheckBox()
        Me.Setup_DCMAList = New System.Windows.Forms.CheckedListBox()
        Me.SetupCB_DCMA = New System.Windows.Forms.CheckBox()
        Me.Setup_OthersList = New System.Windows.Forms.CheckedListBox()
        Me.SetupCB_Others = New System.Windows.Forms.CheckBox()
        Me.SetupForm_OkButton = New System.Windows.Forms.Button()
        Me.SetupForm_Cancel = New System.Windows.Forms.Button()
        Me.SetupForm_StdSet = New System.Windows.Forms.Button()
        Me.SetupForm_Sliders = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SetupForm_SelectAll
        '
        Me.SetupForm_SelectAll.BackColor = System.Drawing.Color.SlateGray
        Me.SetupForm_SelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupForm_SelectAll.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.SetupForm_SelectAll.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SetupForm_SelectAll.Location = New System.Drawing.Point(10, 15)
        Me.SetupForm_SelectAll.Name = "SetupForm_SelectAll"
        Me.SetupForm_SelectAll.Size = New System.Drawing.Size(120, 26)
        Me.SetupForm_SelectAll.TabIndex = 23
        Me.SetupForm_SelectAll.Text = "Select All/None"
        Me.SetupForm_SelectAll.UseVisualStyleBackColor = False
        '
        'SetupCB_Duration
        '
        Me.SetupCB_Duration.AutoSize = True
        Me.SetupCB_Duration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupCB_Duration.Location = New System.Drawing.Point(247, 53)
        Me.SetupCB_Duration.Name = "SetupCB_Duration"
        Me.SetupCB_Duration.Size = New System.Drawing.Size(74, 17)
        Me.SetupCB_Duration.TabIndex = 24
        Me.SetupCB_Duration.Text = "Duration"
        Me.SetupCB_Duration.UseVisualStyleBackColor = True
        '
        'Setup_DurList
        '
        Me.Setup_DurList.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_DurList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Setup_DurList.CheckOnClick = True
        Me.Setup_DurList.FormattingEnabled = True
        Me.Setup_DurList.Items.AddRange(New Object() {"Baseline Dur = 0" & Global.Microsoft.VisualBasic.ChrW(9), "Estimated Durations", "Dur > Baseline Dur", "Baseline Dur > Excessive Dur (44d)", "Forecast Dur > Excessive Dur (44d)", "Dur > Standard Dur (0d)", "Dur > 10% of Project Forecast Dur", "Milestone Dur > 0d", "** Dur Excessive (>= 44d) & TS <=[Selected]", "** Baseline Dur Threshold > [Selected]"})
        Me.Setup_DurList.Location = New System.Drawing.Point(266, 75)
        Me.Setup_DurList.Name = "Setup_DurList"
        Me.Setup_DurList.Size = New System.Drawing.Size(243, 150)
        Me.Setup_DurList.TabIndex = 25
        '
        'Setup_SlackList
        '
        Me.Setup_SlackList.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_SlackList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Setup_SlackList.CheckOnClick = True
        Me.Setup_SlackList.FormattingEnabled = True
        Me.Setup_SlackList.Items.AddRange(New Object() {"Critical" & Global.Microsoft.VisualBasic.ChrW(9), "Critical with Dur Var < 0" & Global.Microsoft.VisualBasic.ChrW(9), "Critical with Dur Var > 0" & Global.Microsoft.VisualBasic.ChrW(9), "Critical with Neg Finish Var", "** Near Critical: TS <= [Selected]", "** Excessive TS: >= [Selected]", "** Non-crit'l TS < [Selected]% of rDur"})
        Me.Setup_SlackList.Location = New System.Drawing.Point(28, 74)
        Me.Setup_SlackList.Name = "Setup_SlackList"
        Me.Setup_SlackList.Size = New System.Drawing.Size(203, 105)
        Me.Setup_SlackList.TabIndex = 27
        '
        'SetupCB_Slack
        '
        Me.SetupCB_Slack.AutoSize = True
        Me.SetupCB_Slack.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupCB_Slack.Location = New System.Drawing.Point(9, 53)
        Me.SetupCB_Slack.Name = "SetupCB_Slack"
        Me.SetupCB_Slack.Size = New System.Drawing.Size(139, 17)
        Me.SetupCB_Slack.TabIndex = 26
        Me.SetupCB_Slack.Text = "Slack and Criticality"
        Me.SetupCB_Slack.UseVisualStyleBackColor = True
        '
        'Setup_ConstList
        '
        Me.Setup_ConstList.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_ConstList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Setup_ConstList.CheckOnClick = True
        Me.Setup_ConstList.FormattingEnabled = True
        Me.Setup_ConstList.Items.AddRange(New Object() {"ALAP Tasks", "ASAP Tasks", "FNET Tasks", "FNLT Tasks", "MFO Tasks", "MSO Tasks", "SNLT Tasks", "SNET Tasks", "Deadline Tasks"})
        Me.Setup_ConstList.Location = New System.Drawing.Point(28, 212)
        Me.Setup_ConstList.Name = "Setup_ConstList"
        Me.Setup_ConstList.Size = New System.Drawing.Size(189, 135)
        Me.Setup_ConstList.TabIndex = 29
        '
        'SetupCB_Constraints
        '
        Me.SetupCB_Constraints.AutoSize = True
        Me.SetupCB_Constraints.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupCB_Constraints.Location = New System.Drawing.Point(9, 190)
        Me.SetupCB_Constraints.Name = "SetupCB_Constraints"
        Me.SetupCB_Constraints.Size = New System.Drawing.Size(89, 17)
        Me.SetupCB_Constraints.TabIndex = 28
        Me.SetupCB_Constraints.Text = "Constraints"
        Me.SetupCB_Constraints.UseVisualStyleBackColor = True
        '
        'Setup_RelsList
        '
        Me.Setup_RelsList.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_RelsList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Setup_RelsList.CheckOnClick = True
        Me.Setup_RelsList.FormattingEnabled = True
        Me.Setup_RelsList.Items.AddRange(New Object() {"Finish-Finish Tasks" & Global.Microsoft.VisualBasic.ChrW(9), "Finish-Start Tasks", "Start-Start Tasks", "Start-Finish Tasks" & Global.Microsoft.VisualBasic.ChrW(9), "No Predecessor Tasks" & Global.Microsoft.VisualBasic.ChrW(9), "No Successor Tasks", "** # of Preds > [Selected]" & Global.Microsoft.VisualBasic.ChrW(9), "** # of Successors > [Selected]"})
        Me.Setup_RelsList.Location = New System.Drawing.Point(28, 379)
        Me.Setup_RelsList.Name = "Setup_RelsList"
        Me.Setup_RelsList.Size = New System.Drawing.Size(203, 120)
        Me.Setup_RelsList.TabIndex = 31
        '
        'SetupCB_Rels
        '
        Me.SetupCB_Rels.AutoSize = True
        Me.SetupCB_Rels.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupCB_Rels.Location = New System.Drawing.Point(8, 358)
        Me.SetupCB_Rels.Name = "SetupCB_Rels"
        Me.SetupCB_Rels.Size = New System.Drawing.Size(185, 17)
        Me.SetupCB_Rels.TabIndex = 30
        Me.SetupCB_Rels.Text = "Relationships, Preds, Succs"
        Me.SetupCB_Rels.UseVisualStyleBackColor = True
        '
        'Setup_StartFinList
        '
        Me.Setup_StartFinList.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_StartFinList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Setup_StartFinList.CheckOnClick = True
        Me.Setup_StartFinList.FormattingEnabled = True
        Me.Setup_StartFinList.Items.AddRange(New Object() {"Finish > Baseline Finish" & Global.Microsoft.VisualBasic.ChrW(9), "Finish < Baseline Finish", "Start < Baseline Start" & Global.Microsoft.VisualBasic.ChrW(9), "Start > Baseline Start", "% Complete = 100 & Finish < Status Date", "% Complete = 0 & Start < Status Date", "% Complete < 100 & Finish > Status Date", "% Complete > 0 & Start < Status Date", "** % Complete < 100 & Dur > [Selected]", "** % Complete < 100 & Dur <[Selected]", "** % Finish Var < Start Var [Selected]", "** % Finish Var > Start Var [Selected]", "** % Finish Var > Total Slack [Selected]", "** % Start Var > Total Slack [Selected]", "No Baseline Finish Set"})
        Me.Setup_StartFinList.Location = New System.Drawing.Point(28, 531)
        Me.Setup_StartFinList.Name = "Setup_StartFinList"
        Me.Setup_StartFinList.Size = New System.Drawing.Size(229, 225)
        Me.Setup_StartFinList.TabIndex = 33
        '
        'SetupCB_StartFin
        '
        Me.SetupCB_StartFin.AutoSize = True
        Me.SetupCB_StartFin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupCB_StartFin.Location = New System.Drawing.Point(8, 510)
        Me.SetupCB_StartFin.Name = "SetupCB_StartFin"
        Me.SetupCB_StartFin.Size = New System.Drawing.Size(100, 17)
        Me.SetupCB_StartFin.TabIndex = 32
        Me.SetupCB_StartFin.Text = "Start / Finish"
        Me.SetupCB_StartFin.UseVisualStyleBackColor = True
        '
        'Setup_DCMAList
        '
        Me.Setup_DCMAList.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_DCMAList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Setup_DCMAList.CheckOnClick = True
        Me.Setup_DCMAList.FormattingEnabled = True
        Me.Setup_DCMAList.Items.AddRange(New Object() {"DCMA Logic Check", "DCMA Relationships with Lead", "DCMA Relationships with Lag", "DCMA Finish-Start Relationships", "DCMA Hard Constraints", "DCMA High Total Slack", "DCMA Negative Slack", "DCMA High Dur", "DCMA % Invalid Dates", "DCMA Missing Resource", "DCMA Missed Tasks", "DCMA Critical Path Test", "DCMA Critical Path Length Index", "DCMA Baseline Execution Index"})
        Me.Setup_DCMAList.Location = New System.Drawing.Point(267, 402)
        Me.Setup_DCMAList.Name = "Setup_DCMAList"
        Me.Setup_DCMAList.Size = New System.Drawing.Size(233, 225)
        Me.Setup_DCMAList.TabIndex = 35
        '
        'SetupCB_DCMA
        '
        Me.SetupCB_DCMA.AutoSize = True
        Me.SetupCB_DCMA.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupCB_DCMA.Location = New System.Drawing.Point(247, 380)
        Me.SetupCB_DCMA.Name = "SetupCB_DCMA"
        Me.SetupCB_DCMA.Size = New System.Drawing.Size(61, 17)
        Me.SetupCB_DCMA.TabIndex = 34
        Me.SetupCB_DCMA.Text = "DCMA"
        Me.SetupCB_DCMA.UseVisualStyleBackColor = True
        '
        'Setup_OthersList
        '
        Me.Setup_OthersList.BackColor = System.Drawing.SystemColors.Control
        Me.Setup_OthersList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Setup_OthersList.CheckOnClick = True
        Me.Setup_OthersList.FormattingEnabled = True
        Me.Setup_OthersList.Items.AddRange(New Object() {"Missed Tasks", "Duplicates (With Summaries)" & Global.Microsoft.VisualBasic.ChrW(9), "Isolated Tasks" & Global.Microsoft.VisualBasic.ChrW(9), "Missing WBS", "Out of Sequence" & Global.Microsoft.VisualBasic.ChrW(9), "Summary Tasks with Logic", "** Split Tasks > Limit [Selected]"})
        Me.Setup_OthersList.Location = New System.Drawing.Point(267, 260)
        Me.Setup_OthersList.Name = "Setup_OthersList"
        Me.Setup_OthersList.Size = New System.Drawing.Size(178, 105)
        Me.Setup_OthersList.TabIndex = 37
        '
        'SetupCB_Others
        '
        Me.SetupCB_Others.AutoSize = True
        Me.SetupCB_Others.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupCB_Others.Location = New System.Drawing.Point(247, 238)
        Me.SetupCB_Others.Name = "SetupCB_Others"
        Me.SetupCB_Others.Size = New System.Drawing.Size(63, 17)
        Me.SetupCB_Others.TabIndex = 36
        Me.SetupCB_Others.Text = "Others"
        Me.SetupCB_Others.UseVisualStyleBackColor = True
        '
        'SetupForm_OkButton
        '
        Me.SetupForm_OkButton.BackColor = System.Drawing.Color.SlateGray
        Me.SetupForm_OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupForm_OkButton.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.SetupForm_OkButton.Location = New System.Drawing.Point(291, 725)
        Me.SetupForm_OkButton.Name = "SetupForm_OkButton"
        Me.SetupForm_OkButton.Size = New System.Drawing.Size(98, 26)
        Me.SetupForm_OkButton.TabIndex = 38
        Me.SetupForm_OkButton.Text = "Run Analysis"
        Me.SetupForm_OkButton.UseVisualStyleBackColor = False
        '
        'SetupForm_Cancel
        '
        Me.SetupForm_Cancel.BackColor = System.Drawing.Color.SlateGray
        Me.SetupForm_Cancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupForm_Cancel.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.SetupForm_Cancel.Location = New System.Drawing.Point(395, 725)
        Me.SetupForm_Cancel.Name = "SetupForm_Cancel"
        Me.SetupForm_Cancel.Size = New System.Drawing.Size(98, 26)
        Me.SetupForm_Cancel.TabIndex = 39
        Me.SetupForm_Cancel.Text = "Cancel"
        Me.SetupForm_Cancel.UseVisualStyleBackColor = False
        '
        'SetupForm_StdSet
        '
        Me.SetupForm_StdSet.BackColor = System.Drawing.Color.SlateGray
        Me.SetupForm_StdSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupForm_StdSet.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.SetupForm_StdSet.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SetupForm_StdSet.Location = New System.Drawing.Point(135, 15)
        Me.SetupForm_StdSet.Name = "SetupForm_StdSet"
        Me.SetupForm_StdSet.Size = New System.Drawing.Size(120, 26)
        Me.SetupForm_StdSet.TabIndex = 40
        Me.SetupForm_StdSet.Text = "Standard Set"
        Me.SetupForm_StdSet.UseVisualStyleBackColor = False
        '
        'SetupForm_Sliders
        '
        Me.SetupForm_Sliders.BackColor = System.Drawing.Color.SlateGray
        Me.SetupForm_Sliders.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SetupForm_Sliders.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.SetupForm_Sliders.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.SetupForm_Sliders.Location = New System.Drawing.Point(260, 15)
        Me.SetupForm_Sliders.Name = "SetupForm_Sliders"
        Me.SetupForm_Sliders.Size = New System.Drawing.Size(120, 26)
        Me.SetupForm_Sliders.TabIndex = 41
        Me.SetupForm_Sliders.Text = "Slider Tests"
        Me.SetupForm_Sliders.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(322, 661)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(164, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "** Indicates Slider Selected Tests"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(321, 679)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "[Selected] = Slider Selected Value"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(272, 660)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 13)
        Me.Label3.TabIndex = 44
        Me.Label3.Text = "Notes:"
        '
        'SetupOptForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(515, 768)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SetupForm_Sliders)
        Me.Controls.Add(Me.SetupForm_StdSet)
        Me.Controls.Add(Me.SetupForm_Cancel)
        Me.Controls.Add(Me.SetupForm_OkButton)
        Me.Controls.Add(Me.Setup_OthersList)
        Me.Controls.Add(Me.SetupCB_Others)
        Me.Controls.Add(Me.Setup_DCMAList)
        Me.Controls.Add(Me.SetupCB_DCMA)
        Me.Controls.Add(Me.Setup_StartFinList)
        Me.Controls.Add(Me.SetupCB_StartFin)
        Me.Controls.Add(Me.Setup_RelsList)
        Me.Controls.Add(Me.SetupCB_Rels)
        Me.Controls.Add(Me.Setup_ConstList)
        Me.Controls.Add(Me.SetupCB_Constraints)
        Me.Controls.Add(Me.Setup_SlackList)
        Me.Controls.Add(Me.SetupCB_Slack)
        Me.Controls.Add(Me.Setup_DurList)
        Me.Controls.Add(Me.SetupCB_Duration)
        Me.Controls.Add(Me.SetupForm_SelectAll)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "SingleFormXY", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.SingleFormXY
        Me.Name = "SetupOptForm"
        Me.Text = "Setup - Test Output Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SetupForm_SelectAll As System.Windows.Forms.Button
    Friend WithEvents SetupCB_Duration As System.Windows.Forms.CheckBox
    Friend WithEvents Setup_DurList As System.Windows.Forms.CheckedListBox
    Friend WithEvents Setup_SlackList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SetupCB_Slack As System.Windows.Forms.CheckBox
    Friend WithEvents Setup_ConstList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SetupCB_Constraints As System.Windows.Forms.CheckBox
    Friend WithEvents Setup_RelsList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SetupCB_Rels As System.Windows.Forms.CheckBox
    Friend WithEvents Setup_StartFinList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SetupCB_StartFin As System.Windows.Forms.CheckBox
    Friend WithEvents Setup_DCMAList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SetupCB_DCMA As System.Windows.Forms.CheckBox
    Friend WithEvents Setup_OthersList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SetupCB_Others As System.Windows.Forms.CheckBox
    Friend WithEvents SetupForm_OkButton As System.Windows.Forms.Button
    Friend WithEvents SetupForm_Cancel As System.Windows.Forms.Button
    Friend WithEvents SetupForm_StdSet As System.Windows.Forms.Button
    Friend WithEvents SetupForm_Sliders As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
