''' <summary>
''' Dialog for adding or editing one data source in the owning ConfigurationForm, which keeps each
''' data source as the same index across five parallel lists (lstDataSource, lstDSUser,
''' lstDSPassword, lstDSConString, lstDSProvider). Load copies the selected row into the fields, or
''' blanks them in add mode. The change handlers set DataChanged. OK then overwrites that row, or
''' appends one item to every list, and sets the owner's DataSourceChanged. Two option buttons
''' choose DSN mode (user and password) or connection string mode (string plus provider index), and
''' the unused mode's slots are stored as "" and 0. Test sends the same values to the owner's
''' TestDataSource without saving.
''' </summary>
Friend Class DataSourceForm

    ''' <summary>
    ''' When True, Load starts from blank fields and OK appends a new row instead of overwriting the
    ''' owner's selected row.
    ''' </summary>
    Private IsAddAction As Boolean = False
    ''' <summary>
    ''' OK writes to the owner only when this is True; Load resets it after filling the fields.
    ''' </summary>
    Private DataChanged As Boolean = False
    ''' <summary>
    ''' Mode at the end of Load, so OK can count a switch between the option buttons as a change,
    ''' since the option handler itself does not set DataChanged.
    ''' </summary>
    Private OldOptDSNChecked As Boolean
	
    ''' <summary>
    ''' A name of only spaces trims to "" and disables both OK and Test.
    ''' </summary>
    Private Sub EnableButtons()
        cmdTest.Enabled = Trim(txtDSName.Text) <> ""
        cmdOK.Enabled = Trim(txtDSName.Text) <> ""
    End Sub
	
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
	
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Nothing when the dialog has no owner; OK then just closes without saving.
        Dim frm As ConfigurationForm = Owner
        If Trim(txtDSName.Text) = "" Then
            Exit Sub
        End If
        ' Only connection string mode is checked for a blank value; the dialog stays open with
        ' focus on the string field, while DSN mode accepts an empty user and password.
        If optConString.Checked AndAlso Trim(txtDSConString.Text) = "" Then
            Dim msg As String = "Please input a connection string."
            ErrBox(msg)
            Me.txtDSConString.Focus()
            Exit Sub
        End If

        ' For example, an edited DSN row switched to connection string mode with no text changed
        ' still gets written back.
        If OldOptDSNChecked <> optDSN.Checked Then
            DataChanged = True
        End If

        If DataChanged Then
            If Not frm Is Nothing Then
                With frm
                    ' Each branch adds exactly one item to every list so the five lists keep the
                    ' same row indexes.
                    If IsAddAction Then
                        .lstDataSource.Items.Add(txtDSName.Text)
                        If optDSN.Checked Then
                            .lstDSUser.Items.Add(txtDSUser.Text)
                            .lstDSPassword.Items.Add(txtDSPassword.Text)
                            .lstDSConString.Items.Add("")
                            .lstDSProvider.Items.Add(0)
                        Else
                            .lstDSUser.Items.Add("")
                            .lstDSPassword.Items.Add("")
                            .lstDSConString.Items.Add(txtDSConString.Text)
                            .lstDSProvider.Items.Add(cboDataProvider.SelectedIndex)
                        End If
                        ' The new row is the last one, at Count - 1, so it becomes the owner's
                        ' selection.
                        .lstDataSource.SelectedIndex = .lstDataSource.Items.Count - 1
                    Else
                        ' Edit mode writes all five lists at lstDataSource.SelectedIndex, the row
                        ' that Load read from.
                        .lstDataSource.Items(.lstDataSource.SelectedIndex) = txtDSName.Text
                        If optDSN.Checked Then
                            .lstDSUser.Items(.lstDataSource.SelectedIndex) = txtDSUser.Text
                            .lstDSPassword.Items(.lstDataSource.SelectedIndex) = txtDSPassword.Text
                            .lstDSConString.Items(.lstDataSource.SelectedIndex) = ""
                            .lstDSProvider.Items(.lstDataSource.SelectedIndex) = 0
                        Else
                            .lstDSUser.Items(.lstDataSource.SelectedIndex) = ""
                            .lstDSPassword.Items(.lstDataSource.SelectedIndex) = ""
                            .lstDSConString.Items(.lstDataSource.SelectedIndex) = txtDSConString.Text
                            .lstDSProvider.Items(.lstDataSource.SelectedIndex) = cboDataProvider.SelectedIndex
                        End If
                    End If
                    .DataSourceChanged = True
                End With
            End If
        End If
        Me.Close()
    End Sub
	
    ''' <summary>
    ''' Same validation as OK, but nothing is saved and the dialog stays open.
    ''' </summary>
    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        Dim frm As ConfigurationForm = Owner
        If Trim(txtDSName.Text) = "" Then
            Exit Sub
        End If
        If optConString.Checked AndAlso Trim(txtDSConString.Text) = "" Then
            Dim msg As String = "Please input a connection string."
            ErrBox(msg)
            Me.txtDSConString.Focus()
            Exit Sub
        End If

        If Not frm Is Nothing Then
            If optDSN.Checked Then
                frm.TestDataSource(txtDSName.Text, txtDSUser.Text, txtDSPassword.Text, "", 0)
            Else
                frm.TestDataSource(txtDSName.Text, "", "", txtDSConString.Text, cboDataProvider.SelectedIndex)
            End If
        End If
    End Sub
	
    Private Sub frmDataSource_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        Dim frm As ConfigurationForm = Owner


        If IsAddAction Then
            Me.Text = "New Data Source"
            txtDSName.Text = ""
            txtDSUser.Text = ""
            txtDSPassword.Text = ""
            txtDSConString.Text = ""
            optDSN.Checked = True
            lblDSUser.Visible = True
            txtDSUser.Visible = True
            lblDSPassword.Visible = True
            txtDSPassword.Visible = True
            lblDSConString.Visible = False
            txtDSConString.Visible = False
            lblDataProvider.Visible = False
            cboDataProvider.Visible = False
        Else
            Me.Text = "Edit Data Source"
            If Not frm Is Nothing Then
                ' Edit mode needs a selected row in the owner; all five lists are read at that one
                ' index.
                txtDSName.Text = frm.lstDataSource.Items(frm.lstDataSource.SelectedIndex)
                txtDSUser.Text = frm.lstDSUser.Items(frm.lstDataSource.SelectedIndex)
                txtDSPassword.Text = frm.lstDSPassword.Items(frm.lstDataSource.SelectedIndex)
                txtDSConString.Text = frm.lstDSConString.Items(frm.lstDataSource.SelectedIndex)
                ' The provider list stores the combo index; DSN rows hold 0 there.
                cboDataProvider.SelectedIndex = frm.lstDSProvider.Items(frm.lstDataSource.SelectedIndex)
            Else
                Dim msg As String = "Can not find ConfigurationForm"
                ErrBox(msg)
            End If

            ' The mode is inferred from the stored string: a row with an empty connection string,
            ' such as user "sa" and string "", opens in DSN mode.
            If txtDSConString.Text = "" Then
                optDSN.Checked = True
                lblDSUser.Visible = True
                txtDSUser.Visible = True
                lblDSPassword.Visible = True
                txtDSPassword.Visible = True
                lblDSConString.Visible = False
                txtDSConString.Visible = False
                lblDataProvider.Visible = False
                cboDataProvider.Visible = False
            Else
                optConString.Checked = True
                lblDSUser.Visible = False
                txtDSUser.Visible = False
                lblDSPassword.Visible = False
                txtDSPassword.Visible = False
                lblDSConString.Visible = True
                txtDSConString.Visible = True
                lblDataProvider.Visible = True
                cboDataProvider.Visible = True
            End If
        End If

        EnableButtons()

        ' Filling the fields above fires the TextChanged handlers, so the flag is cleared here;
        ' otherwise opening and pressing OK would always rewrite the row.
        DataChanged = False
        OldOptDSNChecked = optDSN.Checked
        ' Runs after the mode is set in both branches, so the mode recorded is the one the user
        ' first sees.
        txtDSName.Focus()
		
    End Sub
	
    ''' <summary>
    ''' Both option buttons share this handler, so a switch runs it twice, once for the button being
    ''' unchecked and once for the one being checked; each run reads only optDSN, so both give the
    ''' same layout.
    ''' </summary>
    Private Sub optDataSource_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optConString.CheckedChanged, optDSN.CheckedChanged
        If optDSN.Checked Then
            lblDSUser.Visible = True
            txtDSUser.Visible = True
            lblDSPassword.Visible = True
            txtDSPassword.Visible = True
            lblDSConString.Visible = False
            txtDSConString.Visible = False
            lblDataProvider.Visible = False
            cboDataProvider.Visible = False
        Else
            lblDSUser.Visible = False
            txtDSUser.Visible = False
            lblDSPassword.Visible = False
            txtDSPassword.Visible = False
            lblDSConString.Visible = True
            txtDSConString.Visible = True
            lblDataProvider.Visible = True
            cboDataProvider.Visible = True
        End If
    End Sub


    ''' <summary>
    ''' Unlike the other fields, the name also decides whether OK and Test are enabled.
    ''' </summary>
    Private Sub txtDSName_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDSName.TextChanged
        DataChanged = True
        EnableButtons()
    End Sub

    Private Sub txtDSConString_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDSConString.TextChanged
        DataChanged = True
    End Sub

    ''' <summary>
    ''' Handles both the user and the password box.
    ''' </summary>
    Private Sub txtDSPassword_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDSPassword.TextChanged, txtDSUser.TextChanged
        DataChanged = True
    End Sub


    ''' <summary>
    ''' A provider change alone is enough for OK to rewrite the row.
    ''' </summary>
    Private Sub cboDataProvider_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboDataProvider.SelectedIndexChanged
        DataChanged = True
    End Sub
End Class
