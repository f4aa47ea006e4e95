<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileClose = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileReport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileLog = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolsOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpTips = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.btnNew = New System.Windows.Forms.ToolStripButton
        Me.btnOpen = New System.Windows.Forms.ToolStripButton
        Me.btnSave = New System.Windows.Forms.ToolStripButton
        Me.btnSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnOptions = New System.Windows.Forms.ToolStripButton
        Me.btnSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.StatusStrip = New System.Windows.Forms.StatusStrip
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.ToolsMenu, Me.HelpMenu})
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.TabIndex = 0
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNew, Me.mnuFileOpen, Me.mnuFileSeparator1, Me.mnuFileSave, Me.mnuFileSaveAs, Me.mnuFileClose, Me.mnuFileSeparator2, Me.mnuFileTemplate, Me.mnuFileReport, Me.mnuFileLog, Me.mnuFileSeparator3, Me.mnuFileExit})
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.Text = "&File"
        Me.mnuFileNew.Name = "mnuFileNew"
        Me.mnuFileNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileNew.Text = "&New"
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Text = "&Open..."
        Me.mnuFileSeparator1.Name = "mnuFileSeparator1"
        Me.mnuFileSave.Enabled = False
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFileSave.Text = "&Save"
        Me.mnuFileSaveAs.Enabled = False
        Me.mnuFileSaveAs.Name = "mnuFileSaveAs"
        Me.mnuFileSaveAs.Text = "Save &As..."
        Me.mnuFileClose.Enabled = False
        Me.mnuFileClose.Name = "mnuFileClose"
        Me.mnuFileClose.Text = "&Close"
        Me.mnuFileSeparator2.Name = "mnuFileSeparator2"
        Me.mnuFileTemplate.Enabled = False
        Me.mnuFileTemplate.Name = "mnuFileTemplate"
        Me.mnuFileTemplate.Text = "Open &Template"
        Me.mnuFileReport.Enabled = False
        Me.mnuFileReport.Name = "mnuFileReport"
        Me.mnuFileReport.Text = "Open &Report"
        Me.mnuFileLog.Enabled = False
        Me.mnuFileLog.Name = "mnuFileLog"
        Me.mnuFileLog.Text = "Open &Log"
        Me.mnuFileSeparator3.Name = "mnuFileSeparator3"
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Text = "E&xit"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsOptions})
        Me.ToolsMenu.Name = "ToolsMenu"
        Me.ToolsMenu.Text = "&Tools"
        Me.mnuToolsOptions.Name = "mnuToolsOptions"
        Me.mnuToolsOptions.Text = "&Options..."
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTips, Me.mnuHelpAbout})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Text = "&Help"
        Me.mnuHelpTips.Name = "mnuHelpTips"
        Me.mnuHelpTips.Text = "&Tip of the Day..."
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Text = "&About PTReportGen..."
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNew, Me.btnOpen, Me.btnSave, Me.btnSeparator1, Me.btnOptions, Me.btnSeparator2})
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.TabIndex = 1
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Text = "New"
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Text = "Open"
        Me.btnSave.Enabled = False
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Text = "Save"
        Me.btnSeparator1.Name = "btnSeparator1"
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Text = "Options"
        Me.btnSeparator2.Name = "btnSeparator2"
        '
        'StatusStrip
        '
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.TabIndex = 2
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 573)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.StatusStrip)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "PTReportGen"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTips As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
End Class
