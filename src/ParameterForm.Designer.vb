<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParameterForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents txtParaDefault As System.Windows.Forms.TextBox
    Public WithEvents txtParaTitle As System.Windows.Forms.TextBox
    Public WithEvents txtParaName As System.Windows.Forms.TextBox
    Public WithEvents lblParaDefault As System.Windows.Forms.Label
    Public WithEvents lblParaTitle As System.Windows.Forms.Label
    Public WithEvents lblParaName As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtParaDefault = New System.Windows.Forms.TextBox()
        Me.txtParaTitle = New System.Windows.Forms.TextBox()
        Me.txtParaName = New System.Windows.Forms.TextBox()
        Me.lblParaDefault = New System.Windows.Forms.Label()
        Me.lblParaTitle = New System.Windows.Forms.Label()
        Me.lblParaName = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(56, 136)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(152, 136)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'txtParaDefault
        '
        Me.txtParaDefault.AcceptsReturn = True
        Me.txtParaDefault.BackColor = System.Drawing.SystemColors.Window
        Me.txtParaDefault.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParaDefault.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParaDefault.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtParaDefault.Location = New System.Drawing.Point(80, 96)
        Me.txtParaDefault.MaxLength = 0
        Me.txtParaDefault.Name = "txtParaDefault"
        Me.txtParaDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParaDefault.Size = New System.Drawing.Size(181, 21)
        Me.txtParaDefault.TabIndex = 5
        '
        'txtParaTitle
        '
        Me.txtParaTitle.AcceptsReturn = True
        Me.txtParaTitle.BackColor = System.Drawing.SystemColors.Window
        Me.txtParaTitle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParaTitle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParaTitle.Location = New System.Drawing.Point(80, 56)
        Me.txtParaTitle.MaxLength = 0
        Me.txtParaTitle.Name = "txtParaTitle"
        Me.txtParaTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParaTitle.Size = New System.Drawing.Size(181, 21)
        Me.txtParaTitle.TabIndex = 3
        '
        'txtParaName
        '
        Me.txtParaName.AcceptsReturn = True
        Me.txtParaName.BackColor = System.Drawing.SystemColors.Window
        Me.txtParaName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtParaName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtParaName.Location = New System.Drawing.Point(80, 16)
        Me.txtParaName.MaxLength = 0
        Me.txtParaName.Name = "txtParaName"
        Me.txtParaName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtParaName.Size = New System.Drawing.Size(181, 21)
        Me.txtParaName.TabIndex = 1
        '
        'lblParaDefault
        '
        Me.lblParaDefault.BackColor = System.Drawing.Color.Transparent
        Me.lblParaDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParaDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParaDefault.Location = New System.Drawing.Point(24, 96)
        Me.lblParaDefault.Name = "lblParaDefault"
        Me.lblParaDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParaDefault.Size = New System.Drawing.Size(73, 25)
        Me.lblParaDefault.TabIndex = 4
        Me.lblParaDefault.Text = "&Default:"
        '
        'lblParaTitle
        '
        Me.lblParaTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblParaTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParaTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParaTitle.Location = New System.Drawing.Point(24, 56)
        Me.lblParaTitle.Name = "lblParaTitle"
        Me.lblParaTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParaTitle.Size = New System.Drawing.Size(73, 25)
        Me.lblParaTitle.TabIndex = 2
        Me.lblParaTitle.Text = "&Title:"
        '
        'lblParaName
        '
        Me.lblParaName.BackColor = System.Drawing.Color.Transparent
        Me.lblParaName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblParaName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblParaName.Location = New System.Drawing.Point(24, 16)
        Me.lblParaName.Name = "lblParaName"
        Me.lblParaName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblParaName.Size = New System.Drawing.Size(73, 25)
        Me.lblParaName.TabIndex = 0
        Me.lblParaName.Text = "&Name:"
        '
        'ParameterForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(289, 175)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtParaDefault)
        Me.Controls.Add(Me.txtParaTitle)
        Me.Controls.Add(Me.txtParaName)
        Me.Controls.Add(Me.lblParaDefault)
        Me.Controls.Add(Me.lblParaTitle)
        Me.Controls.Add(Me.lblParaName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ParameterForm"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Parameter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
