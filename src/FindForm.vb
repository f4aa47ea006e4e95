''' <summary>
''' A find and replace dialog that collects the search text, replacement text, direction and match
''' options, then hands them to the owning EditForm, which does the actual searching and replacing.
''' FindReplaceMethod decides which tab and which replace controls show each time the form is
''' activated, and switching tabs writes the mode back, so the field and the visible tab stay in
''' step. Cancel hides the form rather than closing it, so the entered text and options remain for
''' the next use. The buttons do nothing while Owner is Nothing.
''' </summary>
Friend Class FindForm
	Inherits System.Windows.Forms.Form

	Friend Enum FindAndReplaceMethods
		Find = 1
		Replace = 2
	End Enum
	
	''' <summary>
	''' Callers set this before showing the dialog; Activated reads it to choose the tab.
	''' </summary>
	Friend FindReplaceMethod As FindAndReplaceMethods = FindAndReplaceMethods.Find
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Hide()
	End Sub

    Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
        ' Empty search text is ignored silently, with no message.
        If txtFindWhat.Text = "" Then Exit Sub
        Dim editor As EditForm = CType(Owner, EditForm)
        If editor IsNot Nothing Then
            ' The combo's SelectedIndex is passed as the direction, so the order of its items is
            ' what the editor receives; Load sets it to 0 first.
            If Not editor.FindString(txtFindWhat.Text, cboDirection.SelectedIndex, chkMatchCase.Checked, chkWholeWord.Checked, chkWrap.Checked) Then
                MsgBox("Search text is not found.", MsgBoxStyle.Information, My.Application.Info.ProductName)
            End If
        End If
    End Sub
	
	'Replaces text with other text
	Private Sub cmdReplace_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplace.Click
        If txtFindWhat.Text = "" Then Exit Sub
        Dim editor As EditForm = CType(Owner, EditForm)
        If editor IsNot Nothing Then
            If Not editor.ReplaceString(txtFindWhat.Text, txtReplaceWith.Text, cboDirection.SelectedIndex, chkMatchCase.Checked, chkWholeWord.Checked, chkWrap.Checked) Then
                MsgBox("Search text is not found.", MsgBoxStyle.Information, My.Application.Info.ProductName)
            End If
        End If
    End Sub
	
	Private Sub cmdReplaceAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReplaceAll.Click
        If txtFindWhat.Text = "" Then Exit Sub
        Dim editor As EditForm = CType(Owner, EditForm)
        If editor IsNot Nothing Then
            ' The direction and wrap options are not passed, and no result is checked, so no "not
            ' found" message appears here.
            editor.ReplaceAll(txtFindWhat.Text, txtReplaceWith.Text, chkMatchCase.Checked, chkWholeWord.Checked)
        End If
    End Sub
	
	Private Sub FindForm_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' This runs on every activation, so a mode set while the form is hidden takes effect when
		' it is shown again.
		If FindReplaceMethod = FindAndReplaceMethods.Find Then
			tabFindReplace.SelectedIndex = 0
			lblReplaceWith.Visible = False
			txtReplaceWith.Visible = False
			cmdReplace.Visible = False
			cmdReplaceAll.Visible = False
		Else
			tabFindReplace.SelectedIndex = 1
			lblReplaceWith.Visible = True
			txtReplaceWith.Visible = True
			cmdReplace.Visible = True
			cmdReplaceAll.Visible = True
		End If
		txtFindWhat.Focus()
	End Sub
	
	Private Sub FindForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		cboDirection.SelectedIndex = 0
	End Sub

    Private Sub tabFindReplace_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabFindReplace.SelectedIndexChanged
        ' Only the tabFind page means Find; any other selected tab switches the dialog to Replace
        ' mode.
        If tabFindReplace.SelectedTab Is tabFind Then
            lblReplaceWith.Visible = False
            txtReplaceWith.Visible = False
            cmdReplace.Visible = False
            cmdReplaceAll.Visible = False
            FindReplaceMethod = FindAndReplaceMethods.Find
        Else
            lblReplaceWith.Visible = True
            txtReplaceWith.Visible = True
            cmdReplace.Visible = True
            cmdReplaceAll.Visible = True
            FindReplaceMethod = FindAndReplaceMethods.Replace
        End If
    End Sub

    Private Sub FindForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        txtFindWhat.Focus()
    End Sub
End Class
