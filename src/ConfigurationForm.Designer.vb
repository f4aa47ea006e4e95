<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ConfigurationForm
	Inherits System.Windows.Forms.Form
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabConfiguration = New System.Windows.Forms.TabControl
        Me.tabFile = New System.Windows.Forms.TabPage
        Me.lblReportPwd = New System.Windows.Forms.Label
        Me.txtReportPwd = New System.Windows.Forms.TextBox
        Me.chkProtectReport = New System.Windows.Forms.CheckBox
        Me.cboFileType = New System.Windows.Forms.ComboBox
        Me.cmdLogFile = New System.Windows.Forms.Button
        Me.cmdReportFile = New System.Windows.Forms.Button
        Me.cmdTemplateFile = New System.Windows.Forms.Button
        Me.txtLogFile = New System.Windows.Forms.TextBox
        Me.txtTemplateFile = New System.Windows.Forms.TextBox
        Me.txtReportFile = New System.Windows.Forms.TextBox
        Me.lblFileType = New System.Windows.Forms.Label
        Me.lblLogFile = New System.Windows.Forms.Label
        Me.lblTemplateFile = New System.Windows.Forms.Label
        Me.lblReportFile = New System.Windows.Forms.Label
        Me.tabDataSource = New System.Windows.Forms.TabPage
        Me.lstDSProvider = New System.Windows.Forms.ListBox
        Me.lstDSConString = New System.Windows.Forms.ListBox
        Me.lstDSPassword = New System.Windows.Forms.ListBox
        Me.lstDSUser = New System.Windows.Forms.ListBox
        Me.cmdTestDS = New System.Windows.Forms.Button
        Me.chkEncryptPwd = New System.Windows.Forms.CheckBox
        Me.cmdDeleteDS = New System.Windows.Forms.Button
        Me.cmdModifyDS = New System.Windows.Forms.Button
        Me.cmdAddDS = New System.Windows.Forms.Button
        Me.lstDataSource = New System.Windows.Forms.ListBox
        Me.lblDataSource = New System.Windows.Forms.Label
        Me.tabParameter = New System.Windows.Forms.TabPage
        Me.lstParaDefault = New System.Windows.Forms.ListBox
        Me.lstParaTitle = New System.Windows.Forms.ListBox
        Me.lstParameter = New System.Windows.Forms.ListBox
        Me.cmdAddPara = New System.Windows.Forms.Button
        Me.cmdModifyPara = New System.Windows.Forms.Button
        Me.cmdDeletePara = New System.Windows.Forms.Button
        Me.lblParameter = New System.Windows.Forms.Label
        Me.tabConfiguration.SuspendLayout()
        Me.tabFile.SuspendLayout()
        Me.tabDataSource.SuspendLayout()
        Me.tabParameter.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(136, 224)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 35
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(232, 224)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 36
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'tabConfiguration
        '
        Me.tabConfiguration.Controls.Add(Me.tabFile)
        Me.tabConfiguration.Controls.Add(Me.tabDataSource)
        Me.tabConfiguration.Controls.Add(Me.tabParameter)
        Me.tabConfiguration.Location = New System.Drawing.Point(8, 8)
        Me.tabConfiguration.Name = "tabConfiguration"
        Me.tabConfiguration.SelectedIndex = 0
        Me.tabConfiguration.Size = New System.Drawing.Size(435, 209)
        Me.tabConfiguration.TabIndex = 0
        '
        'tabFile
        '
        Me.tabFile.Controls.Add(Me.lblReportPwd)
        Me.tabFile.Controls.Add(Me.txtReportPwd)
        Me.tabFile.Controls.Add(Me.chkProtectReport)
        Me.tabFile.Controls.Add(Me.cboFileType)
        Me.tabFile.Controls.Add(Me.cmdLogFile)
        Me.tabFile.Controls.Add(Me.cmdReportFile)
        Me.tabFile.Controls.Add(Me.cmdTemplateFile)
        Me.tabFile.Controls.Add(Me.txtLogFile)
        Me.tabFile.Controls.Add(Me.txtTemplateFile)
        Me.tabFile.Controls.Add(Me.txtReportFile)
        Me.tabFile.Controls.Add(Me.lblFileType)
        Me.tabFile.Controls.Add(Me.lblLogFile)
        Me.tabFile.Controls.Add(Me.lblTemplateFile)
        Me.tabFile.Controls.Add(Me.lblReportFile)
        Me.tabFile.Location = New System.Drawing.Point(4, 22)
        Me.tabFile.Name = "tabFile"
        Me.tabFile.Size = New System.Drawing.Size(427, 183)
        Me.tabFile.TabIndex = 0
        Me.tabFile.Text = "File"
        Me.tabFile.UseVisualStyleBackColor = True
        '
        'lblReportPwd
        '
        Me.lblReportPwd.BackColor = System.Drawing.Color.Transparent
        Me.lblReportPwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReportPwd.Enabled = False
        Me.lblReportPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportPwd.Location = New System.Drawing.Point(172, 111)
        Me.lblReportPwd.Name = "lblReportPwd"
        Me.lblReportPwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReportPwd.Size = New System.Drawing.Size(86, 25)
        Me.lblReportPwd.TabIndex = 25
        Me.lblReportPwd.Text = "Pass&word:"
        Me.lblReportPwd.Visible = False
        '
        'txtReportPwd
        '
        Me.txtReportPwd.AcceptsReturn = True
        Me.txtReportPwd.BackColor = System.Drawing.SystemColors.Window
        Me.txtReportPwd.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReportPwd.Enabled = False
        Me.txtReportPwd.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReportPwd.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReportPwd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtReportPwd.Location = New System.Drawing.Point(259, 111)
        Me.txtReportPwd.MaxLength = 0
        Me.txtReportPwd.Name = "txtReportPwd"
        Me.txtReportPwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReportPwd.Size = New System.Drawing.Size(124, 20)
        Me.txtReportPwd.TabIndex = 26
        Me.txtReportPwd.UseSystemPasswordChar = True
        Me.txtReportPwd.Visible = False
        '
        'chkProtectReport
        '
        Me.chkProtectReport.BackColor = System.Drawing.Color.Transparent
        Me.chkProtectReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkProtectReport.Enabled = False
        Me.chkProtectReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProtectReport.Location = New System.Drawing.Point(12, 109)
        Me.chkProtectReport.Name = "chkProtectReport"
        Me.chkProtectReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkProtectReport.Size = New System.Drawing.Size(128, 25)
        Me.chkProtectReport.TabIndex = 24
        Me.chkProtectReport.Text = "&Protect Report:"
        Me.chkProtectReport.UseVisualStyleBackColor = False
        Me.chkProtectReport.Visible = False
        '
        'cboFileType
        '
        Me.cboFileType.BackColor = System.Drawing.SystemColors.Window
        Me.cboFileType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboFileType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFileType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboFileType.Location = New System.Drawing.Point(103, 79)
        Me.cboFileType.Name = "cboFileType"
        Me.cboFileType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboFileType.Size = New System.Drawing.Size(281, 20)
        Me.cboFileType.TabIndex = 23
        '
        'cmdLogFile
        '
        Me.cmdLogFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLogFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLogFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLogFile.Location = New System.Drawing.Point(390, 111)
        Me.cmdLogFile.Name = "cmdLogFile"
        Me.cmdLogFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLogFile.Size = New System.Drawing.Size(25, 25)
        Me.cmdLogFile.TabIndex = 30
        Me.cmdLogFile.TabStop = False
        Me.cmdLogFile.Text = "..."
        Me.cmdLogFile.UseVisualStyleBackColor = False
        Me.cmdLogFile.Visible = False
        '
        'cmdReportFile
        '
        Me.cmdReportFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReportFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReportFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReportFile.Location = New System.Drawing.Point(390, 47)
        Me.cmdReportFile.Name = "cmdReportFile"
        Me.cmdReportFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReportFile.Size = New System.Drawing.Size(25, 25)
        Me.cmdReportFile.TabIndex = 21
        Me.cmdReportFile.TabStop = False
        Me.cmdReportFile.Text = "..."
        Me.cmdReportFile.UseVisualStyleBackColor = False
        Me.cmdReportFile.Visible = False
        '
        'cmdTemplateFile
        '
        Me.cmdTemplateFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTemplateFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTemplateFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTemplateFile.Location = New System.Drawing.Point(390, 15)
        Me.cmdTemplateFile.Name = "cmdTemplateFile"
        Me.cmdTemplateFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTemplateFile.Size = New System.Drawing.Size(25, 25)
        Me.cmdTemplateFile.TabIndex = 18
        Me.cmdTemplateFile.Text = "..."
        Me.cmdTemplateFile.UseVisualStyleBackColor = False
        '
        'txtLogFile
        '
        Me.txtLogFile.AcceptsReturn = True
        Me.txtLogFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtLogFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLogFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLogFile.Location = New System.Drawing.Point(103, 111)
        Me.txtLogFile.MaxLength = 0
        Me.txtLogFile.Name = "txtLogFile"
        Me.txtLogFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLogFile.Size = New System.Drawing.Size(281, 21)
        Me.txtLogFile.TabIndex = 29
        '
        'txtTemplateFile
        '
        Me.txtTemplateFile.AcceptsReturn = True
        Me.txtTemplateFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtTemplateFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTemplateFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTemplateFile.Location = New System.Drawing.Point(103, 15)
        Me.txtTemplateFile.MaxLength = 0
        Me.txtTemplateFile.Name = "txtTemplateFile"
        Me.txtTemplateFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTemplateFile.Size = New System.Drawing.Size(281, 21)
        Me.txtTemplateFile.TabIndex = 17
        '
        'txtReportFile
        '
        Me.txtReportFile.AcceptsReturn = True
        Me.txtReportFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtReportFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReportFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReportFile.Location = New System.Drawing.Point(103, 47)
        Me.txtReportFile.MaxLength = 0
        Me.txtReportFile.Name = "txtReportFile"
        Me.txtReportFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReportFile.Size = New System.Drawing.Size(281, 21)
        Me.txtReportFile.TabIndex = 20
        '
        'lblFileType
        '
        Me.lblFileType.BackColor = System.Drawing.Color.Transparent
        Me.lblFileType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFileType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileType.Location = New System.Drawing.Point(12, 79)
        Me.lblFileType.Name = "lblFileType"
        Me.lblFileType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFileType.Size = New System.Drawing.Size(77, 25)
        Me.lblFileType.TabIndex = 22
        Me.lblFileType.Text = "File T&ype:"
        '
        'lblLogFile
        '
        Me.lblLogFile.BackColor = System.Drawing.Color.Transparent
        Me.lblLogFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLogFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLogFile.Location = New System.Drawing.Point(12, 111)
        Me.lblLogFile.Name = "lblLogFile"
        Me.lblLogFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLogFile.Size = New System.Drawing.Size(85, 25)
        Me.lblLogFile.TabIndex = 28
        Me.lblLogFile.Text = "&Log File:"
        '
        'lblTemplateFile
        '
        Me.lblTemplateFile.BackColor = System.Drawing.Color.Transparent
        Me.lblTemplateFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTemplateFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTemplateFile.Location = New System.Drawing.Point(12, 15)
        Me.lblTemplateFile.Name = "lblTemplateFile"
        Me.lblTemplateFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTemplateFile.Size = New System.Drawing.Size(99, 25)
        Me.lblTemplateFile.TabIndex = 16
        Me.lblTemplateFile.Text = "&Template File:"
        '
        'lblReportFile
        '
        Me.lblReportFile.BackColor = System.Drawing.Color.Transparent
        Me.lblReportFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReportFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReportFile.Location = New System.Drawing.Point(12, 47)
        Me.lblReportFile.Name = "lblReportFile"
        Me.lblReportFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReportFile.Size = New System.Drawing.Size(90, 25)
        Me.lblReportFile.TabIndex = 19
        Me.lblReportFile.Text = "&Report File:"
        '
        'tabDataSource
        '
        Me.tabDataSource.Controls.Add(Me.lstDSProvider)
        Me.tabDataSource.Controls.Add(Me.lstDSConString)
        Me.tabDataSource.Controls.Add(Me.lstDSPassword)
        Me.tabDataSource.Controls.Add(Me.lstDSUser)
        Me.tabDataSource.Controls.Add(Me.cmdTestDS)
        Me.tabDataSource.Controls.Add(Me.chkEncryptPwd)
        Me.tabDataSource.Controls.Add(Me.cmdDeleteDS)
        Me.tabDataSource.Controls.Add(Me.cmdModifyDS)
        Me.tabDataSource.Controls.Add(Me.cmdAddDS)
        Me.tabDataSource.Controls.Add(Me.lstDataSource)
        Me.tabDataSource.Controls.Add(Me.lblDataSource)
        Me.tabDataSource.Location = New System.Drawing.Point(4, 22)
        Me.tabDataSource.Name = "tabDataSource"
        Me.tabDataSource.Size = New System.Drawing.Size(427, 183)
        Me.tabDataSource.TabIndex = 1
        Me.tabDataSource.Text = "Data Source"
        Me.tabDataSource.UseVisualStyleBackColor = True
        '
        'lstDSProvider
        '
        Me.lstDSProvider.BackColor = System.Drawing.SystemColors.Window
        Me.lstDSProvider.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDSProvider.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDSProvider.ItemHeight = 12
        Me.lstDSProvider.Location = New System.Drawing.Point(188, 155)
        Me.lstDSProvider.Name = "lstDSProvider"
        Me.lstDSProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDSProvider.Size = New System.Drawing.Size(81, 16)
        Me.lstDSProvider.TabIndex = 58
        Me.lstDSProvider.TabStop = False
        Me.lstDSProvider.Visible = False
        '
        'lstDSConString
        '
        Me.lstDSConString.BackColor = System.Drawing.SystemColors.Window
        Me.lstDSConString.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDSConString.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDSConString.ItemHeight = 12
        Me.lstDSConString.Location = New System.Drawing.Point(188, 137)
        Me.lstDSConString.Name = "lstDSConString"
        Me.lstDSConString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDSConString.Size = New System.Drawing.Size(81, 16)
        Me.lstDSConString.TabIndex = 57
        Me.lstDSConString.TabStop = False
        Me.lstDSConString.Visible = False
        '
        'lstDSPassword
        '
        Me.lstDSPassword.BackColor = System.Drawing.SystemColors.Window
        Me.lstDSPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDSPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDSPassword.ItemHeight = 12
        Me.lstDSPassword.Location = New System.Drawing.Point(101, 137)
        Me.lstDSPassword.Name = "lstDSPassword"
        Me.lstDSPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDSPassword.Size = New System.Drawing.Size(81, 16)
        Me.lstDSPassword.TabIndex = 56
        Me.lstDSPassword.TabStop = False
        Me.lstDSPassword.Visible = False
        '
        'lstDSUser
        '
        Me.lstDSUser.BackColor = System.Drawing.SystemColors.Window
        Me.lstDSUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDSUser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDSUser.ItemHeight = 12
        Me.lstDSUser.Location = New System.Drawing.Point(14, 137)
        Me.lstDSUser.Name = "lstDSUser"
        Me.lstDSUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDSUser.Size = New System.Drawing.Size(81, 16)
        Me.lstDSUser.TabIndex = 55
        Me.lstDSUser.TabStop = False
        Me.lstDSUser.Visible = False
        '
        'cmdTestDS
        '
        Me.cmdTestDS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTestDS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestDS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTestDS.Location = New System.Drawing.Point(324, 119)
        Me.cmdTestDS.Name = "cmdTestDS"
        Me.cmdTestDS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestDS.Size = New System.Drawing.Size(81, 25)
        Me.cmdTestDS.TabIndex = 54
        Me.cmdTestDS.Text = "&Test"
        Me.cmdTestDS.UseVisualStyleBackColor = False
        '
        'chkEncryptPwd
        '
        Me.chkEncryptPwd.BackColor = System.Drawing.Color.Transparent
        Me.chkEncryptPwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEncryptPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEncryptPwd.Location = New System.Drawing.Point(12, 151)
        Me.chkEncryptPwd.Name = "chkEncryptPwd"
        Me.chkEncryptPwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEncryptPwd.Size = New System.Drawing.Size(297, 20)
        Me.chkEncryptPwd.TabIndex = 50
        Me.chkEncryptPwd.Text = "Enc&rypt Password"
        Me.chkEncryptPwd.UseVisualStyleBackColor = False
        '
        'cmdDeleteDS
        '
        Me.cmdDeleteDS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteDS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteDS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteDS.Location = New System.Drawing.Point(324, 87)
        Me.cmdDeleteDS.Name = "cmdDeleteDS"
        Me.cmdDeleteDS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteDS.Size = New System.Drawing.Size(81, 25)
        Me.cmdDeleteDS.TabIndex = 53
        Me.cmdDeleteDS.Text = "&Delete"
        Me.cmdDeleteDS.UseVisualStyleBackColor = False
        '
        'cmdModifyDS
        '
        Me.cmdModifyDS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdModifyDS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdModifyDS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdModifyDS.Location = New System.Drawing.Point(324, 55)
        Me.cmdModifyDS.Name = "cmdModifyDS"
        Me.cmdModifyDS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdModifyDS.Size = New System.Drawing.Size(81, 25)
        Me.cmdModifyDS.TabIndex = 52
        Me.cmdModifyDS.Text = "&Edit..."
        Me.cmdModifyDS.UseVisualStyleBackColor = False
        '
        'cmdAddDS
        '
        Me.cmdAddDS.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddDS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddDS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddDS.Location = New System.Drawing.Point(324, 23)
        Me.cmdAddDS.Name = "cmdAddDS"
        Me.cmdAddDS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddDS.Size = New System.Drawing.Size(81, 25)
        Me.cmdAddDS.TabIndex = 51
        Me.cmdAddDS.Text = "&New..."
        Me.cmdAddDS.UseVisualStyleBackColor = False
        '
        'lstDataSource
        '
        Me.lstDataSource.BackColor = System.Drawing.SystemColors.Window
        Me.lstDataSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstDataSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstDataSource.ItemHeight = 12
        Me.lstDataSource.Location = New System.Drawing.Point(12, 31)
        Me.lstDataSource.Name = "lstDataSource"
        Me.lstDataSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstDataSource.Size = New System.Drawing.Size(297, 100)
        Me.lstDataSource.TabIndex = 49
        '
        'lblDataSource
        '
        Me.lblDataSource.BackColor = System.Drawing.Color.Transparent
        Me.lblDataSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDataSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataSource.Location = New System.Drawing.Point(12, 15)
        Me.lblDataSource.Name = "lblDataSource"
        Me.lblDataSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDataSource.Size = New System.Drawing.Size(297, 25)
        Me.lblDataSource.TabIndex = 48
        Me.lblDataSource.Text = "D&ata Source:"
        '
        'tabParameter
        '
        Me.tabParameter.Controls.Add(Me.lstParaDefault)
        Me.tabParameter.Controls.Add(Me.lstParaTitle)
        Me.tabParameter.Controls.Add(Me.lstParameter)
        Me.tabParameter.Controls.Add(Me.cmdAddPara)
        Me.tabParameter.Controls.Add(Me.cmdModifyPara)
        Me.tabParameter.Controls.Add(Me.cmdDeletePara)
        Me.tabParameter.Controls.Add(Me.lblParameter)
        Me.tabParameter.Location = New System.Drawing.Point(4, 22)
        Me.tabParameter.Name = "tabParameter"
        Me.tabParameter.Size = New System.Drawing.Size(427, 183)
        Me.tabParameter.TabIndex = 2
        Me.tabParameter.Text = "Parameter"
        Me.tabParameter.UseVisualStyleBackColor = True
        '
        'lstParaDefault
        '
        Me.lstParaDefault.BackColor = System.Drawing.SystemColors.Window
        Me.lstParaDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstParaDefault.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstParaDefault.ItemHeight = 12
        Me.lstParaDefault.Location = New System.Drawing.Point(196, 151)
        Me.lstParaDefault.Name = "lstParaDefault"
        Me.lstParaDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstParaDefault.Size = New System.Drawing.Size(97, 16)
        Me.lstParaDefault.TabIndex = 41
        Me.lstParaDefault.TabStop = False
        Me.lstParaDefault.Visible = False
        '
        'lstParaTitle
        '
        Me.lstParaTitle.BackColor = System.Drawing.SystemColors.Window
        Me.lstParaTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstParaTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstParaTitle.ItemHeight = 12
        Me.lstParaTitle.Location = New System.Drawing.Point(84, 151)
        Me.lstParaTitle.Name = "lstParaTitle"
        Me.lstParaTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstParaTitle.Size = New System.Drawing.Size(81, 16)
        Me.lstParaTitle.TabIndex = 40
        Me.lstParaTitle.TabStop = False
        Me.lstParaTitle.Visible = False
        '
        'lstParameter
        '
        Me.lstParameter.BackColor = System.Drawing.SystemColors.Window
        Me.lstParameter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstParameter.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstParameter.ItemHeight = 12
        Me.lstParameter.Location = New System.Drawing.Point(12, 31)
        Me.lstParameter.Name = "lstParameter"
        Me.lstParameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstParameter.Size = New System.Drawing.Size(297, 100)
        Me.lstParameter.TabIndex = 36
        '
        'cmdAddPara
        '
        Me.cmdAddPara.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddPara.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddPara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddPara.Location = New System.Drawing.Point(324, 23)
        Me.cmdAddPara.Name = "cmdAddPara"
        Me.cmdAddPara.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddPara.Size = New System.Drawing.Size(81, 25)
        Me.cmdAddPara.TabIndex = 37
        Me.cmdAddPara.Text = "&New..."
        Me.cmdAddPara.UseVisualStyleBackColor = False
        '
        'cmdModifyPara
        '
        Me.cmdModifyPara.BackColor = System.Drawing.SystemColors.Control
        Me.cmdModifyPara.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdModifyPara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdModifyPara.Location = New System.Drawing.Point(324, 55)
        Me.cmdModifyPara.Name = "cmdModifyPara"
        Me.cmdModifyPara.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdModifyPara.Size = New System.Drawing.Size(81, 25)
        Me.cmdModifyPara.TabIndex = 38
        Me.cmdModifyPara.Text = "&Edit..."
        Me.cmdModifyPara.UseVisualStyleBackColor = False
        '
        'cmdDeletePara
        '
        Me.cmdDeletePara.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeletePara.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeletePara.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeletePara.Location = New System.Drawing.Point(324, 87)
        Me.cmdDeletePara.Name = "cmdDeletePara"
        Me.cmdDeletePara.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeletePara.Size = New System.Drawing.Size(81, 25)
        Me.cmdDeletePara.TabIndex = 39
        Me.cmdDeletePara.Text = "&Delete"
        Me.cmdDeletePara.UseVisualStyleBackColor = False
        '
        'lblParameter
        '
        Me.lblParameter.BackColor = System.Drawing.Color.Transparent
        Me.lblParameter.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameter.Location = New System.Drawing.Point(12, 15)
        Me.lblParameter.Name = "lblParameter"
        Me.lblParameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameter.Size = New System.Drawing.Size(297, 25)
        Me.lblParameter.TabIndex = 35
        Me.lblParameter.Text = "&Parameter:"
        '
        'ConfigurationForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(449, 261)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tabConfiguration)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigurationForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration"
        Me.tabConfiguration.ResumeLayout(False)
        Me.tabFile.ResumeLayout(False)
        Me.tabFile.PerformLayout()
        Me.tabDataSource.ResumeLayout(False)
        Me.tabParameter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents tabFile As System.Windows.Forms.TabPage
	Public WithEvents txtReportPwd As System.Windows.Forms.TextBox
	Public WithEvents chkProtectReport As System.Windows.Forms.CheckBox
	Public WithEvents cboFileType As System.Windows.Forms.ComboBox
	Public WithEvents cmdLogFile As System.Windows.Forms.Button
	Public WithEvents cmdReportFile As System.Windows.Forms.Button
	Public WithEvents cmdTemplateFile As System.Windows.Forms.Button
	Public WithEvents txtLogFile As System.Windows.Forms.TextBox
	Public WithEvents txtTemplateFile As System.Windows.Forms.TextBox
	Public WithEvents txtReportFile As System.Windows.Forms.TextBox
	Public WithEvents lblFileType As System.Windows.Forms.Label
	Public WithEvents lblLogFile As System.Windows.Forms.Label
	Public WithEvents lblTemplateFile As System.Windows.Forms.Label
	Public WithEvents lblReportFile As System.Windows.Forms.Label
	Friend WithEvents tabDataSource As System.Windows.Forms.TabPage
	Public WithEvents lstDSConString As System.Windows.Forms.ListBox
	Public WithEvents lstDSPassword As System.Windows.Forms.ListBox
	Public WithEvents lstDSUser As System.Windows.Forms.ListBox
	Public WithEvents cmdTestDS As System.Windows.Forms.Button
	Public WithEvents chkEncryptPwd As System.Windows.Forms.CheckBox
	Public WithEvents cmdDeleteDS As System.Windows.Forms.Button
	Public WithEvents cmdModifyDS As System.Windows.Forms.Button
	Public WithEvents cmdAddDS As System.Windows.Forms.Button
	Public WithEvents lstDataSource As System.Windows.Forms.ListBox
	Public WithEvents lblDataSource As System.Windows.Forms.Label
	Friend WithEvents tabParameter As System.Windows.Forms.TabPage
	Public WithEvents lstParaDefault As System.Windows.Forms.ListBox
	Public WithEvents lstParaTitle As System.Windows.Forms.ListBox
	Public WithEvents lstParameter As System.Windows.Forms.ListBox
	Public WithEvents cmdAddPara As System.Windows.Forms.Button
	Public WithEvents cmdModifyPara As System.Windows.Forms.Button
	Public WithEvents cmdDeletePara As System.Windows.Forms.Button
	Public WithEvents lblParameter As System.Windows.Forms.Label
	Public WithEvents tabConfiguration As System.Windows.Forms.TabControl
	Public WithEvents lstDSProvider As System.Windows.Forms.ListBox
    Public WithEvents lblReportPwd As System.Windows.Forms.Label
#End Region
End Class
