''' <summary>
''' Fills an about dialog from the running application's assembly metadata when it loads. Clicking
''' the email or home-page label passes a fixed mailto or web address to OpenWithShell, and OK
''' closes the dialog.
''' </summary>
Friend Class AboutForm
    Inherits System.Windows.Forms.Form
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Close()
    End Sub
    Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim AppInfo As Microsoft.VisualBasic.ApplicationServices.AssemblyInfo = My.Application.Info

        lblSysName.Text = AppInfo.ProductName
        lblSysVer.Text = "Version " & AppInfo.Version.ToString
        lblCopyright.Text = AppInfo.Copyright
        ' The licence text is fixed here and is not read from the assembly metadata.
        lblLicenseInfo.Text = "Evaluation Version"

        AppInfo = Nothing
    End Sub
    Private Sub lblEmail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblEmail.Click
        OpenWithShell("mailto:support@velnefen.example")
    End Sub
    Private Sub lblHomePage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblHomePage.Click
        OpenWithShell("http://www.velnefen.example/index.htm?ptrpt")
    End Sub
End Class
