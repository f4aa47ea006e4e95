' Runs the current report from a small dialog. Loading prepares the shared report object in
' StartUp and shows its counts. Start optionally collects input parameters, then runs the report
' into the owning editor's text box. End only sets the shared IsCanceled flag. Closing checks the
' expiry flag, writes settings through RegKey, shows a notice and ends the application.
Option Strict Off
Option Explicit On
Friend Class RunForm
    Inherits System.Windows.Forms.Form

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()

    End Sub
    Private Sub cmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnd.Click

        Dim intResponse As Integer
        ' DefaultButton2 makes No the default, so pressing Enter keeps the report running.
        intResponse = MsgBox("The report is not complete. Do you really want to stop running it?" & vbNewLine & "To stop running the report, click Yes. To continue running report, click No.", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "Stop Running Report")

        If intResponse = MsgBoxResult.Yes Then

            ' This only sets the flag; cmdStart_Click resets the buttons and status once Run
            ' returns.
            StartUp.prf.IsCanceled = True
        End If


    End Sub

    Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click

        Dim flagCancel As Boolean
        Dim frmInPar As InputParametersForm

        flagCancel = False
        ' The parameter dialog appears only when the report has parameters, and cancelling it
        ' skips the run with the buttons left unchanged.
        If StartUp.prf.Parameters.Count() > 0 Then

            frmInPar = New InputParametersForm()
            If frmInPar.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                flagCancel = True
            End If
            frmInPar.Dispose()
        End If
        If Not flagCancel Then
            ' Start is disabled here and is re-enabled only on Load, so each opening of the form
            ' runs the report at most once.
            cmdStart.Enabled = False
            cmdEnd.Enabled = True
            cmdClose.Enabled = False
            StartUp.isVisibleReport = chkDispReport.Checked()
            If (StartUp.isExpired) = True Then
            End If


            Dim frmEd As EditForm
            ' Mono's ShowDialog makes the main window the owner; its active child is the editor.
            frmEd = If(TryCast(Me.Owner, EditForm), Me.Owner.ActiveMdiChild)
            If Not frmEd Is Nothing Then
                ' If no editor is found, nothing runs but the status still becomes Done.
                StartUp.prf.Run(Nothing, frmEd.txtEdit)
            End If

            lblStatus.Text = "Done"
            cmdEnd.Enabled = False
            cmdClose.Enabled = True
            ' After a run, pressing Enter closes the form.
            Me.AcceptButton = cmdClose
        End If

    End Sub
    Private Sub frmRun_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load


        cmdStart.Enabled = True
        cmdEnd.Enabled = False
        chkDispReport.Checked = StartUp.isVisibleReport
        ' ReadyToRun comes before SQLsCount and ErrorsCount are read, so the labels show prepared
        ' values; "#,##0" turns 12345 into 12,345.
        StartUp.prf.ReadyToRun()

        lblStatus.Text = "Ready"
        lblSQLsCount.Text = StartUp.prf.SQLsCount.ToString("#,##0")
        lblErrorsCount.Text = StartUp.prf.ErrorsCount.ToString("#,##0")
        lblFunctionNo.Text = ""
        ' With Option Strict Off, the integer 0 is converted to the text "0".
        lblRecordCnt.Text = 0
    End Sub

    Private Sub frmRun_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        If (StartUp.isExpired = True) Then

            RegKey.SaveSettingValue(-2147483647, "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Install", "Date", Format(DateAdd(DateInterval.Day, -30, Now()), "yyyy-MM-dd"))

            RegKey.SaveSettingValue(-2147483647, "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", "WindowState", 1)
            RegKey.SaveSettingValue(-2147483647, "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", "ShowTips", 1)

            ' After this message, End stops the whole application immediately.
            MsgBox("The evaluation version of " & My.Application.Info.ProductName & " has expired. To continue using the software, you must purchase " & My.Application.Info.ProductName & ".", MsgBoxStyle.Information, My.Application.Info.ProductName)
            End
        End If

    End Sub


End Class
