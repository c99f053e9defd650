<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CBsCompForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CBsCompForm))
        Me.CBs_DurationList = New System.Windows.Forms.CheckedListBox()
        Me.CB_Duration = New System.Windows.Forms.CheckBox()
        Me.CB_SlackCrit = New System.Windows.Forms.CheckBox()
        Me.CBs_SlackCritList = New System.Windows.Forms.CheckedListBox()
        Me.CB_Tasks = New System.Windows.Forms.CheckBox()
        Me.CBs_TaskList = New System.Windows.Forms.CheckedListBox()
        Me.CB_Resource = New System.Windows.Forms.CheckBox()
        Me.CBs_ResourceList = New System.Windows.Forms.CheckedListBox()
        Me.CompForm_OkButton = New System.Windows.Forms.Button()
        Me.CompForm_Cancel = New System.Windows.Forms.Button()
        Me.CBs_ConstraintList = New System.Windows.Forms.CheckedListBox()
        Me.CB_Constraints = New System.Windows.Forms.CheckBox()
        Me.CBs_RelationList = New System.Windows.Forms.CheckedListBox()
        Me.CB_Relations = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CompForm_SelectAll = New System.Windows.Forms.Button()
        Me.CBs_MarginList = New System.Windows.Forms.CheckedListBox()
        Me.CB_Margin = New System.Windows.Forms.CheckBox()
        Me.CBs_StartFinList = New System.Windows.Forms.CheckedListBox()
        Me.CB_StartFin = New System.Windows.Forms.CheckBox()
        Me.CBs_OtherList = New System.Windows.Forms.CheckedListBox()
        Me.CB_Other = New System.Windows.Forms.CheckBox()
        Me.CompForm_SelectKey = New System.Windows.Forms.Button()
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'CBs_DurationList
        '
        Me.CBs_DurationList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_DurationList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_DurationList.CheckOnClick = True
        Me.CBs_DurationList.FormattingEnabled = True
        Me.CBs_DurationList.Items.AddRange(New Object() {"Schedule Dur'n", "Avg Task Dur'n", "Tasks w/Dur > 44d", "Tasks w/Dur > 100d", "Tasks w/Dur > Slider Dur", "Milestones w/Dur > 0d", "Avg Slack / Avg Dur Ratio", "Tasks w/increased Dur", "Tasks w/decreased Dur", "Tasks w/increased rDur", "Tasks w/decreased rDur"})
        Me.CBs_DurationList.Location = New System.Drawing.Point(25, 63)
        Me.CBs_DurationList.Name = "CBs_DurationList"
        Me.CBs_DurationList.Size = New System.Drawing.Size(158, 165)
        Me.CBs_DurationList.TabIndex = 2
        '
        'CB_Duration
        '
        Me.CB_Duration.AutoSize = True
        Me.CB_Duration.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Duration.Location = New System.Drawing.Point(7, 42)
        Me.CB_Duration.Name = "CB_Duration"
        Me.CB_Duration.Size = New System.Drawing.Size(74, 17)
        Me.CB_Duration.TabIndex = 3
        Me.CB_Duration.Text = "Duration"
        Me.CB_Duration.UseVisualStyleBackColor = True
        '
        'CB_SlackCrit
        '
        Me.CB_SlackCrit.AutoSize = True
        Me.CB_SlackCrit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_SlackCrit.Location = New System.Drawing.Point(7, 236)
        Me.CB_SlackCrit.Name = "CB_SlackCrit"
        Me.CB_SlackCrit.Size = New System.Drawing.Size(162, 17)
        Me.CB_SlackCrit.TabIndex = 4
        Me.CB_SlackCrit.Text = "Activity Slack/Criticality"
        Me.CB_SlackCrit.UseVisualStyleBackColor = True
        '
        'CBs_SlackCritList
        '
        Me.CBs_SlackCritList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_SlackCritList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_SlackCritList.CheckOnClick = True
        Me.CBs_SlackCritList.FormattingEnabled = True
        Me.CBs_SlackCritList.Items.AddRange(New Object() {"Average Total Slack", "> 44d Total Slack", "> 100d Total Slack", "TSlack > Slider Selected", "Tasks w/ Negative Slack", "More Negative Slack", "New to the Critical Path", "Retired from Critical Path", "New to 'Near Critical' Path", "Retired from 'Near Critical' Path"})
        Me.CBs_SlackCritList.Location = New System.Drawing.Point(25, 257)
        Me.CBs_SlackCritList.Name = "CBs_SlackCritList"
        Me.CBs_SlackCritList.Size = New System.Drawing.Size(170, 150)
        Me.CBs_SlackCritList.TabIndex = 5
        '
        'CB_Tasks
        '
        Me.CB_Tasks.AutoSize = True
        Me.CB_Tasks.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Tasks.Location = New System.Drawing.Point(7, 416)
        Me.CB_Tasks.Name = "CB_Tasks"
        Me.CB_Tasks.Size = New System.Drawing.Size(183, 17)
        Me.CB_Tasks.TabIndex = 6
        Me.CB_Tasks.Text = "Total Added/Deleted Tasks"
        Me.CB_Tasks.UseVisualStyleBackColor = True
        '
        'CBs_TaskList
        '
        Me.CBs_TaskList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_TaskList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_TaskList.CheckOnClick = True
        Me.CBs_TaskList.FormattingEnabled = True
        Me.CBs_TaskList.Items.AddRange(New Object() {"Total Tasks", "Tasks Added", "Tasks Deleted"})
        Me.CBs_TaskList.Location = New System.Drawing.Point(25, 439)
        Me.CBs_TaskList.Name = "CBs_TaskList"
        Me.CBs_TaskList.Size = New System.Drawing.Size(114, 45)
        Me.CBs_TaskList.TabIndex = 7
        '
        'CB_Resource
        '
        Me.CB_Resource.AutoSize = True
        Me.CB_Resource.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Resource.Location = New System.Drawing.Point(7, 492)
        Me.CB_Resource.Name = "CB_Resource"
        Me.CB_Resource.Size = New System.Drawing.Size(132, 17)
        Me.CB_Resource.TabIndex = 8
        Me.CB_Resource.Text = "Activity Resources"
        Me.CB_Resource.UseVisualStyleBackColor = True
        '
        'CBs_ResourceList
        '
        Me.CBs_ResourceList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_ResourceList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_ResourceList.CheckOnClick = True
        Me.CBs_ResourceList.FormattingEnabled = True
        Me.CBs_ResourceList.Items.AddRange(New Object() {"No Resources", "Changed Resources", "Added Resources", "Deleted Resources", "Changed Resource %'s"})
        Me.CBs_ResourceList.Location = New System.Drawing.Point(25, 514)
        Me.CBs_ResourceList.Name = "CBs_ResourceList"
        Me.CBs_ResourceList.Size = New System.Drawing.Size(140, 75)
        Me.CBs_ResourceList.TabIndex = 9
        '
        'CompForm_OkButton
        '
        Me.CompForm_OkButton.BackColor = System.Drawing.Color.SlateGray
        Me.CompForm_OkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompForm_OkButton.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.CompForm_OkButton.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CompForm_OkButton.Location = New System.Drawing.Point(276, 660)
        Me.CompForm_OkButton.Name = "CompForm_OkButton"
        Me.CompForm_OkButton.Size = New System.Drawing.Size(110, 26)
        Me.CompForm_OkButton.TabIndex = 10
        Me.CompForm_OkButton.Text = "Run Analysis"
        Me.CompForm_OkButton.UseVisualStyleBackColor = False
        '
        'CompForm_Cancel
        '
        Me.CompForm_Cancel.BackColor = System.Drawing.Color.SlateGray
        Me.CompForm_Cancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompForm_Cancel.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.CompForm_Cancel.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CompForm_Cancel.Location = New System.Drawing.Point(388, 660)
        Me.CompForm_Cancel.Name = "CompForm_Cancel"
        Me.CompForm_Cancel.Size = New System.Drawing.Size(110, 26)
        Me.CompForm_Cancel.TabIndex = 11
        Me.CompForm_Cancel.Text = "Cancel"
        Me.CompForm_Cancel.UseVisualStyleBackColor = False
        '
        'CBs_ConstraintList
        '
        Me.CBs_ConstraintList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_ConstraintList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_ConstraintList.CheckOnClick = True
        Me.CBs_ConstraintList.FormattingEnabled = True
        Me.CBs_ConstraintList.Items.AddRange(New Object() {"Tasks w/Deadlines", "Tasks w/Hard Constraints", "Activities w/SNETs", "Activities w/Changed Constraints", "Milestones w/Changed Constraints"})
        Me.CBs_ConstraintList.Location = New System.Drawing.Point(25, 618)
        Me.CBs_ConstraintList.Name = "CBs_ConstraintList"
        Me.CBs_ConstraintList.Size = New System.Drawing.Size(191, 75)
        Me.CBs_ConstraintList.TabIndex = 13
        '
        'CB_Constraints
        '
        Me.CB_Constraints.AutoSize = True
        Me.CB_Constraints.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Constraints.Location = New System.Drawing.Point(7, 596)
        Me.CB_Constraints.Name = "CB_Constraints"
        Me.CB_Constraints.Size = New System.Drawing.Size(89, 17)
        Me.CB_Constraints.TabIndex = 12
        Me.CB_Constraints.Text = "Constraints"
        Me.CB_Constraints.UseVisualStyleBackColor = True
        '
        'CBs_RelationList
        '
        Me.CBs_RelationList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_RelationList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_RelationList.CheckOnClick = True
        Me.CBs_RelationList.FormattingEnabled = True
        Me.CBs_RelationList.Items.AddRange(New Object() {"With Lead", "With Lag", "Non-FS Relationships", "FF Relationships", "SS Relationships", "Missing Predecessors", "Missing Successors", "Missing Pred's Or Succ's", "Predecessor(s) Changed", "Successor(s) Changed"})
        Me.CBs_RelationList.Location = New System.Drawing.Point(237, 63)
        Me.CBs_RelationList.Name = "CBs_RelationList"
        Me.CBs_RelationList.Size = New System.Drawing.Size(191, 150)
        Me.CBs_RelationList.TabIndex = 15
        '
        'CB_Relations
        '
        Me.CB_Relations.AutoSize = True
        Me.CB_Relations.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Relations.Location = New System.Drawing.Point(219, 42)
        Me.CB_Relations.Name = "CB_Relations"
        Me.CB_Relations.Size = New System.Drawing.Size(234, 17)
        Me.CB_Relations.TabIndex = 14
        Me.CB_Relations.Text = "Activity Relationships, Preds, Succ's"
        Me.CB_Relations.UseVisualStyleBackColor = True
        '
        'ToolTip1
        '
        Me.ToolTip1.Tag = """Test Tooltip Tag"""
        '
        'CompForm_SelectAll
        '
        Me.CompForm_SelectAll.BackColor = System.Drawing.Color.SlateGray
        Me.CompForm_SelectAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompForm_SelectAll.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.CompForm_SelectAll.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CompForm_SelectAll.Location = New System.Drawing.Point(7, 10)
        Me.CompForm_SelectAll.Name = "CompForm_SelectAll"
        Me.CompForm_SelectAll.Size = New System.Drawing.Size(155, 26)
        Me.CompForm_SelectAll.TabIndex = 22
        Me.CompForm_SelectAll.Text = "Select / De-Select All"
        Me.ToolTip1.SetToolTip(Me.CompForm_SelectAll, """Selects all Check Boxes""")
        Me.CompForm_SelectAll.UseVisualStyleBackColor = False
        '
        'CBs_MarginList
        '
        Me.CBs_MarginList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_MarginList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_MarginList.CheckOnClick = True
        Me.CBs_MarginList.FormattingEnabled = True
        Me.CBs_MarginList.Items.AddRange(New Object() {"Number of Margin Tasks", "Days of Margin", "Days of Margin on Critical Path"})
        Me.CBs_MarginList.Location = New System.Drawing.Point(237, 475)
        Me.CBs_MarginList.Name = "CBs_MarginList"
        Me.CBs_MarginList.Size = New System.Drawing.Size(174, 45)
        Me.CBs_MarginList.TabIndex = 17
        '
        'CB_Margin
        '
        Me.CB_Margin.AutoSize = True
        Me.CB_Margin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Margin.Location = New System.Drawing.Point(219, 452)
        Me.CB_Margin.Name = "CB_Margin"
        Me.CB_Margin.Size = New System.Drawing.Size(64, 17)
        Me.CB_Margin.TabIndex = 16
        Me.CB_Margin.Text = "Margin"
        Me.CB_Margin.UseVisualStyleBackColor = True
        '
        'CBs_StartFinList
        '
        Me.CBs_StartFinList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_StartFinList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_StartFinList.CheckOnClick = True
        Me.CBs_StartFinList.FormattingEnabled = True
        Me.CBs_StartFinList.Items.AddRange(New Object() {"Started in the Past - 0% Complete", "Activities Newly Starting in Past - 0% Cmplt", "Activities No Longer Starting in Past - 0% Cmplt", "Activities Newly Finishing in Past - 0% Cmplt", "Activities No Longer Finishing in Past - 0% Cmplt", "Finished In The Past - Not Complete", "Started Since Last Schedule", "Completed Since Last Schedule", "Earlier Start & Finish", "Later Start & Finish", "Previously Complete, Now Incomplete", "Increased % Complete", "Decreased % Complete"})
        Me.CBs_StartFinList.Location = New System.Drawing.Point(237, 248)
        Me.CBs_StartFinList.Name = "CBs_StartFinList"
        Me.CBs_StartFinList.Size = New System.Drawing.Size(276, 195)
        Me.CBs_StartFinList.TabIndex = 19
        '
        'CB_StartFin
        '
        Me.CB_StartFin.AutoSize = True
        Me.CB_StartFin.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_StartFin.Location = New System.Drawing.Point(219, 224)
        Me.CB_StartFin.Name = "CB_StartFin"
        Me.CB_StartFin.Size = New System.Drawing.Size(175, 17)
        Me.CB_StartFin.TabIndex = 18
        Me.CB_StartFin.Text = "Start / Finish Comparisons"
        Me.CB_StartFin.UseVisualStyleBackColor = True
        '
        'CBs_OtherList
        '
        Me.CBs_OtherList.BackColor = System.Drawing.SystemColors.Control
        Me.CBs_OtherList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CBs_OtherList.CheckOnClick = True
        Me.CBs_OtherList.FormattingEnabled = True
        Me.CBs_OtherList.Items.AddRange(New Object() {"Duplicate Tasks", "Tasks w/ Changed WBS Structure", "Tasks w/ Changed Calendars", "Tasks w/ Name Changed", "Last Modified Dates/Times"})
        Me.CBs_OtherList.Location = New System.Drawing.Point(237, 555)
        Me.CBs_OtherList.Name = "CBs_OtherList"
        Me.CBs_OtherList.Size = New System.Drawing.Size(191, 75)
        Me.CBs_OtherList.TabIndex = 21
        '
        'CB_Other
        '
        Me.CB_Other.AutoSize = True
        Me.CB_Other.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CB_Other.Location = New System.Drawing.Point(219, 532)
        Me.CB_Other.Name = "CB_Other"
        Me.CB_Other.Size = New System.Drawing.Size(132, 17)
        Me.CB_Other.TabIndex = 20
        Me.CB_Other.Text = "Other Comparisons"
        Me.CB_Other.UseVisualStyleBackColor = True
        '
        'CompForm_SelectKey
        '
        Me.CompForm_SelectKey.BackColor = System.Drawing.Color.SlateGray
        Me.CompForm_SelectKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompForm_SelectKey.ForeColor = System.Drawing.SystemColors.Control
        Me.CompForm_SelectKey.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CompForm_SelectKey.Location = New System.Drawing.Point(167, 10)
        Me.CompForm_SelectKey.Name = "CompForm_SelectKey"
        Me.CompForm_SelectKey.Size = New System.Drawing.Size(155, 26)
        Me.CompForm_SelectKey.TabIndex = 23
        Me.CompForm_SelectKey.Text = "Select Key Comparisons"
        Me.CompForm_SelectKey.UseVisualStyleBackColor = False
        '
        'ToolTip2
        '
        '
        'CBsCompForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(518, 707)
        Me.Controls.Add(Me.CompForm_SelectKey)
        Me.Controls.Add(Me.CompForm_SelectAll)
        Me.Controls.Add(Me.CBs_OtherList)
        Me.Controls.Add(Me.CB_Other)
        Me.Controls.Add(Me.CBs_StartFinList)
        Me.Controls.Add(Me.CB_StartFin)
        Me.Controls.Add(Me.CBs_MarginList)
        Me.Controls.Add(Me.CB_Margin)
        Me.Controls.Add(Me.CBs_RelationList)
        Me.Controls.Add(Me.CB_Relations)
        Me.Controls.Add(Me.CBs_ConstraintList)
        Me.Controls.Add(Me.CB_Constraints)
        Me.Controls.Add(Me.CompForm_Cancel)
        Me.Controls.Add(Me.CompForm_OkButton)
        Me.Controls.Add(Me.CBs_ResourceList)
        Me.Controls.Add(Me.CB_Resource)
        Me.Controls.Add(Me.CBs_TaskList)
        Me.Controls.Add(Me.CB_Tasks)
        Me.Controls.Add(Me.CBs_SlackCritList)
        Me.Controls.Add(Me.CB_SlackCrit)
        Me.Controls.Add(Me.CB_Duration)
        Me.Controls.Add(Me.CBs_DurationList)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "CompFormXY", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.CompFormXY
        Me.MaximizeBox = False
        Me.Name = "CBsCompForm"
        Me.Text = "Comparison Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CBs_DurationList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_Duration As System.Windows.Forms.CheckBox
    Friend WithEvents CB_SlackCrit As System.Windows.Forms.CheckBox
    Friend WithEvents CBs_SlackCritList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_Tasks As System.Windows.Forms.CheckBox
    Friend WithEvents CBs_TaskList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_Resource As System.Windows.Forms.CheckBox
    Friend WithEvents CBs_ResourceList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CompForm_OkButton As System.Windows.Forms.Button
    Friend WithEvents CompForm_Cancel As System.Windows.Forms.Button
    Friend WithEvents CBs_ConstraintList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_Constraints As System.Windows.Forms.CheckBox
    Friend WithEvents CBs_RelationList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_Relations As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CBs_MarginList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_Margin As System.Windows.Forms.CheckBox
    Friend WithEvents CBs_StartFinList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_StartFin As System.Windows.Forms.CheckBox
    Friend WithEvents CBs_OtherList As System.Windows.Forms.CheckedListBox
    Friend WithEvents CB_Other As System.Windows.Forms.CheckBox
    Friend WithEvents CompForm_SelectAll As System.Windows.Forms.Button
    Friend WithEvents CompForm_SelectKey As System.Windows.Forms.Button
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
End Class
