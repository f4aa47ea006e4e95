Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Strings
Imports System.Security.Cryptography
Module StringPro
    Public Const gstrSEP_DIR As String = "\"
    '-------------------------------------------------------------------------------
    ' Function to get a text line from strSentence buffer, starting at lngPostion.
    ' The text line will be returned as function value, and the next lngPostion is
    ' returned too.
    '
    ' Returns a line from buffer. The leading & trailing spaces are still in the
    ' line. The last lngPosition is set according to a control character in the
    ' buffer.
    '
    Public Function strGetLine(ByRef strSentence As String, _
                               ByRef lngPostion As Integer) As String
        Dim ptrSave As Integer
        Dim ptrLast  As Integer, strChar As String, strLine As String
        Dim endPtr As Integer

        endPtr = Len(strSentence)
        ptrSave = lngPostion
        ptrLast = endPtr
        strLine = ""

        ' The position is 1-based. It ends just past the LF, or at Len + 1 when there is no LF.
        Do While lngPostion <= endPtr
            strChar = Mid(strSentence, lngPostion, 1)

            If (Asc(strChar) = 10) Then      ' 1 EOL
                ptrLast = lngPostion - 1
                lngPostion = lngPostion + 1
                Exit Do
            Else
                lngPostion = lngPostion + 1
            End If
        Loop

        If (ptrLast - 1 >= 0) Then     ' Bypass the EOL.
            ' A CR before the LF is dropped, so CRLF and LF lines give the same text. Example:
            ' "ab" & vbCrLf & "cd" from 1 returns "ab" and moves the position to 5.
            If (Asc(Mid(strSentence, ptrLast, 1)) = 13) Then
                ptrLast = ptrLast - 1
            End If

            strLine = Mid(strSentence, ptrSave, ptrLast - ptrSave + 1)
        End If

        Return strLine
    End Function

    '-------------------------------------------------------------------------------
    ' Sub to skip spaces, tabs, LF and CR in the sentence buffer.
    Public Sub SkipSpace(ByVal strSentence As String, _
                         ByRef lngPostion As Integer)
        Dim strChar As String

        ' Leaves the position on the first non-blank character, or at Len + 1.
        Do While lngPostion <= Len(strSentence)
            strChar = Mid(strSentence, lngPostion, 1)
            If ((strChar = " ") Or (strChar = vbTab) Or _
               (strChar = vbLf) Or (strChar = vbCr)) And _
                (lngPostion <= Len(strSentence)) Then
                lngPostion = lngPostion + 1
            Else
                Exit Do
            End If
        Loop
    End Sub

    '-------------------------------------------------------------------------------
    ' Function to delete the trailing spaces of the sting
    '  strStr          String            String variable
    '
    ' Return:
    '  string without trailing spaces
    Public Function strClipped(ByRef strStr As String) As String
        Dim strChar As String
        Dim pos As Integer

        pos = 1
        Do
            If (pos > Len(strStr)) Then
                Exit Do
            End If
            ' Everything from the first Chr(0) on is ignored, then trailing blanks are cut.
            ' Example: "ab  " & Chr(0) & "x" gives "ab". Leading blanks stay.
            If (Mid(strStr, pos, 1) = Chr(0)) Then
                Exit Do
            End If
            pos = pos + 1
        Loop

        pos = pos - 1
        Do While pos >= 1
            strChar = Mid(strStr, pos, 1)
            If (strChar = " ") Or (strChar = vbTab) Or _
               (strChar = vbLf) Or (strChar = vbCr) Then
                pos = pos - 1
            Else
                Exit Do
            End If
        Loop

        Return Left(strStr, pos)
    End Function

    '-------------------------------------------------------------------------------
    ' Function to skip till the comment end and return the following text.
    Public Sub SkipComment(ByRef strSentence As String, _
                           ByRef lngPostion As Integer, _
                           ByRef blnCommentFlag As Boolean)
        Dim strChar As String
        Dim strSymbol As String

        blnCommentFlag = True
        strSymbol = ""
        Do While lngPostion <= Len(strSentence)
            strChar = Mid(strSentence, lngPostion, 1)

            ' Comment end.
            If (strChar = "*") AndAlso (Mid(strSentence, lngPostion + 1, 1) = "/") Then
                ' Set lngPostion.
                lngPostion = lngPostion + 2
                ' Quote the comment end notation.
                blnCommentFlag = False
                Exit Do
            Else
                lngPostion = lngPostion + 1
            End If
        Loop
    End Sub

    '-------------------------------------------------------------------------------
    ' To trim the Quotation of strSentence and return the trimed string.
    Public Function strTrimQuotation(ByRef strSentence As String) As String
        Dim intLeft, intRight As Short
        Dim textLen As Integer
        Dim retStr As String

        textLen = Len(strSentence)
        ' A single quote character alone is returned unchanged.
        If (textLen < 2) Then
            Return strSentence
        End If

        intLeft = Asc(Left(strSentence, 1))           ' First char
        intRight = Asc(Right(strSentence, 1))         ' Last char

        ' Text is wrapped by double quotation or single quotation.
        If ((intLeft = 34 And intRight = 34) Or _
            (intLeft = 39 And intRight = 39)) Then
            retStr = Mid(strSentence, 2, textLen - 2)
        Else
            retStr = strSentence
        End If

        Return retStr
    End Function

    '-------------------------------------------------------------------------------
    ' Function to search for > and then return the word found.
    '
    Public Function strGetWordBySymbol(ByRef strSentence As String, _
                                       ByRef lngPostion As Integer, _
                                       ByRef blnQuotation As Boolean) As String
        Dim strChar As String, strTemp As String
        Dim blnIsInsideOfQuotation As Boolean

        SkipSpace(strSentence, lngPostion)
        strTemp = ""
        blnIsInsideOfQuotation = False

        ' Parse the sentence to get the symbol.
        Do While lngPostion <= Len(strSentence)
            strChar = Mid(strSentence, lngPostion, 1)

            Select Case strChar
                ' Word end by space.
                Case " ", _
                ControlChars.Tab, _
                ControlChars.Lf, _
                ControlChars.Cr
                    Exit Do

                    ' Get the > symbol.
                Case "=", "<", ">"
                    ' An operator after word text ends the word without being consumed, so the
                    ' next call returns it. Two operator characters in a row form one token, such
                    ' as "<=", "<>" or "==".
                    If strTemp = "" Then
                        strTemp = strChar
                        lngPostion = lngPostion + 1
                        strChar = Mid(strSentence, lngPostion, 1)
                        ' At the end of the buffer Mid returns "", which is no operator, so a
                        ' single-character token is returned with the position already past it.
                        If strChar <> "=" And strChar <> "<" And strChar <> ">" Then
                            Exit Do
                        End If

                        strTemp = strTemp & strChar
                        lngPostion = lngPostion + 1
                    End If

                    Exit Do

                    ' Get the control symbol.
                Case "(", ")", ","
                    If strTemp = "" Then
                        strTemp = strChar
                        lngPostion = lngPostion + 1
                    End If

                    Exit Do

                    ' Quotation inside of text is needed to treat as single symbol.
                Case """"
                    blnIsInsideOfQuotation = True
                    If blnQuotation = True Then
                        strTemp = strTemp & strChar
                    End If

                    lngPostion = lngPostion + 1
                    Do
                        If lngPostion > Len(strSentence) Then
                            Exit Do
                        End If
                        strChar = Mid(strSentence, lngPostion, 1)
                        If Asc(strChar) <> 34 Then
                            strTemp = strTemp & strChar
                            lngPostion = lngPostion + 1
                        Else
                            ' Check the last char.
                            If (lngPostion + 1 <= Len(strSentence)) Then
                                ' Quote char ..."" inside a string.
                                If Asc(Mid(strSentence, lngPostion + 1, 1)) = 34 Then
                                    ' A doubled quote inside a quoted run is kept doubled, not
                                    ' collapsed to one.
                                    strTemp = strTemp & strChar & strChar
                                    lngPostion = lngPostion + 2
                                Else
                                    ' String end or the ""abcdefg""string like SQL parameters, only get abcdefg out.
                                    blnIsInsideOfQuotation = False
                                    If blnQuotation = True Then
                                        strTemp = strTemp & strChar
                                    End If
                                End If
                            Else
                                ' String end.
                                blnIsInsideOfQuotation = False
                                If blnQuotation = True Then
                                    strTemp = strTemp & strChar
                                End If
                            End If
                        End If

                    Loop While blnIsInsideOfQuotation And lngPostion <= Len(strSentence)

                Case "'"
                    blnIsInsideOfQuotation = True
                    If blnQuotation = True Then
                        strTemp = strTemp & strChar
                    End If

                    lngPostion = lngPostion + 1
                    Do
                        If lngPostion > Len(strSentence) Then
                            Exit Do
                        End If
                        strChar = Mid(strSentence, lngPostion, 1)
                        If Asc(strChar) <> 39 Then
                            strTemp = strTemp & strChar
                            lngPostion = lngPostion + 1
                        Else
                            ' Check the last char.
                            If (lngPostion + 1 <= Len(strSentence)) Then
                                ' Quote String ''abcdefg''.
                                If Asc(Mid(strSentence, lngPostion + 1, 1)) = 39 Then
                                    strTemp = strTemp & strChar & strChar
                                    lngPostion = lngPostion + 2
                                Else
                                    blnIsInsideOfQuotation = False
                                    If blnQuotation = True Then
                                        strTemp = strTemp & strChar
                                    End If
                                End If
                            Else
                                ' Not a Quote String.
                                blnIsInsideOfQuotation = False
                                If blnQuotation = True Then
                                    strTemp = strTemp & strChar
                                End If

                            End If
                        End If
                    Loop While blnIsInsideOfQuotation And lngPostion <= Len(strSentence)

                    ' Comment note.
                Case "/"
                    If Mid(strSentence, lngPostion + 1, 1) = "*" Then
                        If strTemp = "" Then
                            strTemp = "/*"
                            lngPostion = lngPostion + 2
                            Exit Do
                        Else
                            Exit Do
                        End If
                    Else
                        strTemp = strTemp & "/"
                    End If

                Case Else
                    strTemp = strTemp & strChar
            End Select

            ' This step also passes over the closing quote, since the quote loops exit with the
            ' position still on it. Text right after a closing quote joins the same word: "ab"cd
            ' gives abcd when blnQuotation is False.
            lngPostion = lngPostion + 1
        Loop

        Return strTemp
    End Function

    Public Function strGetWordInCmdLine(ByRef strSentence As String, _
                                        ByRef lngPostion As Integer, _
                                        ByRef blnQuotation As Boolean) As String

        Dim strWord As String
        Dim strChar As String
        Dim strTemp As String
        Dim blnIsInsideOfQuotation As Boolean

        strWord = ""
        SkipSpace(strSentence, lngPostion)
        strTemp = ""

        Do While lngPostion <= Len(strSentence)
            strChar = Mid(strSentence, lngPostion, 1)
            Select Case strChar
                Case " ", vbTab, vbLf, vbCr
                    ' Parsing blanket in string.
                    If (blnIsInsideOfQuotation) Then
                        strTemp = strTemp & strChar
                    Else
                        strWord = strTemp
                        Exit Do
                    End If

                Case """"
                    If (blnIsInsideOfQuotation) Then       ' ending quotation
                        ' ending quotation
                        blnIsInsideOfQuotation = False
                        ' A closing quote is kept only when blnQuotation is set and it is followed
                        ' by a blank or the buffer end. Otherwise the quoted and unquoted parts
                        ' merge into one word.
                        If (blnQuotation) Then
                            ' Is last quote only if quotation done.
                            If (lngPostion + 1 <= Len(strSentence)) Then
                                Select Case Mid(strSentence, lngPostion + 1, 1)
                                    Case " ", vbTab, vbLf, vbCr
                                        strTemp = strTemp & strChar
                                    Case Else
                                        ' ""abc"def" -> "abc""def"
                                End Select
                            Else
                                strTemp = strTemp & strChar
                            End If
                        End If
                    Else
                        blnIsInsideOfQuotation = True   ' beginning quotation
                        ' An opening quote is kept only at the very start of the word.
                        If (blnQuotation And strTemp = "") Then
                            strTemp = strChar
                        End If
                    End If

                Case "\"
                    If (lngPostion + 1 <= Len(strSentence)) Then
                        ' Backslash before a quote yields a literal quote: a\"b gives a"b. Any
                        ' other backslash is kept as is.
                        If Asc(Mid(strSentence, lngPostion + 1, 1)) = 34 Then
                            lngPostion = lngPostion + 1
                            strChar = """"
                        End If
                    End If
                    strTemp = strTemp & strChar

                Case Else
                    strTemp = strTemp & strChar
            End Select

            lngPostion = lngPostion + 1
        Loop

        Return strTemp
    End Function
    '-------------------------------------------------------------------------------
    Public Function IsUNCName(ByVal strPathName As String) As Short
        ' Matches any two-character mix of "\" and "/". The length check keeps a lone "\" out,
        ' since a one-character string is always found in the pattern. The result is -1 or 0.
        Return InStr("\\//\", Left(strPathName, 2), CompareMethod.Binary) > 0 And Len(strPathName) > 1
    End Function

    '---------------------------------------------------------------------------------
    ' Function to check if a pathname is URL compatible. Only check if the URL name
    ' is supported by kernel32.lib, it is absolutely different from IsUNCName().
    Public Function IsURL(ByVal strPathName As String) As Short
        ' Only looks for "://" anywhere in the name; the result is -1 or 0.
        Return InStr(strPathName, "://") > 0
    End Function

    Friend Function RemoveExtesionName(ByVal strFilename As String) As String
        Dim extName As String = ""
        extName = My.Computer.FileSystem.GetFileInfo(strFilename).Extension
        If extName = "" Then
            Return strFilename
        End If
        ' Extension includes its leading dot, so "a\b.txt" gives "a\b".
        Return strFilename.Substring(0, IIf(strFilename.Length > extName.Length, strFilename.Length - extName.Length, 0))
    End Function

    '-------------------------------------------------------------------------------
    '  This function returns the file name short of directory and extension from
    '  the given pathname string, strPathName.
    '-------------------------------------------------------------------------------
    Public Function strGetFileBaseName(ByRef strFilePath As String) As String
        Dim i As Short
        Dim strTemp As String
        Dim strBaseName As String

        strBaseName = ""
        i = InStrRev(strFilePath, gstrSEP_DIR)
        If i > 0 Then
            strTemp = Mid(strFilePath, i + 1)
        Else
            strTemp = strFilePath
        End If

        ' Only the last dot counts: "x.tar.gz" gives "x.tar" and ".profile" gives "". Only
        ' backslash counts as a folder separator.
        i = InStrRev(strTemp, ".")
        If i > 0 Then
            strBaseName = Left(strTemp, i - 1)
        Else
            strBaseName = strTemp
        End If

        Return strBaseName
    End Function

    '------------------------------------------------------------------
    ' Function to build the full file name with path. This function check
    ' the  "strBaseDir" and "strFilename". If strFileName is a full file
    ' name, strFileName will be returned. Otherwise, concatenates the
    ' strBaseDir and strFileName to form a full name. strFileName can
    ' be relative name.
    '
    Public Function strBuildPath(ByRef strBaseDir As String, _
                                 ByRef strFileName As Object) As String
        Dim lngPos As Short, lngPosEnd As Short, strDir As String
        Dim lngPosTemp As Short
        Dim strFullPath As String

        ' Check strFileName.
        If (IsUNCName(strFileName) Or CShort(Mid(strFileName, 2, 1) = ":") _
            Or CShort(Left(strFileName, 1) = gstrSEP_DIR)) Then
            ' N.B. strFileName is a full name already.
            strFullPath = strFileName
        Else
            ' The strFileName is a last part of file name.
            ' Check base directory.
            strDir = strBaseDir

            ' If there is a slash on the end of strBaseDir, remove it.
            If (Right(strDir, 1) = gstrSEP_DIR) Then
                strDir = Left(strDir, Len(strDir) - 1)
            End If

            lngPos = 0
            Do While True
                lngPosEnd = InStr(lngPos + 1, strFileName, gstrSEP_DIR)
                ' N.B. strFileName may be a relative name.
                If (lngPosEnd > 0) Then
                    ' Comes here if strFileName is a relative name.
                    Dim dirName As String
                    dirName = Mid(strFileName, lngPos + 1, lngPosEnd - lngPos - 1)

                    ' "." segments are ignored and ".." drops the last folder of the base.
                    ' Example: base "C:\a\b\" and "..\c\d.txt" give "C:\a\c\d.txt". Only backslash
                    ' separates segments.
                    Select Case dirName
                        Case "."
                        Case ".."
                            lngPosTemp = InStrRev(strDir, gstrSEP_DIR)
                            If (lngPosTemp > 0) Then
                                strDir = Left(strDir, lngPosTemp - 1)
                            Else
                                strDir = ""
                            End If

                        Case Else
                            strDir = strDir & gstrSEP_DIR & dirName

                    End Select
                Else
                    strFullPath = strDir & _
                       gstrSEP_DIR & Right(strFileName, Len(strFileName) - lngPos)
                    Exit Do
                End If

                ' Climbing above the base (base "C:" with "..\x") leaves one character or fewer,
                ' and the result is then "".
                If (Len(strDir) <= 1) Then
                    strFullPath = ""
                    Exit Do
                End If

                lngPos = lngPosEnd
            Loop       ' Loop until end of directory name

        End If

        Return strFullPath
    End Function

    '-------------------------------------------------------------------------------
    Public Function MakePathAux(ByVal strDirName As String) As Boolean
        Dim lngPos As Short
        Dim strFolder As String

        Try

            If My.Computer.FileSystem.DirectoryExists(strDirName) Then
                Return True
            End If

            ' Folders are split at "\" alone, which MONO_IOMAP maps to "/" on Linux.
            strDirName = strDirName.Replace("/", "\")
            ' The trailing backslash makes the loop below also create the last folder.
            If Right(strDirName, 1) <> "\" Then
                strDirName = strDirName & "\"
            End If

            MakePathAux = False

            lngPos = 0
            ' The first separator is skipped before the loop, so the leading part (such as "C:")
            ' is never created. Folders are then created shallowest first.
            lngPos = InStr(lngPos + 1, strDirName, "\")
            ' A network path also skips its server, so the loop starts at "\\server\share".
            If Left(strDirName, 2) = "\\" Then lngPos = InStr(3, strDirName, "\")
            Do
                lngPos = InStr(lngPos + 1, strDirName, "\")
                If lngPos > 0 Then
                    strFolder = Left(strDirName, lngPos - 1)
                    If Not My.Computer.FileSystem.DirectoryExists(strFolder) Then
                        My.Computer.FileSystem.CreateDirectory(strFolder)
                    End If
                End If
            Loop Until lngPos = 0
            MakePathAux = True

        Catch exx As System.Exception
            Throw exx
        End Try
    End Function

    '-------------------------------------------------------------------------------
    Public Function strGetRndPwd() As String

        Dim intCnt As Short
        Dim strPwd As String
        Dim bytRnd(0) As Byte

        strPwd = ""

        Using rng As New RNGCryptoServiceProvider()
            For intCnt = 1 To 6
                Do
                    rng.GetBytes(bytRnd)
                Loop While bytRnd(0) >= 225
                ' Maps 0..74 onto character codes 48..122, that is "0" through "z", including the
                ' punctuation between them. Example: byte 200 gives 200 Mod 75 + 48 = 98, "b".
                strPwd = strPwd & Chr(CInt(bytRnd(0)) Mod 75 + 48)
            Next intCnt
        End Using

        Return strPwd
    End Function

    '-------------------------------------------------------------------------------
    ' Function to get the version number on the last "."
    '
    Public Function intGetVersion(ByVal strVersion As String) As Short
        ' Any conversion error leaves the result at its default of 0, so non-numeric text returns
        ' 0.
        On Error Resume Next
        Dim intPos As Short

        intPos = InStrRev(strVersion, ".")
        If (intPos > 0) Then
            ' Keeps the text before the last ".", so "12.3" gives 12. With several dots the left
            ' part still holds a dot and is converted as a number.
            intGetVersion = CShort(Left(strVersion, intPos - 1))
        Else
            intGetVersion = CShort(strVersion)
        End If

    End Function

    '-------------------------------------------------------------------------------
    ' Function is to split list to the string.
    '   Input:
    '       strList                 String                      List string.
    '   Output:
    '       strItem                 String                      Store the elemental item.
    '       intItemCnt              Integer                     Count item.
    ' Split( delimiter=",")


    Public Sub SplitList(ByVal strList As String, _
                         ByRef intItemCnt As Integer, _
                         ByRef strItem() As String)
        Dim strTemp As String
        Dim strCurTemp As String
        Dim intCnt As Long

        strTemp = ""
        strCurTemp = ""

        intItemCnt = 0

        intCnt = 1

        Do While intCnt <= Len(strList)
            ' Tokens come from strGetWordBySymbol with quotes kept. A comma inside quotes
            ' therefore does not split, and blanks, operators and parentheses come back as items
            ' of their own.
            strTemp = strGetWordBySymbol(strList, intCnt, True)

            ' Two commas in a row add an empty item: "a,,b" gives a, "", b. A leading or trailing
            ' comma adds no item.
            If ((strTemp = ",") And _
                    (strCurTemp = ",")) Then
                intItemCnt = intItemCnt + 1
                strItem(intItemCnt - 1) = ""

            Else
                ' Strips one pair of matching quotes from each item; doubled inner quotes stay
                ' doubled.
                strCurTemp = strTrimQuotation(strTemp)
                If (strCurTemp <> ",") Then
                    intItemCnt = intItemCnt + 1
                    ' strItem must already be large enough, as it is filled by index without
                    ' resizing. Trailing blanks end in one more "" item, because the last call
                    ' returns an empty word.
                    strItem(intItemCnt - 1) = strCurTemp
                End If
            End If

        Loop


    End Sub

End Module
