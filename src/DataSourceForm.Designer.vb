Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataSourceForm
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New(Optional ByVal isAdd As Boolean = True)
		MyBase.New()
        IsAddAction = isAdd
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
	Public WithEvents txtDSConString As System.Windows.Forms.TextBox
	Public WithEvents optConString As System.Windows.Forms.RadioButton
	Public WithEvents optDSN As System.Windows.Forms.RadioButton
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtDSPassword As System.Windows.Forms.TextBox
	Public WithEvents txtDSUser As System.Windows.Forms.TextBox
	Public WithEvents txtDSName As System.Windows.Forms.TextBox
	Public WithEvents lblDSConString As System.Windows.Forms.Label
	Public WithEvents lblDSPassword As System.Windows.Forms.Label
	Public WithEvents lblDSUser As System.Windows.Forms.Label
	Public WithEvents lblDSName As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtDSConString = New System.Windows.Forms.TextBox()
        Me.optConString = New System.Windows.Forms.RadioButton()
        Me.optDSN = New System.Windows.Forms.RadioButton()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtDSPassword = New System.Windows.Forms.TextBox()
        Me.txtDSUser = New System.Windows.Forms.TextBox()
        Me.txtDSName = New System.Windows.Forms.TextBox()
        Me.lblDSConString = New System.Windows.Forms.Label()
        Me.lblDSPassword = New System.Windows.Forms.Label()
        Me.lblDSUser = New System.Windows.Forms.Label()
        Me.lblDSName = New System.Windows.Forms.Label()
        Me.cboDataProvider = New System.Windows.Forms.ComboBox()
        Me.lblDataProvider = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtDSConString
        '
        Me.txtDSConString.AcceptsReturn = True
        Me.txtDSConString.BackColor = System.Drawing.SystemColors.Window
        Me.txtDSConString.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDSConString.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDSConString.Location = New System.Drawing.Point(123, 128)
        Me.txtDSConString.MaxLength = 0
        Me.txtDSConString.Name = "txtDSConString"
        Me.txtDSConString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDSConString.Size = New System.Drawing.Size(178, 21)
        Me.txtDSConString.TabIndex = 9
        '
        'optConString
        '
        Me.optConString.BackColor = System.Drawing.SystemColors.Control
        Me.optConString.Cursor = System.Windows.Forms.Cursors.Default
        Me.optConString.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optConString.Location = New System.Drawing.Point(24, 48)
        Me.optConString.Name = "optConString"
        Me.optConString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optConString.Size = New System.Drawing.Size(233, 25)
        Me.optConString.TabIndex = 1
        Me.optConString.TabStop = True
        Me.optConString.Text = "Using con&nection string"
        Me.optConString.UseVisualStyleBackColor = False
        '
        'optDSN
        '
        Me.optDSN.BackColor = System.Drawing.SystemColors.Control
        Me.optDSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDSN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDSN.Location = New System.Drawing.Point(24, 16)
        Me.optDSN.Name = "optDSN"
        Me.optDSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDSN.Size = New System.Drawing.Size(233, 25)
        Me.optDSN.TabIndex = 0
        Me.optDSN.TabStop = True
        Me.optDSN.Text = "Using ODBC &data source name"
        Me.optDSN.UseVisualStyleBackColor = False
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(35, 208)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(81, 25)
        Me.cmdTest.TabIndex = 12
        Me.cmdTest.Text = "&Test"
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(123, 208)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(211, 208)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtDSPassword
        '
        Me.txtDSPassword.AcceptsReturn = True
        Me.txtDSPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtDSPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDSPassword.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDSPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDSPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtDSPassword.Location = New System.Drawing.Point(123, 168)
        Me.txtDSPassword.MaxLength = 0
        Me.txtDSPassword.Name = "txtDSPassword"
        Me.txtDSPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDSPassword.Size = New System.Drawing.Size(178, 20)
        Me.txtDSPassword.TabIndex = 7
        Me.txtDSPassword.UseSystemPasswordChar = True
        '
        'txtDSUser
        '
        Me.txtDSUser.AcceptsReturn = True
        Me.txtDSUser.BackColor = System.Drawing.SystemColors.Window
        Me.txtDSUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDSUser.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDSUser.Location = New System.Drawing.Point(123, 128)
        Me.txtDSUser.MaxLength = 0
        Me.txtDSUser.Name = "txtDSUser"
        Me.txtDSUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDSUser.Size = New System.Drawing.Size(178, 21)
        Me.txtDSUser.TabIndex = 5
        '
        'txtDSName
        '
        Me.txtDSName.AcceptsReturn = True
        Me.txtDSName.BackColor = System.Drawing.SystemColors.Window
        Me.txtDSName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDSName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDSName.Location = New System.Drawing.Point(123, 88)
        Me.txtDSName.MaxLength = 0
        Me.txtDSName.Name = "txtDSName"
        Me.txtDSName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDSName.Size = New System.Drawing.Size(178, 21)
        Me.txtDSName.TabIndex = 3
        '
        'lblDSConString
        '
        Me.lblDSConString.BackColor = System.Drawing.Color.Transparent
        Me.lblDSConString.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDSConString.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDSConString.Location = New System.Drawing.Point(0, 128)
        Me.lblDSConString.Name = "lblDSConString"
        Me.lblDSConString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDSConString.Size = New System.Drawing.Size(124, 25)
        Me.lblDSConString.TabIndex = 8
        Me.lblDSConString.Text = "Connection &String:"
        Me.lblDSConString.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDSPassword
        '
        Me.lblDSPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblDSPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDSPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDSPassword.Location = New System.Drawing.Point(0, 168)
        Me.lblDSPassword.Name = "lblDSPassword"
        Me.lblDSPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDSPassword.Size = New System.Drawing.Size(124, 25)
        Me.lblDSPassword.TabIndex = 6
        Me.lblDSPassword.Text = "&Password:"
        Me.lblDSPassword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDSUser
        '
        Me.lblDSUser.BackColor = System.Drawing.Color.Transparent
        Me.lblDSUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDSUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDSUser.Location = New System.Drawing.Point(0, 128)
        Me.lblDSUser.Name = "lblDSUser"
        Me.lblDSUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDSUser.Size = New System.Drawing.Size(124, 25)
        Me.lblDSUser.TabIndex = 4
        Me.lblDSUser.Text = "&User:"
        Me.lblDSUser.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDSName
        '
        Me.lblDSName.BackColor = System.Drawing.Color.Transparent
        Me.lblDSName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDSName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDSName.Location = New System.Drawing.Point(0, 88)
        Me.lblDSName.Name = "lblDSName"
        Me.lblDSName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDSName.Size = New System.Drawing.Size(124, 25)
        Me.lblDSName.TabIndex = 2
        Me.lblDSName.Text = "&Name:"
        Me.lblDSName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboDataProvider
        '
        Me.cboDataProvider.BackColor = System.Drawing.SystemColors.Window
        Me.cboDataProvider.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDataProvider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDataProvider.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDataProvider.Items.AddRange(New Object() {"ODBC", "OLEDB", "SqlClient", "OracleClient"})
        Me.cboDataProvider.Location = New System.Drawing.Point(123, 168)
        Me.cboDataProvider.Name = "cboDataProvider"
        Me.cboDataProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDataProvider.Size = New System.Drawing.Size(178, 20)
        Me.cboDataProvider.TabIndex = 11
        '
        'lblDataProvider
        '
        Me.lblDataProvider.BackColor = System.Drawing.Color.Transparent
        Me.lblDataProvider.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDataProvider.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDataProvider.Location = New System.Drawing.Point(0, 168)
        Me.lblDataProvider.Name = "lblDataProvider"
        Me.lblDataProvider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDataProvider.Size = New System.Drawing.Size(124, 25)
        Me.lblDataProvider.TabIndex = 10
        Me.lblDataProvider.Text = "Data &Provider:"
        Me.lblDataProvider.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'DataSourceForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(326, 255)
        Me.Controls.Add(Me.cboDataProvider)
        Me.Controls.Add(Me.lblDataProvider)
        Me.Controls.Add(Me.txtDSConString)
        Me.Controls.Add(Me.optConString)
        Me.Controls.Add(Me.optDSN)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtDSPassword)
        Me.Controls.Add(Me.txtDSUser)
        Me.Controls.Add(Me.txtDSName)
        Me.Controls.Add(Me.lblDSConString)
        Me.Controls.Add(Me.lblDSPassword)
        Me.Controls.Add(Me.lblDSUser)
        Me.Controls.Add(Me.lblDSName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataSourceForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data Source"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents cboDataProvider As System.Windows.Forms.ComboBox
    Public WithEvents lblDataProvider As System.Windows.Forms.Label
#End Region
End Class
