' Starts the application. Main turns the command line into a report file name, per-data-source
' user names and passwords, and up to ten parameter values, then reads a trial installation date
' from the registry to set isExpired. It loads the file-converter configuration. Without -C it
' shows a reminder dialog and then the main window. With -C it reads the report file through the
' shared prf object, applies the command-line parameters and credentials, and runs it.
' Module-level fields carry the parsed switches and the expiry result to the rest of the program.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports PTReportGen.PTReport
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports System.IO
Module StartUp
  Public Const ProductionEdition As String = "Evaluation Version" ' This is the... Evaluation Version
  Public Const ProductionEditionDescription As String = "This is the 30-day trial version. You may use this software for evaluation purposes without charge for a period of 30 days. If you use this software after the 30 day evaluation period, you must purchase it."
  Public Const MaxSQLsCount As Short = 10  'The maximum count of sql objects allowed in a report

  '2017/12/4 added
  Public Const FileNameOfInstallationDate As String = "wdrctl.dll"

  ''' <summary>
  ''' Shared report object. In command-line mode Main fills its file name, parameter defaults and
  ''' data-source credentials before calling Run.
  ''' </summary>
  Public prf As New PrfFile()
  Public ptrFunction As New PRFunction()
  ''' <summary>
  ''' Filled from the decoded registry value only when it parses. It stays at its default when the
  ''' value is missing or the parse fails.
  ''' </summary>
  Public installtionDate As Date
  ''' <summary>
  ''' Set to True when the registry value is empty, cannot be decoded or parsed, lies in the future,
  ''' or is more than 29 days old.
  ''' </summary>
  Public isExpired As Boolean = False
  Public frmRun As RunForm

  ''' <summary>
  ''' Set only by -I: the number that follows it, or 0.1 when none follows. It stays 0 when -I is
  ''' not given.
  ''' </summary>
  Public recordIntervalInLog As Double

  ''' <summary>
  ''' Main sets this to True before parsing, and a -C argument clears it. It selects between the
  ''' dialog/window path and the console path.
  ''' </summary>
  Public isInWinMode As Boolean
  ''' <summary>
  ''' Set to True by -D and never cleared in Main.
  ''' </summary>
  Public isVisibleReport As Boolean

  Public Sub ErrBox(ByRef strErr As String)
    Dim msg As String

    msg = "Error!" & vbCrLf & "Error Info: " & strErr
    VB.MsgBox(msg, MsgBoxStyle.Exclamation + MsgBoxStyle.OKOnly, My.Application.Info.ProductName)

  End Sub

  ''' <summary>
  ''' Opens an address or a file with the system's program. Mono cannot do that itself, so on
  ''' Linux xdg-open does it for the shell.
  ''' </summary>
  Public Sub OpenWithShell(ByVal strTarget As String)
    If Environment.OSVersion.Platform = PlatformID.Unix Then
      ' Quoting the target lets a path with spaces reach xdg-open as a single argument.
      Process.Start("xdg-open", """" & strTarget & """")
    Else
      Process.Start(strTarget)
    End If
  End Sub

  'Private sub for displaying the usage
  Private Sub PrintUsage()
    Console.WriteLine(My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString())
    Console.WriteLine(My.Application.Info.Copyright)
    Console.WriteLine(ProductionEditionDescription)
    Console.WriteLine("Usage: PPTReport filename [-C] [-D] [-I interval] [-U1 user1] [-P1 pwd1] ... [-U10 user10] [-P10 pwd10] [pa1 [pa2 ... [pa10]...]]")
    Console.WriteLine("  filename" & vbTab & "Specifying a prf (.ptr) file")
    Console.WriteLine("  -C" & vbTab & vbTab & "Run PTReportGen in command line mode.")
    Console.WriteLine("  -D" & vbTab & vbTab & "Display the generated report with Microsoft PowerPoint.")
    Console.WriteLine("  -I interval" & vbTab & "Log the processing records message.")
    Console.WriteLine("  -U1 user1 ... -U10 user10")
    Console.WriteLine("  " & vbTab & vbTab & "Specify the user names.")
    Console.WriteLine("  -P1 pwd1 ... -P10 pwd10")
    Console.WriteLine("  " & vbTab & vbTab & "Specify the passwords.")
    Console.WriteLine("  pa1 ... pa10")
    Console.WriteLine("  " & vbTab & vbTab & "The values of the parameters defined in the prf file.")
  End Sub

  ''' <summary>
  ''' Replaces or adds the user and password in a connection string, passed ByRef. Existing keys are
  ''' matched case-insensitively and keep their original spelling. When a key is absent, its name
  ''' depends on the provider. A string that the builder cannot parse is left as it was.
  ''' </summary>
  Private Sub SetPasswordInConnection(ByVal intProvider As Short, ByRef strConnectionString As String, ByVal strUser As String, ByVal strPassword As String)
    Dim objDbConnectionStrBuilder As DbConnectionStringBuilder
    Dim strKey As String
    Dim strUserKey As String = ""
    Dim strPwdKey As String = ""

    objDbConnectionStrBuilder = New DbConnectionStringBuilder
    Try
      objDbConnectionStrBuilder.ConnectionString = strConnectionString

      ' If a string holds both spellings of a key, such as "password" and "pwd", the last one
      ' enumerated wins and only that one is overwritten.
      For Each strKey In objDbConnectionStrBuilder.Keys
        Select Case strKey.ToLower
          Case "password", "pwd"
            strPwdKey = strKey
          Case "user id", "uid"
            strUserKey = strKey
        End Select
      Next
      If strUserKey <> "" Then
        objDbConnectionStrBuilder.Item(strUserKey) = strUser
      Else
        ' The provider picks the spelling of a new user key. It also picks the password key when
        ' no password key exists, so the pair stays consistent. For example, SQLClient gets "user
        ' id"/"password" and other providers get "uid"/"pwd".
        Select Case intProvider
          Case PrfFile.DataSourceStruct.DataSourceTypeEnum.OLEDB, _
            PrfFile.DataSourceStruct.DataSourceTypeEnum.SQLClient, _
            PrfFile.DataSourceStruct.DataSourceTypeEnum.AS400
            strUserKey = "user id"
            If strPwdKey = "" Then strPwdKey = "password"
          Case Else
            strUserKey = "uid"
            If strPwdKey = "" Then strPwdKey = "pwd"
        End Select
        objDbConnectionStrBuilder.Add(strUserKey, strUser)
      End If

      ' A password key found in the string, or one chosen in the user branch above, is assigned in
      ' place. Otherwise a key named for the provider is added.
      If strPwdKey <> "" Then
        objDbConnectionStrBuilder.Item(strPwdKey) = strPassword
      Else
        Select Case intProvider
          Case PrfFile.DataSourceStruct.DataSourceTypeEnum.OLEDB, _
            PrfFile.DataSourceStruct.DataSourceTypeEnum.SQLClient, _
            PrfFile.DataSourceStruct.DataSourceTypeEnum.AS400
            strPwdKey = "password"
          Case Else
            strPwdKey = "pwd"
        End Select
        objDbConnectionStrBuilder.Add(strPwdKey, strPassword)
      End If
      ' The ByRef argument is written only here, after every change succeeds. An exception
      ' anywhere earlier leaves the caller's string untouched.
      strConnectionString = objDbConnectionStrBuilder.ConnectionString
    Catch ex As System.Exception
    End Try
  End Sub

  ''' <summary>
  ''' Returns True only when at least one installed printer name gives valid PrinterSettings. It
  ''' returns False when no printers are installed, when none is valid, or when any call throws.
  ''' </summary>
  Public Function CheckPrinters() As Boolean
    Dim blnReturn As Boolean = False
    Dim objPrtSettings As System.Drawing.Printing.PrinterSettings
    Dim objInsalledPrinter As Object

    Try
      If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
        blnReturn = True
        objPrtSettings = New System.Drawing.Printing.PrinterSettings
        For Each objInsalledPrinter In System.Drawing.Printing.PrinterSettings.InstalledPrinters
          objPrtSettings.PrinterName = CStr(objInsalledPrinter)
          ' The jump skips the reset to False below, so the first valid printer ends the search
          ' with True.
          If objPrtSettings.IsValid Then GoTo CheckPrinters_ExitHandler
        Next
        blnReturn = False
      End If
    Catch ex As System.Exception
      blnReturn = False
    End Try

CheckPrinters_ExitHandler:
    Return blnReturn
  End Function

  ''' <summary>
  ''' Windows Forms dialogs and Application.Run need a single-threaded apartment on the main thread.
  ''' </summary>
  <STAThread()> _
  Public Sub Main(ByVal cmdArgs() As String)
    Dim prfFileName As String
    Dim strTmp As String
    Dim i As Short
    Dim k As Short
    Dim intIndex As Short
    Dim blnChangeResource() As Boolean
    Dim UserNames() As String, Passwords() As String, ParameterValues() As String

    prfFileName = ""
    strTmp = ""
    k = 0
    i = 0
    ' Each array has one slot per data source or parameter, MaxSQLsCount in all.
    ReDim blnChangeResource(MaxSQLsCount - 1)
    ReDim UserNames(MaxSQLsCount - 1)
    ReDim Passwords(MaxSQLsCount - 1)
    ReDim ParameterValues(MaxSQLsCount - 1)
    'Initialize the password array
    For i = 0 To MaxSQLsCount - 1
      blnChangeResource(i) = False
      UserNames(i) = ""
      Passwords(i) = ""
    Next i
    For i = 0 To MaxSQLsCount - 1
      ParameterValues(i) = ""
    Next
    'Check the parameters
    isInWinMode = True
    i = 0
    ' Options may appear in any order. The first non-option argument is the report file. A second
    ' non-option argument ends this loop without advancing i, so that argument becomes the first
    ' parameter value.
    If cmdArgs.Length > 0 Then
      While (i <= cmdArgs.Length - 1)
        If cmdArgs(i).ToUpper = "-C" Then
          isInWinMode = False
        ElseIf cmdArgs(i).ToUpper = "-D" Then
          isVisibleReport = True
        ElseIf cmdArgs(i).ToUpper = "-I" Then
          ' When -I is not followed by a number, the interval defaults to 0.1. The next argument
          ' is not consumed, so it is parsed on its own.
          If (i + 1) < cmdArgs.Length Then
            If IsNumeric(cmdArgs(i + 1)) Then
              recordIntervalInLog = CDbl(cmdArgs(i + 1))
              i += 1
            Else
              recordIntervalInLog = 0.1
            End If
          Else
            recordIntervalInLog = 0.1
          End If
        ElseIf Regex.IsMatch(cmdArgs(i), "^-[U|u]\d{0,2}$") Then
          intIndex = -1
          strTmp = Mid(cmdArgs(i), 3)
          If strTmp = "" Then
            intIndex = 0
          Else
            intIndex = CShort(strTmp) - 1
          End If
          ' A user flag with no following argument is ignored, and blnChangeResource stays unset
          ' for that slot.
          If intIndex >= 0 And intIndex < MaxSQLsCount Then
            If (i + 1) < cmdArgs.Length Then
              blnChangeResource(intIndex) = True
              UserNames(intIndex) = cmdArgs(i + 1)
              i += 1
            End If
          End If
        ElseIf Regex.IsMatch(cmdArgs(i), "^-[P|p]\d{0,2}$") Then
          intIndex = -1
          strTmp = Mid(cmdArgs(i), 3)
          If strTmp = "" Then
            intIndex = 0
          Else
            intIndex = CShort(strTmp) - 1
          End If
          If intIndex >= 0 And intIndex < MaxSQLsCount Then
            If (i + 1) < cmdArgs.Length Then
              blnChangeResource(intIndex) = True
              Passwords(intIndex) = cmdArgs(i + 1)
              i += 1
            End If
          End If
        Else
          If prfFileName = "" Then
            ' The path is resolved to a full path against the current directory.
            prfFileName = My.Computer.FileSystem.GetFileInfo(cmdArgs(i)).FullName
          Else
            Exit While
          End If
        End If
        i += 1
      End While
      k = 0
      ' At most MaxSQLsCount trailing values are kept, and any beyond that are dropped. k ends as
      ' the number stored, and the parameter-assignment loop below uses it.
      While (i <= cmdArgs.Length - 1) And (k < MaxSQLsCount)
        ParameterValues(k) = cmdArgs(i)
        i += 1
        k += 1
      End While
    End If
    'Check evaluation version expiration
    Try
      Dim hKey As Integer = CInt(Win32.RegistryHKEY.HKEY_LOCAL_MACHINE)
      Dim strSubKey As String = "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Install"
      Dim strKeyString As String = "Date"
      Dim varDefault As Object = ""

      strTmp = RegKey.GetSettingString(hKey, strSubKey, strKeyString, varDefault)
      ' A missing value counts as expired and skips date parsing. A decode or parse failure below
      ' also lands in the Catch, which sets expired.
      If strTmp = "" Then
        isExpired = True
        GoTo SkipExpiringChecking
      Else
        strTmp = Trial.strDecodeDate(strTmp, My.Application.Info.ProductName)
      End If

      ' The decoded string must start with eight digits in year, month, day order, for example
      ' "20180105". Anything shorter or non-numeric throws and counts as expired.
      installtionDate = DateSerial(CInt(strTmp.Substring(0, 4)), CInt(strTmp.Substring(4, 2)), CInt(strTmp.Substring(6, 2)))

      ' A date later than now, or more than 29 whole days old, expires the trial. Installed 29
      ' days ago still runs; 30 days ago does not.
      If DateTime.Compare(installtionDate, VB.DateAndTime.Now) > 0 Or _
        DateDiff(VB.DateInterval.Day, installtionDate, VB.DateAndTime.Now) > 29 Then
        isExpired = True
      End If
    Catch ex As Exception
      isExpired = True
    End Try
' Converter configuration is loaded in both modes. A failure only shows a notice and startup
' continues.
SkipExpiringChecking:
    'Add end

    'Must load file converter configuration file in cmd mode or gui mode.
    If Not FileConverter.LoadConverter(My.Application.Info.DirectoryPath & "\pconv.cfg", FileConverter.Converters) Then
      If isInWinMode Then
        MsgBox("The file """ & My.Application.Info.DirectoryPath & "\pconv.cfg"" does not exist. " & _
          "You can not convert file format.", MsgBoxStyle.Information, My.Application.Info.ProductName)
      Else
        Console.WriteLine("The file """ & My.Application.Info.DirectoryPath & "\pconv.cfg"" does not exist. " & _
          "You can not convert file format.")
      End If
    End If
    'Run in GUI
    If isInWinMode Then
      Dim frmReminder As New ReminderForm

      '----------------------------------------------
      If frmReminder.ShowDialog = DialogResult.Cancel Then
        Exit Sub
      Else
        If isExpired Then
          ' When the trial has expired, this writes a date 30 days before now in yyyy-MM-dd form
          ' and two option values to the current-user hive, shows the message and exits without
          ' opening the main window.
          RegKey.SaveSettingValue(CInt(Win32.RegistryHKEY.HKEY_CURRENT_USER), _
            "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Install", _
            "Date", _
            CType(Format(VB.DateAdd(VB.DateInterval.Day, -(30), VB.DateAndTime.Now), "yyyy-MM-dd"), Object))

          RegKey.SaveSettingValue(CInt(Win32.RegistryHKEY.HKEY_CURRENT_USER), _
            "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", _
            "WindowState", CType(1, Object))

          RegKey.SaveSettingValue(CInt(Win32.RegistryHKEY.HKEY_CURRENT_USER), _
            "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", _
            "ShowTips", CType(1, Object))

          MsgBox("The evaluation version of " & My.Application.Info.ProductName & " has expired. " & _
            "To continue using the software, you must purchase " & _
            My.Application.Info.ProductName & ".", _
            MsgBoxStyle.Information, My.Application.Info.ProductName)

          Exit Sub
        Else
          If FileConverter.Converters.Count < 0 Then
            MsgBox("The file """ & My.Application.Info.DirectoryPath & "\xconv.cfg"" does not exist. " & _
              "You can not convert file format.", MsgBoxStyle.Information, My.Application.Info.ProductName)
          End If

          ' The file name may be empty when none was given on the command line. MainForm receives
          ' it as is.
          Application.Run(New MainForm(prfFileName))
        End If
      End If
    Else 'Run in command line mode
      ' The console path writes the same registry values as the GUI path when the trial has
      ' expired.
      If isExpired Then
        RegKey.SaveSettingValue(CInt(Win32.RegistryHKEY.HKEY_CURRENT_USER), _
          "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Install", _
          "Date", _
          CType(Format(VB.DateAdd(VB.DateInterval.Day, -(30), VB.DateAndTime.Now), "yyyy-MM-dd"), Object))

        RegKey.SaveSettingValue(CInt(Win32.RegistryHKEY.HKEY_CURRENT_USER), _
          "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", _
          "WindowState", CType(1, Object))

        RegKey.SaveSettingValue(CInt(Win32.RegistryHKEY.HKEY_CURRENT_USER), _
          "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Options", _
           "ShowTips", CType(1, Object))

        Console.WriteLine("The evaluation version of " & My.Application.Info.ProductName & " has expired. " & _
           "To continue using the software, you must purchase " & _
           My.Application.Info.ProductName & ".")
        Exit Sub
      End If
      If prfFileName = "" Then
        PrintUsage()
      Else
        If Not My.Computer.FileSystem.FileExists(prfFileName) Then
          Console.WriteLine("Error: The file """ & prfFileName & """ does not exist.")
        Else
          Dim objStreamReader As StreamReader

          ' The steps must run in this order on one reader. ReadFlag checks the file type,
          ' ReadHead loads parameters and data sources, and Run receives the same reader, so it
          ' continues from where the header reads stopped.
          prf.PrfFileName = prfFileName
          objStreamReader = Nothing
          Try
            objStreamReader = New StreamReader(prfFileName)
            If Not prf.ReadFlag(objStreamReader) Then
              Console.WriteLine("Error: The file """ & prfFileName & """ is not a PPTReport file.")
              ' Leaving here still runs the Finally block, so the reader is closed.
              Exit Sub
            End If
            If prf.ReadHead(objStreamReader) Then
              'Gets the default values of the parameters in the command args.
              For i = 0 To prf.Parameters.Count - 1
                ' Only the first k parameters receive command-line values, matched by position.
                ' The rest keep whatever default ReadHead loaded, and the warning below reports
                ' the shortfall.
                If i > k - 1 Then
                  Exit For
                End If
                prf.Parameters(i).DefaultValue = ParameterValues(i)
              Next
              If k < prf.Parameters.Count Then
                Console.WriteLine("Warning: " & CStr(prf.Parameters.Count) & _
                  IIf(prf.Parameters.Count > 1, " parameters have", " parameter has") & _
                  " been defined in the report, but just " & CStr(k) & _
                  IIf(k > 1, " parameters are", " parameter is") & " inputed on command line.")
              End If
              'Changes the user and password specified in the command args.
              For i = 0 To prf.DataSources.Count - 1
                ' Data source i uses slot i of the -Un/-Pn switches. "-U2" therefore applies to
                ' the second data source.
                If blnChangeResource(i) Then
                  ' With no connection string, the credentials go into the separate User and
                  ' Password fields. Otherwise they are merged into the connection string by
                  ' provider.
                  If prf.DataSources(i).ConString = "" Then
                    prf.DataSources(i).User = UserNames(i)
                    prf.DataSources(i).Password = Passwords(i)
                  Else
                    SetPasswordInConnection( _
                        prf.DataSources(i).Provider, prf.DataSources(i).ConString, UserNames(i), Passwords(i))
                  End If
                End If
              Next
              prf.Run(objStreamReader, Nothing)
            Else
              Console.WriteLine("Error: Error in reading the file """ & prfFileName & """.")
            End If
          Catch ex As Exception
            ' Any exception from reading or running the report is reported as its message only,
            ' and Main then returns.
            Console.WriteLine(ex.Message)
          Finally
            If Not objStreamReader Is Nothing Then
              objStreamReader.Close()
            End If
          End Try
        End If
      End If
    End If
  End Sub
End Module
