''' <summary>
''' The main window: it opens, saves and closes the one report definition and switches its menus.
''' </summary>
<Collection("Program state")>
Public Class MainFormTests
    ''' <summary>
    ''' Each step relies on the previous ones: the same window, definition file and StartUp.prf are
    ''' used throughout. The copy saved by Save As is what Open reads later, and txtText is compared
    ''' after the reopen.
    ''' </summary>
    <Fact>
    Public Sub OpensSavesAndClosesADefinitionSwitchingMenuAndToolbar()
        Dim strScript As String = "@r = EXECSQL() SELECT 1" & vbCrLf
        ' Head adds one parameter, &p with default x. This lets the save check below confirm that
        ' parameters and the data source survive a round trip.
        Dim strFile As String = NewDefinition(strScript, Head & "[Parameter]" & vbCrLf & "Name1=&p" & vbCrLf & "Title1=P" & vbCrLf & "Default1=x" & vbCrLf)
        Using frmMain As MainForm = NewMainForm(strFile)
            Dim frmEdit As EditForm = Editor(frmMain)
            Assert.Equal("template.pptx", StartUp.prf.TemplateFileName)
            ' All CRLF pairs become LF, then every LF becomes CRLF. This lets the editor's text
            ' match the script whatever line ending the text box keeps.
            Assert.Equal(strScript, frmEdit.txtEdit.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
            ' Only visible top-level menus are compared, and the & access-key markers are removed
            ' from their captions.
            Assert.Equal({"File", "Edit", "Tools", "Report", "Help"}, frmMain.MenuStrip.Items.Cast(Of ToolStripItem)().Where(Function(m) m.Visible).Select(Function(m) m.Text.Replace("&", "")))
            ' With a definition open the toolbar has 17 items. After Close it drops to 6.
            Assert.Equal(17, frmMain.ToolStrip.Items.Count)
            Assert.True(frmMain.mnuFileTemplate.Enabled And frmMain.mnuFileLog.Enabled)
            Assert.False(frmMain.mnuFileSave.Enabled)

            frmEdit.txtEdit.AppendText("@s = EXECSQL() SELECT 2" & vbCrLf)
            Assert.True(frmMain.mnuFileSave.Enabled)
            frmMain.mnuFileSave.PerformClick()
            Assert.False(frmMain.mnuFileSave.Enabled)
            ' The saved file is read back with a fresh PrfFile so the check does not depend on
            ' StartUp.prf. And, unlike AndAlso, runs all three reads in order on the one stream.
            Dim objPrf As New PrfFile()
            Dim txtText As New RichTextBox()
            Using sr As New StreamReader(strFile)
                Assert.True(objPrf.ReadFlag(sr) And objPrf.ReadHead(sr) And objPrf.ReadText(sr, txtText))
            End Using
            ' The line after [SQL] is written with Environment.NewLine, while the script keeps its
            ' own CRLF endings.
            Assert.EndsWith("[SQL]" & Environment.NewLine & "@r = EXECSQL() SELECT 1" & vbCrLf & "@s = EXECSQL() SELECT 2" & vbCrLf, File.ReadAllText(strFile))
            Assert.Equal({"ptreport", "ptuser", "ptpass", "&p", "x", "report.log"}, {objPrf.DataSources(0).Name, objPrf.DataSources(0).User,
                         objPrf.DataSources(0).Password, objPrf.Parameters(0).Name, objPrf.Parameters(0).DefaultValue, objPrf.LogFileName})

            Dim swOut As New StringWriter()
            Dim objOldOut As TextWriter = Console.Out
            Console.SetOut(swOut)
            ' Showing the template writes it to standard output, where Block finds the Sales table
            ' and its header row.
            frmMain.mnuFileTemplate.PerformClick()
            Console.SetOut(objOldOut)
            Assert.Equal("Region" & vbTab & "Product" & vbTab & "Amount", Block(swOut.ToString(), "Sales")(0))
            Dim strOpened As String = Path.Combine(Path.GetDirectoryName(strFile), "opened.txt")
            ' A shell script stands in as the log editor. It writes its first argument, the log
            ' path, to opened.txt.
            File.WriteAllText(Path.Combine(Path.GetDirectoryName(strFile), "editor"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & strOpened & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(Path.GetDirectoryName(strFile), "editor")).WaitForExit()
            ' The option is set only around the click and then cleared so later window tests do
            ' not start the script.
            SetOption("LogEditor", Path.Combine(Path.GetDirectoryName(strFile), "editor"))
            frmMain.mnuFileLog.PerformClick()
            SetOption("LogEditor", "")
            ' The editor runs as its own process, so the test polls for up to 50 × 100 ms = 5 s
            ' for its output.
            For i As Integer = 1 To 50
                If File.Exists(strOpened) Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal(Path.Combine(Path.GetDirectoryName(strFile), "report.log"), File.ReadAllText(strOpened).Trim())

            Dim strCopy As String = Path.Combine(Path.GetDirectoryName(strFile), "copy.ptr")
            ' FileDialogAnswer types strCopy into the dialog and presses Save.
            Dialogs(Sub() frmMain.mnuFileSaveAs.PerformClick(), objAnswer:=FileDialogAnswer(strCopy))
            Assert.Equal({strCopy, strCopy}, {StartUp.prf.PrfFileName, frmEdit.Text})
            Assert.Equal(File.ReadAllText(strFile), File.ReadAllText(strCopy))

            frmMain.mnuFileClose.PerformClick()
            ' Pump lets the queued close messages run before the editor is looked up.
            Pump()
            Assert.Null(Editor(frmMain))
            Assert.Equal(6, frmMain.ToolStrip.Items.Count)
            Assert.False(frmMain.mnuFileSave.Enabled Or frmMain.mnuFileTemplate.Enabled)
            Dialogs(Sub() frmMain.mnuFileOpen.PerformClick(), objAnswer:=FileDialogAnswer(strCopy))
            ' The reopened copy shows the same text that ReadText loaded from the original file.
            Assert.Equal(txtText.Text, Editor(frmMain).txtEdit.Text)
            frmMain.mnuFileNew.PerformClick()
            Pump()
            Assert.Equal("Noname", Editor(frmMain).Text)
            Assert.Equal("", StartUp.prf.TemplateFileName)
            ' Dialogs closes each window with Cancel and returns their type names in the order
            ' they opened.
            Assert.Equal({"OptionsForm", "TipForm", "AboutForm"}, Dialogs(Sub()
                                                                             frmMain.mnuToolsOptions.PerformClick()
                                                                             frmMain.mnuHelpTips.PerformClick()
                                                                             frmMain.mnuHelpAbout.PerformClick()
                                                                         End Sub, DialogResult.Cancel))
            frmMain.mnuFileExit.PerformClick()
            Assert.False(frmMain.Visible)
        End Using
    End Sub
End Class
