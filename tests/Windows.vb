''' <summary>
''' Helpers for the window tests: a message pump, the options in the registry, and a timer that
''' answers the modal windows an action opens.
''' </summary>
Friend Module Windows
    Friend Const OptionsKey As String = "SOFTWARE\VelneFen\PTReportGen\Options"

    Friend Sub Pump()
        For i As Integer = 1 To 10
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Friend Sub SetOption(ByVal strName As String, ByVal objValue As Object)
        RegKey.SaveSettingValue(RegKey.HKEY_CURRENT_USER, OptionsKey, strName, objValue)
    End Sub

    ''' <summary>
    ''' Runs the action while a timer answers each modal window it opens: objAnswer handles it, or
    ''' it is closed with intAnswer. Returns a message box's text, or another window's type name.
    ''' A window whose answer fails is closed, and the failure is thrown when the action returns.
    ''' </summary>
    Friend Function Dialogs(ByVal objAction As Action, Optional ByVal intAnswer As DialogResult = DialogResult.OK,
                            Optional ByVal objAnswer As Action(Of Form) = Nothing) As List(Of String)
        Dim lstSeen As New List(Of String)
        Dim lstDone As New List(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim objError As Exception = Nothing
        Using objTimer As New Timer() With {.Interval = 100}
            AddHandler objTimer.Tick,
                Sub()
                    For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If frm.Modal AndAlso Not lstDone.Contains(frm) Then
                            lstDone.Add(frm)
                            Dim objText As Reflection.FieldInfo = frm.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                            lstSeen.Add(If(objText Is Nothing, frm.GetType().Name, CStr(objText.GetValue(frm))))
                            Try
                                If objAnswer Is Nothing OrElse objText IsNot Nothing Then frm.DialogResult = intAnswer Else objAnswer(frm)
                            Catch ex As Exception
                                objError = ex
                                frm.DialogResult = DialogResult.Abort
                            End Try
                        End If
                    Next
                End Sub
            objTimer.Start()
            objAction()
        End Using
        If objError IsNot Nothing Then Throw New Exception("Answering " & String.Join(", ", lstSeen), objError)
        Return lstSeen
    End Function

    ''' <summary>
    ''' Runs the action inside a message loop, as the windows run under Main's Application.Run: a
    ''' dialog shown there gets the owner that it gets for a user.
    ''' </summary>
    Friend Sub InMessageLoop(ByVal objAction As Action)
        Dim objContext As New ApplicationContext()
        Dim objError As Exception = Nothing
        Using objTimer As New Timer() With {.Interval = 10}
            AddHandler objTimer.Tick, Sub()
                                          objTimer.Stop()
                                          Try
                                              objAction()
                                          Catch ex As Exception
                                              objError = ex
                                          End Try
                                          objContext.ExitThread()
                                      End Sub
            objTimer.Start()
            Application.Run(objContext)
        End Using
        If objError IsNot Nothing Then Throw New Exception("In the message loop", objError)
    End Sub

    ''' <summary>
    ''' A main window behind the trial check, as Main starts it after loading pconv.cfg, with tips at
    ''' start turned off.
    ''' </summary>
    Friend Function NewMainForm(ByVal strFile As String) As MainForm
        SetOption("ShowTips", 0)
        StartUp.isInWinMode = True
        StartUp.isExpired = False
        StartUp.prf = New PrfFile()
        StartUp.ptrFunction = New PRFunction()
        FileConverter.LoadConverter(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pconv.cfg"), FileConverter.Converters)
        Dim frmMain As New MainForm(strFile)
        frmMain.Show()
        Pump()
        Return frmMain
    End Function

    ''' <summary>
    ''' Answers Mono's file dialog: types the file name and presses its Save or Open button.
    ''' </summary>
    Friend Function FileDialogAnswer(ByVal strFile As String) As Action(Of Form)
        Return Sub(frm)
                   frm.Controls.OfType(Of ComboBox)().ElementAt(1).Text = strFile
                   frm.Controls.OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub
    End Function

    Friend Function Editor(ByVal frmMain As MainForm) As EditForm
        Return frmMain.MdiChildren.OfType(Of EditForm)().SingleOrDefault()
    End Function

    ''' <summary>
    ''' A report definition in a new folder beside the test template.
    ''' </summary>
    Friend Function NewDefinition(ByVal strScript As String, Optional ByVal strHead As String = Nothing) As String
        Dim strFile As String = Path.Combine(NewFolder(), "test.ptr")
        File.WriteAllText(strFile, If(strHead, Head) & "[SQL]" & vbCrLf & strScript)
        Return strFile
    End Function
End Module
