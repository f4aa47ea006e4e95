' Parses one "@label = NAME(PARAM=value ...)" header and the SQL text after it from a script, then
' runs it against a configured data source to execute a statement or to fill a slide's table, form
' or chart. GetFunction loads lines into the shared StartUp.prf.LineBuffer and hands each one to
' ParseLine, a token state machine that fills the Friend fields until a line starting with "@"
' ends the SQL or the input runs out. Execute then resolves the target slide and dispatches on
' FunctionIndex to an Execute* method. That method copies the parsed fields into a TableReport,
' FormReport, ExcelChart or GraphChart and gives it an open data reader. Parse and run errors are
' written to the shared log instead of being thrown, so the caller can go on with the next
' function.
Imports System.Data.SqlClient
Imports System.IO
Imports PTReportGen.PTReport

Namespace PTReport


    ''' <summary>
    ''' One instance is reused for every function: GetFunction clears it before parsing, and Execute
    ''' reads the fields that parsing left behind.
    ''' </summary>
    Public Class PRFunction

        ''' <summary>
        ''' Upper bound on GROUP parameters per function. GetFunction and both error paths give
        ''' GroupString and GroupRangeString this many slots before parsing, because ParseLine
        ''' writes them by index.
        ''' </summary>
        Const MaxGroupsCount As Short = 10

        ''' <summary>
        ''' Current state of the ParseLine state machine. It persists across lines, so a header may
        ''' span several lines, and later lines keep being appended to SQL while the state is SQL.
        ''' </summary>
        Private ParsingStatus As ParsingFlags
        Friend FunctionLabel As String ' Function Label
        Friend FunctionName As String  ' Function Name Case Insensitive
        Friend SlideNbr As String      ' This parameter is required
        Friend ReportType As String    ' Case Insensitive, optional, 
        'FIX-Form Report, Fix Table Report or Fix Excel Chart (copy style and format),
        'Variable-Table Report or Excel Chart(Default)
        Friend ReportName As String    ' This parameter is optional.
        'Corresponding to the shape name that you defined in Slide Master or in Slide Layout
        Friend FillOrder As String     ' optional ROW, COL
        ''' <summary>
        ''' Raw CELL value as ParameterFullValue collected it, quotation marks and comma-separated
        ''' items included.
        ''' </summary>
        Friend CellListString As String
        ''' <summary>
        ''' Holds "N" after RANGE, "Y" after COPYRANGE, and Nothing when neither was given. Each
        ''' Execute* method applies its own default to Nothing; for example, a variable table report
        ''' copies unless the value is "N".
        ''' </summary>
        Friend IsCopyRange As Char     ' Y, N are available only if RANGE is not specified. 
        'This parameter is optional
        Friend RangeString As String ' Text to be replaced by the usual substitution.
        ''' <summary>
        ''' One entry per GROUP in order of appearance. GroupRangeString(k) is the GROUPRANGE that
        ''' followed the k-th GROUP, or "" if none did. GetFunction cuts both arrays to
        ''' GroupLevelCounter entries.
        ''' </summary>
        Friend GroupString(), GroupRangeString() As String
        ''' <summary>
        ''' Raw IMAGE value, with quotation marks and comma-separated items kept.
        ''' </summary>
        Friend ImageListString As String
        ''' <summary>
        ''' Only a numeric value reaches the report objects, and the chart methods then turn
        ''' anything other than 2 into 1.
        ''' </summary>
        Friend RangeCount As String  ' Integer, Reserve the number of blank rows of the range template specified in RANGE. 
        ' This parameter is optional and only valid for Range Mode Table Report or Excel Chart 
        Friend PageBreak As String   ' BEFORE or AFTER
        Friend NoData As String      ' DELRANGE, DELTABLE, DOTHING, DELSLIDE(Table Report) DELSHEET(Excel Chart)
        Friend DataSource As String  ' Case Insensitive, This parameter is required
        ''' <summary>
        ''' Statement text after the header's ")": the rest of that line plus each later line,
        ''' joined with CR LF. GetLineOfSQL removes comments and substitutes parameters, and
        ''' GetFunction trims trailing white space.
        ''' </summary>
        Friend SQL As String
        ''' <summary>
        ''' Set once a complete function has been read, either because a line starting with "@"
        ''' arrived in the SQL state or because input ended in that state.
        ''' </summary>
        Friend IsReady As Boolean
        ''' <summary>
        ''' Echo of the header with upper-cased function and parameter names and raw values; it is
        ''' written to the log next to the label.
        ''' </summary>
        Private FunctionString As String

        ''' <summary>
        ''' Number of GROUP parameters seen so far. CheckParameterName increments it, and GROUP and
        ''' GROUPRANGE use it minus one as their array index.
        ''' </summary>
        Private GroupLevelCounter As Short

        ''' <summary>
        ''' Upper-cased name of the parameter being read; it decides which field receives the
        ''' pending value.
        ''' </summary>
        Private ParameterName As String
        ''' <summary>
        ''' Latest value token in the form returned by strTrimQuotation; the single-value parameters
        ''' store this form.
        ''' </summary>
        Private ParameterValue As String
        ''' <summary>
        ''' Raw value tokens as read, separating commas included, for the parameters that accept
        ''' lists.
        ''' </summary>
        Private ParameterFullValue As String
        Private CommentFlag As Boolean  ' /xxxxxxx/

        ''' <summary>
        ''' ParseLine states in header order: FunctionFlag after a leading "@", then the label, "=",
        ''' the function name, "(", a parameter name, "=", a value, optional "," separators, and
        ''' finally SQL after ")".
        ''' </summary>
        Friend Enum ParsingFlags
            None
            FunctionFlag ' Find a function
            FunctionLabel
            FunctionName
            FunctionEqual
            LeftParenthesis
            RightParenthesis
            ParameterName
            ParameterEqual
            ParameterValue
            ParameterSeparator
            Comment
            SQL
        End Enum

        ''' <summary>
        ''' Values stored in FunctionIndex from the function name. Execute dispatches on them, and
        ''' CheckParameterName picks the allowed parameter set with them.
        ''' </summary>
        Friend Enum Functions
            None = 0
            ExecSQL = 1
            [Report] = 3
            Chart = 4
        End Enum

        ''' <summary>
        ''' Set in the FunctionEqual state; an unknown name sets it to None and raises a parse
        ''' error.
        ''' </summary>
        Friend FunctionIndex As Functions

        ''' <summary>
        ''' Starts with every field empty. The group arrays stay zero-length until GetFunction
        ''' resizes them.
        ''' </summary>
        Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Returns every parsed field and parser state to empty so the object can hold the next
        ''' function. The group arrays become zero-length here, so any caller that goes on parsing
        ''' must ReDim them back to MaxGroupsCount slots, as GetFunction and both error paths do.
        ''' </summary>
        Friend Sub Initialize()
            FunctionLabel = ""
            FunctionName = ""
            SlideNbr = ""
            ReportType = ""
            ReportName = ""
            FillOrder = ""
            CellListString = ""
            RangeString = ""
            ' Nothing leaves the Char at its default value, which is neither "Y" nor "N", so each
            ' report type falls back to its own copy-range default.
            IsCopyRange = Nothing
            GroupLevelCounter = 0
            ReDim GroupString(-1)
            ReDim GroupRangeString(-1)
            ImageListString = ""
            RangeCount = ""
            PageBreak = ""
            NoData = ""
            DataSource = ""
            SQL = ""
            ParsingStatus = ParsingFlags.None
            CommentFlag = False
            FunctionString = ""
            IsReady = False

            ParameterName = ""
            ParameterValue = ""
            ParameterFullValue = ""
        End Sub

        ''' <summary>
        ''' Reports whether strParameterName is allowed for the function. ExecSQL accepts only
        ''' CONNECT. REPORT and CHART share most names, but TABLE and IMAGE belong only to REPORT
        ''' and CHART only to CHART; Functions.None accepts nothing. Names are compared as given, so
        ''' callers upper-case them first. Each accepted GROUP also increments GroupLevelCounter, so
        ''' checking the same token twice would count that group twice.
        ''' </summary>
        Private Function CheckParameterName(ByRef intFunctionIdx As Short, ByRef strParameterName As String) As Boolean
            Dim blnIsExist As Boolean = False
            Select Case intFunctionIdx
                Case Functions.ExecSQL
                    If strParameterName = "CONNECT" Then blnIsExist = True
                Case Functions.Report
                    Select Case strParameterName
                        Case "SLIDE", "TABLE", "TYPE", "FILLORDER", _
                            "CELL", "RANGE", "COPYRANGE", "RESERVE", "RANGECOUNT", _
                            "GROUPRANGE", "IMAGE", "PAGEBREAK", "NODATA", "CONNECT"
                            blnIsExist = True
                        Case "GROUP"
                            GroupLevelCounter += 1
                            blnIsExist = True
                    End Select
                Case Functions.Chart
                    Select Case strParameterName
                        Case "SLIDE", "CHART", "TYPE", "FILLORDER", _
                            "CELL", "RANGE", "COPYRANGE", "RESERVE", "RANGECOUNT", _
                            "GROUPRANGE", "NODATA", "CONNECT"
                            blnIsExist = True
                        Case "GROUP"
                            GroupLevelCounter += 1
                            blnIsExist = True
                    End Select

            End Select

            Return blnIsExist
        End Function

        Function GetLineOfSQL(ByRef strSentence As String, ByRef blnCommentFlag As Boolean) As String
            Dim ch, strLineOfSQLs As String
            Dim blnIsQuotation As Boolean
            Dim i As Integer

            GetLineOfSQL = ""
            blnCommentFlag = False  ' Suppose No Comment
            strLineOfSQLs = ""
            i = 1

            Do While i <= Len(strSentence)  ' Check character by character
                ch = Mid(strSentence, i, 1)

                Select Case ch
                    ' Inside a double-quoted literal a doubled quote, as in "a""b", is copied as a
                    ' pair and does not end the literal. The first single quote ends it and is
                    ' left for the shared i += 1 to pass. An unclosed literal simply runs to the
                    ' end of the line.
                    Case """"   ' Meet the double quotation
                        blnIsQuotation = True
                        strLineOfSQLs &= ch
                        i += 1

                        Do
                            If i > Len(strSentence) Then Exit Do
                            ch = Mid(strSentence, i, 1)
                            If Asc(ch) = 34 Then
                                If i + 1 <= Len(strSentence) Then
                                    If Asc(Mid(strSentence, i + 1, 1)) = 34 Then
                                        strLineOfSQLs &= ch & ch
                                        i += 2
                                    Else                                        ' End of the quotation
                                        blnIsQuotation = False
                                        strLineOfSQLs &= ch
                                    End If
                                Else
                                    blnIsQuotation = False
                                    strLineOfSQLs &= ch
                                End If
                            Else
                                strLineOfSQLs &= ch
                                i += 1
                            End If
                        Loop While blnIsQuotation And i <= Len(strSentence)

                    ' Same scan for single-quoted SQL literals, where two quotes stand for one, as
                    ' in 'it''s'.
                    Case "'"   ' Meet the quotation
                        blnIsQuotation = True
                        strLineOfSQLs &= ch
                        i += 1

                        Do
                            If i > Len(strSentence) Then Exit Do
                            ch = Mid(strSentence, i, 1)
                            If Asc(ch) = 39 Then
                                If i + 1 <= Len(strSentence) Then
                                    If Asc(Mid(strSentence, i + 1, 1)) = 39 Then
                                        strLineOfSQLs &= ch & ch
                                        i += 2
                                    Else                                        ' End of the quotation
                                        blnIsQuotation = False
                                        strLineOfSQLs &= ch
                                    End If
                                Else
                                    blnIsQuotation = False
                                    strLineOfSQLs &= ch
                                End If
                            Else
                                strLineOfSQLs &= ch
                                i += 1
                            End If
                        Loop While blnIsQuotation And i <= Len(strSentence)

                    Case "/"   '  Maybe the start of a comment.
                        If Mid(strSentence, i + 1, 1) = "*" And Mid(strSentence, i + 2, 1) <> "+" Then
                            i += 2
                            Do While i <= Len(strSentence)
                                ch = Mid(strSentence, i, 1)
                                If ch = "*" Then  ' Maybe the end of a comment 
                                    If Mid(strSentence, i + 1, 1) = "/" Then
                                        ' The jump skips the shared i += 1, because i already
                                        ' points past the closing "/".
                                        i += 2
                                        GoTo Loop1
                                    End If
                                End If

                                i += 1
                            Loop

                            blnCommentFlag = True   ' Detect the Start of a Comment
                        Else
                            strLineOfSQLs &= "/"
                        End If

                    Case Else
                        strLineOfSQLs &= ch
                End Select

                i += 1
Loop1:
            Loop

            GetLineOfSQL = StartUp.prf.ReplaceParameters(strLineOfSQLs.TrimEnd(CChar(" "), CChar(vbTab), CChar(vbLf), CChar(vbCr)), StartUp.prf.Parameters)
        End Function


        Friend Sub ParseLine()
            Dim i As Integer
            Dim strParserOutput As String
            Dim strParse As String

            Try
                ' An empty line adds nothing to SQL and leaves every state unchanged.
                If StartUp.prf.LineBuffer.Length = 0 Then Exit Sub

                i = 1

                ' A comment left open by the previous line is skipped first. If it is still open
                ' afterwards, the whole line lies inside it.
                If CommentFlag Then
                    StringPro.SkipComment(StartUp.prf.LineBuffer, i, CommentFlag)
                    If CommentFlag Then Exit Sub

                Else
                    ' Only a line whose first non-blank character is "@" starts a new function. An
                    ' "@" later in a SQL line stays part of the SQL.
                    StringPro.SkipSpace(StartUp.prf.LineBuffer, i)
                    If Mid(StartUp.prf.LineBuffer, i, 1) = "@" Then
                        ' In the SQL state, the "@" line ends the current function and is left
                        ' unparsed in LineBuffer. The next GetFunction call sets the state back to
                        ' None through Initialize and then parses that line as the next header.
                        If ParsingStatus = ParsingFlags.SQL Then
                            IsReady = True
                            Exit Sub
                        Else
                            ' A header still open is a parse error, and the new function starts
                            ' with nothing of it.
                            If ParsingStatus <> ParsingFlags.None Then
                                StartUp.prf.WriteLog(StartUp.prf.LogWriter, "[" & FunctionLabel & "]    " & FunctionString, True)
                                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Parse error in [" & FunctionLabel & "].", "Syntax error. Expected "")"" before the next function.")
                                Initialize()
                                ReDim GroupString(0 To MaxGroupsCount - 1)
                                ReDim GroupRangeString(0 To MaxGroupsCount - 1)
                            End If
                            ' In FunctionFlag the token loop expects "@label" as the first token;
                            ' any token before it is ignored.
                            ParsingStatus = ParsingFlags.FunctionFlag
                        End If
                    End If
                End If

                ' Every line after the header is SQL. The first non-empty piece is taken as it is,
                ' so SQL never starts with a CR LF; for example, a header line with nothing after
                ' ")" lets the next line become the start of SQL.
                If ParsingStatus = ParsingFlags.SQL Then
                    If SQL = "" Then
                        SQL = GetLineOfSQL(Mid(StartUp.prf.LineBuffer, i, StartUp.prf.LineBuffer.Length - i + 1), CommentFlag)
                    Else
                        SQL = SQL & vbCrLf & GetLineOfSQL(Mid(StartUp.prf.LineBuffer, i, StartUp.prf.LineBuffer.Length - i + 1), CommentFlag)
                    End If

                    Exit Sub
                End If

                ' strParse keeps the raw token, used for list values and the FunctionString echo.
                ' strParserOutput is the form that the states compare against.
                Do While i <= StartUp.prf.LineBuffer.Length
                    strParse = StringPro.strGetWordBySymbol(StartUp.prf.LineBuffer, i, True)
                    strParserOutput = StringPro.strTrimQuotation(strParse)
                    ' An empty token ends this line's parse, and the state is kept for the next
                    ' line.
                    If strParse = "" Then Exit Sub

                    'Check the characters of starting a comment
                    If strParserOutput = "/*" Then
                        ' A comment inside the header is skipped. If it runs past this line, the
                        ' rest of the line is ignored, and CommentFlag makes the next line resume
                        ' the skip.
                        StringPro.SkipComment(StartUp.prf.LineBuffer, i, CommentFlag)
                        If CommentFlag Then Exit Sub
                    Else
                        Select Case ParsingStatus

                            Case ParsingFlags.FunctionFlag
                                'Check the function label
                                If Left(strParserOutput, 1) = "@" Then
                                    ' Example: the token "@A1" gives the label "A1".
                                    FunctionLabel = Mid(strParserOutput, 2, Len(strParserOutput) - 1)
                                    ParsingStatus = ParsingFlags.FunctionLabel
                                End If

                            Case ParsingFlags.FunctionLabel
                                If strParserOutput = "=" Then
                                    ParsingStatus = ParsingFlags.FunctionEqual
                                Else
                                    ' Every throw in this loop goes to the Catch below, which logs
                                    ' and resets. The header must therefore read "@label = NAME("
                                    ' in that order.
                                    Throw New System.ApplicationException("Syntax error. Expected ""="" after """ & "@" & FunctionLabel & """.")
                                End If

                            Case ParsingFlags.FunctionEqual
                                ' The name is upper-cased, so "report", "Report" and "REPORT" all
                                ' select the same function.
                                FunctionString = FunctionString & UCase(strParserOutput)

                                'Check Function Name
                                Select Case UCase(strParserOutput)
                                    Case "EXECSQL"
                                        FunctionIndex = Functions.ExecSQL
                                    Case "REPORT"
                                        FunctionIndex = Functions.Report
                                    Case "CHART"
                                        FunctionIndex = Functions.Chart
                                    Case Else
                                        FunctionIndex = Functions.None
                                        Throw New System.ApplicationException("Syntax error. Unknown function name """ & strParserOutput & """.")
                                End Select

                                ParsingStatus = ParsingFlags.FunctionName

                            Case ParsingFlags.FunctionName   ' Get function name
                                ' The "(" must come directly after the function name; any other
                                ' token is an error.
                                If strParserOutput = "(" Then
                                    FunctionString = FunctionString & strParserOutput
                                    ParsingStatus = ParsingFlags.LeftParenthesis

                                Else
                                    Throw New System.ApplicationException("Syntax error. Expected ""("" after a function name.")
                                End If

                            Case ParsingFlags.LeftParenthesis
                                ' ")" directly after "(" closes an empty parameter list, and the
                                ' rest of the line becomes the first SQL piece.
                                If strParserOutput = ")" Then
                                    FunctionString = FunctionString & strParserOutput
                                    ParsingStatus = ParsingFlags.SQL

                                    SQL = GetLineOfSQL(Mid(StartUp.prf.LineBuffer, i, StartUp.prf.LineBuffer.Length - i + 1), CommentFlag)
                                    Exit Sub
                                Else
                                    ' Names are upper-cased before CheckParameterName, which
                                    ' compares them against upper-case literals.
                                    ParameterName = UCase(strParserOutput)
                                    FunctionString = FunctionString & ParameterName
                                    ParsingStatus = ParsingFlags.ParameterName

                                    'Check parameter name
                                    If CheckParameterName(FunctionIndex, ParameterName) = False Then
                                        Throw New System.ApplicationException("Syntax error. Unknown parameter name """ & strParserOutput & """.")
                                    End If

                                    ' CheckParameterName has already counted this GROUP, so an
                                    ' eleventh GROUP makes the counter 11 and fails here, before
                                    ' anything is written to the 10-slot arrays.
                                    If GroupLevelCounter > MaxGroupsCount Then
                                        Throw New System.ApplicationException("Too much parameter name ""GROUP"". The number of parameter ""GROUP"" can not be more than " & MaxGroupsCount & ".")
                                    End If

                                End If

                            Case ParsingFlags.ParameterName
                                ' Every parameter name must be followed by "=".
                                If strParserOutput = "=" Then
                                    FunctionString = FunctionString & strParserOutput
                                    ParsingStatus = ParsingFlags.ParameterEqual
                                Else
                                    Throw New System.ApplicationException("Syntax error. Expected ""="" after the parameter name """ & ParameterName & """.")
                                End If


                            Case ParsingFlags.ParameterEqual
                                ' The value token is accepted whatever it contains. Where it is
                                ' stored is decided when the next token arrives.
                                ParameterValue = strParserOutput
                                ParameterFullValue = strParse
                                FunctionString = FunctionString & strParse
                                ParsingStatus = ParsingFlags.ParameterValue

                            Case ParsingFlags.ParameterValue

                                ' Stores the pending value now that the following token is known.
                                ' CELL, GROUP, IMAGE and PAGEBREAK keep the raw list in
                                ' ParameterFullValue; the others keep the trimmed value. For a
                                ' list, this runs again after each item, so the last store holds
                                ' the whole list. A repeated name overwrites its earlier value,
                                ' except GROUP, which fills the next slot.
                                Select Case ParameterName
                                    Case "CONNECT"
                                        DataSource = ParameterValue
                                    Case "SLIDE"
                                        SlideNbr = ParameterValue
                                    Case "TABLE", "CHART"
                                        ReportName = ParameterValue
                                    Case "TYPE"
                                        ReportType = ParameterValue
                                    Case "FILLORDER"
                                        FillOrder = ParameterValue
                                    Case "CELL"
                                        CellListString = ParameterFullValue
                                    Case "RANGE"
                                        ' RANGE and COPYRANGE share RangeString, so whichever
                                        ' comes last sets both RangeString and IsCopyRange.
                                        IsCopyRange = "N"c
                                        RangeString = ParameterValue
                                    Case "COPYRANGE"
                                        IsCopyRange = "Y"c
                                        RangeString = ParameterValue
                                    ' RESERVE and RANGECOUNT are two names for the same setting.
                                    Case "RESERVE", "RANGECOUNT"
                                        RangeCount = ParameterValue
                                    Case "GROUP"
                                        ' Each GROUP starts without a range, so a GROUPRANGE
                                        ' attaches only to the GROUP before it. Example: GROUP=a
                                        ' GROUPRANGE=r1 GROUP=b gives GroupString a, b and
                                        ' GroupRangeString r1, "". This works because r1 is stored
                                        ' before the second GROUP increments the counter.
                                        GroupString(GroupLevelCounter - 1) = ParameterFullValue
                                        GroupRangeString(GroupLevelCounter - 1) = ""
                                    Case "GROUPRANGE"
                                        ' Without an earlier GROUP there is no slot for the range
                                        ' to fill.
                                        If GroupLevelCounter = 0 Then Throw New System.ApplicationException("Syntax error. Parameter ""GROUPRANGE"" must follow parameter ""GROUP"".")
                                        GroupRangeString(GroupLevelCounter - 1) = ParameterValue
                                    Case "IMAGE"
                                        ImageListString = ParameterFullValue
                                    Case "PAGEBREAK"
                                        PageBreak = ParameterFullValue
                                    Case "NODATA"
                                        NoData = ParameterValue
                                End Select

                                ' A comma continues the value only for the list-capable names, and
                                ' the comma itself is kept in ParameterFullValue.
                                If strParserOutput = "," Then
                                    If ParameterName = "CELL" Or ParameterName = "GROUP" Or ParameterName = "IMAGE" Or ParameterName = "PAGEBREAK" Then
                                        ParameterFullValue = ParameterFullValue & strParse
                                        FunctionString = FunctionString & strParse
                                        ParsingStatus = ParsingFlags.ParameterSeparator
                                    Else
                                        Throw New System.ApplicationException("Syntax error. Unexpected character "","" for the parameter """ & ParameterName & """.")
                                    End If

                                ElseIf strParserOutput = ")" Then
                                    ' ")" ends the header. The rest of the line becomes the first
                                    ' SQL piece, and the SQL state collects the following lines.
                                    ParsingStatus = ParsingFlags.SQL
                                    FunctionString = FunctionString & strParserOutput

                                    SQL = GetLineOfSQL(Mid(StartUp.prf.LineBuffer, i, StartUp.prf.LineBuffer.Length - i + 1), CommentFlag)
                                    Exit Sub

                                Else
                                    ' Any other token is taken as the next parameter name, so
                                    ' parameters need no separator between them.
                                    ParameterName = UCase(strParserOutput)
                                    FunctionString = FunctionString & " " & ParameterName
                                    ParsingStatus = ParsingFlags.ParameterName

                                    'Check parameter name
                                    If CheckParameterName(FunctionIndex, ParameterName) = False Then
                                        Throw New System.ApplicationException("Syntax error. Unknown parameter name """ & strParserOutput & """.")
                                    End If

                                End If

                            Case ParsingFlags.ParameterSeparator
                                ' In this state the token is the next list item. Repeated commas
                                ' stay in this state and are all kept in ParameterFullValue. The
                                ' first non-comma token returns to ParameterValue, so that a later
                                ' token can store the list.
                                ParameterValue = strParserOutput
                                ParameterFullValue = ParameterFullValue & strParse
                                FunctionString = FunctionString & strParse

                                If strParserOutput <> "," Then
                                    ParsingStatus = ParsingFlags.ParameterValue
                                End If

                            Case ParsingFlags.None
                                ' Text before the first "@" line is dropped here as well.
                                Exit Sub

                            Case Else
                                Throw New System.ApplicationException("Syntax error. Unexpected """ & strParserOutput & """.")

                        End Select
                    End If
                Loop


            Catch ex As Exception
                ' After an error the state is None, and every token is ignored until a line
                ' starting with "@" restarts the header parse with nothing left of this function.
                StartUp.prf.WriteLog(StartUp.prf.LogWriter, "[" & FunctionLabel & "]    " & FunctionString, True)
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Parse error in [" & FunctionLabel & "].", ex.Message)
                Initialize()
                ' Initialize left the group arrays empty; they get their slots back so the next
                ' header can fill them.
                ReDim GroupString(0 To MaxGroupsCount - 1)
                ReDim GroupRangeString(0 To MaxGroupsCount - 1)
            End Try

        End Sub

        ''' <summary>
        ''' Reads lines until one whole function is parsed. Each pass first parses the current
        ''' LineBuffer and then loads the next line, so the caller must leave either the first line
        ''' or an empty string in LineBuffer. In window mode lines come from txtText.Lines,
        ''' otherwise from srText. When input runs out, ReadFinished is set; IsReady becomes True
        ''' only if the function had reached its SQL, and stays False for a header cut off by the
        ''' end of input.
        ''' </summary>
        Friend Sub GetFunction(ByRef srText As System.IO.StreamReader, ByRef txtText As System.Windows.Forms.RichTextBox)

            Try
                Initialize()
                ReDim GroupString(0 To MaxGroupsCount - 1)
                ReDim GroupRangeString(0 To MaxGroupsCount - 1)

                While IsReady = False
                    ParseLine()

                    If IsReady = False Then
                        If StartUp.isInWinMode Then
                            ' LineCounter counts the lines already taken and is also the 0-based
                            ' index of the next line in txtText.Lines.
                            If StartUp.prf.LineCounter >= txtText.Lines.Count Then
                                StartUp.prf.ReadFinished = True
                                If ParsingStatus = ParsingFlags.SQL Then
                                    IsReady = True
                                End If
                                Exit While
                            End If
                            StartUp.prf.LineBuffer = txtText.Lines(StartUp.prf.LineCounter)
                            StartUp.prf.LineCounter += 1
                        Else
                            If srText.EndOfStream Then
                                StartUp.prf.ReadFinished = True
                                If ParsingStatus = ParsingFlags.SQL Then
                                    IsReady = True
                                End If
                                Exit While
                            End If
                            ' Lines read from the stream are trimmed here, while window-mode lines
                            ' are used as they are.
                            StartUp.prf.LineBuffer = srText.ReadLine().Trim
                            StartUp.prf.LineCounter += 1
                        End If
                    End If


                End While

                ' Removes trailing white space and blank lines from the whole statement, not just
                ' from its last line.
                SQL = SQL.TrimEnd(CChar(" "), CChar(vbTab), CChar(vbLf), CChar(vbCr))
                ' The group arrays shrink to the number of GROUPs seen; with none, "0 To -1"
                ' leaves them empty. Example: three GROUPs leave three entries in each array.
                ReDim Preserve GroupString(0 To GroupLevelCounter - 1)
                ReDim Preserve GroupRangeString(0 To GroupLevelCounter - 1)
            Catch ex As Exception
                ' Errors raised outside ParseLine's own handler are logged here, and the fields
                ' keep whatever had been parsed.
                StartUp.prf.WriteLog(StartUp.prf.LogWriter, "[" & FunctionLabel & "]    " & FunctionString, True)
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Parse error in [" & FunctionLabel & "].", ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Maps a CONNECT value to an index into StartUp.prf.DataSources. An empty value selects
        ''' index 0, a matching Name comes next, and otherwise a number is read as 1-based. Example
        ''' with sources "Main" and "Sales": "Sales" gives 1, "1" gives 0, and "3" or "Other" give
        ''' -1, which callers report as a missing source. A source named "2" is chosen by "2" even
        ''' if it is not second.
        ''' </summary>
        Private Function GetDataSourceIndex(ByVal strTarget As String) As Short

            If strTarget = "" Then
                GetDataSourceIndex = 0
            Else
                Dim i As Short

                'Finding the name list
                For i = 0 To StartUp.prf.DataSources.Count - 1
                    If StartUp.prf.DataSources(i).Name = strTarget Then
                        GetDataSourceIndex = i
                        Exit Function
                    End If
                Next

                ' Finding the index number list
                If i >= StartUp.prf.DataSources.Count AndAlso IsNumeric(strTarget) Then
                    ' CShort rounds fractions: "1.6" becomes 2, which gives index 1.
                    Dim iTarget As Short = CShort(strTarget) - 1
                    If iTarget >= 0 And iTarget <= StartUp.prf.DataSources.Count - 1 Then
                        GetDataSourceIndex = iTarget
                        Exit Function
                    End If
                End If

                'If no data source is matched 
                GetDataSourceIndex = -1
            End If

        End Function

        ''' <summary>
        ''' Runs SQL as a statement that returns no rows, on the function's data source. It returns
        ''' True only if the statement completes. A missing or unconnected source is logged and
        ''' returns False without running anything.
        ''' </summary>
        Private Function ExecuteSQL() As Boolean
            ExecuteSQL = False

            Try
                'Connect to the data source
                Dim i As Short

                i = GetDataSourceIndex(DataSource)
                If i < 0 Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not find data source """ & DataSource & """.", "")
                    Exit Function
                ElseIf StartUp.prf.DSConnected(i) = False Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not connect to the data source """ & DataSource & """.", "")
                    Exit Function
                End If

                StartUp.prf.WriteLog(StartUp.prf.LogWriter, SQL, False)

                Using sqlCmd As System.Data.Common.DbCommand = StartUp.prf.Connection(i).CreateCommand
                    sqlCmd.CommandText = SQL
                    ' A timeout of 0 means no time limit, so the command never cuts off a long
                    ' statement.
                    sqlCmd.CommandTimeout = 0
                    sqlCmd.ExecuteNonQuery()
                End Using

                ExecuteSQL = True

            Catch ex As Exception
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute EXECSQL function.", ex.Message)
            End Try

        End Function

        ''' <summary>
        ''' Fills a table on StartUp.prf.Slide, which Execute sets beforehand, from the SQL result.
        ''' The parsed fields become TableReport settings, and TableReport.Run consumes the reader.
        ''' It returns False after logging when the source, the table or FILLORDER is invalid, or
        ''' when anything throws.
        ''' </summary>
        Private Function ExecuteTableReport() As Boolean
            ExecuteTableReport = False

            Dim iTarget As Short
            Dim iTargetTable As Short
            Dim trpInstance As TableReport

            iTarget = GetDataSourceIndex(DataSource)
            If iTarget < 0 Then
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not find data source """ & DataSource & """.", "")
                Exit Function
            ElseIf StartUp.prf.DSConnected(iTarget) = False Then
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not connect to the data source """ & DataSource & """.", "")
                Exit Function
            End If

            trpInstance = New TableReport()

            Try

                ' A numeric TABLE picks a table by ordinal through GetTableInSlide, and an empty
                ' TABLE means the first table. Any other value leaves iTargetTable at 0, so the
                ' shape is looked up by name. A number below 1, such as "0" or "-1", also ends in
                ' a name lookup of that text.
                If IsNumeric(ReportName) Then
                    iTargetTable = CShort(ReportName)
                ElseIf ReportName = "" Then
                    iTargetTable = 1
                End If

                ' Any other value names the table's shape.
                trpInstance.Table = If(iTargetTable > 0, PPTModule.GetTableInSlide(StartUp.prf.Slide, iTargetTable), StartUp.prf.Slide.Shapes.Item(ReportName).Table)
                If trpInstance.Table Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. The table """ & ReportName & """ in slide """ & SlideNbr & """ does not exist.", "")
                    Exit Function
                End If

                ' Determine the report type. The default is Variable.
                If UCase(ReportType) = "FIX" Then
                    ' A fixed report never copies its range. A variable report copies unless RANGE
                    ' set IsCopyRange to "N", so both COPYRANGE and the absence of any range
                    ' parameter lead to copying.
                    trpInstance.ReportType = TableReport.TableReportTypes.FixedReport
                    trpInstance.IsCopyRange = False
                Else
                    trpInstance.ReportType = TableReport.TableReportTypes.VariableReport
                    If IsCopyRange = "N" Then
                        trpInstance.IsCopyRange = False
                    Else
                        trpInstance.IsCopyRange = True
                    End If
                End If

                'Determine the filling order. The default is Row.
                Select Case UCase(FillOrder)
                    Case "ROW", ""    'Default
                        trpInstance.FillOrder = TableReport.TableReportFillOrders.Row
                    Case "COL"
                        trpInstance.FillOrder = TableReport.TableReportFillOrders.Column
                    Case Else
                        ' An unknown FILLORDER stops the report here, and the Finally still
                        ' releases Table.
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & FillOrder & """ for the parameter ""FILLORDER"".", "")
                        Exit Function
                End Select

                trpInstance.CellListString = CellListString
                trpInstance.RangeString = RangeString
                trpInstance.GroupString = GroupString
                trpInstance.GroupRangeString = GroupRangeString
                trpInstance.ImageListString = ImageListString
                trpInstance.PageBreakString = PageBreak

                ' A non-numeric RESERVE leaves RangeCount unset by this method.
                If IsNumeric(RangeCount) Then trpInstance.RangeCount = CShort(RangeCount)

                'Determine the action that should be taken when no data has been found. The default is do nothing.

                Select Case UCase(NoData)
                    Case "DELRANGE"
                        trpInstance.NoDataAction = ReportBase.NoDataActions.DeleteRange
                    Case "DELTABLE"
                        trpInstance.NoDataAction = ReportBase.NoDataActions.DeleteTable
                    Case "DELSLIDE"
                        trpInstance.NoDataAction = ReportBase.NoDataActions.DeleteSlide
                    ' An unknown or empty NODATA, including the chart value DELSHEET, means do
                    ' nothing.
                    Case Else
                        trpInstance.NoDataAction = ReportBase.NoDataActions.DoNothing
                End Select

                ' The SQL is logged before it runs, so a failing statement still shows up in the
                ' log.
                StartUp.prf.WriteLog(StartUp.prf.LogWriter, SQL, False)

                Using sqlCmd As System.Data.Common.DbCommand = StartUp.prf.Connection(iTarget).CreateCommand
                    sqlCmd.CommandText = SQL
                    sqlCmd.CommandTimeout = 0
                    ' The open reader is handed to trpInstance for Run. If ExecuteReader itself
                    ' throws, Run is skipped and the outer Catch logs the failure.
                    trpInstance.DataReader = sqlCmd.ExecuteReader
                    Try
                        trpInstance.Run()
                    Finally
                        ' The reader is closed, if Run left it open or failed, before Using
                        ' disposes the command.
                        If trpInstance.DataReader IsNot Nothing Then
                            If trpInstance.DataReader.IsClosed = False Then trpInstance.DataReader.Close()
                        End If
                    End Try
                End Using

                ExecuteTableReport = True

            Catch ex As Exception
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute Table Report function.", ex.Message)
            Finally
                ' Releases the table reference whether or not the report ran.
                trpInstance.Table = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Fills a form-style report from the SQL result. It is always a fixed report that copies
        ''' its range, and it uses only CELL, GROUP, IMAGE and NODATA from the parsed fields. The
        ''' data source checks and the reader handling follow ExecuteTableReport.
        ''' </summary>
        Private Function ExecuteFormReport() As Boolean

            ExecuteFormReport = False

            Dim iTarget As Short
            Dim frInstance As FormReport

            iTarget = GetDataSourceIndex(DataSource)
            If iTarget < 0 Then
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not find data source """ & DataSource & """.", "")
                Exit Function
            ElseIf StartUp.prf.DSConnected(iTarget) = False Then
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not connect to the data source """ & DataSource & """.", "")
                Exit Function
            End If

            frInstance = New FormReport()

            Try

                frInstance.ReportType = FormReport.FormReportTypes.FixedReport
                frInstance.IsCopyRange = True
                frInstance.CellListString = CellListString
                frInstance.GroupString = GroupString
                frInstance.ImageListString = ImageListString

                ' Determine the action that should be taken when no data has been found. The default is do nothing.

                Select Case UCase(NoData)
                    Case "DELRANGE"
                        frInstance.NoDataAction = ReportBase.NoDataActions.DeleteRange
                    ' DELTABLE is not mapped here, so for form reports it behaves like doing
                    ' nothing.
                    Case "DELSLIDE"
                        frInstance.NoDataAction = ReportBase.NoDataActions.DeleteSlide
                    Case Else
                        frInstance.NoDataAction = ReportBase.NoDataActions.DoNothing
                End Select

                StartUp.prf.WriteLog(StartUp.prf.LogWriter, SQL, False)

                Using sqlCmd As System.Data.Common.DbCommand = StartUp.prf.Connection(iTarget).CreateCommand
                    sqlCmd.CommandText = SQL
                    sqlCmd.CommandTimeout = 0
                    frInstance.DataReader = sqlCmd.ExecuteReader
                    Try
                        frInstance.Run()
                    Finally
                        If frInstance.DataReader IsNot Nothing Then
                            ' The reader is closed even if Run throws, before Using disposes the
                            ' command.
                            If frInstance.DataReader.IsClosed = False Then frInstance.DataReader.Close()
                        End If
                    End Try
                End Using

                ExecuteFormReport = True

            Catch ex As Exception
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute Form Report function.", ex.Message)
            End Try


        End Function

        ' its a report function, it includes table report and form report
        Friend Function ExecuteReport() As Boolean
            ' TYPE chooses the report class. FIX, VAR or an empty value run a table report, where
            ' FIX is fixed and the others are variable. FORM runs a form report. Any other value
            ' is logged and returns False.
            ExecuteReport = False
            Select Case UCase(ReportType)
                Case "FIX", "VAR", ""
                    ExecuteReport = ExecuteTableReport()
                Case "FORM"
                    ExecuteReport = ExecuteFormReport()
                Case Else
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & ReportType & """ for the parameter ""TYPE"".", "")
            End Select

        End Function

        ''' <summary>
        ''' Fills a chart on StartUp.prf.Slide; Execute uses this method for CHART functions. The
        ''' chart is found the same way as a table. Its embedded data is opened through ChartData,
        ''' and the first worksheet becomes the data sheet for ExcelChart.Run. The chart is then
        ''' refreshed and the workbook's Excel application is quit. It returns True only if Run
        ''' succeeded.
        ''' </summary>
        Private Function ExecuteExcelChart() As Boolean
            Dim shpChart As Microsoft.Office.Interop.PowerPoint.Chart = Nothing
            Dim xlChartInstance As ExcelChart
            Dim xlWorkbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim iTargetChart As Short
            Dim iTarget As Short
            ' Stays True unless Run throws, so the cleanup after Run still happens before the
            ' failure is returned.
            Dim blnFilled As Boolean = True

            ExecuteExcelChart = False

            iTarget = GetDataSourceIndex(DataSource)
            If iTarget < 0 Then
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not find data source """ & DataSource & """.", "")
                Exit Function
            ElseIf StartUp.prf.DSConnected(iTarget) = False Then
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not connect to the data source """ & DataSource & """.", "")
                Exit Function
            End If

            xlChartInstance = New ExcelChart

            Try

                xlChartInstance.Initialize()

                ' Same choice as for tables: a number is an ordinal for GetChartInSlide, an empty
                ' value means the first chart, and any other text is a shape name.
                If IsNumeric(ReportName) Then
                    iTargetChart = CShort(ReportName)
                ElseIf ReportName = "" Then
                    iTargetChart = 1
                End If

                ' Any other value names the chart's shape.
                shpChart = If(iTargetChart > 0, PPTModule.GetChartInSlide(StartUp.prf.Slide, iTargetChart), StartUp.prf.Slide.Shapes.Item(ReportName).Chart)

                If shpChart Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. The chart """ & ReportName & """ in slide """ & SlideNbr & """ does not exist.", "")
                    Exit Function
                End If

                ' Determine the report type and "IsCopyRange" value
                Select Case UCase(ReportType)
                    ' Unlike tables, a fixed chart copies its range when COPYRANGE was given, and
                    ' a variable or untyped chart copies unless RANGE was given. Any other TYPE,
                    ' FORM included, is an error.
                    Case "FIX"
                        xlChartInstance.ReportType = ExcelChart.ExcelChartReportTypes.FixedReport
                        If IsCopyRange = "Y" Then
                            xlChartInstance.IsCopyRange = True
                        Else
                            xlChartInstance.IsCopyRange = False
                        End If
                    Case "", "VAR"
                        xlChartInstance.ReportType = ExcelChart.ExcelChartReportTypes.VariableReport
                        If IsCopyRange = "N" Then
                            xlChartInstance.IsCopyRange = False
                        Else
                            xlChartInstance.IsCopyRange = True
                        End If
                    Case Else
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & ReportType & """ for the parameter ""TYPE"".", "")
                        Exit Function
                End Select

                Select Case UCase(FillOrder)
                    Case "ROW", ""
                        xlChartInstance.FillOrder = ExcelChart.ExcelChartFillOrders.Row
                    Case "COL"
                        xlChartInstance.FillOrder = ExcelChart.ExcelChartFillOrders.Column
                    Case Else
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & FillOrder & """ for the parameter ""FILLORDER"".", "")
                        Exit Function
                End Select

                xlChartInstance.CellListString = CellListString
                xlChartInstance.RangeString = RangeString
                xlChartInstance.GroupString = GroupString
                xlChartInstance.GroupRangeString = GroupRangeString
                If IsNumeric(RangeCount) Then xlChartInstance.RangeCount = CShort(RangeCount)
                ' Only 2 is kept; every other count, such as 5 or 0 or no value at all, becomes 1.
                If xlChartInstance.RangeCount <> 2 Then xlChartInstance.RangeCount = 1 '1=reserve 1 rows;2=reserve 2 rows.

                'Determine the action that should be taken when no data has been found. The default is do nothing.
                Select Case UCase(NoData)
                    Case "DELRANGE"
                        xlChartInstance.NoDataAction = ReportBase.NoDataActions.DeleteRange
                    ' For charts, DELSHEET maps to DeleteTable. DELSLIDE is not recognized here
                    ' and does nothing.
                    Case "DELSHEET"
                        xlChartInstance.NoDataAction = ReportBase.NoDataActions.DeleteTable
                    Case Else
                        xlChartInstance.NoDataAction = ReportBase.NoDataActions.DoNothing
                End Select

                If shpChart.ChartData Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Unable to find the Chart.ChartData.", "")
                    Exit Function
                End If

                With shpChart.ChartData
                    ' ChartData is activated before its Workbook is read, because PowerPoint makes
                    ' the embedded workbook available only after activation.
                    .Activate()
                    xlWorkbook = CType(.Workbook, Microsoft.Office.Interop.Excel.Workbook)
                End With

                If xlWorkbook Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Unable to find the workbook of the chart.", "")
                    Exit Function
                End If

                With xlWorkbook.Application
                    ' The workbook's Excel application is hidden while the sheet is filled.
                    .Visible = False
                    ' The first worksheet is always taken as the data sheet here; no named data
                    ' sheet is looked up.
                    xlChartInstance.Worksheet = CType(xlWorkbook.Worksheets(1), Microsoft.Office.Interop.Excel.Worksheet)

                    If xlChartInstance.Worksheet Is Nothing Then
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Unable to find the source data worksheet of the chart.", "")
                        Exit Function
                    End If

                    StartUp.prf.WriteLog(StartUp.prf.LogWriter, SQL, False)

                    Using sqlCmd As System.Data.Common.DbCommand = StartUp.prf.Connection(iTarget).CreateCommand
                        sqlCmd.CommandText = SQL
                        sqlCmd.CommandTimeout = 0
                        xlChartInstance.DataReader = sqlCmd.ExecuteReader()

                        ' A failure while filling is logged here, so the chart is still refreshed
                        ' and Excel is still quit, and the function then fails.
                        Try
                            xlChartInstance.Run()
                        Catch ex2 As Exception
                            StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute Excel Chart function.", ex2.Message)
                            blnFilled = False
                        End Try

                        shpChart.Refresh()

                        If xlChartInstance.DataReader IsNot Nothing Then
                            If xlChartInstance.DataReader.IsClosed = False Then xlChartInstance.DataReader.Close()
                        End If

                        ' Quit closes the workbook's Excel application before Using disposes the
                        ' command.
                        .Quit()

                    End Using

                End With

                ExecuteExcelChart = blnFilled

            Catch ex As Exception
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute Excel Chart function.", ex.Message)
            Finally
                ' The references are dropped on every exit path, including the early returns
                ' inside the With block.
                shpChart = Nothing
                xlChartInstance.Worksheet = Nothing
                xlWorkbook = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Fills an embedded Excel chart object that is passed in as its workbook. The chart is the
        ''' workbook's first chart sheet. The data sheet is the one named by
        ''' GetDataSheetNameForChart, or the first worksheet when that name is empty. TYPE,
        ''' FILLORDER, RANGECOUNT and NODATA are mapped as in ExecuteExcelChart. It returns True
        ''' after Run and the chart refresh succeed.
        ''' </summary>
        Private Function ExecuteExcel11Chart(ByRef xlWorkbook As Microsoft.Office.Interop.Excel.Workbook) As Boolean

            ExecuteExcel11Chart = False

            Dim xlChart As Microsoft.Office.Interop.Excel.Chart = Nothing
            Dim xlChartInstance As ExcelChart = New ExcelChart
            Dim iTarget As Short
            Dim strTemp As String

            Try
                xlChartInstance.Initialize()

                'Connect to the data source
                iTarget = GetDataSourceIndex(DataSource)
                If iTarget < 0 Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not find data source """ & DataSource & """.", "")
                    Exit Function
                ElseIf StartUp.prf.DSConnected(iTarget) = False Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not connect to the data source """ & DataSource & """.", "")
                    Exit Function
                End If

                If xlWorkbook Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "The Excel.Workbook object is not set.", "")
                    Exit Function
                End If

                xlChart = xlWorkbook.Charts(1)

                If xlChart Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Unable to find the Excel chart.", "")
                    Exit Function
                End If

                'Set the source data worksheet
                strTemp = PPTModule.GetDataSheetNameForChart(xlChart)
                ' An empty name skips the named lookup, so the fallback below is used.
                If strTemp <> "" Then xlChartInstance.Worksheet = xlWorkbook.Worksheets(strTemp)

                ' Falls back to the first worksheet whenever no named sheet was set.
                If xlChartInstance.Worksheet Is Nothing Then xlChartInstance.Worksheet = xlWorkbook.Worksheets(1)

                If xlChartInstance.Worksheet Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Unable to find the source data worksheet.", "")
                    Exit Function
                End If

                ' Determine the report type and "IsCopyRange" value
                Select Case UCase(ReportType)
                    Case "FIX"
                        xlChartInstance.ReportType = ExcelChart.ExcelChartReportTypes.FixedReport
                        If IsCopyRange = "Y" Then
                            xlChartInstance.IsCopyRange = True
                        Else
                            xlChartInstance.IsCopyRange = False
                        End If
                    Case "", "VAR"
                        xlChartInstance.ReportType = ExcelChart.ExcelChartReportTypes.VariableReport
                        If IsCopyRange = "N" Then
                            xlChartInstance.IsCopyRange = False
                        Else
                            xlChartInstance.IsCopyRange = True
                        End If
                    Case Else
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & ReportType & """ for the parameter ""TYPE"".", "")
                        Exit Function
                End Select

                Select Case UCase(FillOrder)
                    Case "ROW", ""
                        xlChartInstance.FillOrder = ExcelChart.ExcelChartFillOrders.Row
                    Case "COL"
                        xlChartInstance.FillOrder = ExcelChart.ExcelChartFillOrders.Column
                    Case Else
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & FillOrder & """ for the parameter ""FILLORDER"".", "")
                        Exit Function
                End Select

                xlChartInstance.CellListString = CellListString
                xlChartInstance.RangeString = RangeString
                xlChartInstance.GroupString = GroupString
                xlChartInstance.GroupRangeString = GroupRangeString
                If IsNumeric(RangeCount) Then xlChartInstance.RangeCount = CShort(RangeCount)
                If xlChartInstance.RangeCount <> 2 Then xlChartInstance.RangeCount = 1 '1=reserve 1 rows;2=reserve 2 rows.

                'Determine the action that should be taken when no data has been found. The default is do nothing.
                Select Case UCase(NoData)
                    Case "DELRANGE"
                        xlChartInstance.NoDataAction = ReportBase.NoDataActions.DeleteRange
                    Case "DELSHEET"
                        xlChartInstance.NoDataAction = ReportBase.NoDataActions.DeleteTable
                    Case Else
                        xlChartInstance.NoDataAction = ReportBase.NoDataActions.DoNothing
                End Select


                ' The SQL is logged before the reader opens, so a failing query still appears in
                ' the log.
                StartUp.prf.WriteLog(StartUp.prf.LogWriter, SQL, False)

                Using sqlCmd As System.Data.Common.DbCommand = StartUp.prf.Connection(iTarget).CreateCommand
                    sqlCmd.CommandText = SQL
                    sqlCmd.CommandTimeout = 0
                    xlChartInstance.DataReader = sqlCmd.ExecuteReader
                    xlChartInstance.Run()

                    ' The chart is refreshed after Run so that it shows the data just written to
                    ' its sheet.
                    xlChart.Refresh()

                    If xlChartInstance.DataReader IsNot Nothing Then
                        If xlChartInstance.DataReader.IsClosed = False Then xlChartInstance.DataReader.Close()
                    End If
                End Using

                ExecuteExcel11Chart = True

            Catch ex As Exception
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute Excel Chart function.", ex.Message)
            Finally
                xlChart = Nothing
                xlChartInstance.Worksheet = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Fills an MS Graph chart through its application's DataSheet. The defaults differ from
        ''' the Excel paths: an empty TYPE means fixed, an empty FILLORDER means column, and NODATA
        ''' recognizes only DELRANGE. After Run, the Graph application is updated and the chart
        ''' refreshed.
        ''' </summary>
        Private Function ExecuteMSGraphChart(ByRef grpChart As Microsoft.Office.Interop.Graph.Chart) As Boolean
            ExecuteMSGraphChart = False

            Dim iTarget As Short
            Dim grpAppInstance As Microsoft.Office.Interop.Graph.Application
            Dim grpChartInstance As GraphChart = New GraphChart

            Try
                'Initialization
                grpChartInstance.Initialize()

                'Connect to the data source
                iTarget = GetDataSourceIndex(DataSource)
                If iTarget < 0 Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not find data source """ & DataSource & """.", "")
                    Exit Function
                ElseIf StartUp.prf.DSConnected(iTarget) = False Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Connection error in [" & FunctionLabel & "]. Can not connect to the data source """ & DataSource & """.", "")
                    Exit Function
                End If

                If grpChart Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "The Graph.Chart object is not set.", "")
                    Exit Function
                End If

                'Get the source data worksheet
                grpAppInstance = grpChart.Application
                grpChartInstance.Datasheet = grpAppInstance.DataSheet

                ' Determine the report type and "IsCopyRange" value
                Select Case UCase(ReportType)
                    ' A fixed chart copies only with COPYRANGE. A VAR chart copies unless RANGE
                    ' was given.
                    Case "FIX", ""
                        grpChartInstance.ReportType = GraphChart.MSGraphChartReportTypes.FixedReport
                        If IsCopyRange = "Y" Then
                            grpChartInstance.IsCopyRange = True
                        Else
                            grpChartInstance.IsCopyRange = False
                        End If
                    Case "VAR"
                        grpChartInstance.ReportType = GraphChart.MSGraphChartReportTypes.VariableReport
                        If IsCopyRange = "N" Then
                            grpChartInstance.IsCopyRange = False
                        Else
                            grpChartInstance.IsCopyRange = True
                        End If
                    Case Else
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & ReportType & """ for the parameter ""TYPE"".", "")
                        Exit Function
                End Select

                Select Case UCase(FillOrder)
                    Case "ROW"
                        grpChartInstance.FillOrder = GraphChart.MSGraphChartFillOrders.Row
                    Case "COL", ""
                        grpChartInstance.FillOrder = GraphChart.MSGraphChartFillOrders.Column
                    Case Else
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. Unknown value """ & FillOrder & """ for the parameter ""FILLORDER"".", "")
                        Exit Function
                End Select

                grpChartInstance.CellListString = CellListString
                grpChartInstance.RangeString = RangeString
                grpChartInstance.GroupString = GroupString
                grpChartInstance.GroupRangeString = GroupRangeString
                If IsNumeric(RangeCount) Then grpChartInstance.RangeCount = CShort(RangeCount)
                ' As in the Excel paths, only 2 is kept and every other count becomes 1.
                If grpChartInstance.RangeCount <> 2 Then grpChartInstance.RangeCount = 1 '1=reserve 1 rows;2=reserve 2 rows.

                'Determine the action that should be taken when no data has been found. The default is do nothing.
                Select Case UCase(NoData)
                    Case "DELRANGE"
                        grpChartInstance.NoDataAction = ReportBase.NoDataActions.DeleteRange
                    Case Else
                        grpChartInstance.NoDataAction = ReportBase.NoDataActions.DoNothing
                End Select

                StartUp.prf.WriteLog(StartUp.prf.LogWriter, SQL, False)

                Using sqlCmd As System.Data.Common.DbCommand = StartUp.prf.Connection(iTarget).CreateCommand
                    sqlCmd.CommandText = SQL
                    sqlCmd.CommandTimeout = 0
                    grpChartInstance.DataReader = sqlCmd.ExecuteReader()
                    grpChartInstance.Run()
                    grpAppInstance.Update()
                    grpChart.Refresh()

                    If grpChartInstance.DataReader IsNot Nothing Then
                        If grpChartInstance.DataReader.IsClosed = False Then grpChartInstance.DataReader.Close()
                    End If
                End Using

                grpAppInstance = Nothing
                ExecuteMSGraphChart = True


            Catch ex As Exception
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute MSGraph Chart function.", ex.Message)
            Finally
                grpChartInstance.Datasheet = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Picks the chart shape by ordinal (the number, or 1 when CHART is empty) and routes it by
        ''' ProgID. Shapes whose ProgID starts with "MSGraph.Chart" go to ExecuteMSGraphChart with
        ''' the Graph object; any other shape goes to ExecuteExcel11Chart with its object cast to an
        ''' Excel workbook. shpChart is declared Object, so ProgID and Object are bound late, at run
        ''' time. A named CHART leaves the ordinal at 0 for GetChartInSlide.
        ''' </summary>
        Friend Function ExecuteChart() As Boolean

            ExecuteChart = False

            Dim shpChart As Object = Nothing
            Dim iTargetChart As Short

            Try
                'Initialization
                If IsNumeric(ReportName) Then
                    iTargetChart = CShort(ReportName)
                ElseIf ReportName = "" Then
                    iTargetChart = 1
                End If

                shpChart = PPTModule.GetChartInSlide(StartUp.prf.Slide, iTargetChart)

                If shpChart Is Nothing Then
                    StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Syntax error. The chart """ & ReportName & """ in slide """ & SlideNbr & """ does not exist.", "")
                    Exit Function
                End If

                ' 13 is the length of "MSGraph.Chart", so ProgIDs with a version suffix, such as
                ' "MSGraph.Chart.8", also match.
                If Left(shpChart.ProgID, 13) = "MSGraph.Chart" Then
                    ExecuteChart = ExecuteMSGraphChart(CType(shpChart.Object, Microsoft.Office.Interop.Graph.Chart))
                Else
                    ExecuteChart = ExecuteExcel11Chart(CType(shpChart.Object, Microsoft.Office.Interop.Excel.Workbook))
                End If

            Catch ex As Exception
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to execute Chart function.", ex.Message)
            Finally
                shpChart = Nothing
            End Try

        End Function


        ''' <summary>
        ''' Runs a parsed function and logs Success or Failure under its label. REPORT and CHART
        ''' functions first resolve SLIDE into StartUp.prf.Slide, and afterwards record the slide
        ''' index in PreviousSlideIndex, which relative SLIDE values of later functions build on.
        ''' ExecSQL needs no slide. Any error is logged here instead of being thrown.
        ''' </summary>
        Friend Sub Execute()
            Try
                Dim blnIsExecutionSucessful As Boolean = False
                Dim strTemp As String
                Dim iTargetSlide As Integer

                StartUp.prf.WriteLog(StartUp.prf.LogWriter, "[" & FunctionLabel & "]    " & FunctionString, True)

                ' The counter includes every function that reaches this point, skipped ones too.
                ' From the eleventh function on, each one is logged and skipped.
                StartUp.prf.SQLsCount = CShort(StartUp.prf.SQLsCount + 1)
                If StartUp.isInWinMode Then
                    ' The format "#,###" groups thousands; for example, 1234 is shown as 1,234.
                    StartUp.frmRun.lblSQLsCount.Text = StartUp.prf.SQLsCount.ToString("#,###")
                    StartUp.frmRun.lblFunctionNo.Text = FunctionLabel
                    StartUp.frmRun.lblRecordCnt.Text = CStr(0)
                End If

                If StartUp.prf.SQLsCount > 10 Then
                    StartUp.prf.WriteLog(StartUp.prf.LogWriter, "[" & FunctionLabel & "]    " & "The sql statement is not executed for the limit of " & 10 & " SQL statements. Please purchase a standard edition or professional edition.", True)
                    Exit Sub
                End If

                'process the value of "SlideNbr"
                If FunctionIndex = Functions.Report Or FunctionIndex = Functions.Chart Then
                    ' Slide is cleared first, so an invalid SLIDE value cannot leave the previous
                    ' function's slide in place.
                    StartUp.prf.Slide = Nothing

                    ' An "N" prefix counts from the slide used by the previous REPORT or CHART.
                    ' Example with PreviousSlideIndex 4: "N" gives 5, "N2" gives 7 and "3" gives
                    ' slide 3. Text such as "Nx" or "abc" gives 0, which leaves Slide as Nothing
                    ' and is logged.
                    If UCase(Left(SlideNbr, 1)) = "N" Then
                        strTemp = Trim(Mid(SlideNbr, 2))
                        If IsNumeric(strTemp) Then
                            iTargetSlide = CShort(strTemp) + StartUp.prf.PreviousSlideIndex + 1
                        ElseIf strTemp = "" Then
                            iTargetSlide = StartUp.prf.PreviousSlideIndex + 1
                        Else
                            iTargetSlide = 0
                        End If
                    Else
                        If IsNumeric(SlideNbr) Then
                            iTargetSlide = CShort(SlideNbr)
                        Else
                            iTargetSlide = 0
                        End If
                    End If

                    ' Slide numbers below 1 are never looked up.
                    If iTargetSlide > 0 Then StartUp.prf.Slide = PPTModule.GetSlideByIndex(StartUp.prf.Presentation, CShort(iTargetSlide))
                    If StartUp.prf.Slide Is Nothing Then
                        StartUp.prf.WriteLog(StartUp.prf.LogWriter, "Syntax error. The silde """ & SlideNbr & """ does not exist.", True)
                        Exit Sub
                    End If

                End If

                Select Case FunctionIndex
                    Case Functions.ExecSQL
                        ' When isExpired is True nothing runs, so the function is logged as a
                        ' failure.
                        If StartUp.isExpired = False Then blnIsExecutionSucessful = ExecuteSQL()
                    Case Functions.Report
                        If StartUp.isExpired = False Then blnIsExecutionSucessful = ExecuteReport()
                    Case Functions.Chart
                        If StartUp.isExpired = False Then blnIsExecutionSucessful = ExecuteExcelChart()
                End Select

                If FunctionIndex = Functions.Report Or FunctionIndex = Functions.Chart Then
                    If StartUp.prf.Slide IsNot Nothing Then
                        ' The index is read from the slide itself, not taken from iTargetSlide.
                        StartUp.prf.PreviousSlideIndex = StartUp.prf.Slide.SlideIndex
                    Else
                        ' If Slide was cleared while the function ran, the index falls back to one
                        ' before the target, so a following "N" points at the same position again.
                        ' For example, target 6 stores 5, and the next "N" gives 6.
                        StartUp.prf.PreviousSlideIndex = iTargetSlide - 1
                    End If
                End If

                If blnIsExecutionSucessful Then
                    StartUp.prf.WriteLog(StartUp.prf.LogWriter, "[" & FunctionLabel & "]    " & "Success.", True)
                Else
                    StartUp.prf.WriteLog(StartUp.prf.LogWriter, "[" & FunctionLabel & "]    " & "Failure.", True)
                End If

            Catch ex As Exception
                ' Errors from slide lookup or from the dispatch itself end here; the per-function
                ' Success or Failure line is then not written.
                StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to excute function.", ex.Message)
            End Try

        End Sub


    End Class
End Namespace
