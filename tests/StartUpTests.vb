''' <summary>
''' The start, the trial check in front of both modes, and the command line's own checks behind it.
''' </summary>
<Collection("Program state")>
Public Class StartUpTests
    ''' <summary>
    ''' Captures what the action writes to standard output. Finally restores the old writer even
    ''' when the action throws.
    ''' </summary>
    Private Shared Function Output(ByVal objAction As Action) As String
        Dim swOut As New StringWriter()
        Dim objOldOut As TextWriter = Console.Out
        Console.SetOut(swOut)
        Try
            objAction()
        Finally
            Console.SetOut(objOldOut)
        End Try
        Return swOut.ToString()
    End Function

    <Fact>
    Public Sub CommandLineWithoutInstallDateSaysExpiredAndRunsNoReport()
        Dim strFolder As String = NewFolder()
        Dim strFile As String = Path.Combine(strFolder, "test.ptr")
        File.WriteAllText(strFile, Head & "[SQL]" & vbCrLf & "@r = EXECSQL() SELECT 1" & vbCrLf)
        ' Without an install date the trial check fails. No report.log means the report never ran,
        ' and isExpired stays set for the later checks.
        Dim strShown As String = Output(Sub() StartUp.Main({strFile, "-C", "-D"}))
        Assert.Contains("The evaluation version of PTReportGen has expired.", strShown)
        Assert.False(File.Exists(Path.Combine(strFolder, "report.log")))
        Assert.True(StartUp.isExpired)
    End Sub

    <Fact>
    Public Sub WindowStartShowsTheReminderThenSaysExpired()
        ' In window mode the reminder comes first and its OK button is pressed. The expiry message
        ' box that follows is closed with OK, and its text is returned.
        Assert.Equal({"ReminderForm", "The evaluation version of PTReportGen has expired. To continue using the software, you must purchase PTReportGen."},
                     Dialogs(Sub() StartUp.Main({}), objAnswer:=Sub(frm) CType(frm, ReminderForm).cmdOK.PerformClick()))
    End Sub

    <Fact>
    Public Sub ReadFlagNeedsThePPTReportLineAndReadsItsVersion()
        Dim objPrf As New PrfFile()
        ' ReadFlag rejects a stream whose first line is not the PPTReport line.
        Using sr As New StreamReader(New MemoryStream(Text.Encoding.UTF8.GetBytes("[Data Source]" & vbCrLf)))
            Assert.False(objPrf.ReadFlag(sr))
        End Using
        Using sr As New StreamReader(New MemoryStream(Text.Encoding.UTF8.GetBytes("PPTReport Version 3.5" & vbCrLf)))
            Assert.True(objPrf.ReadFlag(sr))
        End Using
        ' The version is taken from the flag line, so 3.5 is read from "PPTReport Version 3.5".
        Assert.Equal("3.5", objPrf.Version)
    End Sub

    <Fact>
    Public Sub UsageNamesTheOptions()
        ' PrintUsage is private and shared, so it is called through reflection with no arguments.
        Dim strUsage As String = Output(Sub() GetType(StartUp).GetMethod("PrintUsage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing))
        For Each strOption As String In {"-C", "-D", "-I interval", "-U1 user1", "-P1 pwd1", "pa1 ... pa10"}
            Assert.Contains(strOption, strUsage)
        Next
    End Sub
End Class
