''' <summary>
''' Dialog for adding or editing one parameter, stored as one row across three parallel list boxes
''' (name, title, default) on its owning ConfigurationForm. The constructor flag picks add or edit
''' mode. In edit mode, Load copies the owner's selected row into the text boxes. Edits set a change
''' flag, and OK writes back to the owner only when that flag is set. The owner is then marked with
''' ParameterChanged.
''' </summary>
Friend Class ParameterForm

    Private IsAddAction As Boolean = False
    ''' <summary>
    ''' Set by any text box edit and cleared at the end of Load.
    ''' </summary>
    Private DataChanged As Boolean = False

    Sub New(Optional ByVal isAdd As Boolean = True)

        IsAddAction = isAdd

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private Sub EnableButtons()
        ' Whitespace-only names count as empty, so "  " keeps OK disabled.
        cmdOK.Enabled = Not (Trim(txtParaName.Text) = "")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim frm As ConfigurationForm = Owner
        ' Rejects a blank name and leaves the dialog open.
        If Trim(txtParaName.Text) = "" Then Exit Sub
        If DataChanged Then
            If Not frm Is Nothing Then
                If IsAddAction Then
                    frm.lstParameter.Items.Add(txtParaName.Text)
                    frm.lstParaTitle.Items.Add(txtParaTitle.Text)
                    frm.lstParaDefault.Items.Add(txtParaDefault.Text)
                    ' Selects the new row, which is always last: three items give index 2.
                    frm.lstParameter.SelectedIndex = frm.lstParameter.Items.Count - 1
                Else
                    ' All three lists use lstParameter's selected index, so the rows stay aligned.
                    frm.lstParameter.Items(frm.lstParameter.SelectedIndex) = txtParaName.Text
                    frm.lstParaTitle.Items(frm.lstParameter.SelectedIndex) = txtParaTitle.Text
                    frm.lstParaDefault.Items(frm.lstParameter.SelectedIndex) = txtParaDefault.Text
                End If
                frm.ParameterChanged = True
            End If
        End If
        Me.Close()
    End Sub

    Private Sub frmParameter_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frm As ConfigurationForm = Owner
        If IsAddAction Then
            Me.Text = "New Parameter"
            txtParaName.Text = ""
            txtParaTitle.Text = ""
            txtParaDefault.Text = ""
        Else
            Me.Text = "Edit Parameter"
            If Not frm Is Nothing Then
                ' Edit mode requires the owner to have a selected row.
                txtParaName.Text = CStr(frm.lstParameter.Items(frm.lstParameter.SelectedIndex))
                txtParaTitle.Text = CStr(frm.lstParaTitle.Items(frm.lstParameter.SelectedIndex))
                txtParaDefault.Text = CStr(frm.lstParaDefault.Items(frm.lstParameter.SelectedIndex))
            Else
                Dim msg As String = "Can not find ConfigurationForm"
                Call ErrBox(msg)
            End If
        End If
        EnableButtons()
        ' Filling the text boxes above raises TextChanged, so the flag is reset here. Otherwise OK
        ' would write back unedited values.
        DataChanged = False
        txtParaName.Focus()
    End Sub

    Private Sub txtParaName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParaName.TextChanged
        DataChanged = True
        EnableButtons()
    End Sub

    Private Sub txtParaTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParaTitle.TextChanged
        DataChanged = True
    End Sub

    Private Sub txtParaDefault_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtParaDefault.TextChanged
        DataChanged = True
    End Sub

End Class
