Imports System
Imports System.Text
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.OracleClient
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports System.Windows
Imports System.Windows.Forms
Imports System.Security.Cryptography
Imports Microsoft.Office.Core

Namespace PTReport
''' <summary>
''' Holds one report profile in memory (data sources, file names, parameters) and runs it. ReadFlag,
''' ReadHead and ReadText consume a profile from one reader in the order WriteAll writes it, and Run
''' turns the loaded profile into a PowerPoint report and a log file.
''' </summary>
Class PrfFile
    ''' <summary>
    ''' One data source entry: either ConString is set, or Name, User and Password are combined into
    ''' a DSN-style string when connecting.
    ''' </summary>
    Public Structure DataSourceStruct
        Public Name As String
        Public User As String
        Public Password As String
        Public ConString As String
        ''' <summary>
        ''' Holds a Provider enum value as a Short; ReadHead defaults it to the ODBC provider.
        ''' </summary>
        Public Provider As Short

        Friend Enum DataSourceTypeEnum
            ODBC = PTReport.Provider.ODBCProvider
            OLEDB = PTReport.Provider.OleDB
            SQLClient = PTReport.Provider.SqlClient
            OracleClient = PTReport.Provider.OracleClient
            AS400 = 4
        End Enum
    End Structure

    ''' <summary>
    ''' One report parameter; wherever Name occurs in a file name, ReplaceParameters puts
    ''' DefaultValue in its place.
    ''' </summary>
    Public Structure ParameterStruct
        Public Name As String
        Public Title As String
        Public DefaultValue As String
    End Structure

    ''' <summary>
    ''' Profile keys are numbered 1 to this value. ReadHead's pattern accepts one- or two-digit
    ''' suffixes, so numbers 11 to 99 match it but are dropped by the range check.
    ''' </summary>
    Public Const MaxDataSourcesCount As Short = 10
    Public Const MaxParametersCount As Short = 10
    ''' <summary>
    ''' First word of a profile's first line; ReadFlag rejects a file that does not start with it.
    ''' </summary>
    Private Const PrfFlag = "PPTReport"
    Private Const CurrentVersion = "4.0"

    ''' <summary>
    ''' Written back unchanged on the flag line by WriteAll; Initialize sets "2.0", which stays when
    ''' the flag line carries no version.
    ''' </summary>
    Friend Version As String
    Friend PrfFileName As String
    ''' <summary>
    ''' Names as written in the profile; they may contain parameter names and be relative to the
    ''' profile's folder.
    ''' </summary>
    Friend TemplateFileName As String
    Friend ReportFileName As String
    Friend ReportFileType As String
    Friend ProtectedReport As Boolean
    Friend ReportPassword As String
    Friend LogFileName As String

    ''' <summary>
    ''' Resolved paths built by Run from the names above, with parameters replaced and the profile's
    ''' folder prepended.
    ''' </summary>
    Friend ActualTemplateName As String
    Friend ActualReportFileName As String
    Friend ActualLogFileName As String

    ''' <summary>
    ''' Empty after Initialize; after ReadHead its length is the highest NameN index read. Passwords
    ''' and connection strings are held decrypted here.
    ''' </summary>
    Friend DataSources() As DataSourceStruct
    ''' <summary>
    ''' Set by "EncryptPassword=Y"; when True, ReadHead decrypts passwords after loading and
    ''' WriteAll encrypts them on output.
    ''' </summary>
    Friend EncryptedPassword As Boolean

    Friend Parameters() As ParameterStruct

    ''' <summary>
    ''' Cleared after a successful read or write of the head and of the SQL text respectively.
    ''' </summary>
    Friend PrfHeadChanged As Boolean
    Friend PrfTextChanged As Boolean

    ''' <summary>
    ''' Reset by ProcessText before the SQL text is processed.
    ''' </summary>
    Friend LineBuffer As String
    Friend LineCounter As Integer
    Friend ReadFinished As Boolean

    Friend Application As Microsoft.Office.Interop.PowerPoint.Application = Nothing
    Friend Presentation As Microsoft.Office.Interop.PowerPoint.Presentation = Nothing
    Friend Slide As Microsoft.Office.Interop.PowerPoint.Slide = Nothing

    ''' <summary>
    ''' Parallel to DataSources: slot i holds the connection, reader and connect result for
    ''' DataSources(i). ReadHead sizes them to match, so they must change length together with
    ''' DataSources.
    ''' </summary>
    Friend Connection() As DbConnection
    Friend DataReader() As DbDataReader
    Friend DSConnected() As Boolean

    ''' <summary>
    ''' Opened by Run; WriteLog and WriteErrLog swallow their own errors, so logging while this is
    ''' Nothing writes nothing.
    ''' </summary>
    Friend LogWriter As System.IO.StreamWriter = Nothing

    ''' <summary>
    ''' ErrorsCount rises by one for each WriteErrLog call and is shown on the run form in window
    ''' mode.
    ''' </summary>
    Friend SQLsCount As Short = 0
    Friend ErrorsCount As Short = 0
    ''' <summary>
    ''' Checked by ShowProcessRecords and by Run after PowerPoint starts; when True they throw
    ''' "Interrupted by user.", which ends the run through Run's error handler.
    ''' </summary>
    Friend IsCanceled As Boolean

    Friend PreviousSlideIndex As Integer

    ''' <summary>
    ''' Starts with no profile file name, so Run resolves relative paths against the current
    ''' directory until PrfFileName is set.
    ''' </summary>
    Sub New()
        PrfFileName = ""
        Initialize()
    End Sub

    ''' <summary>
    ''' Returns the profile to an empty state; ReDim to -1 gives zero-length arrays, so loops over
    ''' DataSources and Parameters run no times. Connection, DataReader and DSConnected are not
    ''' touched here.
    ''' </summary>
    Friend Sub Initialize()
        Version = "2.0"
        TemplateFileName = ""
        ReportFileName = ""
        ReportFileType = ""
        ProtectedReport = False
        ReportPassword = ""
        LogFileName = ""

        ActualTemplateName = ""
        ActualReportFileName = ""
        ActualLogFileName = ""

        ReDim DataSources(-1)
        EncryptedPassword = False
        ReDim Parameters(-1)

        PrfHeadChanged = False
        PrfTextChanged = False

        Application = Nothing
        Presentation = Nothing
        Slide = Nothing
    End Sub

    ''' <summary>
    ''' Clears the per-run counters and the cancel flag. Run does not reset them itself and shows
    ''' SQLsCount and ErrorsCount as soon as it starts, so this must be called first.
    ''' </summary>
    Friend Sub ReadyToRun()
        SQLsCount = 0
        ErrorsCount = 0
        IsCanceled = False
        PreviousSlideIndex = 0
    End Sub


    ''' <summary>
    ''' Applies an RC4-style keystream to bytArray in place. XOR with the same keystream undoes
    ''' itself, so DecryptRC4 simply calls this.
    ''' </summary>
    Friend Sub EncryptRC4(ByRef bytArray() As Byte, ByRef btyKey() As Byte)
        Dim intI As Integer
        Dim intJ As Integer
        Dim bytTemp As Byte
        Dim bytS(255) As Byte
        Dim bytK(255) As Byte
        Dim keyLen As Long
        Dim ind As Integer

        ind = 0
        keyLen = UBound(btyKey) - LBound(btyKey) + 1
        If keyLen > 0 Then
            ' Repeats the key to fill 256 bytes: with a 3-byte key, bytK(i) = key(i Mod 3), and
            ' ind ends at 1 after bytK(255) takes key(0).
            For intI = 0 To 255
                If ind >= keyLen Then
                    ind = 0
                End If
                bytK(intI) = btyKey(ind)
                ind += 1
            Next

        End If

        For intI = 0 To 255
            ' Identity permutation 0 to 255; each value fits a Byte.
            bytS(intI) = intI
        Next

        ' The shuffle's running index starts from the value left by the key loop plus one (2 for a
        ' 3-byte key). Encryption and decryption share this, so changing it makes stored passwords
        ' unreadable.
        ind += 1
        For intI = 0 To 255
            ' Integer arithmetic on Byte operands; Mod 256 keeps ind a valid index for the swap
            ' that follows.
            ind = (ind + bytS(intI) + bytK(intI)) Mod 256
            bytTemp = bytS(intI)
            bytS(intI) = bytS(ind)
            bytS(ind) = bytTemp
        Next

        ' Both indexes restart at zero for the keystream phase.
        intI = 0
        ind = 0

        ' One keystream byte per input byte; for an empty input UBound is -1 and the loop does not
        ' run.
        For intJ = 0 To UBound(bytArray)
            intI = (intI + 1) Mod 256
            ind = (ind + bytS(intI)) Mod 256
            bytTemp = bytS(intI)
            bytS(intI) = bytS(ind)
            bytS(ind) = bytTemp
            ' CInt makes the sum an Integer, so two Bytes up to 255 can add to 510 without Byte
            ' overflow before Mod 256.
            bytArray(intJ) = bytArray(intJ) Xor bytS(
                (CInt(bytS(intI)) + _
                bytS(ind)) _
                Mod 256)
        Next

    End Sub

    ''' <summary>
    ''' Same operation as EncryptRC4; applying it twice with the same key returns the original
    ''' bytes.
    ''' </summary>
    Friend Sub DecryptRC4(ByRef bytArray() As Byte, ByRef btyKey() As Byte)
        EncryptRC4(bytArray, btyKey)

    End Sub

    ''' <summary>
    ''' String form used for stored passwords: text becomes bytes through the platform default
    ''' encoding, is transformed, and is returned as Base64 so it stays printable in the profile. A
    ''' machine with a different default encoding derives other bytes from the same text.
    ''' </summary>
    Private Function EncryptRC4(ByVal strInput As String, ByVal strKey As String) As String
        Dim bytKey() As Byte
        Dim bytInput() As Byte

        bytKey = System.Text.Encoding.Default.GetBytes(strKey)
        bytInput = System.Text.Encoding.Default.GetBytes(strInput)
        EncryptRC4(bytInput, bytKey)

        Return Convert.ToBase64String(bytInput)

    End Function

    ''' <summary>
    ''' Reverse of the string EncryptRC4: Base64 decode, transform with the same key, decode with
    ''' the default encoding. Input that is not valid Base64 makes Convert.FromBase64String throw
    ''' FormatException to the caller.
    ''' </summary>
    Private Function DecryptRC4(ByVal strInput As String, ByVal strKey As String) As String
        Dim bytKey() As Byte
        Dim bytInput() As Byte

        bytInput = Convert.FromBase64String(strInput)

        bytKey = System.Text.Encoding.Default.GetBytes(strKey)
        DecryptRC4(bytInput, bytKey)

        Return System.Text.Encoding.Default.GetString(bytInput)
    End Function


    ''' <summary>
    ''' Finds the password and user values in a connection string and replaces the password with its
    ''' encrypted Base64 form, keyed by the user value from the same string. Any parsing or
    ''' encryption error returns the input unchanged.
    ''' </summary>
    Private Function EncryptPasswordInConnection(ByVal strConnectionString As String) As String
        Dim strUser As String = ""
        Dim strPassword As String = ""
        Dim strPasswordKey As String = ""
        Dim connStringBuilder As DbConnectionStringBuilder

        EncryptPasswordInConnection = strConnectionString

        Try

            connStringBuilder = New DbConnectionStringBuilder()
            connStringBuilder.ConnectionString = strConnectionString

            ' Keys are matched case-insensitively through ToLower; if both "password" and "pwd"
            ' appear, the one enumerated last wins.
            For Each strKey As String In connStringBuilder.Keys
                Select Case strKey.ToLower
                    Case "password", "pwd"
                        strPasswordKey = strKey
                        strPassword = connStringBuilder(strKey)

                    Case "user id", "uid"
                        strUser = connStringBuilder(strKey)

                End Select
            Next

            ' Only rewrites when a password value was found; otherwise the string is returned as
            ' the builder renders it.
            If strPassword <> "" And strPasswordKey <> "" Then
                connStringBuilder(strPasswordKey) = EncryptRC4(strPassword, strUser)
            End If

            EncryptPasswordInConnection = connStringBuilder.ConnectionString

        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Mirror of EncryptPasswordInConnection, used by ReadHead. The user value must be the same as
    ''' when the string was saved, because it is the key. On any failure the string comes back as
    ''' given.
    ''' </summary>
    Private Function DecryptPasswordInConnection(ByVal strConnectionString As String) As String
        Dim strUser As String = ""
        Dim strPassword As String = ""
        Dim strPasswordKey As String = ""
        Dim connStringBuilder As DbConnectionStringBuilder

        DecryptPasswordInConnection = strConnectionString

        Try

            connStringBuilder = New DbConnectionStringBuilder()
            connStringBuilder.ConnectionString = strConnectionString

            For Each strKey As String In connStringBuilder.Keys
                Select Case strKey.ToLower
                    Case "password", "pwd"
                        strPasswordKey = strKey
                        strPassword = connStringBuilder(strKey)

                    Case "user id", "uid"
                        strUser = connStringBuilder(strKey)

                End Select
            Next

            If strPassword <> "" And strPasswordKey <> "" Then
                connStringBuilder(strPasswordKey) = DecryptRC4(strPassword, strUser)
            End If

            DecryptPasswordInConnection = connStringBuilder.ConnectionString

        Catch ex As Exception

        End Try


    End Function

    ''' <summary>
    ''' Scans strSentence left to right; at each position the first parameter in array order whose
    ''' Name matches there is replaced by its DefaultValue and the scan jumps past it. Example: Name
    ''' "#N" with DefaultValue "5" turns "Rep#N.pptx" into "Rep5.pptx". Inserted values are not
    ''' rescanned, and trailing spaces, tabs, CR and LF are trimmed from the result.
    ''' </summary>
    Friend Function ReplaceParameters(ByVal strSentence As String, ByVal parameters() As ParameterStruct) As String
        Dim strC As String
        Dim strTempSentence As String = ""
        Dim i As Integer
        Dim Idx As Short

        i = 0
        ReplaceParameters = ""

        Do While i < strSentence.Length

            strC = strSentence.Substring(i, 1)

            ' When one name is a prefix of another, the lower index wins; "#N" listed before "#NN"
            ' means "#NN" never matches.
            For Idx = 0 To parameters.Count - 1
                ' Empty names are skipped, since Substring(0, 1) on them would throw.
                If parameters(Idx).Name <> "" Then
                    If strC = parameters(Idx).Name.Substring(0, 1) Then
                        ' Keeps the Substring below from running past the end of the sentence.
                        If i + parameters(Idx).Name.Length <= strSentence.Length Then
                            If parameters(Idx).Name = strSentence.Substring(i, parameters(Idx).Name.Length) Then
                                strTempSentence += parameters(Idx).DefaultValue
                                i += parameters(Idx).Name.Length
                                ' Bypasses the literal copy below, because the name's characters
                                ' were already consumed.
                                GoTo nextLoop
                            End If

                        End If
                    End If
                End If
            Next

            strTempSentence += strC
            i += 1

nextLoop:

        Loop

        ReplaceParameters = strTempSentence.TrimEnd(" ", vbTab, vbLf, vbCr)

    End Function


    ''' <summary>
    ''' Writes one line to the log, prefixed by "[yyyyMMdd HH:mm:ss]" and four spaces unless blnTime
    ''' is False. In window mode the text is also appended to the run form without the stamp. Errors
    ''' are swallowed, so a failed file write also skips the form update.
    ''' </summary>
    Public Sub WriteLog(ByRef logWriter As System.IO.StreamWriter, ByRef strLine As String, Optional ByVal blnTime As Boolean = True)
        'Log the String
        Try
            If blnTime Then
                logWriter.WriteLine("[" & Today.ToString("yyyyMMdd") & " " & TimeOfDay.ToString("HH:mm:ss") & "]    " & strLine)
            Else
                logWriter.WriteLine(strLine)
            End If

            If isInWinMode Then
                frmRun.txtLog.AppendText(strLine & vbCrLf)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Logs an error line and an optional detail line, then bumps ErrorsCount and the form's
    ''' counter. WriteLog catches its own failures, so the count rises even when the log cannot be
    ''' written.
    ''' </summary>
    Public Sub WriteErrLog(ByRef logWriter As System.IO.StreamWriter, ByRef strErr As String, Optional ByRef strErrDescription As String = "")
        'Log Error
        Try
            WriteLog(logWriter, "Error: " & strErr)
            If strErrDescription <> "" Then
                WriteLog(logWriter, "Error Info: " & strErrDescription)
            End If

            'Adjust Error Count
            ErrorsCount += 1

            If isInWinMode Then
                frmRun.lblErrorsCount.Text = ErrorsCount.ToString("#,##0")
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads exactly one line, leaving the reader at the head section for ReadHead. Returns True
    ''' when the first word equals PrfFlag; a word after "VERSION" becomes Version, otherwise "2.0"
    ''' stays. Any exception returns False.
    ''' </summary>
    Friend Function ReadFlag(ByRef sr As System.IO.StreamReader) As Boolean
        Dim strLine As String
        Dim intPos As Integer

        ReadFlag = False
        Version = "2.0"

        Try
            If sr.EndOfStream = False Then

                strLine = sr.ReadLine

                intPos = 1
                If PrfFlag = strGetWordBySymbol(strLine, intPos, False) Then
                    ReadFlag = True

                    If strGetWordBySymbol(strLine, intPos, False).ToUpper = "VERSION" Then
                        Version = strGetWordBySymbol(strLine, intPos, False)
                    End If


                End If
            End If

        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Rebuilds the head: Initialize, fixed-size arrays filled with defaults, then key=value lines
    ''' grouped under bracketed sections until the "[SQL]" header, which leaves the reader at the
    ''' SQL text for ReadText. Keys are case-insensitive and carry a 1-based number. Returns False
    ''' on any exception, but the Finally block still trims the arrays.
    ''' </summary>
    Friend Function ReadHead(ByRef sr As System.IO.StreamReader) As Boolean

        Dim strLine As String

        Dim intPos As Integer
        Dim strField As String
        Dim strProperty As String
        Dim strParamReg As String = "^\d{1,2}$"
        Dim intParam As Short
        Dim i As Short
        Dim intBlock As Short = 0
        Dim intDataSrcCnt As Short = 0
        Dim intParamerCnt As Short = 0


        ReadHead = False

        Try

            Initialize()

            ' Full-size arrays let numbered keys arrive in any order; Finally cuts them back to
            ' the highest NameN seen.
            ReDim DataSources(MaxDataSourcesCount - 1)
            ReDim Parameters(MaxParametersCount - 1)

            For i = 0 To MaxDataSourcesCount - 1
                DataSources(i).Name = ""
                DataSources(i).User = ""
                DataSources(i).Password = ""
                DataSources(i).ConString = ""
                DataSources(i).Provider = CInt(Provider.ODBCProvider)
            Next

            For i = 0 To MaxParametersCount - 1
                Parameters(i).Name = ""
                Parameters(i).Title = ""
                Parameters(i).DefaultValue = ""
            Next


            Do While sr.EndOfStream = False
                ' Lines are trimmed, so indented keys and headers still match; blank lines are
                ' skipped.
                strLine = sr.ReadLine.Trim
                If strLine = "" Then

                ElseIf strLine.Substring(0, 1) = "[" Then
                    ' Headers must match exactly apart from case; any other bracketed line sets
                    ' block 0, whose keys are ignored until the next known header.
                    Select Case strLine.ToUpper
                        Case "[DATA SOURCE]"
                            intBlock = 1
                        Case "[FILE]"
                            intBlock = 2
                        Case "[PARAMETER]"
                            intBlock = 3
                        Case "[SQL]"
                            intBlock = 4
                            ' Stops at the SQL header so the rest of the stream stays unread for
                            ' ReadText.
                            Exit Do
                        Case Else
                            intBlock = 0
                    End Select

                Else
                    ' Splits on the first "=", so a value may contain more:
                    ' "ConnectionString1=DSN=x;UID=y" gives field CONNECTIONSTRING1 and value
                    ' "DSN=x;UID=y". Lines with no "=" or one at the start are ignored.
                    intPos = strLine.IndexOf("="c)
                    If intPos > 0 Then
                        strField = strLine.Substring(0, intPos).Trim.ToUpper
                        strProperty = strLine.Substring((intPos + 1)).Trim

                        Select Case intBlock
                            Case 1

                                ' The flag may come before or after the numbered keys, so
                                ' decryption waits until the loop ends.
                                If strField = "ENCRYPTPASSWORD" Then
                                    If strProperty.ToUpper() = "Y" Then
                                        EncryptedPassword = True
                                    End If
                                ElseIf strField.Length >= 4 AndAlso _
                                strField.Substring(0, 4) = "NAME" Then
                                    ' "NAME05" maps to slot 5, while "NAME0" and "NAME11" pass the
                                    ' pattern but fail the range check.
                                    If Regex.IsMatch(strField.Substring(4), strParamReg) Then
                                        intParam = CInt(strField.Substring(4))
                                        If intParam >= 1 And intParam <= MaxDataSourcesCount Then
                                            DataSources(intParam - 1).Name = strProperty
                                            ' Only NameN raises the count: with Name1 and Name3
                                            ' the count is 3 and slot 2 keeps an empty name; with
                                            ' Name1 and User3 only, the count is 1 and User3 is
                                            ' lost in the trim.
                                            If intParam > intDataSrcCnt Then
                                                intDataSrcCnt = intParam
                                            End If
                                        End If
                                    End If

                                ElseIf strField.Length >= 16 AndAlso _
                                    strField.Substring(0, 16) = "CONNECTIONSTRING" Then
                                    If Regex.IsMatch(strField.Substring(16), strParamReg) Then
                                        intParam = CInt(strField.Substring(16))
                                        If intParam >= 1 And intParam <= MaxDataSourcesCount Then
                                            DataSources(intParam - 1).ConString = strProperty
                                        End If
                                    End If


                                ElseIf strField.Length >= 12 AndAlso _
                                strField.Substring(0, 12) = "DATAPROVIDER" Then
                                    If Regex.IsMatch(strField.Substring(12), strParamReg) Then
                                        intParam = CInt(strField.Substring(12))
                                        If intParam >= 1 And intParam <= MaxDataSourcesCount Then
                                            ' Any unrecognized provider name sets the ODBC
                                            ' provider; a missing DataProvider key leaves the ODBC
                                            ' default.
                                            Select Case strProperty.ToUpper
                                                Case "OLEDB"
                                                    DataSources(intParam - 1).Provider = CInt(Provider.OleDB)
                                                Case "SQLCLIENT"
                                                    DataSources(intParam - 1).Provider = CInt(Provider.SqlClient)
                                                Case "ORACLECLIENT"
                                                    DataSources(intParam - 1).Provider = CInt(Provider.OracleClient)
                                                Case Else
                                                    DataSources(intParam - 1).Provider = CInt(Provider.ODBCProvider)
                                            End Select
                                        End If
                                    End If

                                ElseIf strField.Length >= 4 AndAlso _
                                    strField.Substring(0, 4) = "USER" Then
                                    If Regex.IsMatch(strField.Substring(4), strParamReg) Then
                                        intParam = CInt(strField.Substring(4))
                                        If intParam >= 1 And intParam <= MaxDataSourcesCount Then
                                            DataSources(intParam - 1).User = strProperty
                                        End If
                                    End If

                                ElseIf strField.Length >= 8 AndAlso _
                                    strField.Substring(0, 8) = "PASSWORD" Then
                                    If Regex.IsMatch(strField.Substring(8), strParamReg) Then
                                        intParam = CInt(strField.Substring(8))
                                        If intParam >= 1 And intParam <= MaxDataSourcesCount Then
                                            DataSources(intParam - 1).Password = strProperty
                                        End If
                                    End If

                                End If

                            Case 2

                                Select Case strField
                                    ' Field names in the [File] section are matched exactly;
                                    ' unknown ones are ignored.
                                    Case "REPORTTEMPLATEFILENAME"
                                        TemplateFileName = strProperty
                                    Case "REPORTFILENAME"
                                        ReportFileName = strProperty
                                    Case "REPORTFILETYPE"
                                        ReportFileType = strProperty
                                    Case "LOGFILENAME"
                                        LogFileName = strProperty
                                End Select


                            Case 3

                                If strField.Length >= 4 AndAlso _
                                strField.Substring(0, 4) = "NAME" Then
                                    If Regex.IsMatch(strField.Substring(4), strParamReg) Then
                                        intParam = CInt(strField.Substring(4))
                                        If intParam >= 1 And intParam <= MaxParametersCount Then
                                            Parameters(intParam - 1).Name = strProperty
                                            ' Same counting rule as for data sources: the highest
                                            ' NameN decides how many parameters survive the trim.
                                            If intParam > intParamerCnt Then
                                                intParamerCnt = intParam
                                            End If
                                        End If
                                    End If

                                ElseIf strField.Length >= 5 AndAlso _
                                strField.Substring(0, 5) = "TITLE" Then
                                    If Regex.IsMatch(strField.Substring(5), strParamReg) Then
                                        intParam = CInt(strField.Substring(5))
                                        If intParam >= 1 And intParam <= MaxParametersCount Then
                                            Parameters(intParam - 1).Title = strProperty
                                        End If
                                    End If

                                ElseIf strField.Length >= 7 AndAlso _
                                strField.Substring(0, 7) = "DEFAULT" Then
                                    If Regex.IsMatch(strField.Substring(7), strParamReg) Then
                                        intParam = CInt(strField.Substring(7))
                                        If intParam >= 1 And intParam <= MaxParametersCount Then
                                            Parameters(intParam - 1).DefaultValue = strProperty
                                        End If
                                    End If

                                End If


                            Case Else

                        End Select

                    End If

                End If


            Loop

            ' Runs after all keys are read. A password that is not valid Base64 throws here and
            ' ReadHead returns False.
            If EncryptedPassword Then
                For i = 0 To intDataSrcCnt - 1
                    ' Each password is keyed by the user of the same entry, the same key WriteAll
                    ' uses.
                    DataSources(i).Password = DecryptRC4(DataSources(i).Password, DataSources(i).User)
                    DataSources(i).ConString = DecryptPasswordInConnection(DataSources(i).ConString)
                Next
            End If

            PrfHeadChanged = False

            ReadHead = True

            Exit Function


        Catch ex As Exception

        Finally
            ' Runs on success and on failure; ReDim Preserve to -1 leaves empty arrays when no
            ' NameN was read. Connection, DataReader and DSConnected are sized here to the data
            ' source count, which ConnectDataSource and Run rely on.
            ReDim Preserve DataSources(intDataSrcCnt - 1)
            ReDim Preserve Connection(intDataSrcCnt - 1)
            ReDim Preserve DataReader(intDataSrcCnt - 1)
            ReDim Preserve DSConnected(intDataSrcCnt - 1)
            ReDim Preserve Parameters(intParamerCnt - 1)
        End Try


    End Function


    ''' <summary>
    ''' Loads everything after the "[SQL]" header into the text box and clears its undo history, so
    ''' the load itself cannot be undone. An exhausted reader leaves the box empty and still returns
    ''' True.
    ''' </summary>
    Friend Function ReadText(ByRef sr As System.IO.StreamReader, ByRef txtText As System.Windows.Forms.RichTextBox) As Boolean
        'Read Batch Script from Text Part
        ReadText = False

        Try
            txtText.Text = ""

            If sr.EndOfStream = False Then
                txtText.Text = sr.ReadToEnd
            End If
            txtText.ClearUndo()
            PrfTextChanged = False
            ReadText = True

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Writes the whole profile in the layout ReadFlag, ReadHead and ReadText expect: flag line,
    ''' [Data Source], [File], optional [Parameter], then [SQL] and the text. Numbers start at 1 in
    ''' array order. Returns False on any exception, possibly after a partial write.
    ''' </summary>
    Friend Function WriteAll(ByRef swriter As System.IO.StreamWriter, ByRef txtText As System.Windows.Forms.RichTextBox) As Boolean
        Dim sht As Short
        Dim strPass As String
        WriteAll = False

        Try

            swriter.WriteLine(PrfFlag & " Version " & Version)

            swriter.WriteLine("[Data Source]")
            If EncryptedPassword Then
                swriter.WriteLine("EncryptPassword=Y")
            End If
            ' Every entry writes its Name line, which is what ReadHead counts, so the number of
            ' data sources survives a save and reload.
            For sht = 1 To DataSources.Count
                swriter.WriteLine("Name" & sht & "=" & DataSources(sht - 1).Name)


                ' Entries without a connection string save User and Password and no provider;
                ' entries with one save no User or Password line.
                If DataSources(sht - 1).ConString = "" Then
                    swriter.WriteLine("User" & sht & "=" & DataSources(sht - 1).User)

                    ' Passwords stay plain in memory and are encrypted only on their way to the
                    ' file, keyed by the entry's user.
                    If EncryptedPassword Then
                        strPass = EncryptRC4(DataSources(sht - 1).Password, DataSources(sht - 1).User)
                    Else
                        strPass = DataSources(sht - 1).Password
                    End If

                    swriter.WriteLine("Password" & sht & "=" & strPass)
                Else
                    If EncryptedPassword Then
                        swriter.WriteLine("ConnectionString" & sht & "=" & EncryptPasswordInConnection(DataSources(sht - 1).ConString))
                    Else
                        swriter.WriteLine("ConnectionString" & sht & "=" & DataSources(sht - 1).ConString)
                    End If

                    ' The ODBC provider writes no DataProvider line; ReadHead's default restores
                    ' it on reload.
                    Select Case DataSources(sht - 1).Provider
                        Case CInt(Provider.OleDB)
                            swriter.WriteLine("DataProvider" & sht & "=" & "OLEDB")
                        Case CInt(Provider.SqlClient)
                            swriter.WriteLine("DataProvider" & sht & "=" & "SqlClient")
                        Case CInt(Provider.OracleClient)
                            swriter.WriteLine("DataProvider" & sht & "=OracleClient")
                    End Select

                End If

            Next

            ' The CrLf prefix puts a blank line before each section header.
            swriter.WriteLine(ControlChars.CrLf & "[File]")
            If TemplateFileName <> "" Then
                swriter.WriteLine("ReportTemplateFileName=" & TemplateFileName)
            End If
            If ReportFileName <> "" Then
                swriter.WriteLine("ReportFileName=" & ReportFileName)
            End If
            If ReportFileType <> "" Then
                swriter.WriteLine("ReportFileType=" & ReportFileType)
            End If
            If LogFileName <> "" Then
                swriter.WriteLine("LogFileName=" & LogFileName)
            End If

            ' The [Parameter] header is skipped when there are no parameters; each parameter
            ' writes all three keys even when they are empty.
            If Parameters.Count > 0 Then
                swriter.WriteLine(ControlChars.CrLf & "[Parameter]")
            End If
            For sht = 1 To Parameters.Count
                swriter.WriteLine("Name" & sht & "=" & Parameters(sht - 1).Name)
                swriter.WriteLine("Title" & sht & "=" & Parameters(sht - 1).Title)
                swriter.WriteLine("Default" & sht & "=" & Parameters(sht - 1).DefaultValue)
            Next

            ' Cleared before the SQL text is written, so a failure while writing the text leaves
            ' PrfTextChanged set while this flag is already cleared.
            PrfHeadChanged = False


            swriter.WriteLine(ControlChars.CrLf & "[SQL]")
            ' An empty text box writes nothing after the header. The replace pair turns every line
            ' ending into CR LF: "a" CR LF "b" LF "c" becomes "a" CR LF "b" CR LF "c".
            If txtText.TextLength > 0 Then
                ' Mono's text box keeps CR LF, which must not become CR CR LF.
                swriter.Write(txtText.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf))
            End If
            PrfTextChanged = False

            WriteAll = True

        Catch ex As Exception

        End Try

    End Function


    ''' <summary>
    ''' Opens DataSources(intIndex) through the provider factory chosen by its Provider and logs the
    ''' outcome; neither log line includes the password or the connection string. Returns False for
    ''' an index outside the array (not logged) or for any failure, which is logged and counted in
    ''' ErrorsCount.
    ''' </summary>
    Private Function ConnectDataSource(ByVal intIndex As Short) As Boolean
        'Connect Data Source and Determine if Return Cursor or not
        Dim strProviderName As String = "System.Data.Odbc"
        Dim objProviderFactory As DbProviderFactory

        ConnectDataSource = False

        If intIndex < 0 Or intIndex >= DataSources.Count Then
            Exit Function
        End If

        'Connect
        Select Case DataSources(intIndex).Provider
            Case CInt(Provider.OleDB)
                strProviderName = "System.Data.OleDb"
            Case CInt(Provider.SqlClient)
                strProviderName = "System.Data.SqlClient"
            Case CInt(Provider.OracleClient)
                strProviderName = "System.Data.OracleClient"
            Case Else
                strProviderName = "System.Data.Odbc"
        End Select

        Try
            ' GetFactory takes the provider's invariant name and throws when that provider is not
            ' registered, which lands in the catch below.
            objProviderFactory = DbProviderFactories.GetFactory(strProviderName)

            ' The connection object is stored before opening, so it stays in Connection(intIndex)
            ' even when Open fails.
            Connection(intIndex) = objProviderFactory.CreateConnection()
            ' Without a connection string, the entry's Name is used as a DSN with its user and
            ' password, whatever the provider.
            If DataSources(intIndex).ConString = "" Then
                Connection(intIndex).ConnectionString = "UID=" & DataSources(intIndex).User & _
                ";PWD=" & DataSources(intIndex).Password & ";DSN=" & DataSources(intIndex).Name
            Else
                Connection(intIndex).ConnectionString = DataSources(intIndex).ConString
            End If

            Connection(intIndex).Open()
            If DataSources(intIndex).ConString = "" Then
                WriteLog(LogWriter, "Connect to database successfully. DSN=" & DataSources(intIndex).Name & _
                         ";UID=" & DataSources(intIndex).User)
            Else
                WriteLog(LogWriter, "Connect to database successfully. DSN=" & DataSources(intIndex).Name & _
                         ";Using a connection string.")
            End If

            ConnectDataSource = True
            Exit Function

        Catch ex As Exception
            If DataSources(intIndex).ConString = "" Then
                WriteErrLog(LogWriter, "Failed to connect to database. DSN=" & DataSources(intIndex).Name & _
                            ";UID=" & DataSources(intIndex).User, ex.Message)
            Else
                WriteErrLog(LogWriter, "Failed to connect to database. DSN=" & DataSources(intIndex).Name & _
                            ";Using a connection string.", ex.Message)
            End If
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Closes the connection in slot intIndex if it is open and clears the slot; an empty slot
    ''' counts as success. Failures are logged as errors and return False.
    ''' </summary>
    Private Function CloseDataSource(ByVal intIndex As Short) As Boolean

        'Close the data source
        CloseDataSource = False

        Try
            If Not (Connection(intIndex) Is Nothing) Then
                If Connection(intIndex).State <> ConnectionState.Closed Then
                    Connection(intIndex).Close()
                End If

                Connection(intIndex) = Nothing
            End If

            CloseDataSource = True
        Catch ex As Exception

            WriteErrLog(LogWriter, "Failed to disconnect from database. DSN=" & DataSources(intIndex).Name, ex.Message)

        End Try

    End Function

    ''' <summary>
    ''' Creates a new PowerPoint instance through COM; failure is rethrown with a readable prefix
    ''' for Run's handler to log.
    ''' </summary>
    Friend Function StartPowerPoint() As Microsoft.Office.Interop.PowerPoint.Application
        Dim ptApplication As Microsoft.Office.Interop.PowerPoint.Application = Nothing

        Try
            ptApplication = New Microsoft.Office.Interop.PowerPoint.Application()

        Catch ex As Exception
            Throw New System.Exception("Failed to start Microsoft PowerPoint Application. " & ex.Message)
        End Try

        Return ptApplication

    End Function

    Friend Sub SetPowerPointForBatch(ByRef ptApplication As Microsoft.Office.Interop.PowerPoint.Application)

        Try

        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Drops the presentation reference and quits PowerPoint unless the report is to be shown; in
    ''' that case PowerPoint keeps running for the user and only the reference is released. Errors
    ''' are logged only when the log is open.
    ''' </summary>
    Friend Sub QuitPowerPoint()
        'Quit Microsoft PowerPoint Application
        Try
            Presentation = Nothing

            If Not (Application Is Nothing) Then

                If Not isVisibleReport Then
                    Application.Quit()
                End If

                Application = Nothing
            End If


        Catch ex As Exception
            If Not (LogWriter Is Nothing) Then
                WriteErrLog(LogWriter, "Can not quit Microsoft PowerPoint. " & ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Makes the report path exist as an empty file before any PowerPoint work, so a bad or locked
    ''' path fails early, then opens the template. Either failure is rethrown with the file name for
    ''' Run to log.
    ''' </summary>
    Private Sub CreateReportFile()

        'Building the Report Document

        Try

            ' Removes any earlier report; the StreamWriter then creates a zero-length file at that
            ' path.
            If My.Computer.FileSystem.FileExists(ActualReportFileName) Then
                My.Computer.FileSystem.DeleteFile(ActualReportFileName)
            End If

            Dim objStreamWriter As New System.IO.StreamWriter(ActualReportFileName)
            objStreamWriter.Close()
            WriteLog(LogWriter, "Create the blank report file """ & ActualReportFileName & """.")
        Catch ex As Exception
            Throw New System.Exception("Failed to create the report file """ & ActualReportFileName & """. " & ex.Message)
        End Try

        Try
            ' Opens the template read-only, not as untitled and without a window; SaveAs later
            ' writes the report to another path, so the template file is left as it was.
            Presentation = Application.Presentations.Open(ActualTemplateName, MsoTriState.msoTrue, MsoTriState.msoFalse, MsoTriState.msoFalse)
            WriteLog(LogWriter, "Open the template file """ & ActualTemplateName & """.")
        Catch ex As Exception
            Throw New System.Exception("Failed to open the template file """ & ActualTemplateName & """. " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the open presentation as the report, then shows or closes it. The empty placeholder
    ''' from CreateReportFile is deleted first so SaveAs can write to that path. Returns True only
    ''' when the steps before display succeed; slide and presentation references are always cleared.
    ''' </summary>
    Private Function CloseReportFile() As Boolean
        'Save and close the report file
        Dim fcvt As Short

        CloseReportFile = False

        Try

            My.Computer.FileSystem.DeleteFile(ActualReportFileName)

            If Not isExpired Then

                ' A ReportFileType found among the converters selects its Value as the SaveAs
                ' format; a blank or unknown type (negative index) uses PowerPoint's default
                ' format.
                fcvt = IndexInConverters(Converters, ReportFileType, 1)
                If ReportFileType = "" Or fcvt < 0 Then
                    Try
                        Presentation.SaveAs(ActualReportFileName, Microsoft.Office.Interop.PowerPoint.PpSaveAsFileType.ppSaveAsDefault, MsoTriState.msoTriStateMixed)
                    Catch ex As Exception
                        WriteErrLog(LogWriter, "Failed to save the report file.", ex.Message)
                        Presentation = Nothing
                        ' On a save failure the function returns False without closing or showing
                        ' the presentation.
                        Exit Function
                    End Try
                Else
                    Try
                        Presentation.SaveAs(ActualReportFileName, Converters(fcvt).Value, MsoTriState.msoTriStateMixed)
                    Catch ex As Exception
                        WriteErrLog(LogWriter, "Failed to save the report file.", _
                         "Not support the file format: " & Converters(fcvt).Name & " (" & Converters(fcvt).Value & ") - " & _
                         Converters(fcvt).Description & ".")
                        Presentation = Nothing
                        Exit Function
                    End Try
                End If

            Else
                ' Marks the presentation saved without writing it, so PowerPoint does not prompt
                ' on close; the deleted placeholder is not recreated in this case.
                Presentation.Saved = MsoTriState.msoTrue
            End If

            WriteLog(LogWriter, "Save the report file """ & ActualReportFileName & """.")

            If isExpired Then
                WriteLog(LogWriter, "The evaluation version of " & My.Application.Info.ProductName & " has expired. To continue using the software, you must purchase " & _
                My.Application.Info.ProductName & ".")
            End If

            ' In visible mode PowerPoint is made visible and a window is opened on the
            ' presentation, which stays open; otherwise the presentation is closed.
            If isVisibleReport Then
                Try
                    Application.Visible = MsoTriState.msoTrue
                    Presentation.NewWindow()

                    WriteLog(LogWriter, "Display the report file with Microsoft PowerPoint.")
                Catch ex As Exception
                    WriteErrLog(LogWriter, "Failed to display Microsoft PowerPoint.", ex.Message)
                End Try
            Else
                Try
                    Presentation.Close()
                    WriteLog(LogWriter, "Close the report file.")
                Catch ex As Exception
                    WriteErrLog(LogWriter, "Failed to close the report file.", ex.Message)
                End Try
            End If

            CloseReportFile = True
        Catch ex As Exception
            WriteErrLog(LogWriter, "Failed to close the report file.", ex.Message)
        Finally
            Slide = Nothing
            Presentation = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Reports progress for record intRecordNbr of intRecordCount, then honours a cancel request by
    ''' throwing. Window mode updates the label and runs DoEvents so queued UI events are handled
    ''' before IsCanceled is checked; console mode logs every intRecordInterval records and at the
    ''' last one. Example: interval 100, count 250 gives lines at 100, 200 and 250; interval 0
    ''' disables them.
    ''' </summary>
    Friend Sub ShowProcessRecords(ByVal intRecordNbr As Integer, ByVal intRecordCount As Integer, ByVal intRecordInterval As Integer)
        'Show Process Records in Window Mode
        If isInWinMode Then
            frmRun.lblRecordCnt.Text = intRecordNbr.ToString("#,###") & " / " & intRecordCount.ToString("#,####")
            Windows.Forms.Application.DoEvents()
        Else
            'Log Process Records
            If intRecordInterval > 0 AndAlso (intRecordNbr Mod intRecordInterval = 0 Or _
             intRecordNbr = intRecordCount) Then
                WriteLog(LogWriter, "Processing record number " & intRecordNbr.ToString("#,###") & " of " & intRecordCount.ToString("#,####") & "...")
            End If
        End If


        ' Unless a caller in between catches it, this reaches Run's handler, which logs it as an
        ' error and cleans up.
        If IsCanceled Then
            Throw New System.ApplicationException("Interrupted by user.")
        End If
    End Sub

    ''' <summary>
    ''' Resets the shared reading state, then repeatedly takes the next statement from the SQL text
    ''' and executes it when it is ready. The loop ends only when ReadFinished becomes True, which
    ''' this method never sets, so the reading step must set it at the end of the text.
    ''' </summary>
    Private Sub ProcessText(ByRef srText As System.IO.StreamReader, ByRef txtText As System.Windows.Forms.RichTextBox)
        'Process Text Part Batch Scripts

        LineBuffer = ""
        LineCounter = 0
        ReadFinished = False

        Do While (ReadFinished = False)
            'Get one statement for processing
            ptrFunction.GetFunction(srText, txtText)

            If ptrFunction.IsReady Then
                'Execute batch script, one statement every time.
                ptrFunction.Execute()
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Runs a loaded profile end to end: open the log, check and resolve the template and report
    ''' paths, connect every data source, start PowerPoint, build the report from the SQL text, save
    ''' it, then quit PowerPoint and close the connections. Failures after the log opens are logged
    ''' and trigger the same cleanup. ReadHead must run first so the connection arrays match
    ''' DataSources.
    ''' </summary>
    Friend Sub Run(ByRef srText As System.IO.StreamReader, ByRef txtText As System.Windows.Forms.RichTextBox)
        Dim i As Short
        Dim intConnectCount As Short = 0
        Dim strPrfFolder As String
        Dim strPath As String

        If isInWinMode Then
            frmRun.lblStatus.Text = "Running"
            frmRun.lblSQLsCount.Text = SQLsCount.ToString("#,##0")
            frmRun.lblErrorsCount.Text = ErrorsCount.ToString("#,##0")
        End If

        'PrfFileName
        If PrfFileName = "" Then
            ' Relative names in the profile are resolved against its folder, or against the
            ' current directory when the profile has no file name.
            strPrfFolder = My.Computer.FileSystem.CurrentDirectory
        Else
            strPrfFolder = My.Computer.FileSystem.GetParentPath(PrfFileName)
        End If

        Try
            'Log File
            If LogFileName <> "" Then
                ActualLogFileName = My.Computer.FileSystem.CombinePath(strPrfFolder, ReplaceParameters(LogFileName, Parameters))
            End If
            ' With no log name, or one that resolves to nothing, the log takes the profile's name
            ' with a ".log" extension, used as is without the folder.
            If LogFileName = "" Or ActualLogFileName = "" Then
                LogFileName = RemoveExtesionName(PrfFileName) & ".log"
                ActualLogFileName = LogFileName
            Else
                ' "/" separates folders on every system, so a name written with "\" splits on Linux too.
                strPath = My.Computer.FileSystem.GetParentPath(ActualLogFileName.Replace("\", "/"))
                ' The log's parent folder is prepared before the writer below opens the file.
                If strPath <> "" Then
                    MakePathAux(strPath)
                End If

            End If


            ' This StreamWriter constructor overwrites an existing log file.
            LogWriter = New System.IO.StreamWriter(ActualLogFileName)

        Catch ex As Exception
            ' The log could not be opened, so the error goes to the form or the console and the
            ' run stops before any connection is made.
            If isInWinMode Then
                frmRun.txtLog.AppendText("Error: Failed to create the log file """ & _
                   IIf(ActualLogFileName = "", LogFileName, ActualLogFileName) & """." & vbCrLf & ex.Message & vbCrLf)
            Else
                Console.WriteLine("Error: Failed to create the log file """ & _
                   IIf(ActualLogFileName = "", LogFileName, ActualLogFileName) & """. " & ex.Message)
            End If
            Exit Sub
        End Try

        'Begin to Log to Log File
        Try
            WriteLog(LogWriter, My.Application.Info.ProductName & " " & My.Application.Info.Version.ToString)
            WriteLog(LogWriter, My.Application.Info.Copyright)
            WriteLog(LogWriter, "This is the 30-day trial version. You may use this software for evaluation purposes without charge for a period of 30 days. If you use this software after the 30 day evaluation period, you must purchase it.")
            WriteLog(LogWriter, "Open log file successfully.")


            ' Missing names throw ApplicationException, which the outer catch writes to the log as
            ' an error before cleanup.
            If TemplateFileName = "" Then
                Throw New System.ApplicationException("The template file is not named correctly.")
            Else
                'Check File Existence
                ActualTemplateName = My.Computer.FileSystem.CombinePath(strPrfFolder, ReplaceParameters(TemplateFileName, Parameters))
                If Not My.Computer.FileSystem.FileExists(ActualTemplateName) Then
                    Throw New System.ApplicationException("The report template file """ & ActualTemplateName & """ does not exist.")
                End If
            End If
            If ReportFileName = "" Then
                Throw New System.ApplicationException("The report file is not named correctly.")
            Else
                ' The report's parent folder is prepared now; a failure here ends the run with the
                ' report name in the message.
                ActualReportFileName = My.Computer.FileSystem.CombinePath(strPrfFolder, ReplaceParameters(ReportFileName, Parameters))
                strPath = My.Computer.FileSystem.GetParentPath(ActualReportFileName.Replace("\", "/"))
                If strPath <> "" Then
                    Try
                        MakePathAux(strPath)
                    Catch ex As Exception
                        Throw New System.Exception("Failed to create the report file """ & ActualReportFileName & """. " & ex.Message)
                    End Try
                End If
            End If
            If Converters.Count <= 0 Then
                WriteLog(LogWriter, "Warning: The file """ & My.Application.Info.DirectoryPath & "\xconv.cfg"" does not exist. You can not convert file format.")
            End If
            If DataSources.Count <= 0 Then
                WriteLog(LogWriter, "Warning: None of data sources is defined.")
            End If


            ' Every data source is tried even if earlier ones fail; DSConnected records which ones
            ' must be closed later.
            intConnectCount = 0
            'Connect to Data Sources

            For i = 0 To DataSources.Count - 1
                DSConnected(i) = ConnectDataSource(i)
                If DSConnected(i) Then
                    intConnectCount += 1
                End If
            Next

            ' An Application set before Run is reused; otherwise a new instance is started.
            If Application Is Nothing Then
                Application = StartPowerPoint()
            End If
            SetPowerPointForBatch(Application)

            ' Lets pending UI events run so a cancel request made during startup is seen before
            ' the report file is created.
            Windows.Forms.Application.DoEvents()

            If IsCanceled Then
                Throw New System.ApplicationException("Interrupted by user.")
            End If

            CreateReportFile()

            ' The SQL text is processed only when at least one data source connected; otherwise
            ' the opened template goes to CloseReportFile unchanged.
            If intConnectCount > 0 Then
                ProcessText(srText, txtText)
            End If

            If Not isExpired Then
                Try
                    Dim strDate As String = ""
                    Dim dtmInstall As Date
                    ' Reads a stored install date setting and decodes it; when no value is stored,
                    ' the run is marked expired.
                    strDate = GetSettingString(&H80000001, "SOFTWARE\VelneFen\" & My.Application.Info.ProductName & "\Install", "Date", "")
                    If strDate = "" Then
                        isExpired = True
                    Else
                        strDate = strDecodeDate2(strDate, "PPTRe")
                    End If
                    ' The last eight characters are read as year, month and day; any parse error
                    ' lands in the catch and also marks the run expired.
                    dtmInstall = DateSerial(CInt(strDate.Substring(strDate.Length - 8, 4)), _
                                            CInt(strDate.Substring(strDate.Length - 4, 2)), _
                                            CInt(strDate.Substring(strDate.Length - 2, 2)))
                    ' Expired when the date lies in the future or more than 29 days have passed:
                    ' 30 days after it, DateDiff gives 30, which is over 29.
                    If dtmInstall > Now Or DateDiff(DateInterval.Day, dtmInstall, Now) > 29 Then
                        isExpired = True
                    End If


                Catch ex As Exception
                    isExpired = True
                End Try
            End If

            ' Comes after the expiry check, since CloseReportFile reads isExpired to choose
            ' between saving and only marking the presentation saved.
            CloseReportFile()

            QuitPowerPoint()

            For i = 0 To DataSources.Count - 1
                If DSConnected(i) Then
                    CloseDataSource(i)
                End If
            Next

        Catch ex As Exception
            ' Logs the failure and repeats the normal cleanup; an open presentation is not saved
            ' on this path.
            WriteErrLog(LogWriter, ex.Message)
            QuitPowerPoint()
            'Close SQL connection
            For i = 0 To DataSources.Count - 1
                If DSConnected(i) Then
                    CloseDataSource(i)
                End If
            Next
        Finally
            ' Closes the log whether the run succeeded or failed; the PowerPoint references are
            ' cleared afterwards so the next run starts without them.
            If Not (LogWriter Is Nothing) Then
                WriteLog(LogWriter, "Close the log file.")
                LogWriter.Close()
            End If

            Presentation = Nothing
            Application = Nothing
        End Try

    End Sub

End Class
End Namespace
