' Edits the report settings held in StartUp.prf: data sources, output files and report type, and
' prompt parameters. On load the form copies prf into parallel list boxes and into the text boxes,
' then clears the change flags that filling the controls raised. Data sources use five lists and
' parameters use three, matched by index. Delete removes one index from every parallel list, and
' the Leave handlers of the file boxes derive missing names and extensions. OK runs CheckFileType
' then CheckConfiguration and, only when a flag is set, rewrites prf from the lists and sets
' PrfHeadChanged.
Imports System.Data.Common
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Imports PTReportGen.PTReport
Imports System.IO

Friend Class ConfigurationForm
	
	''' <summary>
	''' cmdOK_Click rewrites prf only when any of the three flags is True; this one and
	''' ParameterChanged are Friend, so other code in the same assembly can also raise them.
	''' </summary>
	Friend DataSourceChanged As Boolean = False 'Indicates whether the data source has been changed
	Friend ParameterChanged As Boolean = False  'Indicates whether the parameter has been changed
	''' <summary>
	''' Set by every file text box change and by the report type combo; frmConfiguration_Load clears
	''' it last because filling the boxes and selecting the combo entry raise it.
	''' </summary>
	Private FileChanged As Boolean = False    'Indicates whether the file has been changed
	
	''' <summary>
	''' Makes the report file name's extension agree with the chosen report type. Example: converter
	''' extensions "pdf" turn "out\rep.ppt" into "out\rep.pdf", while "out\rep.pdf" is left alone;
	''' with (Default) selected, the report takes the template's extension instead.
	''' </summary>
	Private Sub CheckFileType()
		Dim strExtensions() As String
		Dim intI As Short
		Dim strFileName As String
		Dim strExtension As String


        ' Any exception, such as one from a path GetFileInfo rejects, ends the method and leaves
        ' the report box as far as it had been changed.
        Try
            If Trim(txtReportFile.Text) <> "" Then
                txtReportFile.Text = Trim(txtReportFile.Text)
                ' Extension includes the leading dot, e.g. ".ppt", and is empty for a name without
                ' one.
                strExtension = My.Computer.FileSystem.GetFileInfo(txtReportFile.Text).Extension
                If strExtension = "" Then
                    strFileName = txtReportFile.Text
                Else
                    ' Cuts the extension off the full text but keeps the folder; if the text is no
                    ' longer than its extension, e.g. ".ppt", the base name becomes empty.
                    strFileName = txtReportFile.Text.Substring(0, CInt(IIf(txtReportFile.Text.Length > strExtension.Length, txtReportFile.Text.Length - strExtension.Length, 0)))
                End If

                ' Combo index 0 is (Default); index n stands for Converters(n - 1), as filled in
                ' frmConfiguration_Load.
                If cboFileType.SelectedIndex > 0 Then
                    strExtensions = Split(FileConverter.Converters(cboFileType.SelectedIndex - 1).Extension, " ")
                    ' Converter extensions are space separated and stored without a dot; a current
                    ' extension matching any of them is kept as it is.
                    For intI = 0 To UBound(strExtensions)
                        If strExtension = "." & strExtensions(intI) Then Exit Sub
                    Next intI

                    ' Otherwise the first listed extension is used; an empty first entry leaves
                    ' the name with no extension.
                    txtReportFile.Text = strFileName & IIf(strExtensions(0) <> "", "." & strExtensions(0), "")
                Else
                    ' With (Default) the report mirrors the template's extension, so changing the
                    ' template's type changes the report's too.
                    txtReportFile.Text = strFileName & My.Computer.FileSystem.GetFileInfo(Trim(txtTemplateFile.Text)).Extension
                End If
            End If
        Catch ex As Exception
        End Try
	End Sub

    ''' <summary>
    ''' Returns True only when all file rules pass. The checks stop at the first failure, which is
    ''' reported; the first tab is brought forward and the offending box focused, so cmdOK_Click
    ''' keeps the form open for the user to fix it.
    ''' </summary>
    Private Function CheckConfiguration() As Boolean
        Dim strErrMssg As String
        CheckConfiguration = False

        If Trim(txtTemplateFile.Text) = "" Then
            strErrMssg = "Please select a report template file."
            StartUp.ErrBox(strErrMssg)
            If tabConfiguration.SelectedIndex <> 0 Then
                tabConfiguration.SelectedIndex = 0
            End If
            txtTemplateFile.Focus()
        ElseIf Trim(txtTemplateFile.Text) = Trim(txtReportFile.Text) Then
            strErrMssg = "The report file must be different from the report template file."
            StartUp.ErrBox(strErrMssg)
            If tabConfiguration.SelectedIndex <> 0 Then
                tabConfiguration.SelectedIndex = 0
            End If
            txtReportFile.Focus()
        ElseIf Trim(txtTemplateFile.Text) = Trim(txtLogFile.Text) Then
            strErrMssg = "The log file must be different from the report template file."
            StartUp.ErrBox(strErrMssg)
            If tabConfiguration.SelectedIndex <> 0 Then
                tabConfiguration.SelectedIndex = 0
            End If
            txtLogFile.Focus()
        ElseIf (Trim(txtReportFile.Text) <> "") And (Trim(txtLogFile.Text) <> "") AndAlso Trim(txtReportFile.Text) = Trim(txtLogFile.Text) Then
            strErrMssg = "The log file must be different from the report file."
            StartUp.ErrBox(strErrMssg)
            If tabConfiguration.SelectedIndex <> 0 Then
                tabConfiguration.SelectedIndex = 0
            End If
            txtLogFile.Focus()
        Else
            CheckConfiguration = True
        End If
    End Function

    ''' <summary>
    ''' Opens and closes one connection to prove a data source works, reporting success or the
    ''' exception text in a message box; no connection is kept. Without a connection string it
    ''' builds a "UID=...;PWD=...;DSN=..." string from the name and credentials, whatever provider
    ''' was passed.
    ''' </summary>
    Public Sub TestDataSource(ByVal strDSName As String, ByVal strDSUser As String, ByVal strDSPassword As String, ByVal strDSConString As String, Optional ByVal intDSProvider As Short = 0)
        Dim strDSProvider As String = "System.Data.Odbc"
        Dim DbConnection As DbConnection = Nothing

        ' Maps the stored provider number to an invariant name for DbProviderFactories; any value
        ' other than the three named providers falls back to ODBC.
        Select Case intDSProvider
            Case Provider.OleDB : strDSProvider = "System.Data.OleDb"
            Case Provider.SqlClient : strDSProvider = "System.Data.SqlClient"
            Case Provider.OracleClient : strDSProvider = "System.Data.OracleClient"
            Case Else : strDSProvider = "System.Data.Odbc"
        End Select

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

        Try
            ' GetFactory throws if the invariant name is not registered on the machine; that lands
            ' in the Catch and is reported like a failed connect.
            Dim factory As DbProviderFactory = DbProviderFactories.GetFactory(strDSProvider)
            DbConnection = factory.CreateConnection()

            If strDSConString = "" Then
                DbConnection.ConnectionString = "UID=" & strDSUser & ";PWD=" & strDSPassword & ";DSN=" & strDSName
            Else
                DbConnection.ConnectionString = strDSConString
            End If

            DbConnection.Open()
            ' The cursor is reset before either message box, on both success and failure, so the
            ' dialog does not appear under the wait cursor.
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            If strDSConString = "" Then
                ' The success text names the DSN and user but never the password.
                MsgBox("Connect to database successfully." & vbCrLf & "DSN=" & strDSName & ";UID=" & strDSUser)
            Else
                MsgBox("Connect to database successfully." & vbCrLf & "DSN=" & strDSName & ";Using a connection string.")
            End If

        Catch ex As Exception
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            If strDSConString = "" Then
                StartUp.ErrBox("Failed to connect to data source." & vbCrLf & _
                    "DSN=" & strDSName & ";UID=" & strDSUser & vbCrLf & ex.Message)
            Else
                StartUp.ErrBox("Failed to connect to data source." & vbCrLf & _
                     "DSN=" & strDSName & ";Using a connection string." & vbCrLf & ex.Message)
            End If
        Finally
            ' Runs on both success and failure; Close is called only when Open left the connection
            ' in a state other than Closed.
            If DbConnection IsNot Nothing Then
                If DbConnection.State <> ConnectionState.Closed Then
                    DbConnection.Close()
                End If
                DbConnection = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adding stops once the list holds PrfFile.MaxDataSourcesCount entries; modify, delete and
    ''' test need a selected row.
    ''' </summary>
    Private Sub EnableDataSourceButtons()
        'Control the status of command buttons for data source
        cmdAddDS.Enabled = (lstDataSource.Items.Count < PrfFile.MaxDataSourcesCount)
        cmdModifyDS.Enabled = (lstDataSource.SelectedIndex >= 0)
        cmdDeleteDS.Enabled = (lstDataSource.SelectedIndex >= 0)
        cmdTestDS.Enabled = (lstDataSource.SelectedIndex >= 0)
    End Sub

    ''' <summary>
    ''' Adding stops at PrfFile.MaxParametersCount entries; modify and delete need a selected row.
    ''' </summary>
    Private Sub EnableParameterButtons()
        'Control the status of command buttons for parameters
        cmdAddPara.Enabled = (lstParameter.Items.Count < PrfFile.MaxParametersCount)
        cmdModifyPara.Enabled = (lstParameter.SelectedIndex >= 0)
        cmdDeletePara.Enabled = (lstParameter.SelectedIndex >= 0)
    End Sub

    ''' <summary>
    ''' Also called from txtReportFile_Leave, so leaving the report box reapplies the extension and
    ''' raises FileChanged even without a new selection.
    ''' </summary>
    Private Sub cboFileType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboFileType.SelectedIndexChanged
        'Set the file type
        CheckFileType()

        'Indicates the data has been changed
        FileChanged = True

    End Sub

    Private Sub chkEncryptPwd_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkEncryptPwd.CheckedChanged
        'Indicates the data has been changed
        DataSourceChanged = True
    End Sub

    Private Sub cmdAddDS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddDS.Click
        'Add a data source
        Dim frmAddDS As New DataSourceForm(True)
        ' Shown modally with this form as owner; cmdModifyDS_Click opens the same form with False.
        frmAddDS.ShowDialog(Me)
    End Sub

    Private Sub cmdAddPara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddPara.Click
        'Add a parameter
        Dim frmAddPara As New ParameterForm(True)
        frmAddPara.ShowDialog(Me)
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'Close the configuration form
        Me.Close()
    End Sub

    Private Sub cmdDeleteDS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteDS.Click
        'Delete a data source
        Dim intI As Short

        If lstDataSource.SelectedIndex < 0 Then Exit Sub

        If MsgBox("Do you want to delete the data source?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
            intI = lstDataSource.SelectedIndex
            ' The same index is removed from all five parallel lists so user, password, connection
            ' string and provider stay aligned with the names; skipping one would shift every
            ' later row.
            lstDSUser.Items.RemoveAt(intI)
            lstDSPassword.Items.RemoveAt(intI)
            lstDSConString.Items.RemoveAt(intI)
            lstDSProvider.Items.RemoveAt(intI)
            lstDataSource.Items.RemoveAt(intI)
            If lstDataSource.Items.Count > 0 Then
                ' Keeps the selection at the same position, or moves it to the new last row when
                ' the last was deleted: with 3 rows, deleting index 2 selects index 1. An emptied
                ' list is left with no selection.
                lstDataSource.SelectedIndex = CInt(IIf(lstDataSource.Items.Count > intI, intI, lstDataSource.Items.Count - 1))
            End If
            DataSourceChanged = True
        End If
    End Sub

    Private Sub cmdDeletePara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletePara.Click
        'Delete a parameter
        Dim intI As Short

        If lstParameter.SelectedIndex < 0 Then Exit Sub

        If MsgBox("Do you want to delete the parameter?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, My.Application.Info.ProductName) = MsgBoxResult.Yes Then
            intI = lstParameter.SelectedIndex
            ' Title and default value lists share the parameter list's indexes and must shrink
            ' with it.
            lstParaTitle.Items.RemoveAt(intI)
            lstParaDefault.Items.RemoveAt(intI)
            lstParameter.Items.RemoveAt(intI)
            If lstParameter.Items.Count > 0 Then
                ' Same selection rule as for data sources.
                lstParameter.SelectedIndex = CInt(IIf(lstParameter.Items.Count > intI, intI, lstParameter.Items.Count - 1))
            End If
            ParameterChanged = True
        End If
    End Sub

    Private Sub cmdModifyDS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdModifyDS.Click
        'Modify a data source
        If lstDataSource.SelectedIndex < 0 Then Exit Sub

        ' Opened only with a row selected; the form receives no index from here.
        Dim frmModifyDS As New DataSourceForm(False)
        frmModifyDS.ShowDialog(Me)

    End Sub

    Private Sub cmdModifyPara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdModifyPara.Click
        'Modify a parameter
        If lstParameter.SelectedIndex < 0 Then Exit Sub

        Dim frmModifyPara As New ParameterForm(False)
        frmModifyPara.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Closes with DialogResult.OK even when nothing changed, leaving prf untouched in that case.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim intI As Short


        ' CheckFileType runs first so the report extension is settled before CheckConfiguration
        ' compares names; a failed check exits with nothing written and the form still open.
        If FileChanged Or DataSourceChanged Or ParameterChanged Then
            'Set the file type
            CheckFileType()
            'Check the configuration
            If Not CheckConfiguration() Then Exit Sub

            'Save the data source
            StartUp.prf.EncryptedPassword = chkEncryptPwd.CheckState = CheckState.Checked
            ' ReDim without Preserve rebuilds the four data source arrays at the list's size,
            ' dropping old connections, readers and connected flags; with no rows, 0 To -1 gives
            ' empty arrays.
            ReDim StartUp.prf.DataSources(0 To lstDataSource.Items.Count - 1)
            ReDim StartUp.prf.Connection(0 To lstDataSource.Items.Count - 1)
            ReDim StartUp.prf.DataReader(0 To lstDataSource.Items.Count - 1)
            ReDim StartUp.prf.DSConnected(0 To lstDataSource.Items.Count - 1)
            For intI = 0 To lstDataSource.Items.Count - 1
                StartUp.prf.DataSources(intI).Name = lstDataSource.Items(intI)
                ' An empty connection string means a DSN entry: user and password are kept and the
                ' provider is forced to ODBC, whatever lstDSProvider holds. Otherwise the
                ' connection string and stored provider are kept and the credentials are blanked.
                If lstDSConString.Items(intI) = "" Then
                    StartUp.prf.DataSources(intI).User = lstDSUser.Items(intI)
                    StartUp.prf.DataSources(intI).Password = lstDSPassword.Items(intI)
                    StartUp.prf.DataSources(intI).ConString = ""
                    StartUp.prf.DataSources(intI).Provider = CInt(Provider.ODBCProvider)
                Else
                    StartUp.prf.DataSources(intI).User = ""
                    StartUp.prf.DataSources(intI).Password = ""
                    StartUp.prf.DataSources(intI).ConString = lstDSConString.Items(intI)
                    StartUp.prf.DataSources(intI).Provider = CShort(lstDSProvider.Items(intI))
                End If
            Next intI

            'Save the files
            StartUp.prf.TemplateFileName = Trim(txtTemplateFile.Text)
            StartUp.prf.ReportFileName = Trim(txtReportFile.Text)
            StartUp.prf.LogFileName = Trim(txtLogFile.Text)
            StartUp.prf.ActualTemplateName = ""
            StartUp.prf.ActualReportFileName = ""
            StartUp.prf.ActualLogFileName = ""
            ' (Default) or no selection saves an empty type; otherwise the converter's Name is
            ' saved, which frmConfiguration_Load looks up again to pick the combo entry.
            If cboFileType.SelectedIndex <= 0 Then
                StartUp.prf.ReportFileType = ""
            Else
                StartUp.prf.ReportFileType = FileConverter.Converters(cboFileType.SelectedIndex - 1).Name
            End If

            'Save the parameters
            ReDim StartUp.prf.Parameters(0 To lstParameter.Items.Count - 1)
            ' Rebuilt like the data sources, one entry per row of the three parameter lists.
            For intI = 0 To lstParameter.Items.Count - 1
                StartUp.prf.Parameters(intI).Name = lstParameter.Items(intI)
                StartUp.prf.Parameters(intI).Title = lstParaTitle.Items(intI)
                StartUp.prf.Parameters(intI).DefaultValue = lstParaDefault.Items(intI)
            Next intI

            ' Marks the header part of prf as changed; nothing in this form writes it to disk.
            StartUp.prf.PrfHeadChanged = True
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdTemplateFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTemplateFile.Click
        'Select a template file
        Dim dlgOpenFile As OpenFileDialog = New OpenFileDialog

        Try
            dlgOpenFile.Filter = "PowerPoint Files (*.ppt;*.pptx)|*.ppt;*.pptx|All Type Files (*.*)|*.*"
            ' The dialog starts in the folder of the current prf file, when it has a name.
            If StartUp.prf.PrfFileName <> "" Then
                dlgOpenFile.InitialDirectory = My.Computer.FileSystem.GetParentPath(StartUp.prf.PrfFileName)
            End If
            ' The dialog refuses names of files that do not exist.
            dlgOpenFile.CheckFileExists = True
            dlgOpenFile.FileName = txtTemplateFile.Text.Trim()
            If dlgOpenFile.ShowDialog(Me) = DialogResult.OK Then
                If dlgOpenFile.FileName.Length() > 0 Then
                    If StartUp.prf.PrfFileName <> "" Then
                        ' A template in the same folder as the prf file is stored as a bare file
                        ' name, e.g. "deck.pptx"; a template in any other folder keeps its full
                        ' path.
                        If My.Computer.FileSystem.GetParentPath(StartUp.prf.PrfFileName) = My.Computer.FileSystem.GetParentPath(dlgOpenFile.FileName) Then
                            txtTemplateFile.Text = My.Computer.FileSystem.GetName(dlgOpenFile.FileName)
                            ' Focus goes to the box so its Leave handler runs when the user moves
                            ' on, deriving the report and log names.
                            txtTemplateFile.Focus()
                            Exit Sub
                        End If
                    End If
                    txtTemplateFile.Text = dlgOpenFile.FileName
                    txtTemplateFile.Focus()
                End If
            End If

        Catch ex As Exception
            StartUp.ErrBox(ex.Message())
        End Try
    End Sub

    Private Sub cmdTestDS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTestDS.Click
        'Test data source
        If lstDataSource.SelectedIndex < 0 Then Exit Sub

        ' The five parallel lists are read at the selected index; the stored provider is converted
        ' with CShort.
        TestDataSource(lstDataSource.Items(lstDataSource.SelectedIndex), lstDSUser.Items(lstDataSource.SelectedIndex), _
                        lstDSPassword.Items(lstDataSource.SelectedIndex), lstDSConString.Items(lstDataSource.SelectedIndex), _
                        CShort(lstDSProvider.Items(lstDataSource.SelectedIndex)))

    End Sub

    Private Sub frmConfiguration_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim strExtension() As String
        Dim strFileType As String
        Dim intI As Short
        Dim intJ As Short
        Dim intK As Short

        Try
            'Initialize Data Source Setting
            chkEncryptPwd.Checked = StartUp.prf.EncryptedPassword
            ' The lists are rebuilt from prf.DataSources in one pass, so index i in each list
            ' describes data source i.
            lstDataSource.Items.Clear()
            lstDSUser.Items.Clear()
            lstDSPassword.Items.Clear()
            lstDSConString.Items.Clear()
            lstDSProvider.Items.Clear()
            For intI = 0 To StartUp.prf.DataSources.Count - 1
                lstDataSource.Items.Add(StartUp.prf.DataSources(intI).Name)
                lstDSUser.Items.Add(StartUp.prf.DataSources(intI).User)
                lstDSPassword.Items.Add(StartUp.prf.DataSources(intI).Password)
                lstDSConString.Items.Add(StartUp.prf.DataSources(intI).ConString)
                lstDSProvider.Items.Add(StartUp.prf.DataSources(intI).Provider)
            Next intI

            EnableDataSourceButtons()
            ' Setting chkEncryptPwd above fires its CheckedChanged handler, which raises this
            ' flag; it is cleared so loading alone does not count as an edit.
            DataSourceChanged = False

            'Initialize File Selection
            txtTemplateFile.Text = StartUp.prf.TemplateFileName
            txtReportFile.Text = StartUp.prf.ReportFileName
            txtLogFile.Text = StartUp.prf.LogFileName
            ' Entry 0 is (Default); entry n + 1 describes Converters(n), an offset every other
            ' handler relies on. Example: Description "PDF" with Extension "pdf" shows as "PDF
            ' (*.pdf)".
            cboFileType.Items.Add("(Default)")
            For intI = 0 To FileConverter.Converters.Count - 1
                strFileType = ""
                ' Empty pieces, such as those from doubled spaces, are skipped when building the
                ' pattern list.
                strExtension = Split(FileConverter.Converters(intI).Extension, " ")
                For intK = 0 To UBound(strExtension)
                    If strExtension(intK) <> "" Then
                        strFileType = strFileType & " *." & strExtension(intK)
                    End If
                Next intK
                cboFileType.Items.Add(FileConverter.Converters(intI).Description & " (" & Trim(strFileType) & ")")
            Next intI
            ' A negative result selects (Default).
            intJ = FileConverter.IndexInConverters(FileConverter.Converters, StartUp.prf.ReportFileType, 1)
            If intJ >= 0 Then
                cboFileType.SelectedIndex = intJ + 1
            Else
                cboFileType.SelectedIndex = 0
            End If
            ' Setting the text boxes and SelectedIndex above fires TextChanged and
            ' cboFileType_SelectedIndexChanged, which set this flag and may rewrite the report
            ' extension; clearing it here keeps loading from counting as a change.
            FileChanged = False

            'Initialize Parameter Setting
            lstParameter.Items.Clear()
            lstParaTitle.Items.Clear()
            lstParaDefault.Items.Clear()
            For intI = 0 To StartUp.prf.Parameters.Count - 1
                lstParameter.Items.Add(StartUp.prf.Parameters(intI).Name)
                lstParaTitle.Items.Add(StartUp.prf.Parameters(intI).Title)
                lstParaDefault.Items.Add(StartUp.prf.Parameters(intI).DefaultValue)
            Next intI

            EnableParameterButtons()
            ' Cleared so the form opens with no parameter change pending.
            ParameterChanged = False
        Catch ex As Exception
            ' A load error is shown, and the form still opens with whatever was filled before it.
            StartUp.ErrBox(ex.Message)
        End Try

    End Sub

    Private Sub lstDataSource_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDataSource.SelectedIndexChanged
        'Enable/disable data source related buttons
        EnableDataSourceButtons()
    End Sub

    ''' <summary>
    ''' Goes through the modify button's handler, so a double-click with no selection does nothing.
    ''' </summary>
    Private Sub lstDataSource_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDataSource.DoubleClick
        'Modify data source
        cmdModifyDS_Click(cmdModifyDS, New System.EventArgs())
    End Sub

    Private Sub lstParameter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstParameter.SelectedIndexChanged
        'Enable/disable parameter related buttons
        EnableParameterButtons()
    End Sub

    Private Sub lstParameter_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstParameter.DoubleClick
        'Modify a parameter
        cmdModifyPara_Click(cmdModifyPara, New System.EventArgs())
    End Sub

    Private Sub txtLogFile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogFile.TextChanged
        'Indicates the file has been changed
        FileChanged = True
    End Sub

    Private Sub txtReportFile_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReportFile.Leave
        'Set the file type
        cboFileType_SelectedIndexChanged(cboFileType, New System.EventArgs())
    End Sub

    Private Sub txtReportFile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtReportFile.TextChanged
        'Indicates the file has been changed
        FileChanged = True
    End Sub

    ''' <summary>
    ''' Strips the folder and the last extension: "C:\t\deck.v2.pptx" gives "deck.v2". A name that
    ''' is only an extension gives an empty string.
    ''' </summary>
    Private Function GetBaseName(ByVal strFilePath As String) As String
        Dim strFileName As String
        Dim strExtension As String

        strFileName = My.Computer.FileSystem.GetName(strFilePath)
        strExtension = My.Computer.FileSystem.GetFileInfo(strFilePath).Extension
        If strExtension = "" Then
            Return strFileName
        Else
            Return strFileName.Substring(0, CInt(IIf(strFileName.Length > strExtension.Length, strFileName.Length - strExtension.Length, 0)))
        End If
    End Function

    ''' <summary>
    ''' Fills only the report and log boxes that are still empty, placing them beside the template.
    ''' Template "C:\T\deck.pptx" with (Default) gives report "C:\T\report\deck.pptx" and log
    ''' "C:\T\log\deck.log"; filled boxes are never overwritten.
    ''' </summary>
    Private Sub txtTemplateFile_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTemplateFile.Leave
        Dim strPath As String
        Dim strBaseName As String
        Dim strExtension As String
        Dim strExtensions() As String

        If Trim(txtTemplateFile.Text) = "" Then Exit Sub

        ' Trimmed before CheckFileType, which reads the template's extension when (Default) is
        ' selected.
        txtTemplateFile.Text = Trim(txtTemplateFile.Text)

        'Set the file type
        CheckFileType()

        Try
            If Trim(txtReportFile.Text) = "" Or Trim(txtLogFile.Text) = "" Then
                strPath = My.Computer.FileSystem.GetParentPath(Trim(txtTemplateFile.Text))
                ' Adds a trailing backslash unless the folder already ends with one or is empty.
                ' The IIf keeps Substring in range for an empty path; with no folder, the results
                ' are the relative names "report\..." and "log\...".
                If strPath.Substring(CInt(IIf(strPath.Length < 1, 0, strPath.Length - 1))) <> "\" And strPath <> "" Then
                    strPath = strPath & "\"
                End If
                strBaseName = GetBaseName(Trim(txtTemplateFile.Text))

                If Trim(txtReportFile.Text) = "" Then
                    If cboFileType.SelectedIndex <= 0 Then
                        strExtension = My.Computer.FileSystem.GetFileInfo(Trim(txtTemplateFile.Text)).Extension
                    Else
                        strExtensions = Split(FileConverter.Converters(cboFileType.SelectedIndex - 1).Extension, " ")
                        ' A chosen report type supplies its first extension instead of the
                        ' template's.
                        strExtension = IIf(strExtensions(0) <> "", "." & strExtensions(0), "")
                    End If
                    txtReportFile.Text = strPath & "report\" & strBaseName & strExtension
                End If

                If Trim(txtLogFile.Text) = "" Then
                    txtLogFile.Text = strPath & "log\" & strBaseName & ".log"
                End If
            End If
        Catch ex As Exception
            ' A path that the path check rejects leaves the boxes as they are.
        End Try
    End Sub

    Private Sub txtTemplateFile_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTemplateFile.TextChanged
        'Indicates the file has been changed
        FileChanged = True
    End Sub
    
End Class
