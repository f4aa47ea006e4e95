' Lets the user pick an editor font, a default directory and a log editor program, and stores each
' choice under a per-user registry key through RegKey. On load the form fills its lists and shows
' the current values, and only then attaches the TextChanged handlers. From that point each
' handler sets a Boolean flag, so only fields the user actually edits are marked. On OK the marked
' values are written to the registry, and font changes are also applied to an open EditForm.
' Cancel closes the form without writing anything.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Friend Class OptionsForm
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Each flag stays False until its field's TextChanged handler runs, and cmdOK_Click writes
	''' only settings whose flag is True.
	''' </summary>
	Private blnFontNameChanged As Boolean = False
	Private blnFontSizeChanged As Boolean = False
	Private blnDefDirectoryChanged As Boolean = False
	Private blnLogEditorChanged As Boolean = False
	
	''' <summary>
	''' Walks the open forms and returns the first whose Name matches exactly, or Nothing when none
	''' is open.
	''' </summary>
	Private Function GetForm(ByVal name As String) As System.Windows.Forms.Form
		For Each frm As Form In System.Windows.Forms.Application.OpenForms
			If frm.Name = name Then
				Return frm
			End If
		Next
		Return Nothing
	End Function
	
	''' <summary>
	''' Any exception from building the font is swallowed, which leaves the preview and
	''' blnFontNameChanged as they were.
	''' </summary>
	Private Sub cboFontName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			lblFontSample.Font = New Font(Trim(cboFontName.Text), lblFontSample.Font.Size)
			blnFontNameChanged = True
		Catch ex As Exception
		End Try
	End Sub
	
    Private Sub cboFontSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			' IsNumeric rejects text like "abc" before conversion. A value such as 0 makes the
			' Font constructor throw, and a value such as 40000 overflows Short; both are caught
			' without setting the flag.
			If IsNumeric(Trim(cboFontSize.Text)) Then
                lblFontSample.Font = New Font(lblFontSample.Font.Name, CType(Trim(cboFontSize.Text), Short))
				blnFontSizeChanged = True
			End If
		Catch ex As Exception
		End Try
	End Sub
	
	Private Sub txtDefDirectory_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		blnDefDirectoryChanged = True
	End Sub
	
	Private Sub txtLogEditor_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		blnLogEditorChanged = True
	End Sub
	
	''' <summary>
	''' The change flags are simply discarded here, so nothing reaches the registry.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdLogEditor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLogEditor.Click
		Try
			dlgSelectEditorOpen.Title = "Select Log Editor"
			dlgSelectEditorOpen.Filter = "Executable Files (*.exe)|*.exe|All Type Files (*.*)|*.*"
            dlgSelectEditorOpen.CheckFileExists = True
            If txtLogEditor.Text.Trim <> "" Then
                ' If the path text is invalid, GetParentPath can throw. The dialog then opens in
                ' its own folder.
                Try
                    dlgSelectEditorOpen.InitialDirectory = My.Computer.FileSystem.GetParentPath(txtLogEditor.Text)
                Catch ex As Exception
                End Try
            End If
            ' A path is copied back only when the user confirms and a file name was actually
            ' chosen.
            If dlgSelectEditorOpen.ShowDialog(Me) = Windows.Forms.DialogResult.OK AndAlso dlgSelectEditorOpen.FileName.Length > 0 Then
                txtLogEditor.Text = dlgSelectEditorOpen.FileName
            End If
        Catch ex As Exception
        End Try
	End Sub
	
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            Dim lvl As Integer
            Dim AppKey As String
            Dim Ident As String
            Try
                Dim frm As EditForm
                ' Font choices are saved, and applied to the EditForm when one is open.
                If blnFontNameChanged Or blnFontSizeChanged Then
                    ' The form is found by its Name, so a rename of EditForm would make the lookup
                    ' return Nothing and skip the live update.
                    frm = CType(GetForm("EditForm"), EditForm)
                    If frm IsNot Nothing Then frm.txtEdit.Font = lblFontSample.Font
                    If blnFontNameChanged Then
                        ' The settings are per-user.
                        lvl = RegKey.HKEY_CURRENT_USER
                        AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
                        Ident = "FontName"
                        RegKey.SaveSettingValue(lvl, AppKey, Ident, lblFontSample.Font.Name)
                    End If
                    If blnFontSizeChanged Then
                        lvl = RegKey.HKEY_CURRENT_USER
                        AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
                        Ident = "FontSize"
                        ' The size is stored as a whole number of points, so a fractional size
                        ' like 10.5 is rounded when saved.
                        RegKey.SaveSettingValue(lvl, AppKey, Ident, CType(lblFontSample.Font.SizeInPoints, Short))
                    End If
                End If
                ' Directory and log editor text are saved as typed, with no check that the path
                ' exists.
                If blnDefDirectoryChanged Then
                    lvl = RegKey.HKEY_CURRENT_USER
                    AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
                    Ident = "DefaultDirectory"
                    With txtDefDirectory
                        RegKey.SaveSettingValue(lvl, AppKey, Ident, .Text)
                    End With
                End If
                If blnLogEditorChanged Then
                    lvl = RegKey.HKEY_CURRENT_USER
                    AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
                    Ident = "LogEditor"
                    With txtLogEditor
                        RegKey.SaveSettingValue(lvl, AppKey, Ident, .Text)
                    End With
                End If
            Catch exp As Exception
            End Try
        Finally
            ' Runs even when a registry write fails, so the form always closes and any later
            ' changes are lost silently.
            Me.Close()
        End Try
    End Sub

    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim family As System.Drawing.FontFamily
        Dim lvl As Integer
        Dim AppKey As String
        Dim Ident As String
        Dim sFontName As String
        Dim sFontSize As Short
        Try
            ' The name list holds every installed font family, and the size list is a fixed set
            ' from 8 to 36 that still accepts typed values.
            For Each family In FontFamily.Families
                cboFontName.Items.Add(family.Name)
            Next family
            cboFontSize.Items.Add("8")
            cboFontSize.Items.Add("9")
            cboFontSize.Items.Add("10")
            cboFontSize.Items.Add("11")
            cboFontSize.Items.Add("12")
            cboFontSize.Items.Add("14")
            cboFontSize.Items.Add("16")
            cboFontSize.Items.Add("18")
            cboFontSize.Items.Add("20")
            cboFontSize.Items.Add("22")
            cboFontSize.Items.Add("24")
            cboFontSize.Items.Add("26")
            cboFontSize.Items.Add("28")
            cboFontSize.Items.Add("36")

            ' An open EditForm takes precedence, so the dialog shows the font actually in use
            ' rather than the stored one.
            Dim frm As EditForm = CType(GetForm("EditForm"), EditForm)
            If frm IsNot Nothing Then
                cboFontName.Text = frm.txtEdit.Font.Name
                cboFontSize.Text = CType(frm.txtEdit.Font.SizeInPoints, Short)
                lblFontSample.Font = frm.txtEdit.Font
            Else
                lvl = RegKey.HKEY_CURRENT_USER
                AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
                Ident = "FontName"
                ' The preview label's current font name and size serve as defaults when no value
                ' has been stored yet.
                sFontName = RegKey.GetSettingString(lvl, AppKey, Ident, lblFontSample.Font.Name)

                lvl = RegKey.HKEY_CURRENT_USER
                AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
                Ident = "FontSize"
                sFontSize = RegKey.GetSettingNumeric(lvl, AppKey, Ident, CType(lblFontSample.Font.SizeInPoints, Short))

                ' A failure here jumps to the Catch and skips every step below, including the
                ' handler wiring.
                lblFontSample.Font = New Font(sFontName, sFontSize)
                cboFontName.Text = lblFontSample.Font.Name
                cboFontSize.Text = CType(lblFontSample.Font.SizeInPoints, Short)
            End If

            lvl = RegKey.HKEY_CURRENT_USER
            AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
            Ident = "DefaultDirectory"
            ' An empty string is the default when no directory or editor has been stored.
            txtDefDirectory.Text = RegKey.GetSettingString(lvl, AppKey, Ident, "")

            lvl = RegKey.HKEY_CURRENT_USER
            AppKey = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options"
            Ident = "LogEditor"
            txtLogEditor.Text = RegKey.GetSettingString(lvl, AppKey, Ident, "")

            ' The handlers are attached only after the controls are filled, so setting the initial
            ' text above does not mark any setting as changed.
            AddHandler cboFontName.TextChanged, AddressOf cboFontName_TextChanged
            AddHandler cboFontSize.TextChanged, AddressOf cboFontSize_TextChanged
            AddHandler txtDefDirectory.TextChanged, AddressOf txtDefDirectory_TextChanged
            AddHandler txtLogEditor.TextChanged, AddressOf txtLogEditor_TextChanged
        Catch e1 As Exception
        End Try
    End Sub

End Class
