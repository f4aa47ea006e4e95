''' <summary>
''' MDI container. It holds at most one EditForm, the editor of StartUp.prf, which merges its Edit
''' and Report menus (MergeIndex 1 and 3) and its buttons (from MergeIndex 6) into MenuStrip and
''' ToolStrip.
''' </summary>
Friend Class MainForm

    ''' <summary>
    ''' Set by PromptSaveFile when the prompt or its save was cancelled; the editor keeps it as e.Cancel.
    ''' </summary>
    Friend SaveCanceled As Boolean = False

    ''' <summary>
    ''' The definition to open at start, or "" for none.
    ''' </summary>
    Private strStartFileName As String

    ''' <summary>
    ''' strPrfFileName is opened as by File, Open when the form loads, unless it is "".
    ''' </summary>
    Friend Sub New(ByVal strPrfFileName As String)
        MyBase.New()
        InitializeComponent()
        strStartFileName = strPrfFileName
    End Sub

    ''' <summary>
    ''' Registry key of the options, as in OptionsForm and TipForm.
    ''' </summary>
    Private ReadOnly Property strOptionsKey() As String
        Get
            Return "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
        End Get
    End Property

    ''' <summary>
    ''' The open editor, or Nothing.
    ''' </summary>
    Private Function GetEditForm() As EditForm
        Return Me.MdiChildren.OfType(Of EditForm)().FirstOrDefault()
    End Function

    ''' <summary>
    ''' Closes the open editor, which asks through PromptSaveFile. False when the user cancelled.
    ''' </summary>
    Private Function CloseEditor() As Boolean
        Dim frmEdit As EditForm = GetEditForm()
        If frmEdit Is Nothing Then Return True
        SaveCanceled = False
        frmEdit.Close()
        Return Not SaveCanceled
    End Function

    ''' <summary>
    ''' Shows a new editor for the definition now in prf.
    ''' </summary>
    Private Function ShowEditForm(ByVal strTitle As String) As EditForm
        Dim frmEdit As New EditForm
        frmEdit.MdiParent = Me
        frmEdit.Text = strTitle
        frmEdit.Show()
        Return frmEdit
    End Function

    ''' <summary>
    ''' Closes the open editor, then reads the file into prf and a new editor; on failure an error
    ''' box shows and prf is left empty.
    ''' </summary>
    Private Sub OpenFile(ByVal strFileName As String)
        Dim objStreamReader As System.IO.StreamReader = Nothing
        Dim txtText As RichTextBox
        Dim strErr As String = ""

        If Not CloseEditor() Then Exit Sub
        Try
            If Not My.Computer.FileSystem.FileExists(strFileName) Then
                strErr = "The file """ & strFileName & """ does not exist."
            Else
                objStreamReader = New System.IO.StreamReader(strFileName)
                prf.PrfFileName = strFileName
                If Not prf.ReadFlag(objStreamReader) Then
                    strErr = "The file """ & strFileName & """ is not a PPTReport file."
                ElseIf Not prf.ReadHead(objStreamReader) Then
                    strErr = "Error in reading the file """ & strFileName & """."
                Else
                    ' Read after Show, so Save is set again once ReadText has cleared the flag.
                    txtText = ShowEditForm(strFileName).txtEdit
                    prf.ReadText(objStreamReader, txtText)
                    mnuFileSave.Enabled = prf.PrfHeadChanged Or prf.PrfTextChanged
                End If
            End If
        Catch ex As Exception
            strErr = ex.Message
        Finally
            If Not objStreamReader Is Nothing Then objStreamReader.Close()
        End Try
        If strErr <> "" Then
            If GetEditForm() Is Nothing Then
                prf.PrfFileName = ""
                prf.Initialize()
            End If
            StartUp.ErrBox(strErr)
        End If
    End Sub

    ''' <summary>
    ''' Writes the definition with prf.WriteAll, asking for the name first for Save As or when it
    ''' has none. False when cancelled or when writing failed.
    ''' </summary>
    Private Function SaveFile(ByVal blnSaveAs As Boolean) As Boolean
        Dim frmEdit As EditForm = GetEditForm()
        Dim dlgSave As SaveFileDialog
        Dim objStreamWriter As System.IO.StreamWriter = Nothing
        Dim txtText As RichTextBox
        Dim strFileName As String
        Dim strErr As String = ""
        Dim blnSaved As Boolean = False

        If frmEdit Is Nothing Then Return False
        strFileName = prf.PrfFileName
        If blnSaveAs Or strFileName = "" Then
            dlgSave = New SaveFileDialog
            dlgSave.Filter = "Report Definition Files (*.ptr)|*.ptr|All Type Files (*.*)|*.*"
            dlgSave.DefaultExt = "ptr"
            If strFileName = "" Then
                dlgSave.InitialDirectory = RegKey.GetSettingString(RegKey.HKEY_CURRENT_USER, strOptionsKey, "DefaultDirectory", "")
            Else
                dlgSave.InitialDirectory = My.Computer.FileSystem.GetParentPath(strFileName)
                dlgSave.FileName = My.Computer.FileSystem.GetName(strFileName)
            End If
            If dlgSave.ShowDialog(Me) <> Windows.Forms.DialogResult.OK OrElse dlgSave.FileName = "" Then Return False
            strFileName = dlgSave.FileName
        End If

        Try
            objStreamWriter = New System.IO.StreamWriter(strFileName)
            txtText = frmEdit.txtEdit
            blnSaved = prf.WriteAll(objStreamWriter, txtText)
        Catch ex As Exception
            strErr = " " & ex.Message
        Finally
            If Not objStreamWriter Is Nothing Then objStreamWriter.Close()
        End Try

        If blnSaved Then
            prf.PrfFileName = strFileName
            frmEdit.Text = strFileName
            mnuFileSave.Enabled = prf.PrfHeadChanged Or prf.PrfTextChanged
        Else
            StartUp.ErrBox("Failed to save the file """ & strFileName & """." & strErr)
        End If
        Return blnSaved
    End Function

    ''' <summary>
    ''' A file named in prf resolved as PrfFile.Run does: parameters replaced, relative to the
    ''' definition's folder (the current directory when it has no file name).
    ''' </summary>
    Private Function GetActualFileName(ByVal strName As String) As String
        Dim strPath As String = My.Computer.FileSystem.CurrentDirectory
        If prf.PrfFileName <> "" Then strPath = My.Computer.FileSystem.GetParentPath(prf.PrfFileName)
        Return My.Computer.FileSystem.CombinePath(strPath, prf.ReplaceParameters(strName, prf.Parameters))
    End Function

    ''' <summary>
    ''' Shows a presentation named in prf in PowerPoint, through the object model PrfFile uses.
    ''' </summary>
    Private Sub OpenInPowerPoint(ByVal strName As String)
        Dim strFileName As String
        Dim objApplication As Microsoft.Office.Interop.PowerPoint.Application
        Dim objPresentation As Microsoft.Office.Interop.PowerPoint.Presentation

        Try
            strFileName = GetActualFileName(strName)
            objApplication = New Microsoft.Office.Interop.PowerPoint.Application()
            objPresentation = objApplication.Presentations.Open(strFileName, Microsoft.Office.Core.MsoTriState.msoFalse, _
                Microsoft.Office.Core.MsoTriState.msoFalse, Microsoft.Office.Core.MsoTriState.msoFalse)
            objApplication.Visible = Microsoft.Office.Core.MsoTriState.msoTrue
            objPresentation.NewWindow()
        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' File menu with a report open; called by the editor's Load.
    ''' </summary>
    Friend Sub ToEditMenu()
        mnuFileSave.Enabled = prf.PrfHeadChanged Or prf.PrfTextChanged
        mnuFileSaveAs.Enabled = True
        mnuFileClose.Enabled = True
        mnuFileTemplate.Enabled = (prf.TemplateFileName <> "")
        mnuFileReport.Enabled = (prf.ReportFileName <> "")
        mnuFileLog.Enabled = (prf.LogFileName <> "")
    End Sub

    ''' <summary>
    ''' File menu with no report open; called by the editor's FormClosed.
    ''' </summary>
    Friend Sub ToMainMenu()
        mnuFileSave.Enabled = False
        mnuFileSaveAs.Enabled = False
        mnuFileClose.Enabled = False
        mnuFileTemplate.Enabled = False
        mnuFileReport.Enabled = False
        mnuFileLog.Enabled = False
    End Sub

    ''' <summary>
    ''' Toolbar with a report open, before the editor merges its buttons.
    ''' </summary>
    Friend Sub ToEditToolbar()
        btnSave.Enabled = mnuFileSave.Enabled
    End Sub

    ''' <summary>
    ''' Toolbar with no report open.
    ''' </summary>
    Friend Sub ToMainToolbar()
        btnSave.Enabled = False
    End Sub

    ''' <summary>
    ''' Called by the closing editor. When the definition changed it asks Yes / No / Cancel: Yes
    ''' saves (through Save As without a file name); Cancel, or a save cancelled or failed, sets
    ''' SaveCanceled so the editor stays open.
    ''' </summary>
    Friend Sub PromptSaveFile(ByVal blnChanged As Boolean)
        SaveCanceled = False
        If Not blnChanged Then Exit Sub
        Try
            Select Case MsgBox("Do you want to save the changes to """ & _
                               If(prf.PrfFileName = "", "Noname", prf.PrfFileName) & """?", _
                               MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Exclamation, My.Application.Info.ProductName)
                Case MsgBoxResult.Yes
                    SaveCanceled = Not SaveFile(False)
                Case MsgBoxResult.No
                    ' The changes are dropped, so closing the editor again on exit asks no more.
                    prf.PrfHeadChanged = False
                    prf.PrfTextChanged = False
                Case Else
                    SaveCanceled = True
            End Select
        Catch ex As Exception
            SaveCanceled = True
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Only Maximized is restored; Minimized (1, as written on expiry) opens Normal.
            If RegKey.GetSettingNumeric(RegKey.HKEY_CURRENT_USER, strOptionsKey, "WindowState", 0) = _
               CInt(FormWindowState.Maximized) Then
                Me.WindowState = FormWindowState.Maximized
            End If
            If strStartFileName <> "" Then OpenFile(strStartFileName)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MainForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            If RegKey.GetSettingNumeric(RegKey.HKEY_CURRENT_USER, strOptionsKey, "ShowTips", 1) <> 0 Then
                Dim frmTip As New TipForm
                frmTip.ShowDialog(Me)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The framework asks the MDI children first; a cancel there arrives in e.Cancel.
            If e.Cancel OrElse Not CloseEditor() Then
                e.Cancel = True
                Exit Sub
            End If
            RegKey.SaveSettingValue(RegKey.HKEY_CURRENT_USER, strOptionsKey, "WindowState", CInt(Me.WindowState))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mnuFileNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileNew.Click, btnNew.Click
        Try
            If Not CloseEditor() Then Exit Sub
            prf.Initialize()
            prf.PrfFileName = ""
            ShowEditForm("Noname")
        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    Private Sub mnuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click, btnOpen.Click
        Dim dlgOpen As New OpenFileDialog
        Try
            dlgOpen.Filter = "Report Definition Files (*.ptr)|*.ptr|All Type Files (*.*)|*.*"
            dlgOpen.CheckFileExists = True
            dlgOpen.InitialDirectory = RegKey.GetSettingString(RegKey.HKEY_CURRENT_USER, strOptionsKey, "DefaultDirectory", "")
            If dlgOpen.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso dlgOpen.FileName.Length > 0 Then
                OpenFile(dlgOpen.FileName)
            End If
        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    Private Sub mnuFileSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.Click, btnSave.Click, mnuFileSaveAs.Click
        Try
            SaveFile(sender Is mnuFileSaveAs)
        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    Private Sub mnuFileSave_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileSave.EnabledChanged
        btnSave.Enabled = mnuFileSave.Enabled
    End Sub

    Private Sub mnuFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileClose.Click
        Try
            CloseEditor()
        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    Private Sub mnuFileTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileTemplate.Click, mnuFileReport.Click
        OpenInPowerPoint(If(sender Is mnuFileTemplate, prf.TemplateFileName, prf.ReportFileName))
    End Sub

    ''' <summary>
    ''' Opens the log with the LogEditor option, or with the system's program when none is set.
    ''' </summary>
    Private Sub mnuFileLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileLog.Click
        Dim strFileName As String
        Dim strEditor As String
        Try
            strFileName = GetActualFileName(prf.LogFileName)
            strEditor = Trim(RegKey.GetSettingString(RegKey.HKEY_CURRENT_USER, strOptionsKey, "LogEditor", ""))
            If strEditor = "" Then
                OpenWithShell(strFileName)
            Else
                Process.Start(strEditor, """" & strFileName & """")
            End If
        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    Private Sub mnuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Tools, Options; Help, Tips; Help, About: each a modal dialog over this window.
    ''' </summary>
    Private Sub mnuToolsOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click, btnOptions.Click, mnuHelpTips.Click, mnuHelpAbout.Click
        Dim frmDialog As Form
        Try
            If sender Is mnuHelpTips Then
                frmDialog = New TipForm
            ElseIf sender Is mnuHelpAbout Then
                frmDialog = New AboutForm
            Else
                frmDialog = New OptionsForm
            End If
            frmDialog.ShowDialog(Me)
        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub
End Class
