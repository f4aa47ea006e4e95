<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunForm
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents chkDispReport As System.Windows.Forms.CheckBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdStart As System.Windows.Forms.Button
    Public WithEvents cmdEnd As System.Windows.Forms.Button
    Public WithEvents txtLog As System.Windows.Forms.TextBox
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents lblFunctionNo As System.Windows.Forms.Label
    Public WithEvents lblRecordCnt As System.Windows.Forms.Label
    Public WithEvents lblErrorsCount As System.Windows.Forms.Label
    Public WithEvents lblSQLsCount As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents fraRunTimeInfo As System.Windows.Forms.GroupBox

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkDispReport = New System.Windows.Forms.CheckBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.cmdEnd = New System.Windows.Forms.Button()
        Me.fraRunTimeInfo = New System.Windows.Forms.GroupBox()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblFunctionNo = New System.Windows.Forms.Label()
        Me.lblRecordCnt = New System.Windows.Forms.Label()
        Me.lblErrorsCount = New System.Windows.Forms.Label()
        Me.lblSQLsCount = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.fraRunTimeInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkDispReport
        '
        Me.chkDispReport.BackColor = System.Drawing.SystemColors.Control
        Me.chkDispReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDispReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDispReport.Location = New System.Drawing.Point(24, 256)
        Me.chkDispReport.Name = "chkDispReport"
        Me.chkDispReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDispReport.Size = New System.Drawing.Size(271, 25)
        Me.chkDispReport.TabIndex = 1
        Me.chkDispReport.Text = "&Display Report with Microsoft PowerPoint"
        Me.chkDispReport.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(485, 256)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(81, 25)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdStart
        '
        Me.cmdStart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStart.Location = New System.Drawing.Point(293, 256)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStart.Size = New System.Drawing.Size(81, 25)
        Me.cmdStart.TabIndex = 2
        Me.cmdStart.Text = "&Start"
        Me.cmdStart.UseVisualStyleBackColor = False
        '
        'cmdEnd
        '
        Me.cmdEnd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEnd.Location = New System.Drawing.Point(389, 256)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEnd.Size = New System.Drawing.Size(81, 25)
        Me.cmdEnd.TabIndex = 3
        Me.cmdEnd.Text = "&End"
        Me.cmdEnd.UseVisualStyleBackColor = False
        '
        'fraRunTimeInfo
        '
        Me.fraRunTimeInfo.BackColor = System.Drawing.SystemColors.Control
        Me.fraRunTimeInfo.Controls.Add(Me.txtLog)
        Me.fraRunTimeInfo.Controls.Add(Me.Label8)
        Me.fraRunTimeInfo.Controls.Add(Me.Label5)
        Me.fraRunTimeInfo.Controls.Add(Me.lblFunctionNo)
        Me.fraRunTimeInfo.Controls.Add(Me.lblRecordCnt)
        Me.fraRunTimeInfo.Controls.Add(Me.lblErrorsCount)
        Me.fraRunTimeInfo.Controls.Add(Me.lblSQLsCount)
        Me.fraRunTimeInfo.Controls.Add(Me.lblStatus)
        Me.fraRunTimeInfo.Controls.Add(Me.Label1)
        Me.fraRunTimeInfo.Controls.Add(Me.Label6)
        Me.fraRunTimeInfo.Controls.Add(Me.Label7)
        Me.fraRunTimeInfo.Controls.Add(Me.Label4)
        Me.fraRunTimeInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRunTimeInfo.Location = New System.Drawing.Point(8, 16)
        Me.fraRunTimeInfo.Name = "fraRunTimeInfo"
        Me.fraRunTimeInfo.Padding = New System.Windows.Forms.Padding(0)
        Me.fraRunTimeInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRunTimeInfo.Size = New System.Drawing.Size(585, 233)
        Me.fraRunTimeInfo.TabIndex = 5
        Me.fraRunTimeInfo.TabStop = False
        Me.fraRunTimeInfo.Text = "Run Time Information"
        '
        'txtLog
        '
        Me.txtLog.AcceptsReturn = True
        Me.txtLog.BackColor = System.Drawing.SystemColors.Window
        Me.txtLog.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLog.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLog.Location = New System.Drawing.Point(104, 104)
        Me.txtLog.MaxLength = Integer.MaxValue
        Me.txtLog.Multiline = True
        Me.txtLog.Name = "txtLog"
        Me.txtLog.ReadOnly = True
        Me.txtLog.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLog.Size = New System.Drawing.Size(465, 112)
        Me.txtLog.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(271, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(106, 25)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Records Count:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(4, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(99, 25)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Function No:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblFunctionNo
        '
        Me.lblFunctionNo.BackColor = System.Drawing.Color.Transparent
        Me.lblFunctionNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFunctionNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFunctionNo.Location = New System.Drawing.Point(104, 80)
        Me.lblFunctionNo.Name = "lblFunctionNo"
        Me.lblFunctionNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFunctionNo.Size = New System.Drawing.Size(161, 25)
        Me.lblFunctionNo.TabIndex = 14
        Me.lblFunctionNo.Text = "lblFunctionNo"
        '
        'lblRecordCnt
        '
        Me.lblRecordCnt.BackColor = System.Drawing.Color.Transparent
        Me.lblRecordCnt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecordCnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecordCnt.Location = New System.Drawing.Point(384, 80)
        Me.lblRecordCnt.Name = "lblRecordCnt"
        Me.lblRecordCnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecordCnt.Size = New System.Drawing.Size(185, 25)
        Me.lblRecordCnt.TabIndex = 13
        Me.lblRecordCnt.Text = "lblRecordCnt"
        '
        'lblErrorsCount
        '
        Me.lblErrorsCount.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorsCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblErrorsCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblErrorsCount.Location = New System.Drawing.Point(384, 52)
        Me.lblErrorsCount.Name = "lblErrorsCount"
        Me.lblErrorsCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblErrorsCount.Size = New System.Drawing.Size(185, 25)
        Me.lblErrorsCount.TabIndex = 12
        Me.lblErrorsCount.Text = "lblErrorsCount"
        '
        'lblSQLsCount
        '
        Me.lblSQLsCount.BackColor = System.Drawing.Color.Transparent
        Me.lblSQLsCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSQLsCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSQLsCount.Location = New System.Drawing.Point(104, 52)
        Me.lblSQLsCount.Name = "lblSQLsCount"
        Me.lblSQLsCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSQLsCount.Size = New System.Drawing.Size(161, 25)
        Me.lblSQLsCount.TabIndex = 11
        Me.lblSQLsCount.Text = "lblSQLsCount"
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(104, 24)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(465, 25)
        Me.lblStatus.TabIndex = 10
        Me.lblStatus.Text = "lblStatus"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(4, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 25)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Status:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(4, 52)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(99, 25)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "SQLs Count:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(271, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(106, 25)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Errors Count:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(4, 112)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(99, 25)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Log Information:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RunForm
        '
        Me.AcceptButton = Me.cmdStart
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(603, 289)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.fraRunTimeInfo)
        Me.Controls.Add(Me.chkDispReport)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(176, 135)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RunForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Run Report"
        Me.fraRunTimeInfo.ResumeLayout(False)
        Me.fraRunTimeInfo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
