<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PickFilesForm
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
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PickFilesForm))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SelectP1Button = New System.Windows.Forms.Button()
        Me.FileFormOkButton = New System.Windows.Forms.Button()
        Me.DataGridForFiles = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridFileName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridLastMod = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ClearTable = New System.Windows.Forms.Button()
        CType(Me.DataGridForFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'SelectP1Button
        '
        Me.SelectP1Button.BackColor = System.Drawing.Color.SlateGray
        Me.SelectP1Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.SelectP1Button.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SelectP1Button.ForeColor = System.Drawing.SystemColors.ButtonHighlight
        Me.SelectP1Button.Location = New System.Drawing.Point(12, 18)
        Me.SelectP1Button.Name = "SelectP1Button"
        Me.SelectP1Button.Size = New System.Drawing.Size(258, 26)
        Me.SelectP1Button.TabIndex = 2
        Me.SelectP1Button.Text = "Select Earliest Version of the Project File "
        Me.SelectP1Button.UseVisualStyleBackColor = False
        '
        'FileFormOkButton
        '
        Me.FileFormOkButton.BackColor = System.Drawing.Color.SlateGray
        Me.FileFormOkButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileFormOkButton.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.FileFormOkButton.Location = New System.Drawing.Point(422, 164)
        Me.FileFormOkButton.Name = "FileFormOkButton"
        Me.FileFormOkButton.Size = New System.Drawing.Size(115, 26)
        Me.FileFormOkButton.TabIndex = 9
        Me.FileFormOkButton.Text = "Continue"
        Me.FileFormOkButton.UseVisualStyleBackColor = False
        '
        'DataGridForFiles
        '
        Me.DataGridForFiles.AllowUserToAddRows = False
        Me.DataGridForFiles.AllowUserToDeleteRows = False
        Me.DataGridForFiles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridForFiles.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.DataGridForFiles.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DataGridForFiles.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridForFiles.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.Sunken
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.SteelBlue
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridForFiles.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.DataGridForFiles.ColumnHeadersHeight = 22
        Me.DataGridForFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridForFiles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.DataGridFileName, Me.DataGridLastMod})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.InfoText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.InfoText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridForFiles.DefaultCellStyle = DataGridViewCellStyle10
        Me.DataGridForFiles.EnableHeadersVisualStyles = False
        Me.DataGridForFiles.GridColor = System.Drawing.SystemColors.ControlLight
        Me.DataGridForFiles.Location = New System.Drawing.Point(12, 61)
        Me.DataGridForFiles.MultiSelect = False
        Me.DataGridForFiles.Name = "DataGridForFiles"
        Me.DataGridForFiles.ReadOnly = True
        Me.DataGridForFiles.RowHeadersVisible = False
        Me.DataGridForFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DataGridForFiles.ShowEditingIcon = False
        Me.DataGridForFiles.ShowRowErrors = False
        Me.DataGridForFiles.Size = New System.Drawing.Size(525, 77)
        Me.DataGridForFiles.TabIndex = 11
        '
        'Column1
        '
        Me.Column1.FillWeight = 20.0!
        Me.Column1.HeaderText = "Order"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'DataGridFileName
        '
        Me.DataGridFileName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridFileName.HeaderText = "File Name"
        Me.DataGridFileName.Name = "DataGridFileName"
        Me.DataGridFileName.ReadOnly = True
        '
        'DataGridLastMod
        '
        Me.DataGridLastMod.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridLastMod.FillWeight = 80.0!
        Me.DataGridLastMod.HeaderText = "Last Modified *"
        Me.DataGridLastMod.Name = "DataGridLastMod"
        Me.DataGridLastMod.ReadOnly = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 164)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(368, 29)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "* For best results, files should be selected by status date or modification date," &
    " with the earliest listed first.  Click on ""Last Modified"" to re-order."
        '
        'ClearTable
        '
        Me.ClearTable.BackColor = System.Drawing.Color.SlateGray
        Me.ClearTable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ClearTable.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.ClearTable.Location = New System.Drawing.Point(422, 18)
        Me.ClearTable.Name = "ClearTable"
        Me.ClearTable.Size = New System.Drawing.Size(115, 26)
        Me.ClearTable.TabIndex = 14
        Me.ClearTable.Text = "Clear Table"
        Me.ClearTable.UseVisualStyleBackColor = False
        '
        'PickFilesForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 202)
        Me.Controls.Add(Me.ClearTable)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridForFiles)
        Me.Controls.Add(Me.FileFormOkButton)
        Me.Controls.Add(Me.SelectP1Button)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Location", My.MySettings.Default, "SelectFilesFormXY", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = My.MySettings.Default.SelectFilesFormXY
        Me.Name = "PickFilesForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Files to Compare"
        Me.TopMost = True
        CType(Me.DataGridForFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SelectP1Button As System.Windows.Forms.Button
    Friend WithEvents FileFormOkButton As System.Windows.Forms.Button
    Friend WithEvents DataGridForFiles As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridFileName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridLastMod As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ClearTable As System.Windows.Forms.Button
End Class
