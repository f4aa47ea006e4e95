''' <summary>
''' The editor and the dialogs, started from the main window or the editor as the program starts
''' them, behind the trial check.
''' </summary>
<Collection("Program state")>
Public Class DialogTests
    Private Const Script As String = "@a = EXECSQL() SELECT 1" & vbCrLf & "  @b = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT region FROM sales" & vbCrLf & "SELECT abc ABC abcd" & vbCrLf

    ''' <summary>
    ''' The edit menus are refreshed first so each item's Enabled state matches the current
    ''' selection and clipboard before the click. Pump then runs so that whatever the click set off
    ''' is handled before the caller checks the result.
    ''' </summary>
    Private Shared Sub Click(ByVal frmEdit As EditForm, ByVal mnuItem As ToolStripMenuItem)
        frmEdit.EnableEditMenus()
        mnuItem.PerformClick()
        Pump()
    End Sub

    ''' <summary>
    ''' Types the keys into the editor inside a message loop, where menu shortcuts are processed.
    ''' </summary>
    Private Shared Sub Press(ByVal frmEdit As EditForm, ByVal strKeys As String)
        frmEdit.EnableEditMenus()
        InMessageLoop(Sub()
                          ' Focus goes to the text box first so the keystrokes reach the editor
                          ' rather than some other control. In SendKeys syntax "^y" is Ctrl+Y and
                          ' "^a" is Ctrl+A.
                          frmEdit.txtEdit.Focus()
                          SendKeys.Send(strKeys)
                      End Sub)
        Pump()
    End Sub

    <Fact>
    Public Sub EditMenuWorksOnTheTextAndMarksItChanged()
        ' A one-line definition makes the offsets easy to trace: selecting (0, 2) picks "@a", and
        ' cutting it leaves " = EXECSQL() SELECT 1".
        Using frmMain As MainForm = NewMainForm(NewDefinition("@a = EXECSQL() SELECT 1"))
            Dim frmEdit As EditForm = Editor(frmMain)
            Dim txtEdit As RichTextBox = frmEdit.txtEdit
            txtEdit.Select(0, 2)
            Click(frmEdit, frmEdit.mnuEditCopy)
            Assert.Equal("@a", Clipboard.GetText())
            ' Copy does not change the text, so Save must still be disabled. The cut that follows
            ' is the first change that enables it and sets PrfTextChanged.
            Assert.False(frmMain.mnuFileSave.Enabled)
            Click(frmEdit, frmEdit.mnuEditCut)
            Assert.Equal(" = EXECSQL() SELECT 1", txtEdit.Text)
            Assert.True(frmMain.mnuFileSave.Enabled And StartUp.prf.PrfTextChanged)
            Click(frmEdit, frmEdit.mnuEditUndo)
            Assert.Equal("@a = EXECSQL() SELECT 1", txtEdit.Text)
            Click(frmEdit, frmEdit.mnuEditRedo)
            Assert.Equal(" = EXECSQL() SELECT 1", txtEdit.Text)
            ' Undo first, so that the Ctrl+Y shortcut gets its own redo to do and can be checked
            ' against the same result the Redo menu gave.
            Click(frmEdit, frmEdit.mnuEditUndo)
            Press(frmEdit, "^y")
            Assert.Equal(" = EXECSQL() SELECT 1", txtEdit.Text)
            ' After this undo the full text is back. The caret is then put at the end, and Paste
            ' inserts "@a", which is still on the clipboard from the copy and the cut.
            Click(frmEdit, frmEdit.mnuEditUndo)
            txtEdit.Select(txtEdit.TextLength, 0)
            Click(frmEdit, frmEdit.mnuEditPaste)
            Assert.EndsWith("SELECT 1@a", txtEdit.Text)
            ' The line feed is appended and the selection collapsed at the end so that Select All
            ' has something to change. Both the menu and Ctrl+A must then select the whole text.
            txtEdit.AppendText(vbLf)
            txtEdit.Select(txtEdit.TextLength, 0)
            Click(frmEdit, frmEdit.mnuEditSelectAll)
            Assert.Equal(txtEdit.Text, txtEdit.SelectedText)
            txtEdit.Select(txtEdit.TextLength, 0)
            Press(frmEdit, "^a")
            Assert.Equal(txtEdit.Text, txtEdit.SelectedText)
            Click(frmEdit, frmEdit.mnuEditDelete)
            Assert.Equal("", txtEdit.Text)
            ' StartUp.prf is shared by every test in this collection, so the changed flag set by
            ' the edits is cleared before Close runs.
            StartUp.prf.PrfTextChanged = False
            frmMain.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceAndFindSearchDownUpWithCaseWordsAndWrap()
        ' Script's third line "SELECT abc ABC abcd" exercises case, whole-word and wrap. Its
        ' trailing CrLf leaves an empty fourth line.
        Using frmMain As MainForm = NewMainForm(NewDefinition(Script))
            Dim frmEdit As EditForm = Editor(frmMain)
            Dim txtEdit As RichTextBox = frmEdit.txtEdit
            Click(frmEdit, frmEdit.mnuEditReplace)
            ' The Replace menu opens the find dialog as a window owned by the editor. Single()
            ' also checks that only one such dialog is open.
            Dim frmFind As FindForm = frmEdit.OwnedForms.OfType(Of FindForm)().Single()
            Assert.True(frmFind.Visible And frmFind.cmdReplace.Visible)
            frmFind.txtFindWhat.Text = "select"
            frmFind.txtReplaceWith.Text = "Select"
            ' Find runs first so a match is selected for Replace to act on. Searching "select"
            ' without match case, the first hit is "SELECT" on line one, which becomes "Select".
            frmFind.cmdFind.PerformClick()
            frmFind.cmdReplace.PerformClick()
            Assert.StartsWith("@a = EXECSQL() Select 1", txtEdit.Text)
            frmFind.txtFindWhat.Text = "abc"
            frmFind.txtReplaceWith.Text = "x"
            frmFind.chkMatchCase.Checked = True
            ' With match case on, only lowercase "abc" is replaced, including inside "abcd"
            ' because whole word is off. "SELECT abc ABC abcd" becomes "SELECT x ABC xd", and
            ' "ABC" is left as it was.
            frmFind.cmdReplaceAll.PerformClick()
            Assert.EndsWith("SELECT x ABC xd", txtEdit.Text.TrimEnd())

            ' Line numbers are zero-based, so index 2 is the third line. After the replace, "x" is
            ' at offset 7, "ABC" at 9 and "xd" at 13.
            Dim intLine3 As Integer = txtEdit.GetFirstCharIndexFromLine(2)
            ' Selecting "ABC" (offset 9, length 3) before choosing Find checks that the Find menu
            ' copies the current selection into the find box.
            txtEdit.Select(intLine3 + 9, 3)
            Click(frmEdit, frmEdit.mnuEditFind)
            Assert.Equal("ABC", frmFind.txtFindWhat.Text)
            ' The caret is moved to the start of line three so the next downward search begins
            ' there.
            txtEdit.Select(intLine3, 0)
            frmFind.txtFindWhat.Text = "x"
            frmFind.chkWholeWord.Checked = True
            frmFind.cmdFind.PerformClick()
            ' A whole-word, case-sensitive search for "x" from the start of the line lands on the
            ' lone "x" at offset 7, not inside "xd".
            Assert.Equal(intLine3 + 7, txtEdit.SelectionStart)
            frmFind.chkMatchCase.Checked = False
            frmFind.chkWrap.Checked = True
            frmFind.txtFindWhat.Text = "abc"
            frmFind.cmdFind.PerformClick()
            ' Match case is now off, so the downward search for "abc", starting after the "x" at
            ' 7, matches "ABC" at offset 9.
            Assert.Equal(intLine3 + 9, txtEdit.SelectionStart)
            ' Direction index 1 searches upward. From offset 9 the nearest "select" above is
            ' "SELECT" at the start of the line.
            frmFind.cboDirection.SelectedIndex = 1
            frmFind.txtFindWhat.Text = "select"
            frmFind.cmdFind.PerformClick()
            Assert.Equal(intLine3, txtEdit.SelectionStart)
            frmFind.chkWrap.Checked = False
            frmFind.txtFindWhat.Text = "nowhere"
            ' With wrap off and no match anywhere, a single message box with this text is
            ' expected.
            Assert.Equal({"Search text is not found."}, Dialogs(Sub() frmFind.cmdFind.PerformClick()))
            StartUp.prf.PrfTextChanged = False
            frmMain.Close()
        End Using
    End Sub

    <Fact>
    Public Sub GoToListsLabelsAndJumpsToALabelOrALine()
        Using frmMain As MainForm = NewMainForm(NewDefinition(Script))
            Dim frmEdit As EditForm = Editor(frmMain)
            Dim strLabels() As String = Nothing
            Dim lstSeen As New List(Of String)
            ' The dialogs are answered from nested callbacks, each run while its modal form is
            ' open. Message boxes raised inside an answer are collected in lstSeen so the order
            ' can be checked afterwards.
            InMessageLoop(Sub()
                              Assert.Equal({"GoToForm"}, Dialogs(Sub() frmEdit.mnuEditGoto.PerformClick(), objAnswer:=Sub(frm)
                                                                                                                     Dim frmGoTo As GoToForm = CType(frm, GoToForm)
                                                                                                                     ' The list items and the line-count label are
                                                                                                                     ' gathered into one array so a single assertion can
                                                                                                                     ' check them both.
                                                                                                                     strLabels = frmGoTo.lstFunction.Items.Cast(Of Object)().Select(Function(o) CStr(o)).Concat({frmGoTo.lblLineCnt.Text}).ToArray()
                                                                                                                     ' "@c" is not a label in Script, so OK shows a
                                                                                                                     ' message and leaves the dialog open. The second try
                                                                                                                     ' with "@b" then jumps and closes it.
                                                                                                                     frmGoTo.txtFunction.Text = "@c"
                                                                                                                     lstSeen.AddRange(Dialogs(Sub() frmGoTo.cmdOK.PerformClick()))
                                                                                                                     frmGoTo.txtFunction.Text = "@b"
                                                                                                                     frmGoTo.cmdOK.PerformClick()
                                                                                                                 End Sub))
                              ' The labels are framed by "(Top)" and "(Bottom)". The range reaches
                              ' 4 because the trailing CrLf adds an empty fourth line.
                              Assert.Equal({"(Top)", "@a", "@b", "(Bottom)", "( 1 - 4 )"}, strLabels)
                              ' "@b" sits on the second line (index 1). The jump puts the caret at
                              ' the start of that line, before its leading spaces.
                              Assert.Equal(frmEdit.txtEdit.GetFirstCharIndexFromLine(1), frmEdit.txtEdit.SelectionStart)
                              Dialogs(Sub() frmEdit.mnuEditGoto.PerformClick(), objAnswer:=Sub(frm)
                                                                                             Dim frmGoTo As GoToForm = CType(frm, GoToForm)
                                                                                             frmGoTo.tabGoTo.SelectedIndex = 1
                                                                                             frmGoTo.txtLine.Text = "9"
                                                                                             lstSeen.AddRange(Dialogs(Sub() frmGoTo.cmdOK.PerformClick()))
                                                                                             frmGoTo.txtLine.Text = "3"
                                                                                             frmGoTo.cmdOK.PerformClick()
                                                                                         End Sub)
                          End Sub)
            Assert.Equal({"Please input a valid function label.", "Line number out of range."}, lstSeen)
            Assert.Equal(frmEdit.txtEdit.GetFirstCharIndexFromLine(2), frmEdit.txtEdit.SelectionStart)
            frmMain.Close()
        End Using
    End Sub

    <Fact>
    Public Sub ConfigurationEditsFilesDataSourcesAndParametersIntoPrf()
        ' The test starts from an empty definition, and File New runs first so the configuration
        ' dialog works on a fresh profile.
        Using frmMain As MainForm = NewMainForm("")
            frmMain.mnuFileNew.PerformClick()
            Pump()
            Dim frmConfig As New ConfigurationForm()
            frmConfig.Show()
            Pump()
            ' Leaving the template box with the folder-like text "templates/" must raise no
            ' message and leave the report and log names empty.
            frmConfig.txtTemplateFile.Focus()
            frmConfig.txtTemplateFile.Text = "templates/"
            Assert.Empty(Dialogs(Sub()
                                     frmConfig.txtLogFile.Focus()
                                     Pump()
                                 End Sub))
            Assert.Equal({"", ""}, {frmConfig.txtReportFile.Text, frmConfig.txtLogFile.Text})
            frmConfig.txtTemplateFile.Focus()
            ' Leaving the box with "deck.pptx" fills in both names from the template's base name:
            ' "report\deck.pptx", and "log\deck.log" with the extension changed.
            frmConfig.txtTemplateFile.Text = "deck.pptx"
            frmConfig.txtLogFile.Focus()
            Pump()
            Assert.Equal({"report\deck.pptx", "log\deck.log"}, {frmConfig.txtReportFile.Text, frmConfig.txtLogFile.Text})
            ' The combo box holds one entry before the converter list, hence the +1. Choosing PDF
            ' changes the report extension to ".pdf".
            frmConfig.cboFileType.SelectedIndex = 1 + FileConverter.IndexInConverters(FileConverter.Converters, "PDF")
            Assert.Equal("report\deck.pdf", frmConfig.txtReportFile.Text)

            ' This answer is kept in a variable because it is used twice. It first adds the
            ' source, and later it restores the password that was changed to "wrong".
            Dim objSource As Action(Of Form) = Sub(frm)
                                                   Dim frmDS As DataSourceForm = CType(frm, DataSourceForm)
                                                   frmDS.txtDSName.Text = "ptreport"
                                                   frmDS.txtDSUser.Text = "ptuser"
                                                   frmDS.txtDSPassword.Text = "ptpass"
                                                   frmDS.cmdOK.PerformClick()
                                               End Sub
            frmConfig.tabConfiguration.SelectedTab = frmConfig.tabDataSource
            Dialogs(Sub() frmConfig.cmdAddDS.PerformClick(), objAnswer:=objSource)
            ' The second source uses a connection string with provider index 2 and leaves user and
            ' password empty. It is read back as "other|||…|2".
            Dialogs(Sub() frmConfig.cmdAddDS.PerformClick(), objAnswer:=Sub(frm)
                                                                           Dim frmDS As DataSourceForm = CType(frm, DataSourceForm)
                                                                           frmDS.txtDSName.Text = "other"
                                                                           frmDS.optConString.Checked = True
                                                                           frmDS.txtDSConString.Text = "Data Source=db;User ID=u;Password=p"
                                                                           frmDS.cboDataProvider.SelectedIndex = 2
                                                                           frmDS.cmdOK.PerformClick()
                                                                       End Sub)
            frmConfig.lstDataSource.SelectedIndex = 0
            ' With the first source selected, the test must report a successful connection. After
            ' its password is set to "wrong", the same test must report "Error!".
            Assert.StartsWith("Connect to database successfully.", Dialogs(Sub() frmConfig.cmdTestDS.PerformClick()).Single())
            Dialogs(Sub() frmConfig.cmdModifyDS.PerformClick(), objAnswer:=Sub(frm)
                                                                              CType(frm, DataSourceForm).txtDSPassword.Text = "wrong"
                                                                              CType(frm, DataSourceForm).cmdOK.PerformClick()
                                                                          End Sub)
            Assert.StartsWith("Error!", Dialogs(Sub() frmConfig.cmdTestDS.PerformClick()).Single())
            Dialogs(Sub() frmConfig.cmdModifyDS.PerformClick(), objAnswer:=objSource)
            ' The final user is "clerk", so the expected record is "ptreport|clerk|ptpass||0".
            Dialogs(Sub() frmConfig.cmdModifyDS.PerformClick(), objAnswer:=Sub(frm)
                                                                              CType(frm, DataSourceForm).txtDSUser.Text = "clerk"
                                                                              CType(frm, DataSourceForm).cmdOK.PerformClick()
                                                                          End Sub)
            ' A third source, "gone", is added and then deleted, answering Yes to the
            ' confirmation. The final assertion expects only the first two sources, so the delete
            ' must remove the one just added.
            Dialogs(Sub() frmConfig.cmdAddDS.PerformClick(), objAnswer:=Sub(frm)
                                                                           CType(frm, DataSourceForm).txtDSName.Text = "gone"
                                                                           CType(frm, DataSourceForm).cmdOK.PerformClick()
                                                                       End Sub)
            Dialogs(Sub() frmConfig.cmdDeleteDS.PerformClick(), DialogResult.Yes)

            frmConfig.tabConfiguration.SelectedTab = frmConfig.tabParameter
            ' Parameters follow the same pattern. Both are added with default "East", the delete
            ' is answered Yes, and only "&region" must remain, which then gets the title "Region".
            For Each strName As String In {"&region", "&gone"}
                Dialogs(Sub() frmConfig.cmdAddPara.PerformClick(), objAnswer:=Sub(frm)
                                                                                 CType(frm, ParameterForm).txtParaName.Text = strName
                                                                                 CType(frm, ParameterForm).txtParaDefault.Text = "East"
                                                                                 CType(frm, ParameterForm).cmdOK.PerformClick()
                                                                             End Sub)
            Next
            Dialogs(Sub() frmConfig.cmdDeletePara.PerformClick(), DialogResult.Yes)
            frmConfig.lstParameter.SelectedIndex = 0
            Dialogs(Sub() frmConfig.cmdModifyPara.PerformClick(), objAnswer:=Sub(frm)
                                                                                CType(frm, ParameterForm).txtParaTitle.Text = "Region"
                                                                                CType(frm, ParameterForm).cmdOK.PerformClick()
                                                                            End Sub)
            frmConfig.chkEncryptPwd.Checked = True

            frmConfig.tabConfiguration.SelectedTab = frmConfig.tabFile
            ' A log file that equals the template name is rejected with a message and the dialog
            ' stays open. The corrected name then lets OK copy everything into StartUp.prf.
            frmConfig.txtLogFile.Text = "deck.pptx"
            Assert.Equal({"Error!" & vbCrLf & "Error Info: The log file must be different from the report template file."}, Dialogs(Sub() frmConfig.cmdOK.PerformClick()))
            frmConfig.txtLogFile.Text = "log\deck.log"
            frmConfig.cmdOK.PerformClick()
            With StartUp.prf
                Assert.Equal({"deck.pptx", "report\deck.pdf", "PDF", "log\deck.log"}, {.TemplateFileName, .ReportFileName, .ReportFileType, .LogFileName})
                Assert.Equal({"ptreport|clerk|ptpass||0", "other|||Data Source=db;User ID=u;Password=p|2"}, .DataSources.Select(Function(d) d.Name & "|" & d.User & "|" & d.Password & "|" & d.ConString & "|" & d.Provider))
                Assert.Equal({"&region|Region|East"}, .Parameters.Select(Function(p) p.Name & "|" & p.Title & "|" & p.DefaultValue))
                ' The encryption flag and the configuration edits must both be recorded in the
                ' profile head.
                Assert.True(.EncryptedPassword And .PrfHeadChanged)
            End With
            Dim strFile As String = Path.Combine(NewFolder(), "config.ptr")
            ' Save As is answered with a path in a new folder. The written file must hold the
            ' modified user as "User1=clerk" with the platform's line ending.
            Dialogs(Sub() frmMain.mnuFileSaveAs.PerformClick(), objAnswer:=FileDialogAnswer(strFile))
            Assert.Contains("User1=clerk" & Environment.NewLine, File.ReadAllText(strFile))
            frmMain.Close()
        End Using
    End Sub

    <Fact>
    Public Sub RunAsksParameterValuesRunsTheEditorsScriptAndEndStopsIt()
        ' The first statement's SQL uses the &region parameter, whose default comes from the
        ' [Parameter] section. The second statement's CONNECT=nope is expected to fail and to
        ' count as one error.
        Using frmMain As MainForm = NewMainForm(NewDefinition("@r = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT product FROM sales WHERE region = '&region'" & vbCrLf &
            "@e = EXECSQL(CONNECT=nope) SELECT 1" & vbCrLf, Head & "[Parameter]" & vbCrLf & "Name1=&region" & vbCrLf & "Default1=East" & vbCrLf))
            Dim frmEdit As EditForm = Editor(frmMain)
            Dim lstSeen As New List(Of String)
            Dim strRun() As String = Nothing
            Dim blnEnded As Boolean = False
            ' Closing the run window with the trial expired ends the program, so each answer
            ' restores the state behind the check before it clicks Close.
            Dim objClose As Action(Of RunForm) = Sub(frmRun)
                                                     ' The last entry reads "True" only when Close is
                                                     ' enabled and Start is disabled, which is the state
                                                     ' after a finished run.
                                                     strRun = {frmRun.lblStatus.Text, frmRun.lblSQLsCount.Text, frmRun.lblErrorsCount.Text, frmRun.txtLog.Text, CStr(frmRun.cmdClose.Enabled And Not frmRun.cmdStart.Enabled)}
                                                     StartUp.isExpired = False
                                                     frmRun.cmdClose.PerformClick()
                                                 End Sub
            ' Console output is captured so the report content written there can be checked. The
            ' Finally block puts the original writer back even when an assertion fails.
            Dim swOut As New StringWriter()
            Dim objOldOut As TextWriter = Console.Out
            Console.SetOut(swOut)
            Try
                ' Run opens the run window. Start then asks for the parameter, and the answer
                ' replaces the default "East" with "West" in the first text box.
                InMessageLoop(Sub() lstSeen.AddRange(Dialogs(Sub() frmEdit.mnuReportRun.PerformClick(), objAnswer:=Sub(frm)
                                                                                                                      Dim frmRun As RunForm = CType(frm, RunForm)
                                                                                                                      frmRun.chkDispReport.Checked = True
                                                                                                                      lstSeen.AddRange(Dialogs(Sub() frmRun.cmdStart.PerformClick(), objAnswer:=Sub(frmPar)
                                                                                                                                                                                                    CType(frmPar, InputParametersForm).pnlText.Controls(0).Text = "West"
                                                                                                                                                                                                    CType(frmPar, InputParametersForm).cmdOK.PerformClick()
                                                                                                                                                                                                End Sub))
                                                                                                                      objClose(frmRun)
                                                                                                                  End Sub)))
                ' "InputParametersForm" comes first because the inner Dialogs call finishes, and
                ' its result is added, before the outer call returns with "RunForm".
                Assert.Equal({"InputParametersForm", "RunForm"}, lstSeen)
                ' Two SQL statements ran and one failed, the EXECSQL with the unknown connection.
                ' The log (index 3) is checked separately below.
                Assert.Equal({"Done", "2", "1", "True"}, {strRun(0), strRun(1), strRun(2), strRun(4)})
                Assert.Contains("WHERE region = 'West'", strRun(3))
                Assert.Contains("[e]    Failure.", strRun(3))
                ' The "Sales" block of the captured console output must contain a row starting
                ' with "Plums" followed by two tabs.
                Assert.Contains("Plums" & vbTab & vbTab, Block(swOut.ToString(), "Sales"))

                ' A 3000-row query keeps the run going long enough for End to be clicked while it
                ' is still working.
                frmEdit.txtEdit.Text = "@r = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT g FROM generate_series(1, 3000) g" & vbCrLf
                InMessageLoop(Sub() Dialogs(Sub() frmEdit.mnuReportRun.PerformClick(), objAnswer:=Sub(frm)
                                                                                                     Dim frmRun As RunForm = CType(frm, RunForm)
                                                                                                     ' The Tick handler runs every 20 ms on the UI
                                                                                                     ' thread. blnEnded makes sure End is clicked only
                                                                                                     ' once, and only while it is enabled.
                                                                                                     Using objEnd As New Timer() With {.Interval = 20}
                                                                                                         AddHandler objEnd.Tick, Sub()
                                                                                                                                     If frmRun.cmdEnd.Enabled And Not blnEnded Then
                                                                                                                                         blnEnded = True
                                                                                                                                         frmRun.cmdEnd.PerformClick()
                                                                                                                                     End If
                                                                                                                                 End Sub
                                                                                                         objEnd.Start()
                                                                                                         ' Any message box raised during this run is answered
                                                                                                         ' Yes.
                                                                                                         Dialogs(Sub() frmRun.cmdStart.PerformClick(), DialogResult.Yes)
                                                                                                     End Using
                                                                                                     objClose(frmRun)
                                                                                                 End Sub))
            Finally
                Console.SetOut(objOldOut)
            End Try
            Assert.True(blnEnded)
            ' The stopped run must log the interruption. Both changed flags are then cleared,
            ' because the run and the text replacement altered the shared profile.
            Assert.Contains("Interrupted by user.", strRun(3))
            StartUp.prf.PrfHeadChanged = False
            StartUp.prf.PrfTextChanged = False
            frmMain.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OptionsSetTheEditorFontAndAreReadBack()
        Using frmMain As MainForm = NewMainForm(NewDefinition(Script))
            ' Any installed family name will do. The last one is used so the chosen value is a
            ' name the system knows.
            Dim strFont As String = Drawing.FontFamily.Families.Last().Name
            Dim frmOptions As New OptionsForm()
            frmOptions.Show()
            Pump()
            frmOptions.cboFontName.Text = strFont
            frmOptions.cboFontSize.Text = "14"
            frmOptions.txtDefDirectory.Text = "/tmp/reports"
            frmOptions.txtLogEditor.Text = "/usr/bin/editor"
            frmOptions.cmdOK.PerformClick()
            ' The open editor must take the new font name and size as soon as OK is pressed. The
            ' size is rounded with CInt before it is compared.
            Assert.Equal(strFont, Editor(frmMain).txtEdit.Font.Name)
            Assert.Equal(14, CInt(Editor(frmMain).txtEdit.Font.SizeInPoints))
            frmMain.Close()
        End Using
        ' After the main window has closed, a new options dialog must read back the values saved
        ' by the previous OK.
        Using frmOptions As New OptionsForm()
            frmOptions.Show()
            Pump()
            Assert.Equal({Drawing.FontFamily.Families.Last().Name, "14", "/tmp/reports", "/usr/bin/editor"},
                         {frmOptions.cboFontName.Text, frmOptions.cboFontSize.Text, frmOptions.txtDefDirectory.Text, frmOptions.txtLogEditor.Text})
            ' Without an editor the font is saved too.
            frmOptions.cboFontSize.Text = "16"
            frmOptions.cmdOK.PerformClick()
        End Using
        ' The size saved without an editor (16) must be read back. Cancel then closes the dialog
        ' without saving.
        Using frmOptions As New OptionsForm()
            frmOptions.Show()
            Pump()
            Assert.Equal("16", frmOptions.cboFontSize.Text)
            frmOptions.cmdCancel.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub TipsShowAtStartAndTheirCheckBoxIsSaved()
        ' The expected tips are read one per line from the file beside the test binaries.
        Dim strTips() As String = File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ptips.txt"))
        ' ShowTips is switched on before the main window is created so that startup opens the tip
        ' dialog.
        SetOption("ShowTips", 1)
        Dim frmTip As TipForm = Nothing
        Dim frmMain As MainForm = Nothing
        Assert.Equal({"TipForm"}, Dialogs(Sub()
                                              frmMain = New MainForm("")
                                              frmMain.Show()
                                              Pump()
                                          End Sub, objAnswer:=Sub(frm)
                                                                  frmTip = CType(frm, TipForm)
                                                                  ' The tip shown must be a line of the file, and Next
                                                                  ' must show the following line with wraparound. For
                                                                  ' example, from the last of ten tips (index 9) it
                                                                  ' goes to index 0.
                                                                  Dim intFirst As Integer = Array.IndexOf(strTips, frmTip.lblTipText.Text)
                                                                  Assert.True(intFirst >= 0)
                                                                  frmTip.cmdNextTip.PerformClick()
                                                                  Assert.Equal(strTips((intFirst + 1) Mod strTips.Length), frmTip.lblTipText.Text)
                                                                  frmTip.chkLoadTipsAtStartup.Checked = False
                                                                  frmTip.cmdOK.PerformClick()
                                                              End Sub))
        ' The default passed here is 1, so reading 0 proves that unchecking the box wrote the
        ' setting.
        Assert.Equal(0, RegKey.GetSettingNumeric(RegKey.HKEY_CURRENT_USER, OptionsKey, "ShowTips", 1))
        ' frmMain was created outside a Using block, so it is closed and disposed here.
        frmMain.Close()
        frmMain.Dispose()
    End Sub

    <Fact>
    Public Sub AboutAndReminderShowTheProductAndOpenAddressesThroughTheSystem()
        Dim strFolder As String = NewFolder()
        Dim strOpened As String = Path.Combine(strFolder, "opened.txt")
        File.WriteAllText(Path.Combine(strFolder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & strOpened & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(strFolder, "xdg-open")).WaitForExit()
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", strFolder & ":" & strPath)
        Try
            Using frmAbout As New AboutForm()
                frmAbout.Show()
                Pump()
                Assert.Equal({"PTReportGen", "Version 4.0.0.0", "Copyright (C) VelneFen"}, {frmAbout.lblSysName.Text, frmAbout.lblSysVer.Text, frmAbout.lblCopyright.Text})
                For Each lblLink As Label In {frmAbout.lblEmail, frmAbout.lblHomePage}
                    ' Label has no PerformClick, and OnClick is protected on Control, so
                    ' reflection is used to raise the click on each link label.
                    GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lblLink, {EventArgs.Empty})
                Next
                frmAbout.cmdOK.PerformClick()
            End Using
            ' The reminder is shown with the trial flag set to expired.
            StartUp.isExpired = True
            Using frmReminder As New ReminderForm()
                Dim intResult As DialogResult = DialogResult.None
                ' Buy opens an address, and Cancel must close the dialog with DialogResult.Cancel.
                ' A second showing is closed with OK.
                Dialogs(Sub() intResult = frmReminder.ShowDialog(), objAnswer:=Sub(frm)
                                                                                  Assert.StartsWith("Thank you for using PTReportGen!", CType(frm, ReminderForm).txtReminder.Text)
                                                                                  CType(frm, ReminderForm).cmdBuy.PerformClick()
                                                                                  CType(frm, ReminderForm).cmdCancel.PerformClick()
                                                                              End Sub)
                Assert.Equal(DialogResult.Cancel, intResult)
                Dialogs(Sub() intResult = frmReminder.ShowDialog(), objAnswer:=Sub(frm) CType(frm, ReminderForm).cmdOK.PerformClick())
                Assert.Equal(DialogResult.OK, intResult)
            End Using
            ' The opener runs in separate processes that may finish later. The loop waits up to 50
            ' × 100 ms = 5 s for the three recorded lines.
            For i As Integer = 1 To 50
                If File.Exists(strOpened) AndAlso File.ReadAllLines(strOpened).Length >= 3 Then Exit For
                Threading.Thread.Sleep(100)
            Next
            ' The lines are sorted ordinally because the launches can finish in any order. They
            ' must be the two web pages and the mail link.
            Assert.Equal({"http://www.velnefen.example/index.htm?ptrpt", "http://www.vendor.example/order.htm?ptrpt", "mailto:support@velnefen.example"}, File.ReadAllLines(strOpened).OrderBy(Function(l) l, StringComparer.Ordinal))
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
        End Try
    End Sub
End Class
