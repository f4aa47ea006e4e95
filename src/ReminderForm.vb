' Runs the trial reminder dialog: OK and Cancel record the matching DialogResult for the code that
' showed the form, then close it, and the buy button opens an order page through OpenWithShell. On
' load the form fills in the notice and, while StartUp.isExpired is false, stores an encoded
' install stamp under the current user's key through SaveSettingValue.
Option Strict Off
Option Explicit On
Friend Class ReminderForm
    Inherits System.Windows.Forms.Form
    Private Sub cmdBuy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBuy.Click
        OpenWithShell("http://www.vendor.example/order.htm?ptrpt")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub frmReminder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.txtReminder.Text = "Thank you for using " & My.Application.Info.ProductName & "!" & Chr(13) & _
                                  Chr(10) & "This is the 30-day trial version. You may use this software for evaluation purposes without charge for a period of 30 days. If you use this software after the 30 day evaluation period, you must purchase it."
            If Not StartUp.isExpired Then
                ' The text passed to Trial.strEncodeDate2 is the current time in the
                ' HHmmssffffffdddMMM pattern followed by StartUp.installtionDate as eight yyyyMMdd
                ' digits.
                Call SaveSettingValue(HKEY_CURRENT_USER, "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Install", "Date", Trial.strEncodeDate2(Format(Now, "HHmmssffffffdddMMM") & Format(StartUp.installtionDate, "yyyyMMdd"), "PPTRe"))
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
