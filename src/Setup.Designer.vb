<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Setup
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpGamePath = New System.Windows.Forms.GroupBox()
        Me.cmdBrowseTR5Path = New System.Windows.Forms.Button()
        Me.cmdBrowseTR4Path = New System.Windows.Forms.Button()
        Me.cmdBrowseTR3Path = New System.Windows.Forms.Button()
        Me.cmdBrowseTR2Path = New System.Windows.Forms.Button()
        Me.cmdBrowseTR1Path = New System.Windows.Forms.Button()
        Me.txtTR5Path = New System.Windows.Forms.TextBox()
        Me.txtTR2Path = New System.Windows.Forms.TextBox()
        Me.txtTR4Path = New System.Windows.Forms.TextBox()
        Me.txtTR1Path = New System.Windows.Forms.TextBox()
        Me.txtTR3Path = New System.Windows.Forms.TextBox()
        Me.lblTR5Setup = New System.Windows.Forms.Label()
        Me.lblTR4Setup = New System.Windows.Forms.Label()
        Me.lblTR3Setup = New System.Windows.Forms.Label()
        Me.lblTR2Setup = New System.Windows.Forms.Label()
        Me.lblTR1Setup = New System.Windows.Forms.Label()
        Me.grpModPath = New System.Windows.Forms.GroupBox()
        Me.cmdBrowseModPath = New System.Windows.Forms.Button()
        Me.txtModPath = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblSelLang = New System.Windows.Forms.Label()
        Me.cmbSelLang = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpMoreModPaths = New System.Windows.Forms.GroupBox()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.lstMoreModPaths = New System.Windows.Forms.ListBox()
        Me.MoreModPathsBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.grpGamePath.SuspendLayout()
        Me.grpModPath.SuspendLayout()
        Me.grpMoreModPaths.SuspendLayout()
        CType(Me.MoreModPathsBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpGamePath
        '
        Me.grpGamePath.Controls.Add(Me.cmdBrowseTR5Path)
        Me.grpGamePath.Controls.Add(Me.cmdBrowseTR4Path)
        Me.grpGamePath.Controls.Add(Me.cmdBrowseTR3Path)
        Me.grpGamePath.Controls.Add(Me.cmdBrowseTR2Path)
        Me.grpGamePath.Controls.Add(Me.cmdBrowseTR1Path)
        Me.grpGamePath.Controls.Add(Me.txtTR5Path)
        Me.grpGamePath.Controls.Add(Me.txtTR2Path)
        Me.grpGamePath.Controls.Add(Me.txtTR4Path)
        Me.grpGamePath.Controls.Add(Me.txtTR1Path)
        Me.grpGamePath.Controls.Add(Me.txtTR3Path)
        Me.grpGamePath.Controls.Add(Me.lblTR5Setup)
        Me.grpGamePath.Controls.Add(Me.lblTR4Setup)
        Me.grpGamePath.Controls.Add(Me.lblTR3Setup)
        Me.grpGamePath.Controls.Add(Me.lblTR2Setup)
        Me.grpGamePath.Controls.Add(Me.lblTR1Setup)
        Me.grpGamePath.Location = New System.Drawing.Point(12, 12)
        Me.grpGamePath.Name = "grpGamePath"
        Me.grpGamePath.Size = New System.Drawing.Size(357, 161)
        Me.grpGamePath.TabIndex = 0
        Me.grpGamePath.TabStop = False
        Me.grpGamePath.Text = "grpGamePath"
        '
        'cmdBrowseTR5Path
        '
        Me.cmdBrowseTR5Path.Location = New System.Drawing.Point(325, 125)
        Me.cmdBrowseTR5Path.Name = "cmdBrowseTR5Path"
        Me.cmdBrowseTR5Path.Size = New System.Drawing.Size(26, 23)
        Me.cmdBrowseTR5Path.TabIndex = 13
        Me.cmdBrowseTR5Path.Text = "..."
        Me.cmdBrowseTR5Path.UseVisualStyleBackColor = True
        '
        'cmdBrowseTR4Path
        '
        Me.cmdBrowseTR4Path.Location = New System.Drawing.Point(325, 98)
        Me.cmdBrowseTR4Path.Name = "cmdBrowseTR4Path"
        Me.cmdBrowseTR4Path.Size = New System.Drawing.Size(26, 23)
        Me.cmdBrowseTR4Path.TabIndex = 12
        Me.cmdBrowseTR4Path.Text = "..."
        Me.cmdBrowseTR4Path.UseVisualStyleBackColor = True
        '
        'cmdBrowseTR3Path
        '
        Me.cmdBrowseTR3Path.Location = New System.Drawing.Point(325, 72)
        Me.cmdBrowseTR3Path.Name = "cmdBrowseTR3Path"
        Me.cmdBrowseTR3Path.Size = New System.Drawing.Size(26, 23)
        Me.cmdBrowseTR3Path.TabIndex = 11
        Me.cmdBrowseTR3Path.Text = "..."
        Me.cmdBrowseTR3Path.UseVisualStyleBackColor = True
        '
        'cmdBrowseTR2Path
        '
        Me.cmdBrowseTR2Path.Location = New System.Drawing.Point(325, 45)
        Me.cmdBrowseTR2Path.Name = "cmdBrowseTR2Path"
        Me.cmdBrowseTR2Path.Size = New System.Drawing.Size(26, 23)
        Me.cmdBrowseTR2Path.TabIndex = 10
        Me.cmdBrowseTR2Path.Text = "..."
        Me.cmdBrowseTR2Path.UseVisualStyleBackColor = True
        '
        'cmdBrowseTR1Path
        '
        Me.cmdBrowseTR1Path.Location = New System.Drawing.Point(325, 18)
        Me.cmdBrowseTR1Path.Name = "cmdBrowseTR1Path"
        Me.cmdBrowseTR1Path.Size = New System.Drawing.Size(26, 23)
        Me.cmdBrowseTR1Path.TabIndex = 1
        Me.cmdBrowseTR1Path.Text = "..."
        Me.cmdBrowseTR1Path.UseVisualStyleBackColor = True
        '
        'txtTR5Path
        '
        Me.txtTR5Path.Location = New System.Drawing.Point(83, 127)
        Me.txtTR5Path.Name = "txtTR5Path"
        Me.txtTR5Path.Size = New System.Drawing.Size(236, 20)
        Me.txtTR5Path.TabIndex = 8
        '
        'txtTR2Path
        '
        Me.txtTR2Path.Location = New System.Drawing.Point(83, 47)
        Me.txtTR2Path.Name = "txtTR2Path"
        Me.txtTR2Path.Size = New System.Drawing.Size(236, 20)
        Me.txtTR2Path.TabIndex = 9
        '
        'txtTR4Path
        '
        Me.txtTR4Path.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTR4Path.Location = New System.Drawing.Point(83, 100)
        Me.txtTR4Path.Name = "txtTR4Path"
        Me.txtTR4Path.Size = New System.Drawing.Size(236, 20)
        Me.txtTR4Path.TabIndex = 7
        '
        'txtTR1Path
        '
        Me.txtTR1Path.Location = New System.Drawing.Point(83, 20)
        Me.txtTR1Path.Name = "txtTR1Path"
        Me.txtTR1Path.Size = New System.Drawing.Size(236, 20)
        Me.txtTR1Path.TabIndex = 5
        '
        'txtTR3Path
        '
        Me.txtTR3Path.Location = New System.Drawing.Point(83, 74)
        Me.txtTR3Path.Name = "txtTR3Path"
        Me.txtTR3Path.Size = New System.Drawing.Size(236, 20)
        Me.txtTR3Path.TabIndex = 6
        '
        'lblTR5Setup
        '
        Me.lblTR5Setup.AutoSize = True
        Me.lblTR5Setup.Location = New System.Drawing.Point(7, 130)
        Me.lblTR5Setup.Name = "lblTR5Setup"
        Me.lblTR5Setup.Size = New System.Drawing.Size(66, 13)
        Me.lblTR5Setup.TabIndex = 4
        Me.lblTR5Setup.Text = "lblTR5Setup"
        '
        'lblTR4Setup
        '
        Me.lblTR4Setup.AutoSize = True
        Me.lblTR4Setup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTR4Setup.Location = New System.Drawing.Point(7, 103)
        Me.lblTR4Setup.Name = "lblTR4Setup"
        Me.lblTR4Setup.Size = New System.Drawing.Size(77, 13)
        Me.lblTR4Setup.TabIndex = 3
        Me.lblTR4Setup.Text = "lblTR4Setup"
        '
        'lblTR3Setup
        '
        Me.lblTR3Setup.AutoSize = True
        Me.lblTR3Setup.Location = New System.Drawing.Point(7, 77)
        Me.lblTR3Setup.Name = "lblTR3Setup"
        Me.lblTR3Setup.Size = New System.Drawing.Size(66, 13)
        Me.lblTR3Setup.TabIndex = 2
        Me.lblTR3Setup.Text = "lblTR3Setup"
        '
        'lblTR2Setup
        '
        Me.lblTR2Setup.AutoSize = True
        Me.lblTR2Setup.Location = New System.Drawing.Point(7, 50)
        Me.lblTR2Setup.Name = "lblTR2Setup"
        Me.lblTR2Setup.Size = New System.Drawing.Size(66, 13)
        Me.lblTR2Setup.TabIndex = 1
        Me.lblTR2Setup.Text = "lblTR2Setup"
        '
        'lblTR1Setup
        '
        Me.lblTR1Setup.AutoSize = True
        Me.lblTR1Setup.Location = New System.Drawing.Point(7, 23)
        Me.lblTR1Setup.Name = "lblTR1Setup"
        Me.lblTR1Setup.Size = New System.Drawing.Size(66, 13)
        Me.lblTR1Setup.TabIndex = 0
        Me.lblTR1Setup.Text = "lblTR1Setup"
        '
        'grpModPath
        '
        Me.grpModPath.Controls.Add(Me.cmdBrowseModPath)
        Me.grpModPath.Controls.Add(Me.txtModPath)
        Me.grpModPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpModPath.Location = New System.Drawing.Point(12, 192)
        Me.grpModPath.Name = "grpModPath"
        Me.grpModPath.Size = New System.Drawing.Size(357, 57)
        Me.grpModPath.TabIndex = 1
        Me.grpModPath.TabStop = False
        Me.grpModPath.Text = "grpModPath"
        '
        'cmdBrowseModPath
        '
        Me.cmdBrowseModPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBrowseModPath.Location = New System.Drawing.Point(265, 17)
        Me.cmdBrowseModPath.Name = "cmdBrowseModPath"
        Me.cmdBrowseModPath.Size = New System.Drawing.Size(86, 23)
        Me.cmdBrowseModPath.TabIndex = 2
        Me.cmdBrowseModPath.Text = "cmdBrowseModPath"
        Me.cmdBrowseModPath.UseVisualStyleBackColor = True
        '
        'txtModPath
        '
        Me.txtModPath.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModPath.Location = New System.Drawing.Point(10, 19)
        Me.txtModPath.Name = "txtModPath"
        Me.txtModPath.Size = New System.Drawing.Size(252, 20)
        Me.txtModPath.TabIndex = 2
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(12, 486)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(95, 486)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'lblSelLang
        '
        Me.lblSelLang.AutoSize = True
        Me.lblSelLang.Location = New System.Drawing.Point(19, 462)
        Me.lblSelLang.Name = "lblSelLang"
        Me.lblSelLang.Size = New System.Drawing.Size(56, 13)
        Me.lblSelLang.TabIndex = 4
        Me.lblSelLang.Text = "lblSelLang"
        '
        'cmbSelLang
        '
        Me.cmbSelLang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSelLang.FormattingEnabled = True
        Me.cmbSelLang.Location = New System.Drawing.Point(162, 459)
        Me.cmbSelLang.Name = "cmbSelLang"
        Me.cmbSelLang.Size = New System.Drawing.Size(201, 21)
        Me.cmbSelLang.TabIndex = 5
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'grpMoreModPaths
        '
        Me.grpMoreModPaths.Controls.Add(Me.cmdRemove)
        Me.grpMoreModPaths.Controls.Add(Me.cmdAdd)
        Me.grpMoreModPaths.Controls.Add(Me.lstMoreModPaths)
        Me.grpMoreModPaths.Location = New System.Drawing.Point(12, 255)
        Me.grpMoreModPaths.Name = "grpMoreModPaths"
        Me.grpMoreModPaths.Size = New System.Drawing.Size(357, 198)
        Me.grpMoreModPaths.TabIndex = 6
        Me.grpMoreModPaths.TabStop = False
        Me.grpMoreModPaths.Text = "grpMoreModPaths"
        '
        'cmdRemove
        '
        Me.cmdRemove.Location = New System.Drawing.Point(265, 48)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(86, 23)
        Me.cmdRemove.TabIndex = 4
        Me.cmdRemove.Text = "Button2"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(265, 19)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(86, 23)
        Me.cmdAdd.TabIndex = 3
        Me.cmdAdd.Text = "Button1"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'lstMoreModPaths
        '
        Me.lstMoreModPaths.FormattingEnabled = True
        Me.lstMoreModPaths.HorizontalScrollbar = True
        Me.lstMoreModPaths.Location = New System.Drawing.Point(10, 19)
        Me.lstMoreModPaths.Name = "lstMoreModPaths"
        Me.lstMoreModPaths.Size = New System.Drawing.Size(252, 173)
        Me.lstMoreModPaths.TabIndex = 0
        '
        'Setup
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(379, 521)
        Me.Controls.Add(Me.grpMoreModPaths)
        Me.Controls.Add(Me.cmbSelLang)
        Me.Controls.Add(Me.lblSelLang)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grpModPath)
        Me.Controls.Add(Me.grpGamePath)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Setup"
        Me.ShowInTaskbar = False
        Me.Text = "Setup"
        Me.TopMost = True
        Me.grpGamePath.ResumeLayout(False)
        Me.grpGamePath.PerformLayout()
        Me.grpModPath.ResumeLayout(False)
        Me.grpModPath.PerformLayout()
        Me.grpMoreModPaths.ResumeLayout(False)
        CType(Me.MoreModPathsBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpGamePath As System.Windows.Forms.GroupBox
    Friend WithEvents lblTR2Setup As System.Windows.Forms.Label
    Friend WithEvents lblTR1Setup As System.Windows.Forms.Label
    Friend WithEvents lblTR5Setup As System.Windows.Forms.Label
    Friend WithEvents lblTR4Setup As System.Windows.Forms.Label
    Friend WithEvents lblTR3Setup As System.Windows.Forms.Label
    Friend WithEvents txtTR1Path As System.Windows.Forms.TextBox
    Friend WithEvents txtTR5Path As System.Windows.Forms.TextBox
    Friend WithEvents txtTR2Path As System.Windows.Forms.TextBox
    Friend WithEvents txtTR4Path As System.Windows.Forms.TextBox
    Friend WithEvents txtTR3Path As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseTR5Path As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseTR4Path As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseTR3Path As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseTR2Path As System.Windows.Forms.Button
    Friend WithEvents cmdBrowseTR1Path As System.Windows.Forms.Button
    Friend WithEvents grpModPath As System.Windows.Forms.GroupBox
    Friend WithEvents txtModPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdBrowseModPath As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblSelLang As System.Windows.Forms.Label
    Friend WithEvents cmbSelLang As System.Windows.Forms.ComboBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents grpMoreModPaths As System.Windows.Forms.GroupBox
    Friend WithEvents lstMoreModPaths As System.Windows.Forms.ListBox
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents MoreModPathsBindingSource As System.Windows.Forms.BindingSource
End Class
