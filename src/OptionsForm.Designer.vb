<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public dlgSelectEditorOpen As System.Windows.Forms.OpenFileDialog
	Public WithEvents tabOptions As System.Windows.Forms.TabControl
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.dlgSelectEditorOpen = New System.Windows.Forms.OpenFileDialog
        Me.tabOptions = New System.Windows.Forms.TabControl
        Me.tabFont = New System.Windows.Forms.TabPage
        Me.grpFontSample = New System.Windows.Forms.GroupBox
        Me.lblFontSample = New System.Windows.Forms.Label
        Me.cboFontSize = New System.Windows.Forms.ComboBox
        Me.cboFontName = New System.Windows.Forms.ComboBox
        Me.lblFontSize = New System.Windows.Forms.Label
        Me.lblFontName = New System.Windows.Forms.Label
        Me.tabEnvironment = New System.Windows.Forms.TabPage
        Me.txtDefDirectory = New System.Windows.Forms.TextBox
        Me.cmdDefDirectory = New System.Windows.Forms.Button
        Me.cmdLogEditor = New System.Windows.Forms.Button
        Me.txtLogEditor = New System.Windows.Forms.TextBox
        Me.lblDefDirectory = New System.Windows.Forms.Label
        Me.lblLogEditor = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabOptions.SuspendLayout()
        Me.tabFont.SuspendLayout()
        Me.grpFontSample.SuspendLayout()
        Me.tabEnvironment.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabOptions
        '
        Me.tabOptions.Controls.Add(Me.tabFont)
        Me.tabOptions.Controls.Add(Me.tabEnvironment)
        Me.tabOptions.Location = New System.Drawing.Point(8, 8)
        Me.tabOptions.Name = "tabOptions"
        Me.tabOptions.SelectedIndex = 0
        Me.tabOptions.Size = New System.Drawing.Size(377, 161)
        Me.tabOptions.TabIndex = 0
        '
        'tabFont
        '
        Me.tabFont.Controls.Add(Me.grpFontSample)
        Me.tabFont.Controls.Add(Me.cboFontSize)
        Me.tabFont.Controls.Add(Me.cboFontName)
        Me.tabFont.Controls.Add(Me.lblFontSize)
        Me.tabFont.Controls.Add(Me.lblFontName)
        Me.tabFont.Location = New System.Drawing.Point(4, 22)
        Me.tabFont.Name = "tabFont"
        Me.tabFont.Size = New System.Drawing.Size(369, 135)
        Me.tabFont.TabIndex = 0
        Me.tabFont.Text = "Font"
        Me.tabFont.UseVisualStyleBackColor = True
        '
        'grpFontSample
        '
        Me.grpFontSample.BackColor = System.Drawing.SystemColors.Control
        Me.grpFontSample.Controls.Add(Me.lblFontSample)
        Me.grpFontSample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpFontSample.Location = New System.Drawing.Point(196, 19)
        Me.grpFontSample.Name = "grpFontSample"
        Me.grpFontSample.Padding = New System.Windows.Forms.Padding(0)
        Me.grpFontSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpFontSample.Size = New System.Drawing.Size(153, 97)
        Me.grpFontSample.TabIndex = 10
        Me.grpFontSample.TabStop = False
        Me.grpFontSample.Text = "Sample"
        '
        'lblFontSample
        '
        Me.lblFontSample.BackColor = System.Drawing.Color.Transparent
        Me.lblFontSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFontSample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontSample.Location = New System.Drawing.Point(7, 32)
        Me.lblFontSample.Name = "lblFontSample"
        Me.lblFontSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontSample.Size = New System.Drawing.Size(138, 45)
        Me.lblFontSample.TabIndex = 6
        Me.lblFontSample.Text = "AaBbYyZz"
        Me.lblFontSample.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cboFontSize
        '
        Me.cboFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.cboFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFontSize.Location = New System.Drawing.Point(20, 83)
        Me.cboFontSize.Name = "cboFontSize"
        Me.cboFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFontSize.Size = New System.Drawing.Size(81, 20)
        Me.cboFontSize.TabIndex = 9
        '
        'cboFontName
        '
        Me.cboFontName.BackColor = System.Drawing.SystemColors.Window
        Me.cboFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFontName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFontName.Location = New System.Drawing.Point(20, 35)
        Me.cboFontName.Name = "cboFontName"
        Me.cboFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFontName.Size = New System.Drawing.Size(153, 20)
        Me.cboFontName.Sorted = True
        Me.cboFontName.TabIndex = 7
        '
        'lblFontSize
        '
        Me.lblFontSize.BackColor = System.Drawing.Color.Transparent
        Me.lblFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFontSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontSize.Location = New System.Drawing.Point(20, 67)
        Me.lblFontSize.Name = "lblFontSize"
        Me.lblFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontSize.Size = New System.Drawing.Size(153, 25)
        Me.lblFontSize.TabIndex = 8
        Me.lblFontSize.Text = "Font &Size:"
        '
        'lblFontName
        '
        Me.lblFontName.BackColor = System.Drawing.Color.Transparent
        Me.lblFontName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFontName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFontName.Location = New System.Drawing.Point(20, 19)
        Me.lblFontName.Name = "lblFontName"
        Me.lblFontName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFontName.Size = New System.Drawing.Size(153, 25)
        Me.lblFontName.TabIndex = 6
        Me.lblFontName.Text = "Fon&t:"
        '
        'tabEnvironment
        '
        Me.tabEnvironment.Controls.Add(Me.txtDefDirectory)
        Me.tabEnvironment.Controls.Add(Me.cmdDefDirectory)
        Me.tabEnvironment.Controls.Add(Me.cmdLogEditor)
        Me.tabEnvironment.Controls.Add(Me.txtLogEditor)
        Me.tabEnvironment.Controls.Add(Me.lblDefDirectory)
        Me.tabEnvironment.Controls.Add(Me.lblLogEditor)
        Me.tabEnvironment.Location = New System.Drawing.Point(4, 22)
        Me.tabEnvironment.Name = "tabEnvironment"
        Me.tabEnvironment.Size = New System.Drawing.Size(369, 135)
        Me.tabEnvironment.TabIndex = 1
        Me.tabEnvironment.Text = "Environment"
        Me.tabEnvironment.UseVisualStyleBackColor = True
        '
        'txtDefDirectory
        '
        Me.txtDefDirectory.AcceptsReturn = True
        Me.txtDefDirectory.BackColor = System.Drawing.SystemColors.Window
        Me.txtDefDirectory.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDefDirectory.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDefDirectory.Location = New System.Drawing.Point(20, 31)
        Me.txtDefDirectory.MaxLength = 0
        Me.txtDefDirectory.Name = "txtDefDirectory"
        Me.txtDefDirectory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDefDirectory.Size = New System.Drawing.Size(296, 21)
        Me.txtDefDirectory.TabIndex = 25
        '
        'cmdDefDirectory
        '
        Me.cmdDefDirectory.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefDirectory.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefDirectory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefDirectory.Location = New System.Drawing.Point(324, 31)
        Me.cmdDefDirectory.Name = "cmdDefDirectory"
        Me.cmdDefDirectory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefDirectory.Size = New System.Drawing.Size(25, 25)
        Me.cmdDefDirectory.TabIndex = 26
        Me.cmdDefDirectory.TabStop = False
        Me.cmdDefDirectory.Text = "..."
        Me.cmdDefDirectory.UseVisualStyleBackColor = False
        Me.cmdDefDirectory.Visible = False
        '
        'cmdLogEditor
        '
        Me.cmdLogEditor.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogEditor.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLogEditor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLogEditor.Location = New System.Drawing.Point(324, 95)
        Me.cmdLogEditor.Name = "cmdLogEditor"
        Me.cmdLogEditor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLogEditor.Size = New System.Drawing.Size(25, 25)
        Me.cmdLogEditor.TabIndex = 29
        Me.cmdLogEditor.Text = "..."
        Me.cmdLogEditor.UseVisualStyleBackColor = False
        '
        'txtLogEditor
        '
        Me.txtLogEditor.AcceptsReturn = True
        Me.txtLogEditor.BackColor = System.Drawing.SystemColors.Window
        Me.txtLogEditor.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLogEditor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLogEditor.Location = New System.Drawing.Point(20, 95)
        Me.txtLogEditor.MaxLength = 0
        Me.txtLogEditor.Name = "txtLogEditor"
        Me.txtLogEditor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLogEditor.Size = New System.Drawing.Size(296, 21)
        Me.txtLogEditor.TabIndex = 28
        '
        'lblDefDirectory
        '
        Me.lblDefDirectory.BackColor = System.Drawing.Color.Transparent
        Me.lblDefDirectory.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefDirectory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefDirectory.Location = New System.Drawing.Point(20, 15)
        Me.lblDefDirectory.Name = "lblDefDirectory"
        Me.lblDefDirectory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefDirectory.Size = New System.Drawing.Size(296, 25)
        Me.lblDefDirectory.TabIndex = 24
        Me.lblDefDirectory.Text = "&Default Directory:"
        '
        'lblLogEditor
        '
        Me.lblLogEditor.BackColor = System.Drawing.Color.Transparent
        Me.lblLogEditor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLogEditor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogEditor.Location = New System.Drawing.Point(20, 79)
        Me.lblLogEditor.Name = "lblLogEditor"
        Me.lblLogEditor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLogEditor.Size = New System.Drawing.Size(296, 25)
        Me.lblLogEditor.TabIndex = 27
        Me.lblLogEditor.Text = "&Log Editor:"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(112, 176)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 20
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(208, 176)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'OptionsForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(393, 211)
        Me.Controls.Add(Me.tabOptions)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionsForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Options"
        Me.tabOptions.ResumeLayout(False)
        Me.tabFont.ResumeLayout(False)
        Me.grpFontSample.ResumeLayout(False)
        Me.tabEnvironment.ResumeLayout(False)
        Me.tabEnvironment.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabFont As System.Windows.Forms.TabPage
    Public WithEvents cboFontSize As System.Windows.Forms.ComboBox
    Public WithEvents cboFontName As System.Windows.Forms.ComboBox
    Public WithEvents lblFontSize As System.Windows.Forms.Label
    Public WithEvents lblFontName As System.Windows.Forms.Label
    Friend WithEvents tabEnvironment As System.Windows.Forms.TabPage
    Public WithEvents txtDefDirectory As System.Windows.Forms.TextBox
    Public WithEvents cmdDefDirectory As System.Windows.Forms.Button
    Public WithEvents cmdLogEditor As System.Windows.Forms.Button
    Public WithEvents txtLogEditor As System.Windows.Forms.TextBox
    Public WithEvents lblDefDirectory As System.Windows.Forms.Label
    Public WithEvents lblLogEditor As System.Windows.Forms.Label
    Public WithEvents grpFontSample As System.Windows.Forms.GroupBox
    Public WithEvents lblFontSample As System.Windows.Forms.Label
#End Region 
End Class
