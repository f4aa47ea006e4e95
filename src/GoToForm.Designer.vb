<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class GoToForm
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.tabGoTo = New System.Windows.Forms.TabControl
        Me.tabGoToFunction = New System.Windows.Forms.TabPage
        Me.pnlGoToFunction = New System.Windows.Forms.Panel
        Me.lstFunctionPos = New System.Windows.Forms.ListBox
        Me.txtFunction = New System.Windows.Forms.TextBox
        Me.lstFunction = New System.Windows.Forms.ListBox
        Me.lblGotoFunction = New System.Windows.Forms.Label
        Me.tabGoToLine = New System.Windows.Forms.TabPage
        Me.pnlGoaToLine = New System.Windows.Forms.Panel
        Me.lstLine = New System.Windows.Forms.ListBox
        Me.txtLine = New System.Windows.Forms.TextBox
        Me.lblLineCnt = New System.Windows.Forms.Label
        Me.lblGotoLine = New System.Windows.Forms.Label
        Me.tabGoTo.SuspendLayout()
        Me.tabGoToFunction.SuspendLayout()
        Me.pnlGoToFunction.SuspendLayout()
        Me.tabGoToLine.SuspendLayout()
        Me.pnlGoaToLine.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(282, 16)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(282, 48)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'tabGoTo
        '
        Me.tabGoTo.Controls.Add(Me.tabGoToFunction)
        Me.tabGoTo.Controls.Add(Me.tabGoToLine)
        Me.tabGoTo.Location = New System.Drawing.Point(8, 8)
        Me.tabGoTo.Name = "tabGoTo"
        Me.tabGoTo.SelectedIndex = 0
        Me.tabGoTo.Size = New System.Drawing.Size(267, 185)
        Me.tabGoTo.TabIndex = 0
        '
        'tabGoToFunction
        '
        Me.tabGoToFunction.Controls.Add(Me.pnlGoToFunction)
        Me.tabGoToFunction.Location = New System.Drawing.Point(4, 22)
        Me.tabGoToFunction.Name = "tabGoToFunction"
        Me.tabGoToFunction.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGoToFunction.Size = New System.Drawing.Size(259, 159)
        Me.tabGoToFunction.TabIndex = 0
        Me.tabGoToFunction.Text = "Function"
        Me.tabGoToFunction.UseVisualStyleBackColor = True
        '
        'pnlGoToFunction
        '
        Me.pnlGoToFunction.BackColor = System.Drawing.SystemColors.Control
        Me.pnlGoToFunction.Controls.Add(Me.lstFunctionPos)
        Me.pnlGoToFunction.Controls.Add(Me.txtFunction)
        Me.pnlGoToFunction.Controls.Add(Me.lstFunction)
        Me.pnlGoToFunction.Controls.Add(Me.lblGotoFunction)
        Me.pnlGoToFunction.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlGoToFunction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlGoToFunction.Location = New System.Drawing.Point(4, 12)
        Me.pnlGoToFunction.Name = "pnlGoToFunction"
        Me.pnlGoToFunction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlGoToFunction.Size = New System.Drawing.Size(251, 145)
        Me.pnlGoToFunction.TabIndex = 2
        '
        'lstFunctionPos
        '
        Me.lstFunctionPos.BackColor = System.Drawing.SystemColors.Window
        Me.lstFunctionPos.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstFunctionPos.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFunctionPos.ItemHeight = 12
        Me.lstFunctionPos.Location = New System.Drawing.Point(3, 113)
        Me.lstFunctionPos.Name = "lstFunctionPos"
        Me.lstFunctionPos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstFunctionPos.Size = New System.Drawing.Size(57, 28)
        Me.lstFunctionPos.TabIndex = 12
        Me.lstFunctionPos.TabStop = False
        Me.lstFunctionPos.Visible = False
        '
        'txtFunction
        '
        Me.txtFunction.AcceptsReturn = True
        Me.txtFunction.BackColor = System.Drawing.SystemColors.Window
        Me.txtFunction.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFunction.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFunction.Location = New System.Drawing.Point(50, 0)
        Me.txtFunction.MaxLength = 0
        Me.txtFunction.Name = "txtFunction"
        Me.txtFunction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFunction.Size = New System.Drawing.Size(184, 21)
        Me.txtFunction.TabIndex = 3
        '
        'lstFunction
        '
        Me.lstFunction.BackColor = System.Drawing.SystemColors.Window
        Me.lstFunction.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstFunction.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstFunction.ItemHeight = 12
        Me.lstFunction.Location = New System.Drawing.Point(50, 32)
        Me.lstFunction.Name = "lstFunction"
        Me.lstFunction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstFunction.Size = New System.Drawing.Size(185, 100)
        Me.lstFunction.TabIndex = 4
        '
        'lblGotoFunction
        '
        Me.lblGotoFunction.BackColor = System.Drawing.Color.Transparent
        Me.lblGotoFunction.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGotoFunction.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGotoFunction.Location = New System.Drawing.Point(0, 0)
        Me.lblGotoFunction.Name = "lblGotoFunction"
        Me.lblGotoFunction.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGotoFunction.Size = New System.Drawing.Size(51, 25)
        Me.lblGotoFunction.TabIndex = 2
        Me.lblGotoFunction.Text = "&Go To:"
        '
        'tabGoToLine
        '
        Me.tabGoToLine.Controls.Add(Me.pnlGoaToLine)
        Me.tabGoToLine.Location = New System.Drawing.Point(4, 22)
        Me.tabGoToLine.Name = "tabGoToLine"
        Me.tabGoToLine.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGoToLine.Size = New System.Drawing.Size(259, 159)
        Me.tabGoToLine.TabIndex = 1
        Me.tabGoToLine.Text = "Line"
        Me.tabGoToLine.UseVisualStyleBackColor = True
        '
        'pnlGoaToLine
        '
        Me.pnlGoaToLine.BackColor = System.Drawing.SystemColors.Control
        Me.pnlGoaToLine.Controls.Add(Me.lstLine)
        Me.pnlGoaToLine.Controls.Add(Me.txtLine)
        Me.pnlGoaToLine.Controls.Add(Me.lblLineCnt)
        Me.pnlGoaToLine.Controls.Add(Me.lblGotoLine)
        Me.pnlGoaToLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlGoaToLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pnlGoaToLine.Location = New System.Drawing.Point(4, 12)
        Me.pnlGoaToLine.Name = "pnlGoaToLine"
        Me.pnlGoaToLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlGoaToLine.Size = New System.Drawing.Size(251, 145)
        Me.pnlGoaToLine.TabIndex = 6
        '
        'lstLine
        '
        Me.lstLine.BackColor = System.Drawing.SystemColors.Window
        Me.lstLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstLine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstLine.ItemHeight = 12
        Me.lstLine.Location = New System.Drawing.Point(16, 72)
        Me.lstLine.Name = "lstLine"
        Me.lstLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstLine.Size = New System.Drawing.Size(49, 16)
        Me.lstLine.TabIndex = 12
        Me.lstLine.TabStop = False
        Me.lstLine.Visible = False
        '
        'txtLine
        '
        Me.txtLine.AcceptsReturn = True
        Me.txtLine.BackColor = System.Drawing.SystemColors.Window
        Me.txtLine.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLine.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLine.Location = New System.Drawing.Point(50, 0)
        Me.txtLine.MaxLength = 0
        Me.txtLine.Name = "txtLine"
        Me.txtLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLine.Size = New System.Drawing.Size(184, 21)
        Me.txtLine.TabIndex = 7
        '
        'lblLineCnt
        '
        Me.lblLineCnt.BackColor = System.Drawing.SystemColors.Control
        Me.lblLineCnt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLineCnt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLineCnt.Location = New System.Drawing.Point(50, 32)
        Me.lblLineCnt.Name = "lblLineCnt"
        Me.lblLineCnt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLineCnt.Size = New System.Drawing.Size(185, 25)
        Me.lblLineCnt.TabIndex = 8
        Me.lblLineCnt.Text = "(1-1)"
        '
        'lblGotoLine
        '
        Me.lblGotoLine.BackColor = System.Drawing.Color.Transparent
        Me.lblGotoLine.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGotoLine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGotoLine.Location = New System.Drawing.Point(0, 0)
        Me.lblGotoLine.Name = "lblGotoLine"
        Me.lblGotoLine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGotoLine.Size = New System.Drawing.Size(51, 25)
        Me.lblGotoLine.TabIndex = 6
        Me.lblGotoLine.Text = "&Go To:"
        '
        'GoToForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(371, 201)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tabGoTo)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "GoToForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Go To"
        Me.tabGoTo.ResumeLayout(False)
        Me.tabGoToFunction.ResumeLayout(False)
        Me.pnlGoToFunction.ResumeLayout(False)
        Me.pnlGoToFunction.PerformLayout()
        Me.tabGoToLine.ResumeLayout(False)
        Me.pnlGoaToLine.ResumeLayout(False)
        Me.pnlGoaToLine.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabGoTo As System.Windows.Forms.TabControl
    Friend WithEvents tabGoToFunction As System.Windows.Forms.TabPage
    Friend WithEvents tabGoToLine As System.Windows.Forms.TabPage
    Public WithEvents pnlGoaToLine As System.Windows.Forms.Panel
    Public WithEvents lstLine As System.Windows.Forms.ListBox
    Public WithEvents txtLine As System.Windows.Forms.TextBox
    Public WithEvents lblLineCnt As System.Windows.Forms.Label
    Public WithEvents lblGotoLine As System.Windows.Forms.Label
    Public WithEvents pnlGoToFunction As System.Windows.Forms.Panel
    Public WithEvents lstFunctionPos As System.Windows.Forms.ListBox
    Public WithEvents txtFunction As System.Windows.Forms.TextBox
    Public WithEvents lstFunction As System.Windows.Forms.ListBox
    Public WithEvents lblGotoFunction As System.Windows.Forms.Label
#End Region
End Class
