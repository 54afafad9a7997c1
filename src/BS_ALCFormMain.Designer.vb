<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BS_ALCFormMain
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BS_ALCFormMain))
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.ALCOpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ALCCheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.ALCDataGridView1 = New System.Windows.Forms.DataGridView()
        Me.SelectINIFile = New System.Windows.Forms.Button()
        Me.InputFile = New System.Windows.Forms.Label()
        Me.Instructions1 = New System.Windows.Forms.Label()
        Me.ListBoxLabel = New System.Windows.Forms.Label()
        Me.DataGridLabel = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.NonStdOption = New System.Windows.Forms.RadioButton()
        Me.VistaOption = New System.Windows.Forms.RadioButton()
        Me.XPOption = New System.Windows.Forms.RadioButton()
        Me.ALCToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ALCDataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExitButton
        '
        Me.ExitButton.Location = New System.Drawing.Point(777, 11)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(83, 27)
        Me.ExitButton.TabIndex = 0
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(689, 11)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(82, 27)
        Me.SaveButton.TabIndex = 1
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'ALCOpenFileDialog1
        '
        Me.ALCOpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ALCCheckedListBox1
        '
        Me.ALCCheckedListBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ALCCheckedListBox1.FormattingEnabled = True
        Me.ALCCheckedListBox1.Location = New System.Drawing.Point(12, 26)
        Me.ALCCheckedListBox1.Name = "ALCCheckedListBox1"
        Me.ALCCheckedListBox1.Size = New System.Drawing.Size(128, 394)
        Me.ALCCheckedListBox1.TabIndex = 2
        '
        'ALCDataGridView1
        '
        Me.ALCDataGridView1.AllowUserToAddRows = False
        Me.ALCDataGridView1.AllowUserToDeleteRows = False
        Me.ALCDataGridView1.AllowUserToOrderColumns = True
        Me.ALCDataGridView1.AllowUserToResizeRows = False
        Me.ALCDataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ALCDataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ALCDataGridView1.DefaultCellStyle = DataGridViewCellStyle1
        Me.ALCDataGridView1.GridColor = System.Drawing.SystemColors.ActiveCaption
        Me.ALCDataGridView1.Location = New System.Drawing.Point(6, 450)
        Me.ALCDataGridView1.MultiSelect = False
        Me.ALCDataGridView1.Name = "ALCDataGridView1"
        Me.ALCDataGridView1.ReadOnly = True
        Me.ALCDataGridView1.RowHeadersVisible = False
        Me.ALCDataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.ALCDataGridView1.ShowEditingIcon = False
        Me.ALCDataGridView1.Size = New System.Drawing.Size(864, 69)
        Me.ALCDataGridView1.TabIndex = 3
        '
        'SelectINIFile
        '
        Me.SelectINIFile.Location = New System.Drawing.Point(153, 11)
        Me.SelectINIFile.Name = "SelectINIFile"
        Me.SelectINIFile.Size = New System.Drawing.Size(95, 27)
        Me.SelectINIFile.TabIndex = 4
        Me.SelectINIFile.Text = "Select INI File"
        Me.SelectINIFile.UseVisualStyleBackColor = True
        '
        'InputFile
        '
        Me.InputFile.AutoSize = True
        Me.InputFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputFile.Location = New System.Drawing.Point(159, 41)
        Me.InputFile.Name = "InputFile"
        Me.InputFile.Size = New System.Drawing.Size(20, 13)
        Me.InputFile.TabIndex = 6
        Me.InputFile.Text = "ini"
        '
        'Instructions1
        '
        Me.Instructions1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Instructions1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Instructions1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Instructions1.Location = New System.Drawing.Point(180, 59)
        Me.Instructions1.Name = "Instructions1"
        Me.Instructions1.Size = New System.Drawing.Size(680, 375)
        Me.Instructions1.TabIndex = 7
        Me.Instructions1.Text = "Instruction 1"
        '
        'ListBoxLabel
        '
        Me.ListBoxLabel.AutoSize = True
        Me.ListBoxLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBoxLabel.Location = New System.Drawing.Point(12, 7)
        Me.ListBoxLabel.Name = "ListBoxLabel"
        Me.ListBoxLabel.Size = New System.Drawing.Size(132, 16)
        Me.ListBoxLabel.TabIndex = 8
        Me.ListBoxLabel.Text = "Aircraft List Fields"
        '
        'DataGridLabel
        '
        Me.DataGridLabel.AutoSize = True
        Me.DataGridLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridLabel.Location = New System.Drawing.Point(12, 431)
        Me.DataGridLabel.Name = "DataGridLabel"
        Me.DataGridLabel.Size = New System.Drawing.Size(142, 16)
        Me.DataGridLabel.TabIndex = 9
        Me.DataGridLabel.Text = "Sample Aircraft List"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.NonStdOption)
        Me.Panel1.Controls.Add(Me.VistaOption)
        Me.Panel1.Controls.Add(Me.XPOption)
        Me.Panel1.Location = New System.Drawing.Point(266, 11)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(417, 27)
        Me.Panel1.TabIndex = 10
        '
        'NonStdOption
        '
        Me.NonStdOption.AutoSize = True
        Me.NonStdOption.Location = New System.Drawing.Point(293, 3)
        Me.NonStdOption.Name = "NonStdOption"
        Me.NonStdOption.Size = New System.Drawing.Size(121, 17)
        Me.NonStdOption.TabIndex = 2
        Me.NonStdOption.TabStop = True
        Me.NonStdOption.Text = "Non-Standard Install"
        Me.NonStdOption.UseVisualStyleBackColor = True
        '
        'VistaOption
        '
        Me.VistaOption.AutoSize = True
        Me.VistaOption.Location = New System.Drawing.Point(124, 3)
        Me.VistaOption.Name = "VistaOption"
        Me.VistaOption.Size = New System.Drawing.Size(152, 17)
        Me.VistaOption.TabIndex = 1
        Me.VistaOption.TabStop = True
        Me.VistaOption.Text = "Standard W7 / Vista Install"
        Me.VistaOption.UseVisualStyleBackColor = True
        '
        'XPOption
        '
        Me.XPOption.AutoSize = True
        Me.XPOption.Location = New System.Drawing.Point(3, 3)
        Me.XPOption.Name = "XPOption"
        Me.XPOption.Size = New System.Drawing.Size(115, 17)
        Me.XPOption.TabIndex = 0
        Me.XPOption.TabStop = True
        Me.XPOption.Text = "Standard XP Install"
        Me.XPOption.UseVisualStyleBackColor = True
        '
        'BS_ALCFormMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(870, 520)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridLabel)
        Me.Controls.Add(Me.ListBoxLabel)
        Me.Controls.Add(Me.Instructions1)
        Me.Controls.Add(Me.InputFile)
        Me.Controls.Add(Me.SelectINIFile)
        Me.Controls.Add(Me.ALCDataGridView1)
        Me.Controls.Add(Me.ALCCheckedListBox1)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.ExitButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(886, 556)
        Me.MinimumSize = New System.Drawing.Size(886, 556)
        Me.Name = "BS_ALCFormMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "BS Aircraft List Columns Re-Sequencer"
        CType(Me.ALCDataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents ALCOpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ALCCheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ALCDataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents SelectINIFile As System.Windows.Forms.Button
    Friend WithEvents InputFile As System.Windows.Forms.Label
    Friend WithEvents Instructions1 As System.Windows.Forms.Label
    Friend WithEvents ListBoxLabel As System.Windows.Forms.Label
    Friend WithEvents DataGridLabel As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents VistaOption As System.Windows.Forms.RadioButton
    Friend WithEvents XPOption As System.Windows.Forms.RadioButton
    Friend WithEvents NonStdOption As System.Windows.Forms.RadioButton
    Friend WithEvents ALCToolTip1 As System.Windows.Forms.ToolTip

End Class
