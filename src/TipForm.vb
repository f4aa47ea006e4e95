Option Strict Off
Option Explicit On
Friend Class TipForm
     Inherits System.Windows.Forms.Form

    '*****************************************************************************************
    '*
    '*  Desc: TipForm - display tips dialog
    '*
    '*****************************************************************************************	


    Private Tips As New Collection


    Private Const TipFileName As String = "ptips.txt"

    ''' <summary>
    ''' CurrentTip stays 0 until GoFirstTip runs; after that it lies between 1 and Tips.Count.
    ''' </summary>
    Private CurrentTip As Integer

    ''' <summary>
    ''' Only a change the user makes to the checkbox should be saved when the form closes, so this
    ''' flag gates the registry write in FormClosed.
    ''' </summary>
    Private blnLoadTipsAtStartupChanged As Boolean = False

    ' Move to First Tip
    Private Sub GoFirstTip()

        Randomize()
        ' Rnd returns a value in [0, 1), so Int(Count * Rnd) + 1 falls between 1 and Count; with 5
        ' tips and Rnd = 0.99, Int(4.95) + 1 = 5. With no tips it yields 1, but DisplayCurrentTip
        ' then shows nothing.
        CurrentTip = CInt(Int((Tips.Count * Rnd()) + 1))

        DisplayCurrentTip()

    End Sub

    ' Move to Next Tip
    Private Sub GoNextTip()

        CurrentTip = CurrentTip + 1
        ' Wraps past the last tip back to the first; with 3 tips, 3 becomes 4, which resets to 1.
        If Tips.Count < CurrentTip Then
            CurrentTip = 1
        End If

        DisplayCurrentTip()

    End Sub

    ' Load the Tips File
    Public Function LoadTips(ByRef sFile As String) As Boolean

        Dim ts As System.IO.StreamReader
        Dim s As String

        ' An empty or missing path returns False before Tips is touched.
        If sFile = "" Then
            LoadTips = False
            Exit Function
        End If

        If Not My.Computer.FileSystem.FileExists(sFile) Then
            LoadTips = False
            Exit Function
        End If

        ts = New System.IO.StreamReader(sFile)

        Try

            While Not ts.EndOfStream
                ' Blank lines are skipped, and a literal backslash-n in a line becomes a real line
                ' break.
                s = ts.ReadLine.Trim
                If s <> "" Then
                    s = Replace(s, "\n", vbNewLine)
                    Tips.Add(s)
                End If
            End While

        Catch ex As Exception

        Finally

            ' A read error is caught, tips already added are kept, and the function still returns
            ' True.
            ts.Close()

        End Try

        GoFirstTip()
        LoadTips = True

    End Function

    Private Sub cmdNextTip_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNextTip.Click
        GoNextTip()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub frmTip_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim intShowTips As Integer

        Try

            intShowTips = RegKey.GetSettingNumeric(RegKey.HKEY_CURRENT_USER, "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", "ShowTips", 1)

            ' Any non-zero stored value checks the box.
            If intShowTips <> 0 Then
                chkLoadTipsAtStartup.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkLoadTipsAtStartup.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If

            If LoadTips(My.Application.Info.DirectoryPath & "\" & TipFileName) = False Then
                lblTipText.Text = "The ptips.txt file was not found."
            End If

            ' Setting CheckState above raises CheckedChanged, which sets the flag, so it is reset
            ' here to save only later user changes.
            blnLoadTipsAtStartupChanged = False
        Catch ex As Exception

        End Try

    End Sub

    ' Display the current tip in the form
    Public Sub DisplayCurrentTip()

        ' Display Tip
        If Tips.Count > 0 Then
            ' Collection items are numbered from 1, so CurrentTip must already be in 1..Count.
            lblTipText.Text = CStr(Tips.Item(CurrentTip))
        End If

    End Sub

    Private Sub frmTip_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try

            If blnLoadTipsAtStartupChanged = True Then
                ' Stores 1 when the box is checked and 0 otherwise.
                RegKey.SaveSettingValue(RegKey.HKEY_CURRENT_USER, "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", "ShowTips", IIf(chkLoadTipsAtStartup.Checked = True, 1, 0))
            End If

        Catch ex As Exception

        End Try

    End Sub

    Private Sub chkLoadTipsAtStartup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLoadTipsAtStartup.CheckedChanged
        blnLoadTipsAtStartupChanged = True
    End Sub
End Class
