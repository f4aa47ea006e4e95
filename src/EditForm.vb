''' <summary>
''' Hosts the MDI child editor for a preference file: a rich text box with edit menu and toolbar
''' commands, plus find, replace and replace-all routines that a separate find form drives through
''' this form's methods. On load it switches the parent MainForm to its edit menu and toolbar,
''' merges its own tool strip, creates the owned FindForm, sizes itself to the parent's client area
''' and applies a font read from the registry. Menu enabled states are recomputed from the text box
''' after each key release, mouse release and activation, and each EnabledChanged handler copies the
''' state to the matching toolbar button. Text edits and configuration changes set flags on prf that
''' drive the parent's Save item; closing prompts to save through MainForm, can be cancelled, and
''' afterwards restores the parent's menus, resets prf and closes the find form.
''' </summary>
Public Class EditForm
    ''' <summary>
    ''' Scans this form's owned forms in order and returns the first whose Name equals the given
    ''' string, or Nothing when none matches; the find handlers rely on the FindForm created in Load
    ''' having the Name "FindForm".
    ''' </summary>
    Private Function GetOwnedForm(ByVal name As String) As Form
        Dim f As Form
        For Each f In OwnedForms
            If f.Name = name Then
                Return f
            End If
        Next
        Return Nothing
    End Function
    ' Size the edit maximize within the MDI Form.
    Friend Sub ResetSize()
        ' Get the main form
        Dim frmMain As MainForm = CType(Me.MdiParent, MainForm)
        ' Maximize the child form
        If Not (frmMain Is Nothing) Then
            ' Fills the parent's client area less a 5-pixel margin, and only subtracts the tool
            ' and status strips while they are visible; e.g. client 800x600, menu 24, visible
            ' toolbar 25, hidden status bar gives 795 by 600-24-25-0-5 = 546.
            With frmMain
                Me.Width = .ClientSize.Width - 5
                Me.Height = .ClientSize.Height - .MenuStrip.Height - _
                            If(.ToolStrip.Visible, .ToolStrip.Height, 0) - _
                            If(.StatusStrip.Visible, .StatusStrip.Height, 0) - 5
            End With
        End If

    End Sub
    ''' <summary>
    ''' Called after each key release, mouse release and activation, so the items follow the current
    ''' selection and undo state; the EnabledChanged handlers below pass each change on to the
    ''' toolbar buttons.
    ''' </summary>
    Friend Sub EnableEditMenus()

        With txtEdit
            mnuEditUndo.Enabled = .CanUndo
            mnuEditRedo.Enabled = .CanRedo
            mnuEditCut.Enabled = (.SelectionLength > 0)
            mnuEditCopy.Enabled = (.SelectionLength > 0)
            ' Paste is offered only when the clipboard holds non-empty text, matching the paste
            ' handler, which inserts text only.
            mnuEditPaste.Enabled = (My.Computer.Clipboard.GetText.Length > 0)
        End With
    End Sub

    ''' <summary>
    ''' Returns True and selects the match when one is found, otherwise returns False and leaves the
    ''' selection as it was; intDirection 0 searches down and 1 searches up, and any other value
    ''' finds nothing.
    ''' </summary>
    Friend Function FindString(ByRef strFind As String, _
                               ByVal intDirection As Short, _
                               ByVal blnMatchCase As Boolean, _
                               ByVal blnWholeWord As Boolean, _
                               ByVal blnFindWrap As Boolean) As Boolean
        Dim intFoundAt As Integer
        Dim intStartAt As Integer
        Dim intFindOptions As RichTextBoxFinds

        If strFind = "" Or txtEdit.Text = "" Then Return False

        intFindOptions = RichTextBoxFinds.None

        If blnMatchCase Then _
            intFindOptions = intFindOptions Or _
            RichTextBoxFinds.MatchCase

        If blnWholeWord Then _
            intFindOptions = intFindOptions Or _
            RichTextBoxFinds.WholeWord

        intFoundAt = -1

        Select Case intDirection

            Case 0 'Down
                ' Starts just past the current selection so repeated calls step forward; in
                ' "abcabc" with "abc" selected at 0, the search starts at 3 and finds 3.
                intStartAt = txtEdit.SelectionStart + txtEdit.SelectionLength
                If intStartAt < 0 Then intStartAt = 0
                intFoundAt = txtEdit.Find(strFind, intStartAt, intFindOptions)
                ' Wrapping searches only the part before the starting point, and is skipped when
                ' the down search already began at 0 and so covered the whole text.
                If intFoundAt < 0 And _
                   blnFindWrap And _
                   intStartAt > 0 Then

                    intFoundAt = txtEdit.Find(strFind, 0, intStartAt, intFindOptions)
                End If

            Case 1 'Up
                ' Searching up from position 0 starts from the end of the text instead, so the
                ' search goes round without needing the wrap flag.
                intStartAt = txtEdit.SelectionStart
                If intStartAt <= 0 Then intStartAt = txtEdit.TextLength
                ' Reverse search over 0 to the start finds the occurrence nearest before the
                ' selection; in "abcabc" with the second "abc" selected at 3, it finds 0.
                intFoundAt = txtEdit.Find(strFind, 0, intStartAt, intFindOptions Or _
                                          RichTextBoxFinds.Reverse)
                ' The wrap pass searches the text after the start position, still in reverse, so
                ' the last occurrence in the document is found first.
                If intFoundAt < 0 And _
                   blnFindWrap And _
                   intStartAt < txtEdit.TextLength - 1 Then

                    intFoundAt = txtEdit.Find(strFind, intStartAt, intFindOptions Or _
                                              RichTextBoxFinds.Reverse)
                End If

        End Select

        If intFoundAt < 0 Then
            Return False
        Else
            With txtEdit
                ' The match is selected explicitly, so the caller sees the found text highlighted
                ' with exactly the search string's length.
                .SelectionStart = intFoundAt
                .SelectionLength = strFind.Length
            End With
            Return True
        End If

    End Function 'FindString

    ''' <summary>
    ''' Replaces the current selection only when it equals the search text under the chosen options,
    ''' then searches onward exactly as FindString does and selects the next match; the return value
    ''' reports only whether a next match was found, not whether a replacement happened.
    ''' </summary>
    Friend Function ReplaceString(ByRef strFind As String, _
                                  ByRef strReplace As String, _
                                  ByVal intDirection As Short, _
                                  ByVal blnMatchCase As Boolean, _
                                  ByVal blnWholeWord As Boolean, _
                                  ByVal blnFindWrap As Boolean) As Boolean
        Dim intFoundAt As Integer
        Dim intStartAt As Integer
        Dim intFindOptions As RichTextBoxFinds
        Dim blnValidMatch As Boolean

        If strFind = "" Or txtEdit.Text = "" Then Return False

        intFindOptions = RichTextBoxFinds.None
        blnValidMatch = True

        If blnMatchCase Then _
            intFindOptions = intFindOptions Or _
            RichTextBoxFinds.MatchCase

        If blnWholeWord Then _
            intFindOptions = intFindOptions Or _
            RichTextBoxFinds.WholeWord

        'Only replace if the current selection is a valid match.
        '(Find() selects the first found instance even if it isn't
        '         valid (e.g. WholeWord set, but selection isn't))
        'If WholeWord is set, the character before the selection cannot
        'be a word character, and neither can the character after the
        'selection.

        If blnWholeWord Then
            ' The character before the selection is checked only when one exists; a \w character
            ' there means the selection is part of a longer word.
            If txtEdit.SelectionStart > 0 Then _
                    If System.Text.RegularExpressions.Regex.IsMatch( _
                            txtEdit.Text.Substring(txtEdit.SelectionStart - 1, 1), _
                            "\w") = True Then _
                        blnValidMatch = False

            ' Likewise for the character after the selection; with WholeWord set and "cat"
            ' selected inside "cats", the trailing "s" makes the match invalid, so nothing is
            ' replaced but the search still moves on.
            If (txtEdit.SelectionStart + txtEdit.SelectionLength) < _
                    txtEdit.TextLength Then _
                    If System.Text.RegularExpressions.Regex.IsMatch( _
                            txtEdit.Text.Substring _
                            (txtEdit.SelectionStart + txtEdit.SelectionLength, 1), _
                            "\w") = True Then _
                        blnValidMatch = False

            If blnValidMatch Then
                ' StrComp with Binary compares exactly, with Text ignoring case, so the selection
                ' must equal the search text under the same case rule that Find uses.
                If StrComp(txtEdit.SelectedText, strFind, _
                   IIf(blnMatchCase, CompareMethod.Binary, CompareMethod.Text)) _
                   = 0 Then
                    txtEdit.SelectedText = strReplace
                End If
            End If
        ElseIf StrComp(txtEdit.SelectedText, strFind, _
                       IIf(blnMatchCase, CompareMethod.Binary, _
                           CompareMethod.Text)) = 0 Then

            txtEdit.SelectedText = strReplace

        End If

        intFoundAt = -1

        Select Case intDirection

            Case 0 'Down
                ' Computed after any replacement, so the next search starts from wherever the
                ' selection now ends rather than from the original match.
                intStartAt = txtEdit.SelectionStart + txtEdit.SelectionLength
                If intStartAt < 0 Then intStartAt = 0
                intFoundAt = txtEdit.Find(strFind, intStartAt, intFindOptions)
                If intFoundAt < 0 And _
                   blnFindWrap And _
                   intStartAt > 0 Then

                    intFoundAt = txtEdit.Find(strFind, 0, intStartAt, intFindOptions)
                End If

            Case 1 'Up
                intStartAt = txtEdit.SelectionStart
                If intStartAt <= 0 Then intStartAt = Len(txtEdit.Text)
                intFoundAt = txtEdit.Find(strFind, 0, intStartAt, intFindOptions Or _
                                          RichTextBoxFinds.Reverse)
                If intFoundAt < 0 And _
                   blnFindWrap And _
                   intStartAt < Len(txtEdit.Text) - 1 Then

                    intFoundAt = txtEdit.Find(strFind, intStartAt, intFindOptions Or _
                                              RichTextBoxFinds.Reverse)
                End If

        End Select

        If intFoundAt < 0 Then
            Return False
        Else
            With txtEdit
                .SelectionStart = intFoundAt
                .SelectionLength = strFind.Length
            End With
            Return True
        End If

    End Function 'ReplaceString

    ''' <summary>
    ''' Replaces every occurrence from the start of the text and returns how many were replaced;
    ''' NoHighlight keeps Find from selecting each hit, and the caret is restored to its old start
    ''' afterwards with nothing selected.
    ''' </summary>
    Friend Function ReplaceAll(ByRef strFind As String, _
                               ByRef strReplace As String, _
                               ByVal blnMatchCase As Boolean, _
                               ByVal blnWholeWord As Boolean) As Integer
        Dim intReplaceCount As Integer = 0
        Dim intFoundAt As Integer
        Dim intStartAt As Integer
        Dim intFindOptions As RichTextBoxFinds
        Dim intSelection As Integer

        If strFind = "" Or txtEdit.Text = "" Then Return intReplaceCount

        intFindOptions = RichTextBoxFinds.NoHighlight

        If blnMatchCase Then _
            intFindOptions = intFindOptions Or _
            RichTextBoxFinds.MatchCase

        If blnWholeWord Then _
            intFindOptions = intFindOptions Or _
            RichTextBoxFinds.WholeWord

        intStartAt = 0
        intFoundAt = 0
        intSelection = txtEdit.SelectionStart

        ' Stops when a search fails or the resume point reaches the end of the text, which is
        ' needed because Find cannot start at or past the text length.
        Do Until intFoundAt < 0 Or intStartAt >= txtEdit.TextLength

            intFoundAt = txtEdit.Find(strFind, _
                                      intStartAt, _
                                      intFindOptions)

            If intFoundAt >= 0 Then

                txtEdit.SelectionStart = intFoundAt
                txtEdit.SelectionLength = strFind.Length
                txtEdit.SelectedText = strReplace
                ' Resumes after the inserted text so a replacement that contains the search string
                ' is not matched again; e.g. "aaa", "a" to "bb" resumes at 2, 4 and 6, then stops
                ' with a count of 3.
                intStartAt = intFoundAt + strReplace.Length
                intReplaceCount = intReplaceCount + 1

            End If

        Loop

        ' The saved start may no longer point at the same text, since replacements before it
        ' change the offsets.
        txtEdit.SelectionStart = intSelection
        txtEdit.SelectionLength = 0

        Return intReplaceCount

    End Function 'ReplaceAll

    Private Sub mnuEditUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditUndo.Click, btnUndo.Click
        ' The keystroke goes to whichever control has focus, so the text box is focused before
        ' sending Ctrl+Z.
        txtEdit.Focus()
        SendKeys.Send("^z")
    End Sub
    Private Sub mnuEditUndo_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditUndo.EnabledChanged
        btnUndo.Enabled = mnuEditUndo.Enabled
    End Sub

    Private Sub mnuEditRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRedo.Click, btnRedo.Click
        txtEdit.Focus()
        ' Called directly: Mono's text box has no Ctrl+Y.
        txtEdit.Redo()
    End Sub
    Private Sub mnuEditRedo_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditRedo.EnabledChanged
        btnRedo.Enabled = mnuEditRedo.Enabled
    End Sub

    Private Sub mnuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCut.Click, btnCut.Click
        txtEdit.Focus()
        SendKeys.Send("^x")
    End Sub
    Private Sub mnuEditCut_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCut.EnabledChanged
        btnCut.Enabled = mnuEditCut.Enabled
    End Sub

    Private Sub mnuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.Click, btnCopy.Click
        txtEdit.Focus()
        SendKeys.Send("^c")
    End Sub
    Private Sub mnuEditCopy_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditCopy.EnabledChanged
        btnCopy.Enabled = mnuEditCopy.Enabled
    End Sub

    Private Sub mnuEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditDelete.Click
        txtEdit.Focus()
        ' Deletes the selection directly: Mono's text box ignores Ctrl+Del.
        txtEdit.SelectedText = ""
    End Sub

    Private Sub mnuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPaste.Click, btnPaste.Click
        ' Inserts the clipboard text over the selection directly instead of sending a keystroke.
        txtEdit.SelectedText = My.Computer.Clipboard.GetText
    End Sub
    Private Sub mnuEditPaste_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditPaste.EnabledChanged
        btnPaste.Enabled = mnuEditPaste.Enabled
    End Sub

    Private Sub mnuEditSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditSelectAll.Click
        txtEdit.Focus()
        ' Selected directly: Mono's Ctrl+A and SelectAll select nothing from an empty last line.
        txtEdit.Select(0, txtEdit.TextLength)
    End Sub

    ''' <summary>
    ''' Reuses the single owned find form, sets it to Find mode and, when the selection is one line,
    ''' copies it into the search box; a multi-line selection leaves the previous search text in
    ''' place.
    ''' </summary>
    Private Sub mnuEditFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFind.Click, btnFind.Click
        Dim frm As FindForm = CType(Me.GetOwnedForm("FindForm"), FindForm)

        If Not (frm Is Nothing) Then

            frm.FindReplaceMethod = PTReportGen.FindForm.FindAndReplaceMethods.Find

            If txtEdit.SelectionLength > 0 Then
                Dim strSelected As String
                strSelected = txtEdit.SelectedText
                If Not strSelected.Contains(vbCr) And Not strSelected.Contains(vbLf) Then
                    frm.txtFindWhat.Text = txtEdit.SelectedText
                End If
            End If

            ' The find form is modeless: it is brought forward when already shown, otherwise
            ' shown.
            If frm.Visible Then
                frm.Activate()
            Else
                frm.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats the last search using the find form's current settings; the direction list's index
    ''' is passed straight through, so its items must stay in the order Down, Up.
    ''' </summary>
    Private Sub mnuEditFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditFindNext.Click
        Dim frmFind As FindForm = CType(Me.GetOwnedForm("FindForm"), FindForm)

        If Not (frmFind Is Nothing) Then

            With frmFind
                If (.txtFindWhat.Text = "") Or (txtEdit.Text = "") Then Exit Sub

                If Not FindString(.txtFindWhat.Text, _
                                  .cboDirection.SelectedIndex, _
                                  .chkMatchCase.Checked, _
                                  .chkWholeWord.Checked, _
                                  .chkWrap.Checked) _
                Then
                    MsgBox("Search text is not found.", _
                           MsgBoxStyle.Information, My.Application.Info.ProductName)
                End If
            End With

        End If
    End Sub

    ''' <summary>
    ''' Same as the Find handler but opens the form in Replace mode.
    ''' </summary>
    Private Sub mnuEditReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditReplace.Click
        Dim frm As FindForm = CType(Me.GetOwnedForm("FindForm"), FindForm)

        If Not (frm Is Nothing) Then

            frm.FindReplaceMethod = PTReportGen.FindForm.FindAndReplaceMethods.Replace

            If txtEdit.SelectionLength > 0 Then
                Dim strSelected As String
                strSelected = txtEdit.SelectedText
                If Not strSelected.Contains(vbCr) And Not strSelected.Contains(vbLf) Then
                    frm.txtFindWhat.Text = txtEdit.SelectedText
                End If
            End If

            If frm.Visible Then
                frm.Activate()
            Else
                frm.Show()
            End If
        End If
    End Sub

    Private Sub mnuEditGoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEditGoto.Click, btnGoto.Click
        ' Modal, with this form as owner so the dialog can reach the editor; it is disposed once
        ' closed.
        Dim f As New GoToForm
        f.Owner = Me
        f.ShowDialog()
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Only an OK result refreshes the parent's File items and the Run item from the paths and
    ''' change flags now held in prf.
    ''' </summary>
    Private Sub mnuReportConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportConfiguration.Click, btnConfiguration.Click
        Dim frm As New ConfigurationForm
        Dim frmMain As MainForm
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Enable the File menu items
            frmMain = CType(Me.MdiParent, MainForm)
            If Not frmMain Is Nothing Then
                With frmMain
                    .mnuFileTemplate.Enabled = (prf.TemplateFileName <> "")
                    .mnuFileReport.Enabled = (prf.ReportFileName <> "")
                    .mnuFileLog.Enabled = (prf.LogFileName <> "")
                    ' enable the save menu if the preference file is changed
                    .mnuFileSave.Enabled = prf.PrfHeadChanged Or _
                                           prf.PrfTextChanged
                End With
            End If
            ' Running needs both a template and a report file name.
            mnuReportRun.Enabled = (prf.TemplateFileName <> "" And _
                                    prf.ReportFileName <> "")
        End If
        frm.Dispose()
    End Sub

    Private Sub mnuReportRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportRun.Click, btnRun.Click
        ' Shown modally with this form as owner; the instance is kept in frmRun rather than a
        ' local.
        frmRun = New RunForm()
        frmRun.Owner = Me
        frmRun.ShowDialog()
    End Sub

    Private Sub mnuReportRun_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReportRun.EnabledChanged
        btnRun.Enabled = mnuReportRun.Enabled
    End Sub

    Private Sub txtEdit_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyUp
        EnableEditMenus()
    End Sub

    Private Sub txtEdit_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtEdit.MouseUp
        EnableEditMenus()
    End Sub

    ''' <summary>
    ''' Any edit marks the text as changed so the parent's Save item turns on and closing will
    ''' prompt.
    ''' </summary>
    Private Sub txtEdit_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEdit.TextChanged
        Dim frmMain As MainForm

        prf.PrfTextChanged = True
        ' enable the save menu if the preference file is changed
        frmMain = CType(Me.MdiParent, MainForm)
        If Not frmMain Is Nothing Then
            frmMain.mnuFileSave.Enabled = prf.PrfHeadChanged Or _
                                           prf.PrfTextChanged
        End If
    End Sub

    Private Sub EditForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        EnableEditMenus()

    End Sub

    ''' <summary>
    ''' Undoes what Load set up on the parent: menus and toolbar back to main mode, and the tool
    ''' strip merge reverted.
    ''' </summary>
    Private Sub EditForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim frmMain As MainForm
        Dim frmFind As FindForm

        frmMain = CType(Me.MdiParent, MainForm)
        If Not frmMain Is Nothing Then
            ' shrink the main menu
            frmMain.ToMainMenu()
            ' shrink the main toolbar
            frmMain.ToMainToolbar()
            ' Cleared so a cancel flag left over from the prompt in FormClosing does not affect
            ' later actions.
            frmMain.SaveCanceled = False
            ToolStripManager.RevertMerge(frmMain.ToolStrip, Me.ToolStrip)
        End If
        ' The file name is cleared and prf is reinitialised so nothing of the closed file stays in
        ' the shared object.
        prf.PrfFileName = ""
        prf.Initialize()

        ' The find form is owned by this form and is closed with it.
        frmFind = GetOwnedForm("FindForm")
        If Not frmFind Is Nothing Then
            frmFind.Close()
        End If
    End Sub

    ''' <summary>
    ''' Asks MainForm to prompt for saving when either change flag is set, then keeps the form open
    ''' if the prompt reported a cancel.
    ''' </summary>
    Private Sub EditForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim frmMain As MainForm
        frmMain = CType(Me.MdiParent, MainForm)
        If Not frmMain Is Nothing Then
            ' Save the file if the preference file is not saved.
            frmMain.PromptSaveFile(prf.PrfHeadChanged Or _
                                   prf.PrfTextChanged)
            e.Cancel = frmMain.SaveCanceled
        End If

    End Sub

    Private Sub EditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A failure at any step skips the steps after it and the form still opens.
        Try
            Dim frmMain As MainForm
            Dim frmFind As FindForm
            Dim sFontName As String
            Dim nFontSize As Short

            ' apply to main menu
            frmMain = CType(Me.MdiParent, MainForm)
            ' Load needs the parent to be a MainForm; each edit action changes the parent's menu
            ' and toolbar.
            frmMain.ToEditMenu()
            ' assign toolstrip
            frmMain.ToEditToolbar()
            ' internal edit menu
            EnableEditMenus()
            ' Merge the ToolStrip (we'll revert the merge when our form closes)
            ToolStripManager.Merge(Me.ToolStrip, frmMain.ToolStrip)
            ' create a find form object
            frmFind = New FindForm
            ' The owner link is what lets GetOwnedForm find this instance later.
            frmFind.Owner = Me

            ' Placed at the top left before ResetSize so the computed size fills the parent from
            ' its corner.
            Me.Top = 0
            Me.Left = 0
            ' Set the edit size
            Me.ResetSize()

            ' Font name and size are read from the per-user Options key, with the text box's
            ' current font name and size passed in as the last argument.
            sFontName = RegKey.GetSettingString( _
                            RegKey.HKEY_CURRENT_USER, _
                            "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & _
                            "\Options", _
                            "FontName", _
                            Me.txtEdit.Font.Name)
            nFontSize = RegKey.GetSettingNumeric( _
                            RegKey.HKEY_CURRENT_USER, _
                            "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & _
                            "\Options", _
                            "FontSize", _
                            CShort(Me.txtEdit.Font.SizeInPoints))

            ' The new font is built from the stored name and size, so a stored name must be one
            ' the system can resolve.
            Me.txtEdit.Font = New System.Drawing.Font( _
                                   sFontName, _
                                   nFontSize)
        Catch ex As Exception
        End Try
    End Sub
End Class
