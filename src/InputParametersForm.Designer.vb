<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputParametersForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblPName As System.Windows.Forms.Label
    Public WithEvents txtPVaule As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pnlLabel = New System.Windows.Forms.Panel
        Me.lblParameterName0 = New System.Windows.Forms.Label
        Me.lblParameterName1 = New System.Windows.Forms.Label
        Me.lblParameterName2 = New System.Windows.Forms.Label
        Me.lblParameterName3 = New System.Windows.Forms.Label
        Me.lblParameterName4 = New System.Windows.Forms.Label
        Me.lblParameterName5 = New System.Windows.Forms.Label
        Me.lblParameterName6 = New System.Windows.Forms.Label
        Me.lblParameterName7 = New System.Windows.Forms.Label
        Me.lblParameterName8 = New System.Windows.Forms.Label
        Me.lblParameterName9 = New System.Windows.Forms.Label
        Me.pnlText = New System.Windows.Forms.Panel
        Me.txtParameterVaule0 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule1 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule2 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule3 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule4 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule5 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule6 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule7 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule8 = New System.Windows.Forms.TextBox
        Me.txtParameterVaule9 = New System.Windows.Forms.TextBox
        Me.pnlLabel.SuspendLayout()
        Me.pnlText.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(127, 360)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(89, 25)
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
        Me.cmdCancel.Location = New System.Drawing.Point(232, 360)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(89, 25)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'pnlLabel
        '
        Me.pnlLabel.Controls.Add(Me.lblParameterName0)
        Me.pnlLabel.Controls.Add(Me.lblParameterName1)
        Me.pnlLabel.Controls.Add(Me.lblParameterName2)
        Me.pnlLabel.Controls.Add(Me.lblParameterName3)
        Me.pnlLabel.Controls.Add(Me.lblParameterName4)
        Me.pnlLabel.Controls.Add(Me.lblParameterName5)
        Me.pnlLabel.Controls.Add(Me.lblParameterName6)
        Me.pnlLabel.Controls.Add(Me.lblParameterName7)
        Me.pnlLabel.Controls.Add(Me.lblParameterName8)
        Me.pnlLabel.Controls.Add(Me.lblParameterName9)
        Me.pnlLabel.Location = New System.Drawing.Point(0, 0)
        Me.pnlLabel.Name = "pnlLabel"
        Me.pnlLabel.Size = New System.Drawing.Size(160, 360)
        Me.pnlLabel.TabIndex = 22
        '
        'lblParameterName0
        '
        Me.lblParameterName0.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName0.Enabled = False
        Me.lblParameterName0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName0.Location = New System.Drawing.Point(-1, 32)
        Me.lblParameterName0.Name = "lblParameterName0"
        Me.lblParameterName0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName0.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName0.TabIndex = 20
        Me.lblParameterName0.Text = "lblParameterName0"
        Me.lblParameterName0.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName0.Visible = False
        '
        'lblParameterName1
        '
        Me.lblParameterName1.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName1.Enabled = False
        Me.lblParameterName1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName1.Location = New System.Drawing.Point(-1, 64)
        Me.lblParameterName1.Name = "lblParameterName1"
        Me.lblParameterName1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName1.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName1.TabIndex = 21
        Me.lblParameterName1.Text = "lblParameterName1"
        Me.lblParameterName1.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName1.Visible = False
        '
        'lblParameterName2
        '
        Me.lblParameterName2.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName2.Enabled = False
        Me.lblParameterName2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName2.Location = New System.Drawing.Point(-1, 96)
        Me.lblParameterName2.Name = "lblParameterName2"
        Me.lblParameterName2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName2.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName2.TabIndex = 22
        Me.lblParameterName2.Text = "lblParameterName2"
        Me.lblParameterName2.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName2.Visible = False
        '
        'lblParameterName3
        '
        Me.lblParameterName3.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName3.Enabled = False
        Me.lblParameterName3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName3.Location = New System.Drawing.Point(-1, 128)
        Me.lblParameterName3.Name = "lblParameterName3"
        Me.lblParameterName3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName3.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName3.TabIndex = 23
        Me.lblParameterName3.Text = "lblParameterName3"
        Me.lblParameterName3.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName3.Visible = False
        '
        'lblParameterName4
        '
        Me.lblParameterName4.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName4.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName4.Enabled = False
        Me.lblParameterName4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName4.Location = New System.Drawing.Point(-1, 160)
        Me.lblParameterName4.Name = "lblParameterName4"
        Me.lblParameterName4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName4.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName4.TabIndex = 24
        Me.lblParameterName4.Text = "lblParameterName4"
        Me.lblParameterName4.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName4.Visible = False
        '
        'lblParameterName5
        '
        Me.lblParameterName5.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName5.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName5.Enabled = False
        Me.lblParameterName5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName5.Location = New System.Drawing.Point(-1, 192)
        Me.lblParameterName5.Name = "lblParameterName5"
        Me.lblParameterName5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName5.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName5.TabIndex = 25
        Me.lblParameterName5.Text = "lblParameterName5"
        Me.lblParameterName5.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName5.Visible = False
        '
        'lblParameterName6
        '
        Me.lblParameterName6.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName6.Enabled = False
        Me.lblParameterName6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName6.Location = New System.Drawing.Point(-1, 224)
        Me.lblParameterName6.Name = "lblParameterName6"
        Me.lblParameterName6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName6.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName6.TabIndex = 26
        Me.lblParameterName6.Text = "lblParameterName6"
        Me.lblParameterName6.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName6.Visible = False
        '
        'lblParameterName7
        '
        Me.lblParameterName7.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName7.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName7.Enabled = False
        Me.lblParameterName7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName7.Location = New System.Drawing.Point(-1, 256)
        Me.lblParameterName7.Name = "lblParameterName7"
        Me.lblParameterName7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName7.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName7.TabIndex = 27
        Me.lblParameterName7.Text = "lblParameterName7"
        Me.lblParameterName7.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName7.Visible = False
        '
        'lblParameterName8
        '
        Me.lblParameterName8.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName8.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName8.Enabled = False
        Me.lblParameterName8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName8.Location = New System.Drawing.Point(-1, 288)
        Me.lblParameterName8.Name = "lblParameterName8"
        Me.lblParameterName8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName8.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName8.TabIndex = 28
        Me.lblParameterName8.Text = "lblParameterName8"
        Me.lblParameterName8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName8.Visible = False
        '
        'lblParameterName9
        '
        Me.lblParameterName9.BackColor = System.Drawing.Color.Transparent
        Me.lblParameterName9.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParameterName9.Enabled = False
        Me.lblParameterName9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParameterName9.Location = New System.Drawing.Point(-1, 320)
        Me.lblParameterName9.Name = "lblParameterName9"
        Me.lblParameterName9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParameterName9.Size = New System.Drawing.Size(157, 25)
        Me.lblParameterName9.TabIndex = 29
        Me.lblParameterName9.Text = "lblParameterName9"
        Me.lblParameterName9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblParameterName9.Visible = False
        '
        'pnlText
        '
        Me.pnlText.Controls.Add(Me.txtParameterVaule0)
        Me.pnlText.Controls.Add(Me.txtParameterVaule1)
        Me.pnlText.Controls.Add(Me.txtParameterVaule2)
        Me.pnlText.Controls.Add(Me.txtParameterVaule3)
        Me.pnlText.Controls.Add(Me.txtParameterVaule4)
        Me.pnlText.Controls.Add(Me.txtParameterVaule5)
        Me.pnlText.Controls.Add(Me.txtParameterVaule6)
        Me.pnlText.Controls.Add(Me.txtParameterVaule7)
        Me.pnlText.Controls.Add(Me.txtParameterVaule8)
        Me.pnlText.Controls.Add(Me.txtParameterVaule9)
        Me.pnlText.Location = New System.Drawing.Point(160, 0)
        Me.pnlText.Name = "pnlText"
        Me.pnlText.Size = New System.Drawing.Size(289, 360)
        Me.pnlText.TabIndex = 23
        '
        'txtParameterVaule0
        '
        Me.txtParameterVaule0.AcceptsReturn = True
        Me.txtParameterVaule0.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule0.Enabled = False
        Me.txtParameterVaule0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule0.Location = New System.Drawing.Point(0, 32)
        Me.txtParameterVaule0.MaxLength = 0
        Me.txtParameterVaule0.Name = "txtParameterVaule0"
        Me.txtParameterVaule0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule0.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule0.TabIndex = 19
        Me.txtParameterVaule0.Visible = False
        '
        'txtParameterVaule1
        '
        Me.txtParameterVaule1.AcceptsReturn = True
        Me.txtParameterVaule1.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule1.Enabled = False
        Me.txtParameterVaule1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule1.Location = New System.Drawing.Point(0, 64)
        Me.txtParameterVaule1.MaxLength = 0
        Me.txtParameterVaule1.Name = "txtParameterVaule1"
        Me.txtParameterVaule1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule1.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule1.TabIndex = 20
        Me.txtParameterVaule1.Visible = False
        '
        'txtParameterVaule2
        '
        Me.txtParameterVaule2.AcceptsReturn = True
        Me.txtParameterVaule2.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule2.Enabled = False
        Me.txtParameterVaule2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule2.Location = New System.Drawing.Point(0, 96)
        Me.txtParameterVaule2.MaxLength = 0
        Me.txtParameterVaule2.Name = "txtParameterVaule2"
        Me.txtParameterVaule2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule2.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule2.TabIndex = 21
        Me.txtParameterVaule2.Visible = False
        '
        'txtParameterVaule3
        '
        Me.txtParameterVaule3.AcceptsReturn = True
        Me.txtParameterVaule3.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule3.Enabled = False
        Me.txtParameterVaule3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule3.Location = New System.Drawing.Point(0, 128)
        Me.txtParameterVaule3.MaxLength = 0
        Me.txtParameterVaule3.Name = "txtParameterVaule3"
        Me.txtParameterVaule3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule3.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule3.TabIndex = 22
        Me.txtParameterVaule3.Visible = False
        '
        'txtParameterVaule4
        '
        Me.txtParameterVaule4.AcceptsReturn = True
        Me.txtParameterVaule4.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule4.Enabled = False
        Me.txtParameterVaule4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule4.Location = New System.Drawing.Point(0, 160)
        Me.txtParameterVaule4.MaxLength = 0
        Me.txtParameterVaule4.Name = "txtParameterVaule4"
        Me.txtParameterVaule4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule4.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule4.TabIndex = 23
        Me.txtParameterVaule4.Visible = False
        '
        'txtParameterVaule5
        '
        Me.txtParameterVaule5.AcceptsReturn = True
        Me.txtParameterVaule5.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule5.Enabled = False
        Me.txtParameterVaule5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule5.Location = New System.Drawing.Point(0, 192)
        Me.txtParameterVaule5.MaxLength = 0
        Me.txtParameterVaule5.Name = "txtParameterVaule5"
        Me.txtParameterVaule5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule5.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule5.TabIndex = 24
        Me.txtParameterVaule5.Visible = False
        '
        'txtParameterVaule6
        '
        Me.txtParameterVaule6.AcceptsReturn = True
        Me.txtParameterVaule6.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule6.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule6.Enabled = False
        Me.txtParameterVaule6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule6.Location = New System.Drawing.Point(0, 224)
        Me.txtParameterVaule6.MaxLength = 0
        Me.txtParameterVaule6.Name = "txtParameterVaule6"
        Me.txtParameterVaule6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule6.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule6.TabIndex = 25
        Me.txtParameterVaule6.Visible = False
        '
        'txtParameterVaule7
        '
        Me.txtParameterVaule7.AcceptsReturn = True
        Me.txtParameterVaule7.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule7.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule7.Enabled = False
        Me.txtParameterVaule7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule7.Location = New System.Drawing.Point(0, 256)
        Me.txtParameterVaule7.MaxLength = 0
        Me.txtParameterVaule7.Name = "txtParameterVaule7"
        Me.txtParameterVaule7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule7.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule7.TabIndex = 26
        Me.txtParameterVaule7.Visible = False
        '
        'txtParameterVaule8
        '
        Me.txtParameterVaule8.AcceptsReturn = True
        Me.txtParameterVaule8.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule8.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule8.Enabled = False
        Me.txtParameterVaule8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule8.Location = New System.Drawing.Point(0, 288)
        Me.txtParameterVaule8.MaxLength = 0
        Me.txtParameterVaule8.Name = "txtParameterVaule8"
        Me.txtParameterVaule8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule8.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule8.TabIndex = 27
        Me.txtParameterVaule8.Visible = False
        '
        'txtParameterVaule9
        '
        Me.txtParameterVaule9.AcceptsReturn = True
        Me.txtParameterVaule9.BackColor = System.Drawing.SystemColors.Window
        Me.txtParameterVaule9.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParameterVaule9.Enabled = False
        Me.txtParameterVaule9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParameterVaule9.Location = New System.Drawing.Point(0, 320)
        Me.txtParameterVaule9.MaxLength = 0
        Me.txtParameterVaule9.Name = "txtParameterVaule9"
        Me.txtParameterVaule9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParameterVaule9.Size = New System.Drawing.Size(249, 21)
        Me.txtParameterVaule9.TabIndex = 28
        Me.txtParameterVaule9.Visible = False
        '
        'InputParametersForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(447, 168)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.pnlLabel)
        Me.Controls.Add(Me.pnlText)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InputParametersForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Input Parameters"
        Me.pnlLabel.ResumeLayout(False)
        Me.pnlText.ResumeLayout(False)
        Me.pnlText.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLabel As System.Windows.Forms.Panel
    Public WithEvents lblParameterName9 As System.Windows.Forms.Label
    Public WithEvents lblParameterName8 As System.Windows.Forms.Label
    Public WithEvents lblParameterName7 As System.Windows.Forms.Label
    Public WithEvents lblParameterName0 As System.Windows.Forms.Label
    Public WithEvents lblParameterName6 As System.Windows.Forms.Label
    Public WithEvents lblParameterName5 As System.Windows.Forms.Label
    Public WithEvents lblParameterName3 As System.Windows.Forms.Label
    Public WithEvents lblParameterName4 As System.Windows.Forms.Label
    Public WithEvents lblParameterName2 As System.Windows.Forms.Label
    Public WithEvents lblParameterName1 As System.Windows.Forms.Label
    Friend WithEvents pnlText As System.Windows.Forms.Panel
    Public WithEvents txtParameterVaule9 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule8 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule7 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule6 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule5 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule4 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule3 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule2 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule1 As System.Windows.Forms.TextBox
    Public WithEvents txtParameterVaule0 As System.Windows.Forms.TextBox
End Class
