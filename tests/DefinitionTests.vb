''' <summary>
''' What a report definition's head and the command line give a run: parameters, credentials,
''' encrypted passwords, the report file type, progress lines, -D, the statement limit and the
''' errors that are logged and counted.
''' </summary>
<Collection("Program state")>
Public Class DefinitionTests
    ''' <summary>
    ''' The command-line value West is taken over Default1=East, and &amp;region and &amp;tpl are
    ''' replaced in the SQL and in the template, log and report file names; the out\West folder
    ''' under the new folder is made by the run itself.
    ''' </summary>
    <Fact>
    Public Sub ParameterValuesReplaceNamesInSqlAndFileNamesWhoseNewFoldersAreMade()
        Dim strLog As String = ""
        Dim strFolder As String = NewFolder()
        Dim strHead As String = Head.Replace("template.pptx", "&tpl.pptx").Replace("report.log", "logs\log_&region.log").Replace("=report.pptx", "=out/&region/report.pptx") &
            "[Parameter]" & vbCrLf & "Name1=&region" & vbCrLf & "Default1=East" & vbCrLf & "Name2=&tpl" & vbCrLf & "Default2=template" & vbCrLf
        Dim strShown As String = RunReport(strHead & "[SQL]" & vbCrLf & "@r = REPORT(SLIDE=1 TABLE=1 CELL=B2) SELECT product FROM sales WHERE region = '&region' ORDER BY product" & vbCrLf, strLog, {"West"}, strFolder)
        ' CELL=B2 puts the query's rows from row 2 down in column B, so field 1 of the block's
        ' lines after its first holds the West products in ORDER BY order.
        Assert.Equal({"Apples", "Pears", "Plums"}, Block(strShown, "Sales").Skip(1).Take(3).Select(Function(r) r.Split(CChar(vbTab))(1)))
        Assert.EndsWith("log_West.log", StartUp.prf.ActualLogFileName)
        Assert.Contains("WHERE region = 'West'", File.ReadAllText(Path.Combine(strFolder, "logs", "log_West.log")))
        Assert.True(Directory.Exists(Path.Combine(strFolder, "out", "West")))
        Assert.DoesNotContain("Error", strLog)
    End Sub

    <Fact>
    Public Sub CommandLineCredentialsGoIntoTheFieldsOrTheConnectionString()
        Dim strLog As String = ""
        Dim strScript As String = "[SQL]" & vbCrLf & "@r = EXECSQL() SELECT 1" & vbCrLf
        ' The head's password is made wrong, so connecting succeeds only if the command-line
        ' password replaces it.
        RunReport(Head.Replace("ptpass", "wrong") & strScript, strLog, strUser:="ptuser", strPassword:="ptpass")
        Assert.Contains("Connect to database successfully. DSN=ptreport;UID=ptuser", strLog)
        ' With a connection string, the command-line user and password take the place of its UID
        ' and PWD; ConString is compared in lower case, so only the keys and values matter, not
        ' their case.
        Dim strConnection As String = Head.Replace("User1=ptuser" & vbCrLf & "Password1=ptpass", "ConnectionString1=DSN=ptreport;UID=nobody;PWD=wrong" & vbCrLf & "DataProvider1=ODBC")
        RunReport(strConnection & strScript, strLog, strUser:="ptuser", strPassword:="ptpass")
        Assert.Contains("Connect to database successfully. DSN=ptreport;Using a connection string.", strLog)
        Assert.Equal("dsn=ptreport;uid=ptuser;pwd=ptpass", StartUp.prf.DataSources(0).ConString.ToLower())
    End Sub

    <Fact>
    Public Sub EncryptedPasswordsAreWrittenAndReadWithRC4()
        Dim strFile As String = Path.Combine(NewFolder(), "enc.ptr")
        Dim objPrf As New PrfFile()
        ' The second data source has its password only inside its connection string, so it reads
        ' back with an empty Password field while PWD stays in its ConString.
        Using sr As New StreamReader(New MemoryStream(Text.Encoding.UTF8.GetBytes(Head & "[Data Source]" & vbCrLf &
            "Name2=other" & vbCrLf & "ConnectionString2=DSN=ptreport;UID=ptuser;PWD=ptpass" & vbCrLf)))
            objPrf.ReadFlag(sr)
            Assert.True(objPrf.ReadHead(sr))
        End Using
        ' With EncryptedPassword set, WriteAll marks the file EncryptPassword=Y and leaves no
        ' plain password in it; running the written text shows it decrypts back to ptpass.
        objPrf.EncryptedPassword = True
        Using sw As New StreamWriter(strFile)
            Assert.True(objPrf.WriteAll(sw, New RichTextBox() With {.Text = "@r = EXECSQL() SELECT 1"}))
        End Using
        Dim strText As String = File.ReadAllText(strFile)
        Assert.Contains("EncryptPassword=Y", strText)
        Assert.DoesNotContain("ptpass", strText)
        Dim strLog As String = ""
        RunReport(strText, strLog)
        Assert.Equal({"ptpass", ""}, StartUp.prf.DataSources.Select(Function(d) d.Password))
        Assert.Contains("pwd=ptpass", StartUp.prf.DataSources(1).ConString.ToLower())
        Assert.Contains("[r]    Success.", strLog)
        ' A connection string on the first source, with no separate user or password fields, is
        ' kept exactly as written.
        Dim strPlain As String = "DSN=ptreport;UID=ptclerk;PWD=abcd1234"
        RunReport(Head.Replace("User1=ptuser" & vbCrLf & "Password1=ptpass", "ConnectionString1=" & strPlain) & "[SQL]" & vbCrLf & "@r = EXECSQL() SELECT 1" & vbCrLf, strLog)
        Assert.Equal(strPlain, StartUp.prf.DataSources(0).ConString)
        Assert.Contains("[r]    Success.", strLog)
    End Sub

    <Fact>
    Public Sub ReportFileTypesComeFromPconvCfg()
        Dim udtConverters(256) As FileConverter.FileFormatInfoStruct
        Assert.True(FileConverter.LoadConverter(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pconv.cfg"), udtConverters))
        Dim intIndex As Short = FileConverter.IndexInConverters(udtConverters, "openxmlpresentation")
        Assert.Equal(24, udtConverters(intIndex).Value)
        Assert.Equal("pptx", udtConverters(intIndex).Extension)
        Assert.Equal("PDF", udtConverters(FileConverter.IndexInConverters(udtConverters, "32")).Name)
        Assert.Equal(-1, FileConverter.IndexInConverters(udtConverters, "Nothing such"))
        Assert.False(FileConverter.LoadConverter(Path.Combine(DataDir, "none.cfg"), udtConverters))
    End Sub

    <Fact>
    Public Sub IntervalLogsProgressAndOnlyMinusDShowsTheReport()
        Dim strLog As String = ""
        ' recordIntervalInLog is shared program state, so the Finally puts it back to 0 for the
        ' other tests of the Program state collection, which xUnit does not run in parallel with
        ' this one.
        StartUp.recordIntervalInLog = 2
        Dim strShown As String
        Try
            strShown = RunReport(Head & "[SQL]" & vbCrLf & "@r = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT region FROM sales" & vbCrLf, strLog, blnShow:=False)
        Finally
            StartUp.recordIntervalInLog = 0
        End Try
        Assert.Equal("", strShown)
        Assert.Contains("Close the report file.", strLog)
        ' With an interval of 2 over five rows, every second record and the last one are logged,
        ' so record 3 is not.
        For Each strLine As String In {"Processing record number 2 of 5...", "Processing record number 4 of 5...", "Processing record number 5 of 5...", "Process complete."}
            Assert.Contains(strLine, strLog)
        Next
        Assert.DoesNotContain("Processing record number 3 of 5...", strLog)
    End Sub

    <Fact>
    Public Sub OnlyTenStatementsRun()
        Dim strLog As String = ""
        ' Eleven EXECSQL statements are given; the tenth still runs and the eleventh is logged as
        ' skipped.
        RunReport(Head & "[SQL]" & vbCrLf & String.Concat(Enumerable.Range(1, 11).Select(Function(i) "@x" & i & " = EXECSQL() SELECT " & i & vbCrLf)), strLog)
        Assert.Contains("[x10]    Success.", strLog)
        Assert.Contains("[x11]    The sql statement is not executed for the limit of 10 SQL statements.", strLog)
        Assert.DoesNotContain("[x11]    Success.", strLog)
    End Sub

    <Fact>
    Public Sub ErrorsAreLoggedAndCounted()
        Dim strLog As String = ""
        ' Each of a to e fails in its own way while f still succeeds, so a failing statement does
        ' not stop the ones after it.
        RunReport(Head & "[SQL]" & vbCrLf & "@a = EXECSQL(CONNECT=nope) SELECT 1" & vbCrLf & "@b = REPORT(SLIDE=9 TABLE=1 CELL=A2) SELECT 1" & vbCrLf &
            "@c = REPORT(SLIDE=1 TYPE=FORM BOGUS=1) SELECT 1" & vbCrLf & "@d = FOO(SLIDE=1) SELECT 1" & vbCrLf & "@e = EXECSQL() SELECT nonsense FROM nowhere" & vbCrLf &
            "@f = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT product FROM sales LIMIT 1" & vbCrLf, strLog)
        Assert.Contains("Connection error in [a]. Can not find data source ""nope"".", strLog)
        Assert.Contains("The silde ""9"" does not exist.", strLog)
        Assert.Contains("Unknown parameter name ""BOGUS"".", strLog)
        Assert.Contains("Unknown function name ""FOO"".", strLog)
        Assert.Contains("Failed to execute EXECSQL function.", strLog)
        Assert.Contains("[f]    REPORT(SLIDE=1 TABLE=1 CELL=A2)", strLog)
        Assert.Contains("[f]    Success.", strLog)
        ' ErrorsCount is 1 after the later run with the missing template rather than adding to
        ' these 4, so the count covers one run.
        Assert.Equal(4, StartUp.prf.ErrorsCount)
        ' A data source that cannot be connected logs the failure, and no statement runs.
        RunReport(Head.Replace("Name1=ptreport", "Name1=nosuchdsn") & "[SQL]" & vbCrLf & "@r = EXECSQL() SELECT 1" & vbCrLf, strLog)
        Assert.Contains("Failed to connect to database. DSN=nosuchdsn;UID=ptuser", strLog)
        Assert.DoesNotContain("[r]", strLog)
        RunReport(Head.Replace("template.pptx", "none.pptx") & "[SQL]" & vbCrLf & "@r = EXECSQL() SELECT 1" & vbCrLf, strLog)
        Assert.Contains("none.pptx"" does not exist.", strLog)
        Assert.Equal(1, StartUp.prf.ErrorsCount)
        ' The REPORT call lacks its closing parenthesis and its SELECT, so a is a parse error, yet
        ' b still runs.
        RunReport(Head & "[SQL]" & vbCrLf & "@a = REPORT(SLIDE=1 TABLE=1 GROUP=region CELL=A2" & vbCrLf & "@b = EXECSQL() SELECT 1" & vbCrLf, strLog)
        Assert.Contains("Parse error in [a].", strLog)
        Assert.Contains("[b]    EXECSQL()", strLog)
        Assert.Contains("[b]    Success.", strLog)
    End Sub
End Class
