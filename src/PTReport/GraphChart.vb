' Fills an MS Graph datasheet with records from a data reader, writing each field's value to a
' cell and repeating that block of cells once per record, down rows or across columns. Run parses
' fields, cells, groups, the range and group ranges, in that order. It then loops over buffered
' batches: AdjustRange inserts, copies or deletes blocks, FillDataByCell writes the batch, and
' ChangeRange moves every stored range and cell past what was written. GetCellId, GetCellAddress
' and GetRangeCellId convert between address strings and the internal row and column numbers that
' every step shares.
Imports Microsoft.Office
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Graph

Namespace PTReport
    Friend Class GraphChart
        Inherits ReportBase

        ''' <summary>
        ''' A position in internal numbering: Row is the typed row number plus 1, and Column is 1
        ''' for the '0' header column, 2 for A, 27 for Z and 28 for AA. So 'A1' is (2, 2), and a 0
        ''' in either part means a whole column or a whole row.
        ''' </summary>
        Structure CellStruct
            Dim Row As Integer
            Dim Column As Integer
        End Structure

        ''' <summary>
        ''' A rectangular block given by its two corners. Height and Width are end minus begin plus
        ''' 1 and must be recomputed whenever a corner changes, because AdjustRange, ChangeRange and
        ''' FillDataByCell step through the sheet by them.
        ''' </summary>
        Structure RangeStruct
            Dim BeginCell As CellStruct
            Dim EndCell As CellStruct
            Dim Height As Integer
            Dim Width As Integer
        End Structure
        ''' <summary>
        ''' One entry per field: the cell that receives that field's value for the first record of
        ''' the current batch. ChangeRange moves every entry forward after each batch except the
        ''' last.
        ''' </summary>
        Private Cells() As CellStruct
        ''' <summary>
        ''' One block per group, then a final block for the record area, so there are
        ''' GroupString.Count + 1 entries. Index 0 is the outermost group block, built to enclose
        ''' all later ones, and AdjustRange and the fill offsets use it.
        ''' </summary>
        Private Range() As RangeStruct
        ''' <summary>
        ''' The bounding box of the cells of non-group fields, later widened along the fill
        ''' direction to match a range string if one is given.
        ''' </summary>
        Private DefaultRange As RangeStruct
        ''' <summary>
        ''' The bounding box of every field's cell, later given the outermost group block's extent
        ''' along the fill direction. ChangeRange moves it together with the ranges.
        ''' </summary>
        Private DefaultGroupRange As RangeStruct
        ''' <summary>
        ''' The begin row and begin column of each block as they were at parse time, indexed like
        ''' Range. ChangeRange does not update them.
        ''' </summary>
        Private RangeBeginRow() As Integer
        Private RangeBeginColumn() As Integer
        ''' <summary>
        ''' True when the range, or any group range, names whole rows under by-row filling or whole
        ''' columns under by-column filling. AdjustRange and ProcessNoData then work on whole rows
        ''' or columns instead of only the block's cells.
        ''' </summary>
        Private IsEntireRowOrColumn As Boolean
        ''' <summary>
        ''' Set to False only just before ParseGroupRange throws, so it is True after any successful
        ''' parse. Run checks it before each batch.
        ''' </summary>
        Private IsSameInsertRange As Boolean
        ''' <summary>
        ''' True when every block also covers the same columns as Range(0), as found at the end of
        ''' ParseGroupRange.
        ''' </summary>
        Private IsSameCopyRange As Boolean
        ''' <summary>
        ''' The MS Graph datasheet being written. Run refuses to start while it is Nothing.
        ''' </summary>
        Friend Datasheet As DataSheet
        ''' <summary>
        ''' Initialize sets this to Cell. FillData writes cell by cell whatever its value is.
        ''' </summary>
        Private FillMethod As FillMethods
        ''' <summary>
        ''' Extra cells that ChangeRange keeps in step with the records. Initialize leaves this list
        ''' and its value list empty.
        ''' </summary>
        Private DefaultCells() As CellStruct
        Private DefaultCellsValue() As Object

        Public Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Restores the base state and this class's defaults. Both 'same range' flags start as
        ''' True, and ParseGroupRange also resets them to True before it checks the groups.
        ''' </summary>
        Friend Overloads Sub Initialize()
            MyBase.Initialize()
            Datasheet = Nothing
            ReDim Cells(-1)
            FillMethod = FillMethods.Cell
            ReDim DefaultCells(-1)
            ReDim DefaultCellsValue(-1)
            IsSameInsertRange = True
            IsSameCopyRange = True
        End Sub

        ''' <summary>
        ''' Names for the base report types. A variable report is a Detail report, whose blocks are
        ''' inserted or deleted to fit the record count. A fixed report is a Summary report, for
        ''' which Run forces RangeCount to 1.
        ''' </summary>
        Friend Enum MSGraphChartReportTypes
            VariableReport = ReportTypes.Detail
            FixedReport = ReportTypes.Summary
        End Enum

        ''' <summary>
        ''' Names for the base fill orders: by row stacks successive record blocks downward, and by
        ''' column places them to the right.
        ''' </summary>
        Friend Enum MSGraphChartFillOrders
            Row = FillOrders.ByRow
            Column = FillOrders.ByColumn
        End Enum

        ''' <summary>
        ''' Fill method choices; Cell is the value Initialize assigns.
        ''' </summary>
        Friend Enum FillMethods
            All = 1
            Field = 2
            Range = 3
            Cell = 4
        End Enum

        ''' <summary>
        ''' Parses a cell reference such as 'A1', '$B$3', 'C' or '5' into internal row and column
        ''' numbers. Digits form the row, letters form the column, '$' is ignored, and a leading
        ''' digit selects the '0' header column. Returns False for any other character, for a letter
        ''' after a digit, or for more than three letters. Examples: 'A1' gives (2, 2), 'AB' gives
        ''' row 0 and column 29, '5' gives (6, 1), and an empty string gives (0, 0) with True.
        ''' </summary>
        Friend Function GetCellId(ByVal strCell As String, ByRef lngRowId As Integer, ByRef lngColId As Integer) As Boolean
            Dim strRowId As String
            Dim strColumnId As String
            Dim i As Integer
            Dim strNextChar As String
            Dim intNextCharType As Short

            strRowId = ""
            strColumnId = ""
            ' Both outputs stay at -1 when parsing fails. A row above 4000, or a three-letter
            ' column above 4000, also ends as -1 but still returns True, so callers must check the
            ' numbers as well, as ParseCellList does.
            GetCellId = False

            lngRowId = -1
            lngColId = -1

            ' Scan state: 0 before any character, 1 while reading column letters, 2 once a digit
            ' has been read. A letter seen in state 2 ends parsing with False.
            intNextCharType = 0

            i = 1
            While i <= Len(strCell)
                strNextChar = UCase(Mid(strCell, i, 1))

                If Asc(strNextChar) >= 48 And Asc(strNextChar) <= 57 Then
                    'Next char is a digit
                    If intNextCharType = 0 Then
                        ' A reference that starts with a digit gets the marker column '0', which
                        ' maps to column 1 further down.
                        strColumnId = "0"
                        intNextCharType = 1
                    End If
                    strRowId = strRowId & strNextChar

                    If intNextCharType <= 1 Then
                        intNextCharType = 2
                    End If
                ElseIf Asc(strNextChar) >= 65 And Asc(strNextChar) <= 90 Then
                    'Next char is a letter
                    strColumnId = strColumnId & strNextChar
                    Select Case intNextCharType
                        Case 1
                            ' The length already includes the letter just added, so a fourth
                            ' letter makes the reference invalid.
                            If Len(strColumnId) <= 3 Then
                            Else
                                Exit Function
                            End If
                        Case 0
                            intNextCharType = 1
                        Case Else
                            Exit Function
                    End Select
                ElseIf strNextChar = "$" Then
                    'Next char is a "$"
                Else
                    Exit Function
                End If
                i += 1
            End While

            If strRowId = "" Then
                lngRowId = 0
            Else
                ' The typed row is shifted up by one, so row label 1 becomes 2. A run of digits
                ' too long for Integer makes CInt throw instead of returning False.
                lngRowId = CInt(strRowId) + 1
                If lngRowId > 4000 Then lngRowId = -1
            End If

            If strColumnId = "" Then
                lngColId = 0
            ElseIf strColumnId = "0" Then
                lngColId = 1
            Else
                ' Letters count from A = 2, and each further letter multiplies the previous value
                ' by 26. So 'B' is 3, 'AA' is (2 - 1) * 26 + 2 = 28, 'ZZ' is 703, and 'AAA' is (28
                ' - 1) * 26 + 2 = 704.
                lngColId = Asc(Left(strColumnId, 1)) - 64 + 1
                If Len(strColumnId) > 1 Then
                    lngColId = (lngColId - 1) * 26 + Asc(Mid(strColumnId, 2, 1)) - 64 + 1
                End If
                If Len(strColumnId) = 3 Then
                    lngColId = (lngColId - 1) * 26 + Asc(Mid(strColumnId, 3, 1)) - 64 + 1
                    ' Only three-letter columns are checked against the 4000 limit, since one or
                    ' two letters reach at most 703.
                    If lngColId > 4000 Then lngColId = -1
                End If
            End If
            GetCellId = True
        End Function

        ''' <summary>
        ''' The inverse of GetCellId: turns internal numbers back into a datasheet address. (2, 2)
        ''' gives 'A1', (0, 4) gives the whole-column 'C', (6, 0) gives '5', and column 1 gives the
        ''' '0' prefix. A row or column outside 0 to 4000 yields an empty string.
        ''' </summary>
        Friend Function GetCellAddress(ByVal lngRowId As Integer, ByVal lngColId As Integer) As String
            Dim strColumnId As String
            Dim strRowId As String

            strColumnId = ""
            strRowId = ""
            If lngColId = 0 Then
                strColumnId = ""
            Else
                If lngColId > 4000 Or lngColId < 0 Then
                    strColumnId = ""
                    Return strColumnId
                ElseIf lngColId = 1 Then
                    strColumnId = "0"
                ElseIf lngColId <= 27 Then
                    strColumnId = Chr(lngColId - 1 + 64)
                ElseIf lngColId <= 703 Then
                    ' Two letters cover 28 to 703. For n = 28 the first letter is Chr((28 - 2) \
                    ' 26 + 64) = 'A' and the second is Chr(28 - 26 + 63) = 'A', giving 'AA'.
                    strColumnId = Chr(((lngColId - 2) \ 26) + 64) & Chr(lngColId - ((lngColId - 2) \ 26) * 26 + 64 - 1)
                Else
                    ' Three letters cover 704 and up: 676-wide steps are removed first, then
                    ' 26-wide steps, in the same way. For 704 this gives 'A', then a remainder of
                    ' 28 that gives 'AA', so 'AAA'.
                    strColumnId = Chr(((lngColId - 28) \ 676) + 64) & Chr((lngColId - ((lngColId - 28) \ 676) * 676 - 2) \ 26 + 64) & Chr(lngColId - ((lngColId - 28) \ 676) * 676 - ((lngColId - ((lngColId - 28) \ 676) * 676 - 2) \ 26) * 26 + 64 - 1)
                End If
            End If
            If lngRowId > 4000 Or lngRowId < 0 Then
                strColumnId = ""
            ElseIf lngRowId = 0 Then
                strRowId = ""
            Else
                strRowId = CStr(lngRowId - 1)
            End If
            GetCellAddress = strColumnId & strRowId
        End Function

        ''' <summary>
        ''' Parses 'begin:end' into two corners through GetCellId. Returns False unless there are
        ''' exactly two parts, both parse, and the rows and the columns are each either zero at both
        ''' ends or non-zero at both ends. Bare row numbers such as '3:5' come back with column 1 at
        ''' both ends and become whole rows (columns 0). For '0:C' the begin row becomes 0, so the
        ''' range covers whole columns through C. 'A1:C' fails because only one end has a row.
        ''' </summary>
        Friend Function GetRangeCellId(ByVal strRange As String, ByRef lngBeginRow As Integer, ByRef lngBeginCol As Integer, ByRef lngEndRow As Integer, ByRef lngEndCol As Integer) As Boolean
            Dim arrRange() As String
            Dim strCellA As String
            Dim strCellB As String
            GetRangeCellId = False
            arrRange = Split(UCase(strRange), ":")
            If UBound(arrRange) <> 1 Then
            Else
                strCellA = Trim(arrRange(0))
                strCellB = Trim(arrRange(1))
                If Not GetCellId(strCellA, lngBeginRow, lngBeginCol) Then
                ElseIf Not GetCellId(strCellB, lngEndRow, lngEndCol) Then
                Else
                    GetRangeCellId = True
                    If lngBeginCol = 1 Then
                        If lngEndCol = 1 Then
                            ' A begin cell that starts with '0' addresses the header column
                            ' itself. Only the exact string '0' is still read as a whole-row
                            ' reference.
                            If Left(strCellA, 1) = "0" Then
                                If strCellA = "0" Then
                                    lngBeginCol = 0
                                    lngEndCol = 0
                                End If
                            Else
                                lngBeginCol = 0
                                lngEndCol = 0
                            End If
                        ElseIf lngEndRow = 0 AndAlso lngBeginRow = 1 Then
                            lngBeginRow = 0
                        End If
                    End If
                    ' Pairing a whole-row or whole-column end with a specific cell is rejected.
                    ' And binds tighter than Or here, so each pair of conditions is tested on its
                    ' own.
                    If lngBeginRow = 0 And lngEndRow <> 0 Or lngBeginRow <> 0 And lngEndRow = 0 _
                        Or lngBeginCol = 0 And lngEndCol <> 0 Or lngBeginCol <> 0 And lngEndCol = 0 _
                        Then
                        GetRangeCellId = False
                    End If
                End If
            End If
        End Function

        'Parse the multiple cell and store each value in the Cells array
        Public Overrides Sub ParseCellList()
            Dim IsDefaultCell As Boolean
            Dim CellCount As Integer
            Dim CellString(MaxItemsOfListCount - 1) As String
            Dim i As Integer
            ' One cell per field. Fields must already be filled, which Run ensures by calling
            ' ParseField first.
            ReDim Cells(Fields.Count - 1)
            ReDim IsGroupField(Fields.Count - 1)
            StringPro.SplitList(Me.CellListString, CellCount, CellString)
            If CellCount = 0 Then
                Throw New ApplicationException("Syntax error. There is a lack of the parameter ""CELL"".")
            ElseIf CellString(0) = "" Then
                Throw New ApplicationException("Syntax error. It is not a valid cell """" for the parameter ""CELL"".")
            Else
                Try
                    For i = 0 To Fields.Count - 1
                        IsDefaultCell = True
                        ' A field whose entry is blank or missing takes the cell next to the
                        ' previous field's: the next column when filling by row, the next row when
                        ' filling by column. For example, 'A1,,C1' filled by row gives (2, 2),
                        ' then (2, 3), then (2, 4).
                        If i < CellCount Then
                            If CellString(i) <> "" Then
                                IsDefaultCell = False
                            End If
                        End If
                        If Not IsDefaultCell Then
                            ' An explicit cell must name one concrete cell. A whole row or column
                            ' (0) and an out-of-range -1 are both rejected with the syntax-error
                            ' message.
                            If Not Me.GetCellId(CellString(i), Cells(i).Row, Cells(i).Column) _
                                Or Cells(i).Row < 1 Or Cells(i).Column < 1 Then
                                Throw New ApplicationException("Syntax error. Failed to parse cell '" & CellString(i) & "'.")
                            End If
                        Else
                            If Me.FillOrder = FillOrders.ByRow Then
                                Cells(i).Row = Cells(i - 1).Row
                                Cells(i).Column = Cells(i - 1).Column + 1
                            Else
                                Cells(i).Row = Cells(i - 1).Row + 1
                                Cells(i).Column = Cells(i - 1).Column
                            End If
                        End If
                        ' Every flag is cleared here. ParseRange later leaves out any field whose
                        ' flag is set by the time it runs.
                        IsGroupField(i) = False
                    Next
                Catch eApp As ApplicationException
                    ' Messages already written for the user pass through unchanged. Anything else,
                    ' such as CInt overflowing on a long row number, is wrapped with a generic
                    ' syntax-error prefix.
                    Throw eApp
                Catch ex As Exception
                    Throw New Exception("Syntax error. Failed to parse cell list. " & ex.Message)
                End Try
            End If
        End Sub

        'Parse the range
        Public Overrides Sub ParseRange()
            ' Builds the record block stored in the last Range entry. By default it is the
            ' bounding box of the non-group cells; otherwise it comes from a range string that
            ' must enclose that box. The zeros set on the default box act as 'not yet set'
            ' markers, which works because every parsed cell has a row and a column of at least 1.
            Dim beginCell As New CellStruct
            Dim endCell As New CellStruct
            Dim i As Integer

            IsEntireRowOrColumn = False

            'default Range
            DefaultRange.BeginCell.Row = 0
            DefaultRange.BeginCell.Column = 0
            DefaultRange.EndCell.Row = 0
            DefaultRange.EndCell.Column = 0
            ' One slot per group plus a final slot for the record block. This method fills the
            ' final slot, and ParseGroupRange fills the group slots.
            ReDim Range(GroupString.Count)
            ReDim RangeBeginRow(GroupString.Count)
            ReDim RangeBeginColumn(GroupString.Count)

            For i = 0 To Fields.Count - 1
                If IsGroupField(i) Then
                Else
                    If DefaultRange.BeginCell.Row = 0 Or DefaultRange.BeginCell.Row > Cells(i).Row Then
                        DefaultRange.BeginCell.Row = Cells(i).Row
                    End If
                    If DefaultRange.EndCell.Row = 0 Or DefaultRange.EndCell.Row < Cells(i).Row Then
                        DefaultRange.EndCell.Row = Cells(i).Row
                    End If
                    If DefaultRange.BeginCell.Column = 0 Or DefaultRange.BeginCell.Column > Cells(i).Column Then
                        DefaultRange.BeginCell.Column = Cells(i).Column
                    End If
                    If DefaultRange.EndCell.Column = 0 Or DefaultRange.EndCell.Column < Cells(i).Column Then
                        DefaultRange.EndCell.Column = Cells(i).Column
                    End If
                End If
            Next
            ' Example: cells A1, B1 and C1 give rows 2 to 2 and columns 2 to 4, so Height is 1 and
            ' Width is 3.
            DefaultRange.Height = DefaultRange.EndCell.Row - DefaultRange.BeginCell.Row + 1
            DefaultRange.Width = DefaultRange.EndCell.Column - DefaultRange.BeginCell.Column + 1

            ' With no range string, the record block is exactly the bounding box, and
            ' DefaultGroupRange and IsEntireRowOrColumn are left untouched here.
            If RangeString = "" Then
                Range(Range.Count - 1).BeginCell.Row = DefaultRange.BeginCell.Row
                Range(Range.Count - 1).BeginCell.Column = DefaultRange.BeginCell.Column
                Range(Range.Count - 1).EndCell.Row = DefaultRange.EndCell.Row
                Range(Range.Count - 1).EndCell.Column = DefaultRange.EndCell.Column
                Range(Range.Count - 1).Height = DefaultRange.Height
                Range(Range.Count - 1).Width = DefaultRange.Width
            Else
                'Parse range
                If Not GetRangeCellId(RangeString, beginCell.Row, beginCell.Column, endCell.Row, _
                                      endCell.Column) Then
                    Throw New ApplicationException( _
                    "Syntax error. Failed to parse range '" & RangeString & "'. ")
                Else
                    ' When filling by row, the range must start at or before the box and end at or
                    ' after it. Its end column may be 0 so whole rows pass, but a whole-column
                    ' range fails because its end row 0 lies above the box. Filling by column
                    ' swaps the roles of rows and columns. Example: a box of (2,2)-(2,4) accepts
                    ' 'A1:D2' = (2,2)-(3,5) but rejects 'B1:D2', whose begin column 3 comes after
                    ' 2.
                    If FillOrder = FillOrders.ByRow Then
                        If beginCell.Row > DefaultRange.BeginCell.Row Or beginCell.Column > DefaultRange.BeginCell.Column _
                        Or endCell.Row < DefaultRange.EndCell.Row Or (endCell.Column <> 0 And endCell.Column < DefaultRange.EndCell.Column) _
                        Then
                            Throw New ApplicationException("The range or copyrange should be " & _
                                GetCellAddress(DefaultRange.BeginCell.Row, DefaultRange.BeginCell.Column) & ":" & _
                                GetCellAddress(DefaultRange.EndCell.Row, DefaultRange.EndCell.Column) & ".")
                        End If
                    Else
                        If beginCell.Row > DefaultRange.BeginCell.Row Or beginCell.Column > DefaultRange.BeginCell.Column _
                        Or (endCell.Row <> 0 And endCell.Row < DefaultRange.EndCell.Row) Or endCell.Column < DefaultRange.EndCell.Column _
                        Then
                            Throw New ApplicationException("The range or copyrange should be " & _
                                GetCellAddress(DefaultRange.BeginCell.Row, DefaultRange.BeginCell.Column) & ":" & _
                                GetCellAddress(DefaultRange.EndCell.Row, DefaultRange.EndCell.Column) & ".")
                        End If
                    End If
                    Range(Range.Count - 1).BeginCell.Row = beginCell.Row
                    Range(Range.Count - 1).BeginCell.Column = beginCell.Column
                    Range(Range.Count - 1).EndCell.Row = endCell.Row
                    Range(Range.Count - 1).EndCell.Column = endCell.Column
                    ' For whole rows both columns are 0, so Width becomes 1. By-row filling only
                    ' ever uses Height.
                    Range(Range.Count - 1).Height = Range(Range.Count - 1).EndCell.Row - Range(Range.Count - 1).BeginCell.Row + 1
                    Range(Range.Count - 1).Width = (Range(Range.Count - 1).EndCell.Column - Range(Range.Count - 1).BeginCell.Column + 1)

                    ' Only the fill direction is taken from the range. 'A1:D2' over cells in row 2
                    ' makes DefaultRange span rows 2 to 3 with Height 2, while its columns stay
                    ' those of the cells.
                    If Me.FillOrder = FillOrders.ByRow Then
                        DefaultRange.BeginCell.Row = Range(Range.Count - 1).BeginCell.Row
                        DefaultRange.EndCell.Row = Range(Range.Count - 1).EndCell.Row
                        DefaultRange.Height = Range(Range.Count - 1).Height
                    Else
                        DefaultRange.BeginCell.Column = Range(Range.Count - 1).BeginCell.Column
                        DefaultRange.EndCell.Column = Range(Range.Count - 1).EndCell.Column
                        DefaultRange.Width = Range(Range.Count - 1).Width
                    End If
                End If
                'Group Range
                DefaultGroupRange.BeginCell.Row = DefaultRange.BeginCell.Row
                DefaultGroupRange.BeginCell.Column = DefaultRange.BeginCell.Column
                DefaultGroupRange.EndCell.Row = DefaultRange.EndCell.Row
                DefaultGroupRange.EndCell.Column = DefaultRange.EndCell.Column
                DefaultGroupRange.Height = DefaultRange.Height
                DefaultGroupRange.Width = DefaultRange.Width
                If FillOrder = FillOrders.ByRow Then
                    ' When filling by row, a range with no letters, such as '3:5', names whole
                    ' rows. When filling by column, a range with no digits, such as 'B:D', names
                    ' whole columns.
                    If Not Text.RegularExpressions.Regex.IsMatch(RangeString, "[a-zA-Z]") Then
                        IsEntireRowOrColumn = True
                    End If
                Else
                    If Not Text.RegularExpressions.Regex.IsMatch(RangeString, "\d") Then
                        IsEntireRowOrColumn = True
                    End If
                End If
            End If
            ' Recorded before any batch shifts the block.
            RangeBeginRow(Range.Count - 1) = Range(Range.Count - 1).BeginCell.Row
            RangeBeginColumn(Range.Count - 1) = Range(Range.Count - 1).BeginCell.Column

        End Sub

        ''' <summary>
        ''' Builds one block per group in Range(0) through Range(GroupString.Count - 1), working
        ''' from the innermost group outward, and then checks that all blocks agree. It needs
        ''' ParseRange to have sized Range and filled in the record block and DefaultRange. With no
        ''' groups, it only resets the group default.
        ''' </summary>
        Public Overrides Sub ParseGroupRange()
            Dim i, j As Integer
            Dim beginCell As New CellStruct
            Dim endCell As New CellStruct
            IsSameInsertRange = True
            IsSameCopyRange = True
            DefaultGroupRange.BeginCell.Row = DefaultRange.BeginCell.Row
            DefaultGroupRange.BeginCell.Column = DefaultRange.BeginCell.Column
            DefaultGroupRange.EndCell.Row = DefaultRange.EndCell.Row
            DefaultGroupRange.EndCell.Column = DefaultRange.EndCell.Column
            DefaultGroupRange.Height = DefaultGroupRange.EndCell.Row - DefaultGroupRange.BeginCell.Row + 1
            DefaultGroupRange.Width = DefaultGroupRange.EndCell.Column - DefaultGroupRange.BeginCell.Column + 1

            If GroupString.Count = 0 Then Return

            If GroupRangeString.Count < GroupString.Count Then
                ' Groups without a range string get an empty entry, which leaves their block as
                ' whatever their cells enclose.
                ReDim Preserve GroupRangeString(GroupString.Count - 1)
            End If

            ' Unlike DefaultRange, this box includes group fields too. It starts from
            ' DefaultRange, so it can only grow.
            For i = 0 To Fields.Count - 1
                If DefaultGroupRange.BeginCell.Row = 0 Or DefaultGroupRange.BeginCell.Row > Cells(i).Row Then _
                   DefaultGroupRange.BeginCell.Row = Cells(i).Row
                If DefaultGroupRange.EndCell.Row = 0 Or DefaultGroupRange.EndCell.Row < Cells(i).Row Then _
                   DefaultGroupRange.EndCell.Row = Cells(i).Row
                If DefaultGroupRange.BeginCell.Column = 0 Or DefaultGroupRange.BeginCell.Column > Cells(i).Column Then
                    DefaultGroupRange.BeginCell.Column = Cells(i).Column
                End If
                If DefaultGroupRange.EndCell.Column = 0 Or DefaultGroupRange.EndCell.Column < Cells(i).Column Then
                    DefaultGroupRange.EndCell.Column = Cells(i).Column
                End If
            Next
            DefaultGroupRange.Height = DefaultGroupRange.EndCell.Row - DefaultGroupRange.BeginCell.Row + 1
            DefaultGroupRange.Width = DefaultGroupRange.EndCell.Column - DefaultGroupRange.BeginCell.Column + 1
            ' Works outward: each group block starts as a copy of the block after it, then widens
            ' to its own fields' cells, so Range(0) encloses everything. Example: a record block
            ' at row 3 and a group field at row 2 give the group block rows 2 to 3, Height 2.
            For i = Range.Count - 2 To 0 Step -1
                Range(i).BeginCell.Row = Range(i + 1).BeginCell.Row
                Range(i).EndCell.Row = Range(i + 1).EndCell.Row
                Range(i).BeginCell.Column = Range(i + 1).BeginCell.Column
                Range(i).EndCell.Column = Range(i + 1).EndCell.Column
                For j = 0 To Groups(i).Fields.Count - 1
                    If Range(i).BeginCell.Row = 0 Or Range(i).BeginCell.Row > Cells(Groups(i).Fields(j).Index).Row Then _
                       Range(i).BeginCell.Row = Cells(Groups(i).Fields(j).Index).Row
                    If Range(i).EndCell.Row = 0 Or Range(i).EndCell.Row < Cells(Groups(i).Fields(j).Index).Row Then _
                       Range(i).EndCell.Row = Cells(Groups(i).Fields(j).Index).Row
                    If Range(i).BeginCell.Column = 0 Or Range(i).BeginCell.Column > Cells(Groups(i).Fields(j).Index).Column Then _
                       Range(i).BeginCell.Column = Cells(Groups(i).Fields(j).Index).Column
                    If Range(i).EndCell.Column = 0 Or Range(i).EndCell.Column < Cells(Groups(i).Fields(j).Index).Column Then _
                       Range(i).EndCell.Column = Cells(Groups(i).Fields(j).Index).Column
                Next j
                Range(i).Height = Range(i).EndCell.Row - Range(i).BeginCell.Row + 1
                Range(i).Width = (Range(i).EndCell.Column - Range(i).BeginCell.Column + 1)
                ' A group range string is checked against the computed block using ParseRange's
                ' rules, and it replaces the block only if it encloses it.
                If Not GroupRangeString(i) = "" Then
                    'Parse range
                    If Not GetRangeCellId(GroupRangeString(i), beginCell.Row, beginCell.Column, endCell.Row, _
                                          endCell.Column) Then
                        Throw New ApplicationException( _
                        "Syntax error. Failed to parse group range '" & GroupRangeString(i) & "'. ")
                    Else
                        If FillOrder = FillOrders.ByRow Then
                            If beginCell.Row > Range(i).BeginCell.Row Or beginCell.Column > Range(i).BeginCell.Column _
                            Or endCell.Row < Range(i).EndCell.Row Or (endCell.Column <> 0 And endCell.Column < Range(i).EndCell.Column) _
                            Then
                                Throw New ApplicationException("The grouprange of group" & (i + 1).ToString & " should be " & _
                                    GetCellAddress(Range(i).BeginCell.Row, Range(i).BeginCell.Column) & ":" & _
                                    GetCellAddress(Range(i).EndCell.Row, Range(i).EndCell.Column) & ".")
                            End If
                        Else
                            If beginCell.Row > Range(i).BeginCell.Row Or beginCell.Column > Range(i).BeginCell.Column _
                            Or (endCell.Row <> 0 And endCell.Row < Range(i).EndCell.Row) Or endCell.Column < Range(i).EndCell.Column _
                            Then
                                Throw New ApplicationException("The grouprange of group" & (i + 1).ToString & " should be " & _
                                    GetCellAddress(Range(i).BeginCell.Row, Range(i).BeginCell.Column) & ":" & _
                                    GetCellAddress(Range(i).EndCell.Row, Range(i).EndCell.Column) & ".")
                            End If
                        End If
                        Range(i).BeginCell.Row = beginCell.Row
                        Range(i).EndCell.Row = endCell.Row
                        Range(i).BeginCell.Column = beginCell.Column
                        Range(i).EndCell.Column = endCell.Column
                        Range(i).Height = Range(i).EndCell.Row - Range(i).BeginCell.Row + 1
                        Range(i).Width = (Range(i).EndCell.Column - Range(i).BeginCell.Column + 1)
                    End If
                End If
                ' A group without a group range keeps the block that its cells make.
                If Not IsEntireRowOrColumn And GroupRangeString(i) <> "" Then
                    If FillOrder = FillOrders.ByRow Then
                        If Not Text.RegularExpressions.Regex.IsMatch(GroupRangeString(i), "[a-zA-Z]") Then
                            IsEntireRowOrColumn = True
                        End If
                    Else
                        If Not Text.RegularExpressions.Regex.IsMatch(GroupRangeString(i), "\d") Then
                            IsEntireRowOrColumn = True
                        End If
                    End If
                End If
                RangeBeginRow(i) = Range(i).BeginCell.Row
                RangeBeginColumn(i) = Range(i).BeginCell.Column
            Next i
            ' The outermost group block sets the group default's extent along the fill direction.
            If FillOrder = FillOrders.ByRow Then
                DefaultGroupRange.BeginCell.Row = Range(0).BeginCell.Row
                DefaultGroupRange.EndCell.Row = Range(0).EndCell.Row
                DefaultGroupRange.Height = Range(0).Height
            Else
                DefaultGroupRange.BeginCell.Column = Range(0).BeginCell.Column
                DefaultGroupRange.EndCell.Column = Range(0).EndCell.Column
                DefaultGroupRange.Width = Range(0).Width
            End If
            IsSameInsertRange = True
            ' Every block, the record block included, must cover the same rows as Range(0). Any
            ' mismatch stops the report, with RangeCount set to 1 first.
            For i = 1 To Range.Count - 1
                If Range(0).BeginCell.Row <> Range(i).BeginCell.Row Or Range(0).EndCell.Row <> Range(i).EndCell.Row Then
                    IsSameInsertRange = False
                    RangeCount = 1
                    Throw New ApplicationException("The grouprange of groups should be same as the range in the chart.")
                End If
            Next
            ' Once the rows agree, IsSameCopyRange also records whether the columns all match.
            If IsSameInsertRange Then
                IsSameCopyRange = True
                For i = 1 To Range.Count - 1
                    If Range(0).BeginCell.Column <> Range(i).BeginCell.Column Or Range(0).EndCell.Column <> Range(i).EndCell.Column Then
                        IsSameCopyRange = False
                        Exit For
                    End If
                Next
            Else
                IsSameCopyRange = False
            End If
        End Sub

        ''' <summary>
        ''' Reshapes the sheet before a batch is written, working on Range(0) in steps of its Height
        ''' when filling by row or its Width when filling by column. RangeCount acts as the number
        ''' of blocks the sheet already holds. Blocks are inserted or deleted only for Detail
        ''' reports, and copying also requires IsCopyRange.
        ''' </summary>
        Private Sub AdjustRange()
            Dim lngIncrement As Integer

            If FillOrder = FillOrders.ByRow Then
                If RecordCountInBuffer > RangeCount Then
                    If ReadFinished Then
                        ' On the last batch, only the records beyond the existing RangeCount
                        ' blocks need new space. On earlier batches, a block is inserted for every
                        ' buffered record, which leaves one spare block after the written ones.
                        ' Example: with Height 2 and 10 records, 20 rows are inserted when not
                        ' finished, or 18 when finished with RangeCount 1.
                        lngIncrement = Range(0).Height * (RecordCountInBuffer - RangeCount)
                    Else
                        lngIncrement = Range(0).Height * RecordCountInBuffer
                    End If
                    If ReportType = ReportBase.ReportTypes.Detail Then
                        If IsEntireRowOrColumn Then
                            ' Whole rows are inserted through a row-number address. Otherwise only
                            ' the block's own columns shift down, and cells beside the block stay
                            ' where they are.
                            Datasheet.Range(Range(0).EndCell.Row + 1 & ":" & _
                                Range(0).EndCell.Row + lngIncrement).Insert( _
                                XlInsertShiftDirection.xlShiftDown)
                        Else
                            Datasheet.Range( _
                                Datasheet.Cells(Range(0).EndCell.Row + 1, Range(0).BeginCell.Column), _
                                Datasheet.Cells(Range(0).EndCell.Row + lngIncrement, _
                                Range(0).EndCell.Column)).Insert(XlInsertShiftDirection.xlShiftDown)
                        End If
                    End If
                    ' Copying the block over itself plus the inserted area repeats its contents
                    ' into every new block. This is skipped when the batch holds at most one
                    ' record.
                    If IsCopyRange Then
                        If RecordCountInBuffer > 1 Then
                            If IsEntireRowOrColumn Then
                                Datasheet.Range(Range(0).BeginCell.Row & ":" & Range(0).EndCell.Row).Copy( _
                                    Datasheet.Range(Range(0).BeginCell.Row & ":" & Range(0).EndCell.Row + lngIncrement))
                            Else
                                Datasheet.Range( _
                                    Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                    Datasheet.Cells(Range(0).EndCell.Row, Range(0).EndCell.Column)). _
                                    Copy(Datasheet.Range( _
                                    Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                    Datasheet.Cells(Range(0).EndCell.Row + lngIncrement, _
                                    Range(0).EndCell.Column)))
                            End If
                        End If
                    End If
                Else
                    ' When there are no more records than blocks, the surplus blocks are deleted,
                    ' starting at the block's first row, so the remaining blocks move up into the
                    ' positions being written.
                    If ReportType = ReportBase.ReportTypes.Detail Then
                        If RecordCountInBuffer < RangeCount Then
                            ' When the whole data set is in this batch, at least one block is kept
                            ' even for zero records. Example: with RangeCount 5 and Height 2, 3
                            ' records delete 4 rows and leave 3 blocks, while 0 records delete 8
                            ' rows and leave 1.
                            If RecordCount = RecordCountInBuffer Then
                                lngIncrement = Range(0).Height * (RangeCount - IIf(RecordCountInBuffer = 0, 1, RecordCountInBuffer))
                            Else
                                lngIncrement = Range(0).Height * (RangeCount - RecordCountInBuffer)
                            End If
                            If IsEntireRowOrColumn Then
                                If lngIncrement > 0 Then
                                    Datasheet.Range(Range(0).BeginCell.Row & ":" & Range(0).BeginCell.Row + lngIncrement - 1). _
                                        Delete(XlDeleteShiftDirection.xlShiftUp)
                                End If
                            Else
                                If lngIncrement > 0 Then
                                    Datasheet.Range( _
                                        Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                        Datasheet.Cells(Range(0).BeginCell.Row + lngIncrement - 1, _
                                        Range(0).EndCell.Column)). _
                                        Delete(XlDeleteShiftDirection.xlShiftUp)
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                If RecordCountInBuffer > RangeCount Then
                    If ReadFinished Then
                        lngIncrement = Range(0).Width * (RecordCountInBuffer - RangeCount)
                    Else
                        lngIncrement = Range(0).Width * RecordCountInBuffer
                    End If
                    If ReportType = ReportBase.ReportTypes.Detail Then
                        If IsEntireRowOrColumn Then
                            ' When filling by column, whole columns are addressed by letter
                            ' through GetCellAddress with row 0; columns 5 to 7, for example,
                            ' become 'D:F'.
                            Datasheet.Range(GetCellAddress(0, Range(0).EndCell.Column + 1) & ":" & _
                            GetCellAddress(0, Range(0).EndCell.Column + lngIncrement)). _
                            Insert(XlInsertShiftDirection.xlShiftToRight)
                        Else
                            Datasheet.Range( _
                                Datasheet.Cells(Range(0).BeginCell.Row, Range(0).EndCell.Column + 1), _
                                Datasheet.Cells(Range(0).EndCell.Row, Range(0).EndCell.Column + lngIncrement)). _
                                Insert(XlInsertShiftDirection.xlShiftToRight)
                        End If
                    End If
                    If IsCopyRange Then
                        If RecordCountInBuffer > 1 Then
                            If IsEntireRowOrColumn Then
                                Datasheet.Range(GetCellAddress(0, Range(0).BeginCell.Column) & ":" & _
                                GetCellAddress(0, Range(0).EndCell.Column)). _
                                Copy(Datasheet.Range(GetCellAddress(0, Range(0).BeginCell.Column), _
                                GetCellAddress(0, Range(0).EndCell.Column + lngIncrement)))
                            Else
                                Datasheet.Range( _
                                    Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                    Datasheet.Cells(Range(0).EndCell.Row, Range(0).EndCell.Column)). _
                                    Copy(Datasheet.Range( _
                                    Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                    Datasheet.Cells(Range(0).EndCell.Row, Range(0).EndCell.Column + lngIncrement)))
                            End If
                        End If
                    End If
                Else
                    ' Mirrors the by-row deletion, removing surplus Width-wide column blocks
                    ' starting at the block's first column.
                    If ReportType = ReportBase.ReportTypes.Detail Then
                        If RecordCountInBuffer < RangeCount Then
                            If RecordCount = RecordCountInBuffer Then
                                lngIncrement = Range(0).Width * (RangeCount - IIf(RecordCountInBuffer = 0, 1, RecordCountInBuffer))
                            Else
                                lngIncrement = Range(0).Width * (RangeCount - RecordCountInBuffer)
                            End If
                            If IsEntireRowOrColumn Then
                                If lngIncrement > 0 Then
                                    Datasheet.Range(GetCellAddress(0, Range(0).BeginCell.Column) & _
                                    ":" & GetCellAddress(0, Range(0).BeginCell.Column + lngIncrement - 1)). _
                                    Delete(XlDeleteShiftDirection.xlShiftToLeft)
                                End If
                            Else
                                If lngIncrement > 0 Then
                                    Datasheet.Range( _
                                        Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                        Datasheet.Cells(Range(0).EndCell.Row, Range(0).BeginCell.Column + lngIncrement - 1)). _
                                        Delete(XlDeleteShiftDirection.xlShiftToLeft)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Moves every block, the group default and all cells forward by the space the batch just
        ''' used, so the next batch is written after it. This is skipped after the last batch.
        ''' Example: filling by row, a block at rows 2 to 3 (Height 2) moves to rows 22 to 23 after
        ''' 10 records.
        ''' </summary>
        Private Sub ChangeRange()
            Dim i As Short
            Dim j As Integer
            If ReadFinished Then Return
            If FillOrder = FillOrders.ByRow Then
                For i = 0 To Range.Count - 1
                    ' Each block moves by its own Height. Cells and DefaultCells move by
                    ' Range(0).Height, the same step FillDataByCell uses between records.
                    Range(i).BeginCell.Row = Range(i).BeginCell.Row + RecordCountInBuffer * Range(i).Height
                    Range(i).EndCell.Row = Range(i).BeginCell.Row + Range(i).Height - 1
                Next
                DefaultGroupRange.BeginCell.Row = DefaultGroupRange.BeginCell.Row + RecordCountInBuffer * DefaultGroupRange.Height
                DefaultGroupRange.EndCell.Row = DefaultGroupRange.BeginCell.Row + DefaultGroupRange.Height - 1
                For j = 0 To Fields.Count - 1
                    Cells(j).Row = Cells(j).Row + RecordCountInBuffer * Range(0).Height
                Next
                For j = 0 To DefaultCells.Count - 1
                    DefaultCells(j).Row = DefaultCells(j).Row + RecordCountInBuffer * Range(0).Height
                Next
            Else
                For i = 0 To Range.Count - 1
                    Range(i).BeginCell.Column = Range(i).BeginCell.Column + RecordCountInBuffer * Range(i).Width
                    Range(i).EndCell.Column = Range(i).BeginCell.Column + Range(i).Width - 1
                Next
                DefaultGroupRange.BeginCell.Column = DefaultGroupRange.BeginCell.Column + RecordCountInBuffer * DefaultGroupRange.Width
                DefaultGroupRange.EndCell.Column = DefaultGroupRange.BeginCell.Column + DefaultGroupRange.Width - 1
                For j = 0 To Fields.Count - 1
                    Cells(j).Column = Cells(j).Column + RecordCountInBuffer * Range(0).Width
                Next
                For j = 0 To DefaultCells.Count - 1
                    DefaultCells(j).Column = DefaultCells(j).Column + RecordCountInBuffer * Range(0).Width
                Next
            End If

        End Sub

        ''' <summary>
        ''' Runs once after reading ends. When no record was read, a Detail report whose no-data
        ''' action is DeleteRange removes its remaining block, as whole rows or columns when
        ''' IsEntireRowOrColumn is set. Otherwise, outside window mode and with progress logging on,
        ''' it writes the completion line.
        ''' </summary>
        Private Sub ProcessNoData()
            If RecordCount = 0 Then
                If ReportType = ReportBase.ReportTypes.Detail Then
                    If NoDataAction = NoDataActions.DeleteRange Then
                        If FillOrder = FillOrders.ByRow Then
                            If IsEntireRowOrColumn Then
                                Datasheet.Range( _
                                    Range(0).BeginCell.Row & ":" & _
                                    Range(0).EndCell.Row). _
                                    Delete(XlDeleteShiftDirection.xlShiftUp)
                            Else
                                Datasheet.Range( _
                                    Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                    Datasheet.Cells(Range(0).EndCell.Row, Range(0).EndCell.Column)). _
                                        Delete(XlDeleteShiftDirection.xlShiftUp)
                            End If
                        Else
                            If IsEntireRowOrColumn Then
                                Datasheet.Range( _
                                    GetCellAddress(0, Range(0).BeginCell.Column) & ":" & _
                                    GetCellAddress(0, Range(0).EndCell.Column)). _
                                    Delete(XlDeleteShiftDirection.xlShiftToLeft)
                            Else
                                Datasheet.Range( _
                                    Datasheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column), _
                                    Datasheet.Cells(Range(0).EndCell.Row, Range(0).EndCell.Column)). _
                                        Delete(XlDeleteShiftDirection.xlShiftToLeft)
                            End If
                        End If
                    End If
                End If
            ElseIf Not StartUp.isInWinMode And RecordIntervalInLog > 0 Then
                StartUp.prf.WriteLog(StartUp.prf.LogWriter, "Process complete.", True)
            End If
        End Sub

        ''' <summary>
        ''' Writes each buffered record's fields to the field's cell, offset by whole blocks. Record
        ''' i goes Height * i rows below the cell when filling by row, or Width * i columns to the
        ''' right when filling by column. The progress number counts across the whole read: with 25
        ''' records read and 10 in the buffer, index 0 is record 16.
        ''' </summary>
        Private Sub FillDataByCell()
            Dim i As Integer
            Dim j As Integer

            If FillOrder = FillOrders.ByRow Then
                For i = 0 To RecordCountInBuffer - 1
                    StartUp.prf.ShowProcessRecords(i + 1 + RecordCount - RecordCountInBuffer, RecordCount, RecordIntervalInLog)
                    For j = 0 To Fields.Count - 1
                        Datasheet.Cells(Cells(j).Row + Range(0).Height * i, Cells(j).Column) = DataBuffer(i, j)
                    Next
                Next
            Else
                For i = 0 To RecordCountInBuffer - 1
                    StartUp.prf.ShowProcessRecords(i + 1 + RecordCount - RecordCountInBuffer, RecordCount, RecordIntervalInLog)
                    For j = 0 To Fields.Count - 1
                        Datasheet.Cells(Cells(j).Row, Cells(j).Column + Range(0).Width * i) = DataBuffer(i, j)
                    Next
                Next
            End If
        End Sub

        ''' <summary>
        ''' Works out the progress interval while it is still 0. A StartUp setting above 1 is a
        ''' record count, and a setting above 0 up to 1 is a fraction of the records read so far, so
        ''' 0.1 of 500 gives 50. A setting of 0 or less keeps it at 0, so it is worked out again on
        ''' the next call.
        ''' </summary>
        Private Sub FillData()
            If RecordIntervalInLog = 0 Then
                If StartUp.recordIntervalInLog > 0 Then
                    If StartUp.recordIntervalInLog > 1 Then
                        RecordIntervalInLog = CInt(StartUp.recordIntervalInLog)
                    Else
                        RecordIntervalInLog = CInt(RecordCount * StartUp.recordIntervalInLog)
                    End If
                Else
                    RecordIntervalInLog = 0
                End If
            End If
            If RecordCountInBuffer > 0 Then
                FillDataByCell()
            End If
        End Sub

        ''' <summary>
        ''' Requires a datasheet and an open reader, then parses the layout. The order matters:
        ''' cells need the fields, ranges need the cells and the group flags, and group ranges need
        ''' the record block and the sized Range array. A Summary report is treated as having a
        ''' single block.
        ''' </summary>
        Public Sub Run()
            If Datasheet Is Nothing Then
                Throw New ApplicationException("The Graph.Datasheet object is not set.")
            ElseIf DataReader Is Nothing OrElse DataReader.IsClosed Then
                Throw New ApplicationException("The DataReader object is closed.")
            Else
                If ReportType = ReportTypes.Summary Then Me.RangeCount = 1
                ParseField()
                ParseCellList()
                ParseGroup()
                ParseRange()
                ParseGroupRange()
                Try
                    ' Each pass reads one batch, by group when groups exist, then reshapes the
                    ' sheet, writes the batch and moves the layout. ReadFinished is tested after
                    ' the batch is processed, so the final batch is still written.
                    Do
                        If GroupString.Count > 0 Then
                            ReadByGroup(DataReader, Groups)
                        Else
                            Read(DataReader)
                        End If
                        ' IsSameInsertRange is True here whenever ParseGroupRange returned
                        ' normally, so every batch goes through these three steps.
                        If Me.GroupString.Count = 0 Or IsSameInsertRange Then
                            AdjustRange()
                            FillData()
                            ChangeRange()
                        End If

                    Loop Until ReadFinished
                    ProcessNoData()
                Catch eApp As ApplicationException
                    ' User-facing errors pass through unchanged. Any other error is rethrown as a
                    ' plain Exception with a GraphChart prefix.
                    Throw eApp
                Catch ex As Exception
                    Throw New Exception("Error in GraphChart. " & ex.Message)
                End Try
            End If
        End Sub
    End Class
End Namespace
