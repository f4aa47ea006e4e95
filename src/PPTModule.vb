' Helpers for PowerPoint automation that locate slides, tables and charts by position, convert
' cell addresses to numeric indices and back, and read or apply the text colors tied to
' number-format sections. The slide, table and chart lookups catch every exception and return
' Nothing or an empty string. Cell addresses come in two schemes: GetCellId/GetCellAddress use
' plain 1-based A1 indices, while the GetSheet* functions shift both row and column by one so that
' row "0" and a column "0" (the row-header column) become index 1. The range functions split on a
' colon and call the matching cell parser for each end. GetTextRangeColor reads one color per
' format section, and SetShapeValue applies them by the sign of the value.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core

Module PPTModule
    ''' <summary>
    ''' A positive index is taken from the start and a negative one from the end, so with 5 slides
    ''' an index of -2 gives item 5 - 2 + 1 = 4. Zero, an out-of-range index or any COM error
    ''' returns Nothing.
    ''' </summary>
    Public Function GetSlideByIndex(ByRef pptPresentation As PowerPoint.Presentation, ByVal intIndex As Short) As PowerPoint.Slide
        Try
            Dim intMaxSlide As Short
            intMaxSlide = pptPresentation.Slides.Count
            If intIndex > 0 And intIndex <= intMaxSlide Then
                GetSlideByIndex = pptPresentation.Slides.Item(intIndex)
            ElseIf intIndex < 0 And intIndex >= -intMaxSlide Then
                GetSlideByIndex = pptPresentation.Slides.Item(intMaxSlide + intIndex + 1)
            Else
                GetSlideByIndex = Nothing
            End If
        Catch ex As Exception
            GetSlideByIndex = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Counts only shapes that hold a table, in shape-collection order, and returns the intIndex-th
    ''' one. Because n rises by one from zero, the n &gt;= intIndex test fires exactly at n =
    ''' intIndex. Non-positive indices, too few tables and any error all return Nothing.
    ''' </summary>
    Public Function GetTableInSlide(ByRef pptSlide As PowerPoint.Slide, ByVal intIndex As Short) As PowerPoint.Table
        Try
            Dim i As Short, n As Short
            Dim objShape As PowerPoint.Shape
            If intIndex <= 0 Then
                GetTableInSlide = Nothing
                Exit Function
            End If
            n = 0
            For i = 1 To pptSlide.Shapes.Count
                objShape = pptSlide.Shapes.Item(i)
                With objShape
                    If .HasTable Then
                        n = n + 1
                        If n >= intIndex Then
                            GetTableInSlide = .Table
                            Exit Function
                        End If
                    End If
                End With
            Next i
            GetTableInSlide = Nothing
        Catch ex As Exception
            GetTableInSlide = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same counting scheme as GetTableInSlide, applied to shapes that hold a chart.
    ''' </summary>
    Public Function GetChartInSlide(ByRef pptSlide As PowerPoint.Slide, ByVal intIndex As Short) As PowerPoint.Chart
        Try
            Dim objShape As PowerPoint.Shape
            Dim n As Short

            If intIndex <= 0 Then
                GetChartInSlide = Nothing
                Exit Function
            End If

            n = 0

            For Each objShape In pptSlide.Shapes
                With objShape
                    If .HasChart Then
                        n = n + 1
                        If n >= intIndex Then
                            GetChartInSlide = .Chart
                            Exit Function
                        End If
                    End If
                End With
            Next

            GetChartInSlide = Nothing

        Catch ex As Exception
            GetChartInSlide = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the formula of the first series, =SERIES(name,categories,values,order), skips the
    ''' first two arguments and returns the sheet part of the values reference. For example,
    ''' "=SERIES(Sheet1!$B$1,Sheet1!$A$2:$A$5,'My Data'!$B$2:$B$5,1)" gives "My Data". A chart with
    ''' no series, values with no "!" (such as a {…} literal) and any parse error all return "".
    ''' </summary>
    Public Function GetDataSheetNameForChart(ByRef xlChart As Excel.Chart) As String
        Try
            Dim i As Short, j As Short, k As Short, m As Short, n As Short, p As Short, q As Short
            Dim strSeries1 As String

            Dim strName As String

            If xlChart.SeriesCollection().Count = 0 Then
                GetDataSheetNameForChart = ""
                Exit Function
            End If

            strSeries1 = xlChart.SeriesCollection(1).Formula

            j = InStr(1, strSeries1, "(") 'Series name prefix
            ' The first comma is taken as the end of the name argument, so k + 1 is the first
            ' character of the categories argument.
            k = InStr(1, strSeries1, ",") 'Series name suffix

            ' The categories argument is either a parenthesised list, a {…} array literal or a
            ' plain reference. Each branch leaves q on the comma that follows it.
            If Mid(strSeries1, k + 1, 1) = "(" Then
                j = k + 2
                p = InStr(j, strSeries1, ")")
                q = p + 1
            ElseIf Mid(strSeries1, k + 1, 1) = "{" Then
                i = k + 1
                m = InStr(i, strSeries1, "}")
                q = m + 1
            Else
                n = InStr(k + 1, strSeries1, ",")
                q = n
            End If

            ' The values argument starts at q + 1. The parenthesised form returns its contents
            ' without the parentheses, the literal form keeps its braces, and the plain form runs
            ' up to the next comma.
            If Mid(strSeries1, q + 1, 1) = "(" Then
                j = q + 1
                p = InStr(j, strSeries1, ")")
                strName = Mid(strSeries1, j + 1, p - j - 1)
            ElseIf Mid(strSeries1, q + 1, 1) = "{" Then
                i = q + 1
                m = InStr(i, strSeries1, "}")
                strName = Mid(strSeries1, i, m - i + 1)
            Else
                k = q
                n = InStr(k + 1, strSeries1, ",")
                strName = Mid(strSeries1, k + 1, n - k - 1)
            End If

            ' k > 1 requires at least one character before "!". Trim strips only the outer quote
            ' characters of a quoted sheet name.
            k = InStr(1, strName, "!")
            If k > 1 Then
                GetDataSheetNameForChart = Mid(strName, 1, k - 1).Trim("'"c, """"c)
            Else
                GetDataSheetNameForChart = ""
            End If
        Catch ex As Exception
            GetDataSheetNameForChart = ""
        End Try
    End Function

    ''' <summary>
    ''' Parses letters-then-digits such as "B12" into row 12 and column 2. Letters alone give row 0
    ''' and digits alone give column 0, and an empty string returns True with both at 0. A row over
    ''' 65536 or a column over 256 is returned as -1, but the result is still True.
    ''' </summary>
    Friend Function GetCellId(ByVal strCell As String, ByRef lngRowId As Integer, ByRef lngColId As Integer) As Boolean
        Dim strRowId As String, strColId As String, i As Integer, s As String, sType As Short
        strRowId = ""
        strColId = ""
        GetCellId = False
        lngRowId = -1
        lngColId = -1
        For i = 1 To Len(strCell)
            s = UCase(Mid(strCell, i, 1))
            ' Only ASCII digits (48–57) and uppercase letters (65–90) are accepted, so "$", spaces
            ' or other characters return False.
            If Asc(s) >= 48 And Asc(s) <= 57 Then
                strRowId = strRowId + s
                ' sType is 0 before anything is read, 1 after letters and 2 after digits. A letter
                ' seen in state 2 hits Case Else and fails, and a third letter fails on the length
                ' check.
                If sType <= 1 Then sType = 2
            ElseIf Asc(s) >= 65 And Asc(s) <= 90 Then
                strColId = strColId + s
                Select Case sType
                    Case 1
                        If Len(strColId) > 2 Then Exit Function
                    Case 0
                        sType = 1
                    Case Else
                        Exit Function
                End Select
            Else
                Exit Function
            End If
        Next
        If strRowId = "" Then
            lngRowId = 0
        Else
            lngRowId = CInt(strRowId)
            If lngRowId > 65536 Then lngRowId = -1
        End If
        If strColId = "" Then
            lngColId = 0
        Else
            ' A two-letter column is first*26 + second. For example, "AB" = 1*26 + 2 = 28 and "IV"
            ' = 9*26 + 22 = 256, the largest value allowed.
            lngColId = Asc(Left(strColId, 1)) - 64
            If Len(strColId) = 2 Then
                lngColId = lngColId * 26 + Asc(Mid(strColId, 2, 1)) - 64
                If lngColId > 256 Then lngColId = -1
            End If
        End If
        GetCellId = True
    End Function

    ''' <summary>
    ''' Inverse of GetCellAddress's parser: column 0 adds no letters and row 0 adds no digits. For
    ''' column 28, (28-1)\26 = 1 gives "A" and 28 - 26 = 2 gives "B", so row 5 produces "AB5".
    ''' Subtracting 1 before the division keeps column 52 as "AZ" rather than "B@".
    ''' </summary>
    Friend Function GetCellAddress(ByVal lngRowId As Integer, ByVal lngColId As Integer) As String
        If lngColId = 0 Then
            GetCellAddress = ""
        Else
            If lngColId > 256 Or lngColId < 0 Then
                GetCellAddress = ""
                Exit Function
            End If
            If lngColId > 26 Then
                GetCellAddress = Chr((lngColId - 1) \ 26 + 64) & Chr(lngColId - ((lngColId - 1) \ 26) * 26 + 64)
            Else
                GetCellAddress = Chr(lngColId + 64)
            End If
        End If
        ' Row 0 leaves a column-only address such as "AB". An out-of-range row discards any
        ' letters already built.
        If lngRowId = 0 Then
        Else
            If lngRowId > 65536 Or lngRowId < 0 Then
                GetCellAddress = ""
            Else
                GetCellAddress = GetCellAddress & lngRowId
            End If
        End If
    End Function

    ''' <summary>
    ''' Needs exactly one colon and two parsable ends. Row parts must be zero at both ends or at
    ''' neither, and the same holds for columns, so "A:C" and "1:3" pass but "A1:C" fails.
    ''' </summary>
    Friend Function GetRangeCellId(ByVal strRange As String, ByRef lngBeginRow As Integer, ByRef lngBeginCol As Integer, ByRef lngEndRow As Integer, ByRef lngEndCol As Integer) As Boolean
        Dim strArr() As String
        GetRangeCellId = False
        strArr = Split(UCase(strRange), ":")
        If UBound(strArr) = 1 Then
            If GetCellId(Trim(strArr(0)), lngBeginRow, lngBeginCol) Then
                If GetCellId(Trim(strArr(1)), lngEndRow, lngEndCol) Then
                    GetRangeCellId = True
                    If lngBeginRow = 0 And lngEndRow <> 0 Or lngBeginRow <> 0 And lngEndRow = 0 Or
                        lngBeginCol = 0 And lngEndCol <> 0 Or lngBeginCol <> 0 And lngEndCol = 0 Then
                        GetRangeCellId = False
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Sheet-scheme parser: a leading "$" is ignored, up to three letters are allowed, and every
    ''' index is one higher than its label. Row "0" becomes 1, column A becomes 2, "AA" becomes 28
    ''' and "AAA" becomes 704. A value starting with a digit is read as column "0", index 1.
    ''' </summary>
    Friend Function GetSheetCellId(ByVal strCell As String, ByRef lngRowId As Integer, ByRef lngColId As Integer) As Boolean
        Dim strRowId As String, strColId As String, i As Integer, s As String, sType As Short
        strRowId = ""
        strColId = ""
        GetSheetCellId = False
        lngRowId = -1
        lngColId = -1
        For i = 1 To Len(strCell)
            s = UCase(Mid(strCell, i, 1))
            If Asc(s) >= 48 And Asc(s) <= 57 Then
                ' A leading digit records column "0" and then moves straight to state 2, so "5"
                ' yields column 1 and row 6.
                If sType = 0 Then
                    strColId = "0" '0号列：行名称栏
                    sType = 1
                End If
                strRowId = strRowId + s
                If sType <= 1 Then sType = 2
            ElseIf Asc(s) >= 65 And Asc(s) <= 90 Then
                strColId = strColId + s
                Select Case sType
                    Case 1
                        If Len(strColId) > 3 Then Exit Function
                    Case 0
                        sType = 1
                    Case Else
                        Exit Function
                End Select
            ElseIf s = "$" Then
            Else
                Exit Function
            End If
        Next
        If strRowId = "" Then
            lngRowId = 0
        Else
            lngRowId = CInt(strRowId) + 1
            If lngRowId > 4000 Then lngRowId = -1
        End If
        If strColId = "" Then
            lngColId = 0
        Else
            If strColId = "0" Then
                lngColId = 1
            Else
                ' Each extra letter multiplies the index so far by 26 after removing the shift.
                ' For "ZZ", Z gives 27 and then (27-1)*26 + 26 + 1 = 703. The 4000 limit on
                ' columns is checked only for three-letter columns.
                lngColId = Asc(Left(strColId, 1)) - 64 + 1
                If Len(strColId) > 1 Then
                    lngColId = (lngColId - 1) * 26 + Asc(Mid(strColId, 2, 1)) - 64 + 1
                End If
                If Len(strColId) = 3 Then
                    lngColId = (lngColId - 1) * 26 + Asc(Mid(strColId, 3, 1)) - 64 + 1
                    If lngColId > 4000 Then lngColId = -1
                End If
            End If
        End If
        GetSheetCellId = True
    End Function

    ''' <summary>
    ''' Inverse of GetSheetCellId. Index 1 is "0", 2–27 are single letters, 28–703 are two letters
    ''' and higher values are three letters. For 703, (703-2)\26 = 26 gives "Z" and 703 - 676 + 63 =
    ''' 90 gives "Z". The row is written as index minus one, so row index 1 prints "0".
    ''' </summary>
    Friend Function GetSheetCellAddress(ByVal lngRowId As Integer, ByVal lngColId As Integer) As String
        If lngColId = 0 Then
            GetSheetCellAddress = ""
        Else
            If lngColId > 4000 Or lngColId < 0 Then
                GetSheetCellAddress = ""
                Exit Function
            End If
            If lngColId = 1 Then '0号列：行名称栏
                GetSheetCellAddress = "0"
            ElseIf lngColId <= 27 Then
                GetSheetCellAddress = Chr(lngColId - 1 + 64)
            ElseIf lngColId <= 703 Then
                GetSheetCellAddress = Chr((lngColId - 2) \ 26 + 64) & Chr(lngColId - ((lngColId - 2) \ 26) * 26 + 64 - 1)
            Else
                GetSheetCellAddress = Chr((lngColId - 28) \ 676 + 64) & Chr((lngColId - ((lngColId - 28) \ 676) * 676 - 2) \ 26 + 64) & Chr(lngColId - ((lngColId - 28) \ 676) * 676 - ((lngColId - ((lngColId - 28) \ 676) * 676 - 2) \ 26) * 26 + 64 - 1)
            End If
        End If
        If lngRowId > 4000 Or lngRowId < 0 Then
            GetSheetCellAddress = ""
        ElseIf lngRowId = 0 Then
        Else
            GetSheetCellAddress = GetSheetCellAddress & lngRowId - 1
        End If
    End Function

    ''' <summary>
    ''' After both ends parse, column index 1 produced by bare row numbers is cleared. For example,
    ''' "3:5" becomes whole rows 4–6 with columns 0, and "0:5" is handled the same way. A start such
    ''' as "03" keeps column 1 and so addresses the row-header column.
    ''' </summary>
    Friend Function GetSheetRangeCellId(ByVal strRange As String, ByRef lngBeginRow As Integer, ByRef lngBeginCol As Integer, ByRef lngEndRow As Integer, ByRef lngEndCol As Integer) As Boolean
        Dim strArr() As String
        GetSheetRangeCellId = False
        strArr = Split(UCase(strRange), ":")
        If UBound(strArr) = 1 Then
            Dim strFirst As String = Trim(strArr(0)), strEnd As String = Trim(strArr(1))
            If GetSheetCellId(strFirst, lngBeginRow, lngBeginCol) Then
                If GetSheetCellId(strEnd, lngEndRow, lngEndCol) Then
                    GetSheetRangeCellId = True
                    If lngBeginCol = 1 Then '单列范围的开始行为0表示范围不含第0行
                        If lngEndCol = 1 Then '单列范围
                            If Left(strFirst, 1) = "0" Then '0号列：行名称栏
                                If strFirst = "0" Then lngBeginCol = 0 : lngEndCol = 0
                            Else
                                lngBeginCol = 0 : lngEndCol = 0
                            End If
                        Else '多列范围，开始列为0时表示范围不含0号列（行名称栏）
                            ' For "0:C", the start parses to row 1 and column 1 and the end to row
                            ' 0 and column 4. Clearing the start row makes this whole columns
                            ' running from the row-header column through C.
                            If lngEndRow = 0 Then If lngBeginRow = 1 Then lngBeginRow = 0
                        End If
                    End If
                    ' Rejects ranges where only one end has a row part or only one end has a
                    ' column part.
                    If lngBeginRow = 0 And lngEndRow <> 0 Or lngBeginRow <> 0 And lngEndRow = 0 Or
                        lngBeginCol = 0 And lngEndCol <> 0 Or lngBeginCol <> 0 And lngEndCol = 0 Then
                        GetSheetRangeCellId = False
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the shape's text, which callers use as the format string. A shape without a text
    ''' frame throws and yields "".
    ''' </summary>
    Public Function GetShapeFormat(ByRef pptShape As PowerPoint.Shape) As String
        Try
            With pptShape
                GetShapeFormat = .TextFrame.TextRange.Text
            End With
        Catch ex As Exception
            GetShapeFormat = ""
        End Try
    End Function

    ''' <summary>
    ''' Treats the text as a format with up to three ";"-separated sections (positive;negative;zero)
    ''' and returns the font color of each. With "#;(#);0", iPos1 = 2 and iPos2 = 6, so section 2 is
    ''' Characters(3, 3) and section 3 is Characters(7, 1). A missing section reuses color 1.
    ''' </summary>
    Public Sub GetTextRangeColor(ByRef pptTextRange As PowerPoint.TextRange, ByRef lngColor1 As Integer, ByRef lngColor2 As Integer, ByRef lngColor3 As Integer)
        Dim i As Integer, iPos1 As Integer, iPos2 As Integer
        Dim s As String, intLen As Integer
        With pptTextRange
            s = .Text
            For i = 1 To Len(s)
                Select Case Mid(s, i, 1)
                    Case ";"
                        If iPos1 > 0 Then
                            iPos2 = i
                            Exit For
                        Else
                            iPos1 = i
                        End If
                    Case "\"
                        ' A backslash skips the following character, so an escaped "\;" is not
                        ' treated as a section separator.
                        i = i + 1
                End Select
            Next
            If iPos1 > 0 Then
                If iPos2 > 0 Then
                    lngColor1 = .Font.Color.RGB
                    ' IIf clamps the length to 0 when a section is empty, as happens with ";;".
                    intLen = CInt(IIf(iPos2 - iPos1 - 1 > 0, iPos2 - iPos1 - 1, 0))
                    lngColor2 = .Characters(iPos1 + 1, intLen).Font.Color.RGB
                    intLen = CInt(IIf(Len(s) - iPos2 > 0, Len(s) - iPos2, 0))
                    lngColor3 = .Characters(iPos2 + 1, intLen).Font.Color.RGB
                Else
                    lngColor1 = .Font.Color.RGB
                    intLen = CInt(IIf(Len(s) - iPos1 > 0, Len(s) - iPos1, 0))
                    lngColor2 = .Characters(iPos1 + 1, intLen).Font.Color.RGB
                    lngColor3 = lngColor1
                End If
            Else
                lngColor1 = .Font.Color.RGB
                lngColor2 = lngColor1
                lngColor3 = lngColor1
            End If
        End With
    End Sub
    Public Sub GetShapeColor(ByRef pptShape As PowerPoint.Shape, ByRef lngColor1 As Integer, ByRef lngColor2 As Integer, ByRef lngColor3 As Integer)
        With pptShape
            GetTextRangeColor(.TextFrame.TextRange, lngColor1, lngColor2, lngColor3)
        End With
    End Sub

    ''' <summary>
    ''' An empty format or a value whose Len exceeds 255 is written unformatted. Otherwise Format is
    ''' applied, and for intFieldType 1 with three colors that are not all equal, the font color
    ''' follows the sign in the same positive, negative, zero order that GetTextRangeColor reads.
    ''' </summary>
    Public Sub SetShapeValue(ByRef pptShape As PowerPoint.Shape, ByRef vntValue As Object, ByRef strFormat As String, Optional ByRef intFieldType As Short = 0,
        Optional ByRef lngCellColor1 As Integer = 0, Optional ByRef lngCellColor2 As Integer = 0, Optional ByRef lngCellColor3 As Integer = 0)
        With pptShape.TextFrame.TextRange
            If strFormat = "" Or Len(vntValue) > 255 Then
                .Text = CStr(vntValue)
            Else
                .Text = Format(vntValue, strFormat)
                If intFieldType = 1 And Not (lngCellColor1 = lngCellColor2 And lngCellColor1 = lngCellColor3) Then
                    If vntValue > 0 Then
                        .Font.Color.RGB = lngCellColor1
                    ElseIf vntValue < 0 Then
                        .Font.Color.RGB = lngCellColor2
                    Else
                        .Font.Color.RGB = lngCellColor3
                    End If
                End If
            End If
        End With
    End Sub
End Module
