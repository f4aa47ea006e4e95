<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutForm
#Region "Windows 窗体设计器生成的代码 "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form 重写 Dispose，以清理组件列表。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows 窗体设计器所必需的
	Private components As System.ComponentModel.IContainer
	Public WithEvents lblLicenseInfo As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblHomePage As System.Windows.Forms.LinkLabel
	Public WithEvents lblEmail As System.Windows.Forms.LinkLabel
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents imgLogo As System.Windows.Forms.PictureBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblCopyright As System.Windows.Forms.Label
	Public WithEvents lblSysVer As System.Windows.Forms.Label
	Public WithEvents lblSysName As System.Windows.Forms.Label
	'注意: 以下过程是 Windows 窗体设计器所必需的
	'可以使用 Windows 窗体设计器修改它。
	'不要使用代码编辑器修改它。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AboutForm))
		Me.Frame1 = New System.Windows.Forms.GroupBox
		Me.lblLicenseInfo = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lblHomePage = New System.Windows.Forms.LinkLabel
		Me.lblEmail = New System.Windows.Forms.LinkLabel
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.imgLogo = New System.Windows.Forms.PictureBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblCopyright = New System.Windows.Forms.Label
		Me.lblSysVer = New System.Windows.Forms.Label
		Me.lblSysName = New System.Windows.Forms.Label
		Me.Frame1.SuspendLayout()
		CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me.lblLicenseInfo)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(29, 99)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(289, 52)
		Me.Frame1.TabIndex = 5
		Me.Frame1.TabStop = False
		'
		'lblLicenseInfo
		'
		Me.lblLicenseInfo.BackColor = System.Drawing.SystemColors.Control
		Me.lblLicenseInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLicenseInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLicenseInfo.Location = New System.Drawing.Point(16, 16)
		Me.lblLicenseInfo.Name = "lblLicenseInfo"
		Me.lblLicenseInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLicenseInfo.Size = New System.Drawing.Size(257, 25)
		Me.lblLicenseInfo.TabIndex = 6
		Me.lblLicenseInfo.Text = "License Information"
		Me.lblLicenseInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(129, 207)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 25)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'lblHomePage
		'
		Me.lblHomePage.BackColor = System.Drawing.SystemColors.Control
		Me.lblHomePage.ForeColor = System.Drawing.Color.Blue
		Me.lblHomePage.Location = New System.Drawing.Point(80, 161)
		Me.lblHomePage.Name = "lblHomePage"
		Me.lblHomePage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHomePage.Size = New System.Drawing.Size(144, 17)
		Me.lblHomePage.TabIndex = 10
		Me.lblHomePage.TabStop = True
		Me.lblHomePage.Text = "http://www.velnefen.example"
		'
		'lblEmail
		'
		Me.lblEmail.BackColor = System.Drawing.SystemColors.Control
		Me.lblEmail.ForeColor = System.Drawing.Color.Blue
		Me.lblEmail.Location = New System.Drawing.Point(80, 180)
		Me.lblEmail.Name = "lblEmail"
		Me.lblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEmail.Size = New System.Drawing.Size(144, 17)
		Me.lblEmail.TabIndex = 9
		Me.lblEmail.TabStop = True
		Me.lblEmail.Text = "support@velnefen.example"
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label2.Location = New System.Drawing.Point(32, 180)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(40, 17)
		Me.Label2.TabIndex = 8
		Me.Label2.Text = "Email to:"
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Label3.Location = New System.Drawing.Point(32, 161)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(40, 17)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "Web:"
		'
		'imgLogo
		'
		Me.imgLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.imgLogo.Image = CType(resources.GetObject("imgLogo.Image"), System.Drawing.Image)
		Me.imgLogo.Location = New System.Drawing.Point(24, 24)
		Me.imgLogo.Name = "imgLogo"
		Me.imgLogo.Size = New System.Drawing.Size(70, 70)
		Me.imgLogo.TabIndex = 11
		Me.imgLogo.TabStop = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(100, 74)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(220, 17)
		Me.Label1.TabIndex = 4
		Me.Label1.Text = "All Rights Reserved"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblCopyright
		'
		Me.lblCopyright.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyright.Location = New System.Drawing.Point(100, 61)
		Me.lblCopyright.Name = "lblCopyright"
		Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyright.Size = New System.Drawing.Size(220, 17)
		Me.lblCopyright.TabIndex = 3
		'
		'lblSysVer
		'
		Me.lblSysVer.BackColor = System.Drawing.SystemColors.Control
		Me.lblSysVer.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSysVer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSysVer.Location = New System.Drawing.Point(100, 47)
		Me.lblSysVer.Name = "lblSysVer"
		Me.lblSysVer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSysVer.Size = New System.Drawing.Size(220, 17)
		Me.lblSysVer.TabIndex = 2
		'
		'lblSysName
		'
		Me.lblSysName.BackColor = System.Drawing.SystemColors.Control
		Me.lblSysName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSysName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSysName.Location = New System.Drawing.Point(100, 31)
		Me.lblSysName.Name = "lblSysName"
		Me.lblSysName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSysName.Size = New System.Drawing.Size(220, 17)
		Me.lblSysName.TabIndex = 1
		'
		'AboutForm
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(346, 250)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblHomePage)
		Me.Controls.Add(Me.lblEmail)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.imgLogo)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.lblCopyright)
		Me.Controls.Add(Me.lblSysVer)
		Me.Controls.Add(Me.lblSysName)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "AboutForm"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "About PTReportGen"
		Me.Frame1.ResumeLayout(False)
		CType(Me.imgLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
