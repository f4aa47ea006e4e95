''' <summary>
''' The editor and the dialogs, started from the main window or the editor as the program starts
''' them, behind the trial check.
''' </summary>
<Collection("Program state")>
Public Class DialogTests
    Private Const Script As String = "@a = EXECSQL() SELECT 1" & vbCrLf & "  @b = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT region FROM sales" & vbCrLf & "SELECT abc ABC abcd" & vbCrLf

    Private Shared Sub Click(ByVal frmEdit As EditForm, ByVal mnuItem As ToolStripMenuItem)
        frmEdit.EnableEditMenus()
        mnuItem.PerformClick()
        Pump()
    End Sub

    <Fact>
    Public Sub EditMenuWorksOnTheTextAndMarksItChanged()
        Using frmMain As MainForm = NewMainForm(NewDefinition("@a = EXECSQL() SELECT 1"))
            Dim frmEdit As EditForm = Editor(frmMain)
            Dim txtEdit As RichTextBox = frmEdit.txtEdit
            txtEdit.Select(0, 2)
            Click(frmEdit, frmEdit.mnuEditCopy)
            Assert.Equal("@a", Clipboard.GetText())
            Assert.False(frmMain.mnuFileSave.Enabled)
            Click(frmEdit, frmEdit.mnuEditCut)
            Assert.Equal(" = EXECSQL() SELECT 1", txtEdit.Text)
            Assert.True(frmMain.mnuFileSave.Enabled And StartUp.prf.PrfTextChanged)
            Click(frmEdit, frmEdit.mnuEditUndo)
            Assert.Equal("@a = EXECSQL() SELECT 1", txtEdit.Text)
            Click(frmEdit, frmEdit.mnuEditRedo)
            Assert.Equal(" = EXECSQL() SELECT 1", txtEdit.Text)
            Click(frmEdit, frmEdit.mnuEditUndo)
            txtEdit.Select(txtEdit.TextLength, 0)
            Click(frmEdit, frmEdit.mnuEditPaste)
            Assert.EndsWith("SELECT 1@a", txtEdit.Text)
            Click(frmEdit, frmEdit.mnuEditSelectAll)
            Assert.Equal(txtEdit.TextLength, txtEdit.SelectionLength)
            Click(frmEdit, frmEdit.mnuEditDelete)
            Assert.Equal("", txtEdit.Text)
            StartUp.prf.PrfTextChanged = False
            frmMain.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceAndFindSearchDownUpWithCaseWordsAndWrap()
        Using frmMain As MainForm = NewMainForm(NewDefinition(Script))
            Dim frmEdit As EditForm = Editor(frmMain)
            Dim txtEdit As RichTextBox = frmEdit.txtEdit
            Click(frmEdit, frmEdit.mnuEditReplace)
            Dim frmFind As FindForm = frmEdit.OwnedForms.OfType(Of FindForm)().Single()
            Assert.True(frmFind.Visible And frmFind.cmdReplace.Visible)
            frmFind.txtFindWhat.Text = "select"
            frmFind.txtReplaceWith.Text = "Select"
            frmFind.cmdFind.PerformClick()
            frmFind.cmdReplace.PerformClick()
            Assert.StartsWith("@a = EXECSQL() Select 1", txtEdit.Text)
            frmFind.txtFindWhat.Text = "abc"
            frmFind.txtReplaceWith.Text = "x"
            frmFind.chkMatchCase.Checked = True
            frmFind.cmdReplaceAll.PerformClick()
            Assert.EndsWith("SELECT x ABC xd", txtEdit.Text.TrimEnd())

            Dim intLine3 As Integer = txtEdit.GetFirstCharIndexFromLine(2)
            txtEdit.Select(intLine3 + 9, 3)
            Click(frmEdit, frmEdit.mnuEditFind)
            Assert.Equal("ABC", frmFind.txtFindWhat.Text)
            txtEdit.Select(intLine3, 0)
            frmFind.txtFindWhat.Text = "x"
            frmFind.chkWholeWord.Checked = True
            frmFind.cmdFind.PerformClick()
            Assert.Equal(intLine3 + 7, txtEdit.SelectionStart)
            frmFind.chkMatchCase.Checked = False
            frmFind.chkWrap.Checked = True
            frmFind.txtFindWhat.Text = "abc"
            frmFind.cmdFind.PerformClick()
            Assert.Equal(intLine3 + 9, txtEdit.SelectionStart)
            frmFind.cboDirection.SelectedIndex = 1
            frmFind.txtFindWhat.Text = "select"
            frmFind.cmdFind.PerformClick()
            Assert.Equal(intLine3, txtEdit.SelectionStart)
            frmFind.chkWrap.Checked = False
            frmFind.txtFindWhat.Text = "nowhere"
            Assert.Equal({"Search text is not found."}, Dialogs(Sub() frmFind.cmdFind.PerformClick()))
            StartUp.prf.PrfTextChanged = False
            frmMain.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GoToListsLabelsAndJumpsToALabelOrALine()
        Using frmMain As MainForm = NewMainForm(NewDefinition(Script))
            Dim frmEdit As EditForm = Editor(frmMain)
            Dim frmGoTo As New GoToForm()
            frmGoTo.Owner = frmEdit
            frmGoTo.Show()
            Pump()
            Assert.Equal({"(Top)", "@a", "@b", "(Bottom)"}, frmGoTo.lstFunction.Items.Cast(Of Object)().Select(Function(o) CStr(o)))
            frmGoTo.txtFunction.Text = "@b"
            frmGoTo.cmdOK.PerformClick()
            Assert.Equal(frmEdit.txtEdit.GetFirstCharIndexFromLine(1), frmEdit.txtEdit.SelectionStart)
            Assert.False(frmGoTo.Visible)

            frmGoTo = New GoToForm() With {.Owner = frmEdit}
            frmGoTo.Show()
            frmGoTo.tabGoTo.SelectedIndex = 1
            frmGoTo.txtLine.Text = "9"
            Assert.Equal({"Line number out of range."}, Dialogs(Sub() frmGoTo.cmdOK.PerformClick()))
            frmGoTo.txtLine.Text = "3"
            frmGoTo.cmdOK.PerformClick()
            Assert.Equal(frmEdit.txtEdit.GetFirstCharIndexFromLine(2), frmEdit.txtEdit.SelectionStart)
            frmMain.Close()
        End Using
    End Sub
End Class
