<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditForm))
        Me.txtEdit = New System.Windows.Forms.RichTextBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEditFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditFindNext = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditGoto = New System.Windows.Forms.ToolStripMenuItem
        Me.ReportMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReportConfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReportRun = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.btnCut = New System.Windows.Forms.ToolStripButton
        Me.btnCopy = New System.Windows.Forms.ToolStripButton
        Me.btnPaste = New System.Windows.Forms.ToolStripButton
        Me.btnUndo = New System.Windows.Forms.ToolStripButton
        Me.btnRedo = New System.Windows.Forms.ToolStripButton
        Me.btnFind = New System.Windows.Forms.ToolStripButton
        Me.btnGoto = New System.Windows.Forms.ToolStripButton
        Me.btnSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnConfiguration = New System.Windows.Forms.ToolStripButton
        Me.btnRun = New System.Windows.Forms.ToolStripButton
        Me.btnSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtEdit
        '
        Me.txtEdit.AcceptsTab = True
        Me.txtEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtEdit.HideSelection = False
        Me.txtEdit.Location = New System.Drawing.Point(0, 0)
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(685, 393)
        Me.txtEdit.TabIndex = 0
        Me.txtEdit.Text = ""
        Me.txtEdit.WordWrap = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenu, Me.ReportMenu})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(685, 25)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        Me.MenuStrip1.Visible = False
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditUndo, Me.mnuEditRedo, Me.mnuEditSeparator1, Me.mnuEditCut, Me.mnuEditCopy, Me.mnuEditPaste, Me.mnuEditDelete, Me.mnuEditSelectAll, Me.mnuEditSeparator2, Me.mnuEditFind, Me.mnuEditFindNext, Me.mnuEditReplace, Me.mnuEditGoto})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.EditMenu.MergeIndex = 1
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.Size = New System.Drawing.Size(42, 21)
        Me.EditMenu.Text = "&Edit"
        '
        'mnuEditUndo
        '
        Me.mnuEditUndo.Image = CType(resources.GetObject("mnuEditUndo.Image"), System.Drawing.Image)
        Me.mnuEditUndo.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuEditUndo.Name = "mnuEditUndo"
        Me.mnuEditUndo.ShortcutKeyDisplayString = "Ctrl+Z"
        Me.mnuEditUndo.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditUndo.Text = "&Undo"
        '
        'mnuEditRedo
        '
        Me.mnuEditRedo.Image = CType(resources.GetObject("mnuEditRedo.Image"), System.Drawing.Image)
        Me.mnuEditRedo.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuEditRedo.Name = "mnuEditRedo"
        Me.mnuEditRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuEditRedo.ShortcutKeyDisplayString = "Ctrl+Y"
        Me.mnuEditRedo.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditRedo.Text = "&Redo"
        '
        'mnuEditSeparator1
        '
        Me.mnuEditSeparator1.Name = "mnuEditSeparator1"
        Me.mnuEditSeparator1.Size = New System.Drawing.Size(170, 6)
        '
        'mnuEditCut
        '
        Me.mnuEditCut.Image = CType(resources.GetObject("mnuEditCut.Image"), System.Drawing.Image)
        Me.mnuEditCut.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuEditCut.Name = "mnuEditCut"
        Me.mnuEditCut.ShortcutKeyDisplayString = "Ctrl+X"
        Me.mnuEditCut.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditCut.Text = "Cu&t"
        '
        'mnuEditCopy
        '
        Me.mnuEditCopy.Image = CType(resources.GetObject("mnuEditCopy.Image"), System.Drawing.Image)
        Me.mnuEditCopy.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuEditCopy.Name = "mnuEditCopy"
        Me.mnuEditCopy.ShortcutKeyDisplayString = "Ctrl+C"
        Me.mnuEditCopy.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditCopy.Text = "&Copy"
        '
        'mnuEditPaste
        '
        Me.mnuEditPaste.Image = CType(resources.GetObject("mnuEditPaste.Image"), System.Drawing.Image)
        Me.mnuEditPaste.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuEditPaste.Name = "mnuEditPaste"
        Me.mnuEditPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuEditPaste.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditPaste.Text = "&Paste"
        '
        'mnuEditDelete
        '
        Me.mnuEditDelete.Image = CType(resources.GetObject("mnuEditDelete.Image"), System.Drawing.Image)
        Me.mnuEditDelete.Name = "mnuEditDelete"
        Me.mnuEditDelete.ShortcutKeyDisplayString = "Del"
        Me.mnuEditDelete.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditDelete.Text = "&Delete"
        '
        'mnuEditSelectAll
        '
        Me.mnuEditSelectAll.Name = "mnuEditSelectAll"
        Me.mnuEditSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuEditSelectAll.ShortcutKeyDisplayString = "Ctrl+A"
        Me.mnuEditSelectAll.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditSelectAll.Text = "Select &All"
        '
        'mnuEditSeparator2
        '
        Me.mnuEditSeparator2.Name = "mnuEditSeparator2"
        Me.mnuEditSeparator2.Size = New System.Drawing.Size(170, 6)
        '
        'mnuEditFind
        '
        Me.mnuEditFind.Image = CType(resources.GetObject("mnuEditFind.Image"), System.Drawing.Image)
        Me.mnuEditFind.Name = "mnuEditFind"
        Me.mnuEditFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuEditFind.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditFind.Text = "&Find"
        '
        'mnuEditFindNext
        '
        Me.mnuEditFindNext.Image = CType(resources.GetObject("mnuEditFindNext.Image"), System.Drawing.Image)
        Me.mnuEditFindNext.Name = "mnuEditFindNext"
        Me.mnuEditFindNext.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuEditFindNext.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditFindNext.Text = "Find &Next"
        '
        'mnuEditReplace
        '
        Me.mnuEditReplace.Image = CType(resources.GetObject("mnuEditReplace.Image"), System.Drawing.Image)
        Me.mnuEditReplace.Name = "mnuEditReplace"
        Me.mnuEditReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuEditReplace.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditReplace.Text = "&Replace"
        '
        'mnuEditGoto
        '
        Me.mnuEditGoto.Image = CType(resources.GetObject("mnuEditGoto.Image"), System.Drawing.Image)
        Me.mnuEditGoto.Name = "mnuEditGoto"
        Me.mnuEditGoto.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuEditGoto.Size = New System.Drawing.Size(173, 22)
        Me.mnuEditGoto.Text = "&Go To..."
        '
        'ReportMenu
        '
        Me.ReportMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReportConfiguration, Me.mnuReportRun})
        Me.ReportMenu.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ReportMenu.MergeIndex = 3
        Me.ReportMenu.Name = "ReportMenu"
        Me.ReportMenu.Size = New System.Drawing.Size(60, 21)
        Me.ReportMenu.Text = "&Report"
        '
        'mnuReportConfiguration
        '
        Me.mnuReportConfiguration.Image = CType(resources.GetObject("mnuReportConfiguration.Image"), System.Drawing.Image)
        Me.mnuReportConfiguration.Name = "mnuReportConfiguration"
        Me.mnuReportConfiguration.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuReportConfiguration.Size = New System.Drawing.Size(185, 22)
        Me.mnuReportConfiguration.Text = "&Configuration..."
        '
        'mnuReportRun
        '
        Me.mnuReportRun.Image = CType(resources.GetObject("mnuReportRun.Image"), System.Drawing.Image)
        Me.mnuReportRun.Name = "mnuReportRun"
        Me.mnuReportRun.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuReportRun.Size = New System.Drawing.Size(185, 22)
        Me.mnuReportRun.Text = "&Run..."
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCut, Me.btnCopy, Me.btnPaste, Me.btnUndo, Me.btnRedo, Me.btnFind, Me.btnGoto, Me.btnSeparator2, Me.btnConfiguration, Me.btnRun, Me.btnSeparator3})
        Me.ToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Size = New System.Drawing.Size(685, 25)
        Me.ToolStrip.TabIndex = 7
        Me.ToolStrip.Text = "ToolStrip"
        Me.ToolStrip.Visible = False
        '
        'btnCut
        '
        Me.btnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCut.Image = CType(resources.GetObject("btnCut.Image"), System.Drawing.Image)
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCut.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnCut.MergeIndex = 6
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(23, 22)
        Me.btnCut.Text = "Cut"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnCopy.MergeIndex = 7
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy.Text = "Copy"
        '
        'btnPaste
        '
        Me.btnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPaste.Image = CType(resources.GetObject("btnPaste.Image"), System.Drawing.Image)
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPaste.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnPaste.MergeIndex = 8
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(23, 22)
        Me.btnPaste.Text = "Paste"
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnUndo.MergeIndex = 9
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 22)
        Me.btnUndo.Text = "Undo"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnRedo.MergeIndex = 10
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 22)
        Me.btnRedo.Text = "Redo"
        '
        'btnFind
        '
        Me.btnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnFind.MergeIndex = 11
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(23, 22)
        Me.btnFind.Text = "Find"
        '
        'btnGoto
        '
        Me.btnGoto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGoto.Image = CType(resources.GetObject("btnGoto.Image"), System.Drawing.Image)
        Me.btnGoto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGoto.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnGoto.MergeIndex = 12
        Me.btnGoto.Name = "btnGoto"
        Me.btnGoto.Size = New System.Drawing.Size(23, 22)
        Me.btnGoto.Text = "Go To"
        '
        'btnSeparator2
        '
        Me.btnSeparator2.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnSeparator2.MergeIndex = 13
        Me.btnSeparator2.Name = "btnSeparator2"
        Me.btnSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnConfiguration
        '
        Me.btnConfiguration.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnConfiguration.Image = CType(resources.GetObject("btnConfiguration.Image"), System.Drawing.Image)
        Me.btnConfiguration.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnConfiguration.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnConfiguration.MergeIndex = 14
        Me.btnConfiguration.Name = "btnConfiguration"
        Me.btnConfiguration.Size = New System.Drawing.Size(23, 22)
        Me.btnConfiguration.Text = "Configuration"
        '
        'btnRun
        '
        Me.btnRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRun.Image = CType(resources.GetObject("btnRun.Image"), System.Drawing.Image)
        Me.btnRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRun.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnRun.MergeIndex = 15
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(23, 22)
        Me.btnRun.Text = "Run"
        '
        'btnSeparator3
        '
        Me.btnSeparator3.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.btnSeparator3.MergeIndex = 16
        Me.btnSeparator3.Name = "btnSeparator3"
        Me.btnSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'EditForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(685, 393)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.txtEdit)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "EditForm"
        Me.Text = "Noname"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents txtEdit As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ReportMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReportConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReportRun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditRedo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEditFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditFindNext As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditGoto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGoto As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnConfiguration As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSeparator3 As System.Windows.Forms.ToolStripSeparator
End Class
