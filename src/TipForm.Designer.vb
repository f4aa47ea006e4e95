<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TipForm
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
	Public WithEvents chkLoadTipsAtStartup As System.Windows.Forms.CheckBox
	Public WithEvents cmdNextTip As System.Windows.Forms.Button
	Public WithEvents Picture2 As System.Windows.Forms.PictureBox
	Public WithEvents Picture3 As System.Windows.Forms.Panel
	Public WithEvents lblTitle As System.Windows.Forms.Label
	Public WithEvents lblTipText As System.Windows.Forms.Label
	Public WithEvents Picture1 As System.Windows.Forms.Panel
	Public WithEvents cmdOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TipForm))
        Me.chkLoadTipsAtStartup = New System.Windows.Forms.CheckBox()
        Me.cmdNextTip = New System.Windows.Forms.Button()
        Me.Picture1 = New System.Windows.Forms.Panel()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.Picture3 = New System.Windows.Forms.Panel()
        Me.Picture2 = New System.Windows.Forms.PictureBox()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblTipText = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Picture1.SuspendLayout()
        Me.Picture3.SuspendLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkLoadTipsAtStartup
        '
        Me.chkLoadTipsAtStartup.BackColor = System.Drawing.SystemColors.Control
        Me.chkLoadTipsAtStartup.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLoadTipsAtStartup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLoadTipsAtStartup.Location = New System.Drawing.Point(8, 196)
        Me.chkLoadTipsAtStartup.Name = "chkLoadTipsAtStartup"
        Me.chkLoadTipsAtStartup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLoadTipsAtStartup.Size = New System.Drawing.Size(162, 21)
        Me.chkLoadTipsAtStartup.TabIndex = 3
        Me.chkLoadTipsAtStartup.Text = "&Show Tips at Startup"
        Me.chkLoadTipsAtStartup.UseVisualStyleBackColor = False
        '
        'cmdNextTip
        '
        Me.cmdNextTip.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNextTip.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNextTip.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNextTip.Location = New System.Drawing.Point(176, 200)
        Me.cmdNextTip.Name = "cmdNextTip"
        Me.cmdNextTip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNextTip.Size = New System.Drawing.Size(81, 25)
        Me.cmdNextTip.TabIndex = 2
        Me.cmdNextTip.Text = "&Next Tip"
        Me.cmdNextTip.UseVisualStyleBackColor = False
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.Color.White
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Controls.Add(Me.lblLine)
        Me.Picture1.Controls.Add(Me.Picture3)
        Me.Picture1.Controls.Add(Me.lblTitle)
        Me.Picture1.Controls.Add(Me.lblTipText)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(8, 8)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(337, 181)
        Me.Picture1.TabIndex = 1
        Me.Picture1.TabStop = True
        '
        'lblLine
        '
        Me.lblLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblLine.Location = New System.Drawing.Point(50, 40)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(288, 1)
        Me.lblLine.TabIndex = 7
        '
        'Picture3
        '
        Me.Picture3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Picture3.Controls.Add(Me.Picture2)
        Me.Picture3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture3.Location = New System.Drawing.Point(0, 0)
        Me.Picture3.Name = "Picture3"
        Me.Picture3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture3.Size = New System.Drawing.Size(50, 177)
        Me.Picture3.TabIndex = 6
        Me.Picture3.TabStop = True
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.ControlDark
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
        Me.Picture2.Location = New System.Drawing.Point(4, 4)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(42, 42)
        Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Picture2.TabIndex = 7
        Me.Picture2.TabStop = False
        '
        'lblTitle
        '
        Me.lblTitle.BackColor = System.Drawing.Color.White
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(64, 8)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(241, 29)
        Me.lblTitle.TabIndex = 5
        Me.lblTitle.Text = "Did you know..."
        '
        'lblTipText
        '
        Me.lblTipText.BackColor = System.Drawing.Color.White
        Me.lblTipText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTipText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTipText.Location = New System.Drawing.Point(56, 48)
        Me.lblTipText.Name = "lblTipText"
        Me.lblTipText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTipText.Size = New System.Drawing.Size(273, 125)
        Me.lblTipText.TabIndex = 4
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(264, 200)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'TipForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(355, 233)
        Me.Controls.Add(Me.chkLoadTipsAtStartup)
        Me.Controls.Add(Me.cmdNextTip)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(157, 159)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TipForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tip of the Day"
        Me.Picture1.ResumeLayout(False)
        Me.Picture3.ResumeLayout(False)
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLine As System.Windows.Forms.Label
#End Region
End Class
