' Lets the user edit the default values of prf's parameters. On load, parameter x gets the label
' and text box at index x in pnlLabel and pnlText. Unused slots are hidden, and the buttons and
' form height shrink to fit. Each text box's TextChanged handler sets its ValueIsChanged flag. On
' OK, every box's text is written back as DefaultValue and any set flag is ORed into
' prf.PrfHeadChanged, while Cancel writes nothing.
Option Strict Off
Option Explicit On
Partial Friend Class InputParametersForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One flag per parameter slot, indexed like the panel controls; it is true once that slot's
    ''' text box changes after Load has filled it in.
    ''' </summary>
    Dim ValueIsChanged(PTReport.PrfFile.MaxParametersCount - 1) As Boolean

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim x As Short

        Try
            ' Control index x must line up with parameter x. An exception stops the copy at that
            ' parameter and leaves the rest unchanged, yet Finally still reports OK.
            For x = 0 To prf.Parameters.Count - 1
                prf.Parameters(x).DefaultValue = pnlText.Controls(x).Text
                ' The Or keeps PrfHeadChanged true if it was already set, so it is never cleared
                ' here.
                prf.PrfHeadChanged = prf.PrfHeadChanged Or ValueIsChanged(x)
            Next x
        Catch ex As Exception
        Finally
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
        End Try
    End Sub

    Private Sub InputParametersForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Short

        Try
            For x = 0 To prf.Parameters.Count - 1
                ' An empty Title falls back to the parameter's Name as the label.
                If prf.Parameters(x).Title = "" Then
                    pnlLabel.Controls(x).Text = prf.Parameters(x).Name
                Else
                    pnlLabel.Controls(x).Text = prf.Parameters(x).Title
                End If
                pnlLabel.Controls(x).Visible = True
                pnlLabel.Controls(x).Enabled = True

                pnlText.Controls(x).Text = prf.Parameters(x).DefaultValue
                pnlText.Controls(x).Visible = True
                pnlText.Controls(x).Enabled = True
                ' This must follow the Text assignment above, because setting Text raises
                ' TextChanged and would otherwise mark the untouched value as changed.
                ValueIsChanged(x) = False
            Next x

            ' With 3 parameters, for example, slots 3 through MaxParametersCount - 1 are hidden
            ' and disabled.
            For x = prf.Parameters.Count To PTReport.PrfFile.MaxParametersCount - 1
                pnlLabel.Controls(x).Visible = False
                pnlLabel.Controls(x).Enabled = False

                pnlText.Controls(x).Visible = False
                pnlText.Controls(x).Enabled = False
                ValueIsChanged(x) = False
            Next x
            ' The buttons go 17 pixels below the last used box. With no parameters the index is
            ' -1, so the exception is caught and the designed layout stays.
            cmdOK.Top = pnlText.Controls(prf.Parameters.Count - 1).Top + pnlText.Controls(prf.Parameters.Count - 1).Height + 17
            cmdCancel.Top = cmdOK.Top
            ' The form ends 56 pixels below the bottom of the buttons.
            Me.Height = cmdOK.Top + cmdOK.Height + 56
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Each of these ten handlers marks only its own slot, 0 through 9.
    ''' </summary>
    Private Sub txtParameterVaule0_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule0.TextChanged
        ValueIsChanged(0) = True
    End Sub

    Private Sub txtParameterVaule1_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule1.TextChanged
        ValueIsChanged(1) = True
    End Sub

    Private Sub txtParameterVaule2_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule2.TextChanged
        ValueIsChanged(2) = True
    End Sub

    Private Sub txtParameterVaule3_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule3.TextChanged
        ValueIsChanged(3) = True
    End Sub

    Private Sub txtParameterVaule4_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule4.TextChanged
        ValueIsChanged(4) = True
    End Sub

    Private Sub txtParameterVaule5_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule5.TextChanged
        ValueIsChanged(5) = True
    End Sub

    Private Sub txtParameterVaule6_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule6.TextChanged
        ValueIsChanged(6) = True
    End Sub

    Private Sub txtParameterVaule7_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule7.TextChanged
        ValueIsChanged(7) = True
    End Sub

    Private Sub txtParameterVaule8_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule8.TextChanged
        ValueIsChanged(8) = True
    End Sub

    Private Sub txtParameterVaule9_TextChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles txtParameterVaule9.TextChanged
        ValueIsChanged(9) = True
    End Sub
End Class
