''' <summary>
''' Runs report definitions the way StartUp.Main does after its trial check, in a fresh folder
''' beside copies of the test template and picture, and reads the shown report and the log.
''' </summary>
Friend Module Harness
    Friend ReadOnly DataDir As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data")
    Friend Const Head As String = "PPTReport Version 4.0" & vbCrLf & "[Data Source]" & vbCrLf & "Name1=ptreport" & vbCrLf &
        "User1=ptuser" & vbCrLf & "Password1=ptpass" & vbCrLf & "[File]" & vbCrLf & "ReportTemplateFileName=template.pptx" & vbCrLf &
        "ReportFileName=report.pptx" & vbCrLf & "LogFileName=report.log" & vbCrLf

    ''' <summary>
    ''' A new folder holding the test template and picture.
    ''' </summary>
    Friend Function NewFolder() As String
        Dim strFolder As String = Path.Combine(Path.GetTempPath(), "ptr" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(strFolder)
        For Each strFile As String In {"template.pptx", "dot.png"}
            File.Copy(Path.Combine(DataDir, strFile), Path.Combine(strFolder, strFile))
        Next
        Return strFolder
    End Function

    ''' <summary>
    ''' Writes the definition into a new folder and runs it as the command line does with -D.
    ''' Returns what was written to standard output; strLog gets the log file.
    ''' </summary>
    Friend Function RunReport(ByVal strPtr As String, ByRef strLog As String, Optional ByVal strValues() As String = Nothing,
                              Optional ByVal strFolder As String = Nothing, Optional ByVal strUser As String = Nothing,
                              Optional ByVal strPassword As String = Nothing, Optional ByVal blnShow As Boolean = True) As String
        strFolder = If(strFolder, NewFolder())
        Dim strFile As String = Path.Combine(strFolder, "test.ptr")
        File.WriteAllText(strFile, strPtr)
        Dim swOut As New StringWriter()
        Dim objOldOut As TextWriter = Console.Out
        StartUp.isInWinMode = False
        StartUp.isExpired = False
        StartUp.isVisibleReport = blnShow
        StartUp.prf = New PrfFile()
        StartUp.ptrFunction = New PRFunction()
        StartUp.prf.PrfFileName = strFile
        Console.SetOut(swOut)
        Try
            Using sr As New StreamReader(strFile)
                Assert.True(StartUp.prf.ReadFlag(sr))
                Assert.True(StartUp.prf.ReadHead(sr))
                For i As Integer = 0 To If(strValues Is Nothing, -1, Math.Min(strValues.Length, StartUp.prf.Parameters.Count) - 1)
                    StartUp.prf.Parameters(i).DefaultValue = strValues(i)
                Next
                If strUser IsNot Nothing Then
                    If StartUp.prf.DataSources(0).ConString = "" Then
                        StartUp.prf.DataSources(0).User = strUser
                        StartUp.prf.DataSources(0).Password = strPassword
                    Else
                        Dim objArgs() As Object = {StartUp.prf.DataSources(0).Provider, StartUp.prf.DataSources(0).ConString, strUser, strPassword}
                        GetType(StartUp).GetMethod("SetPasswordInConnection", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, objArgs)
                        StartUp.prf.DataSources(0).ConString = CStr(objArgs(1))
                    End If
                End If
                StartUp.prf.Run(sr, Nothing)
            End Using
        Finally
            Console.SetOut(objOldOut)
        End Try
        strLog = If(File.Exists(StartUp.prf.ActualLogFileName), File.ReadAllText(StartUp.prf.ActualLogFileName), "")
        Return swOut.ToString()
    End Function

    ''' <summary>
    ''' The rows of the named table or chart in the shown report, one string a row, cells split
    ''' by tabs; the n-th block of that name when slides were copied.
    ''' </summary>
    Friend Function Block(ByVal strShown As String, ByVal strName As String, Optional ByVal intNth As Integer = 1) As List(Of String)
        Dim strLines() As String = strShown.Replace(vbCr, "").Split(CChar(vbLf))
        Dim lstRows As New List(Of String)
        Dim intSeen As Integer = 0
        For i As Integer = 0 To strLines.Length - 1
            Dim strWords() As String = strLines(i).Split(" "c)
            If strWords.Length > 1 AndAlso (strWords(0) = "TABLE" Or strWords(0) = "CHART") AndAlso strWords(1) = strName Then
                intSeen += 1
                If intSeen = intNth Then
                    Dim j As Integer = i + 1
                    Do While strLines(j) <> "END"
                        lstRows.Add(strLines(j))
                        j += 1
                    Loop
                    Return lstRows
                End If
            End If
        Next
        Return lstRows
    End Function
End Module
