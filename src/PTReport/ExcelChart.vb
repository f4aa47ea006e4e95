Namespace PTReport

    '''<summary>
    '''The ExcelChart class inherits ReportBase to fill data into Excel charts.
    '''</summary>
    Friend Class ExcelChart
        Inherits ReportBase

        ''' <summary>
        ''' Define the list of constants to determine the method to fill data into the chart.
        ''' </summary>
        Friend Enum FillMethods
            All = 1
            Field
            Range
            Cell
        End Enum

        ''' <summary>
        ''' Define the CellStruct structure, including Row and Column properties.
        ''' </summary>
        Structure CellStruct
            'the row number of the cell.
            Public Row As Integer
            'the column number of the cell.
            Public Column As Integer
        End Structure
        ''' <summary>
        ''' Define the RangeStruct structure, including BeginCell, EndCell, Height, and Width properties.
        ''' </summary>
        Structure RangeStruct
            'the start cell of the range.
            Public BeginCell As CellStruct
            'the end cell of the range.
            Public EndCell As CellStruct
            'the requried rows of the ranges.
            Public Height As Integer
            'the required columns of the range.
            Public Width As Integer
        End Structure

        ''' <summary>
        ''' Definie an array of CellStruct to store the cell addresses of all fields.
        ''' </summary>
        Private Cells() As CellStruct

        ''' <summary>
        ''' Define an array of RangeStruct to store the addresses of the ranges on the chart.
        ''' </summary>
        Private Range() As RangeStruct
        ''' <summary>
        ''' Define the default RangeStruct structure object including all fields' ranges.
        ''' </summary>
        Private DefaultRange As RangeStruct
        ''' <summary>
        ''' Define a default RangeStruct structure object for all groups. All group ranges are based on the same range.
        ''' </summary>
        Private DefaultGroupRange As RangeStruct
  
        ''' <summary>
        ''' The begin row and column of each range as parsed, one per group plus the chart range.
        ''' </summary>
        Private RangeBeginRow() As Integer
        Private RangeBeginColumn() As Integer
        Private IsEntireRowOrColumn As Boolean
        Private IsSameInsertRange As Boolean
        Private IsSameCopyRange As Boolean

        Friend Worksheet As Microsoft.Office.Interop.Excel.Worksheet

        ''' <summary>
        ''' The method used to fill data into the Chart object. It can be All, Field, Range or Cell.
        ''' </summary>
        Private FillMethod As FillMethods

        Private DefaultCells() As CellStruct
        Private DefaultCellsValue() As Object

        Friend Enum ExcelChartReportTypes
            VariableReport = ReportTypes.NoneCopy
            FixedReport = ReportTypes.Copy
        End Enum

        Friend Enum ExcelChartFillOrders
            Row = FillOrders.ByRows
            Column = FillOrders.ByColumns
        End Enum

        Public Sub New()
            Initialize()
        End Sub

        ''' <summary>
        ''' Initialize the class.
        ''' </summary>
        Friend Overloads Sub Initialize()
            MyBase.Initialize()

            Worksheet = Nothing

            ReDim Cells(-1)
            ' Cell is the fallback that works for any layout. The empty arrays make
            ' DefaultCells.Count 0 until GetDeaultData fills them.
            FillMethod = FillMethods.Cell
            ReDim DefaultCells(-1) : ReDim DefaultCellsValue(-1)
            IsSameInsertRange = True
            IsSameCopyRange = True

        End Sub

        ''' <summary>
        ''' Parse the syntax of the cell list to determine the inserted cell of each field.
        ''' </summary>
        Public Overrides Sub ParseCellList()
            ReDim Cells(Fields.Count - 1)

            'make sure the number of fields is equal to the number of cells.
            ReDim IsGroupField(Fields.Count - 1)
            Dim IsDefaultCell As Boolean

            'parse the cell list
            Dim CellCount As Integer
            Dim CellArr(MaxItemsOfListCount - 1) As String
            StringPro.SplitList(CellListString, CellCount, CellArr)
            If CellCount = 0 Then Throw New ApplicationException( _
                "Syntax error. There is a lack of the parameter ""CELL"".")
            ' The first entry must be a real cell, because later blank entries are placed relative
            ' to Cells(i - 1).
            If CellArr(0) = "" Then Throw New ApplicationException( _
                "Syntax error. It is not a valid cell """" for the parameter ""CELL"".")

            Dim i As Integer
            Try
                'define all cell address by the cell list.
                For i = 0 To Fields.Count - 1
                    IsDefaultCell = True

                    'if the args less than number of the fields, and the other field position should nerver be inserted.
                    If i < CellCount Then
                        If Not CellArr(i) = "" Then
                            IsDefaultCell = False
                        End If
                    End If

                    If IsDefaultCell = False Then
                        'get the cell position by the cell string.
                        With worksheet.Range(CellArr(i))
                            Cells(i).Row = .Row
                            Cells(i).Column = .Column
                        End With
                    Else
                        If FillOrder = ReportBase.FillOrders.ByRows Then
                            Cells(i).Row = Cells(i - 1).Row
                            Cells(i).Column = Cells(i - 1).Column + 1
                        Else
                            Cells(i).Row = Cells(i - 1).Row + 1
                            Cells(i).Column = Cells(i - 1).Column
                        End If
                    End If
                    'make sure the cell is not the group field's cell.
                    IsGroupField(i) = False
                Next
            Catch Ex As Exception
                Throw New Exception("Syntax error. Failed to parse cell list. " & Ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Parse the syntax of the chart range, and define the default range, the group define range and the ranges of all groups.
        ''' </summary>
        Public Overrides Sub ParseRange()
            IsEntireRowOrColumn = False

            DefaultRange.BeginCell.Row = 0 : DefaultRange.BeginCell.Column = 0
            DefaultRange.EndCell.Row = 0 : DefaultRange.EndCell.Column = 0
            'reference the range syntax to create the range of the first group.
            ReDim Range(GroupString.Count)
            'the start row or column in the range
            ReDim RangeBeginRow(GroupString.Count) : ReDim RangeBeginColumn(GroupString.Count)
            Dim i As Integer
            Dim Cell1 As CellStruct, Cell2 As CellStruct


            For i = 0 To Fields.Count - 1
                If Not IsGroupField(i) Then
                    'to get the position of the range which contains all the nongroup fields.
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
            ' Inclusive size. Example: rows 3 to 5 give Height 3.
            DefaultRange.Height = DefaultRange.EndCell.Row - DefaultRange.BeginCell.Row + 1
            DefaultRange.Width = DefaultRange.EndCell.Column - DefaultRange.BeginCell.Column + 1

            'if the syntax of the range don't include the "Range" parameter, then use the above range;
            'else, to parse the range string with the "range" parameter.
            'e.g. sheet1.Range("B2:G3").
            'the implicit sheet's name in the range string, should use the Worksheet object's name.
            If RangeString = "" Then
                Range(Range.Count - 1).BeginCell.Row = DefaultRange.BeginCell.Row
                Range(Range.Count - 1).BeginCell.Column = DefaultRange.BeginCell.Column
                Range(Range.Count - 1).EndCell.Row = DefaultRange.EndCell.Row
                Range(Range.Count - 1).EndCell.Column = DefaultRange.EndCell.Column
                Range(Range.Count - 1).Height = DefaultRange.Height
                Range(Range.Count - 1).Width = DefaultRange.Width
            Else
                'get the position of the specified chart range.
                Try
                    With worksheet.Range(RangeString)
                        Cell1.Row = .Row : Cell1.Column = .Column
                        Cell2.Row = Cell1.Row + .Rows.Count - 1
                        Cell2.Column = Cell1.Column + .Columns.Count - 1
                    End With
                Catch Ex As Exception
                    Throw New Exception("Syntax error. Failed to parse range '" & RangeString & "'. " & Ex.Message)
                End Try

                ' An explicit chart range must enclose every non-group field cell.
                If Cell1.Row > DefaultRange.BeginCell.Row Or Cell1.Column > DefaultRange.BeginCell.Column Or _
                        Cell2.Row < DefaultRange.EndCell.Row Or Cell2.Column < DefaultRange.EndCell.Column Then
                    Throw New ApplicationException("The range or copyrange should be " & _
                        worksheet.Range(worksheet.Cells(DefaultRange.BeginCell.Row, DefaultRange.BeginCell.Column), worksheet.Cells(DefaultRange.EndCell.Row, DefaultRange.EndCell.Column)).Address(False, False, Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1) & ".")
                End If
                Range(Range.Count - 1).BeginCell.Row = Cell1.Row
                Range(Range.Count - 1).BeginCell.Column = Cell1.Column
                Range(Range.Count - 1).EndCell.Row = Cell2.Row
                Range(Range.Count - 1).EndCell.Column = Cell2.Column
                Range(Range.Count - 1).Height = Range(Range.Count - 1).EndCell.Row - Range(Range.Count - 1).BeginCell.Row + 1
                Range(Range.Count - 1).Width = Range(Range.Count - 1).EndCell.Column - Range(Range.Count - 1).BeginCell.Column + 1

                'to create the default range (for all fields) by the first group's range.
                If FillOrder = ReportBase.FillOrders.ByRows Then
                    DefaultRange.BeginCell.Row = Range(Range.Count - 1).BeginCell.Row
                    DefaultRange.EndCell.Row = Range(Range.Count - 1).EndCell.Row
                    DefaultRange.Height = Range(Range.Count - 1).Height
                Else
                    DefaultRange.BeginCell.Column = Range(Range.Count - 1).BeginCell.Column
                    DefaultRange.EndCell.Column = Range(Range.Count - 1).EndCell.Column
                    DefaultRange.Width = Range(Range.Count - 1).Width
                End If

                'the groups do not have the grouprange should reference the default range.
                'to copy the default range as the group range.
                DefaultGroupRange.BeginCell.Row = DefaultRange.BeginCell.Row : DefaultGroupRange.BeginCell.Column = DefaultRange.BeginCell.Column
                DefaultGroupRange.EndCell.Row = DefaultRange.EndCell.Row : DefaultGroupRange.EndCell.Column = DefaultRange.EndCell.Column
                DefaultGroupRange.Height = DefaultRange.Height : DefaultGroupRange.Width = DefaultRange.Width

                'determine the report range is entire row or column.
                If FillOrder = ReportBase.FillOrders.ByRows Then
                    ' By rows, a string with no letters, such as "2:5", names entire rows. By
                    ' columns, one with no digits, such as "B:D", names entire columns.
                    If Not Text.RegularExpressions.Regex.IsMatch(RangeString, "[a-zA-Z]") Then
                        IsEntireRowOrColumn = True
                    End If
                Else
                    If Not Text.RegularExpressions.Regex.IsMatch(RangeString, "\d") Then
                        IsEntireRowOrColumn = True
                    End If
                End If
            End If

            RangeBeginRow(RangeBeginRow.Count - 1) = Range(Range.Count - 1).BeginCell.Row
            RangeBeginColumn(RangeBeginColumn.Count - 1) = Range(Range.Count - 1).BeginCell.Column
        End Sub

        ''' <summary>
        ''' Parse the syntax of the group range strings.
        ''' </summary>
        Public Overrides Sub ParseGroupRange()
            Dim j As Integer, i As Integer
            Dim GroupRange As RangeStruct
            Try
                'these two variables is to determine the insert is processed by the same group range.
                IsSameInsertRange = True : IsSameCopyRange = True
                'set the default group range as the same as the default range. 
                DefaultGroupRange.BeginCell.Row = DefaultRange.BeginCell.Row : DefaultGroupRange.BeginCell.Column = DefaultRange.BeginCell.Column
                DefaultGroupRange.EndCell.Row = DefaultRange.EndCell.Row : DefaultGroupRange.EndCell.Column = DefaultRange.EndCell.Column
                DefaultGroupRange.Height = DefaultGroupRange.EndCell.Row - DefaultGroupRange.BeginCell.Row + 1
                DefaultGroupRange.Width = DefaultGroupRange.EndCell.Column - DefaultGroupRange.BeginCell.Column + 1

                If Not GroupString.Count > 0 Then
                    Exit Sub
                End If

                If GroupRangeString.Count < GroupString.Count Then
                    ReDim Preserve GroupRangeString(0 To GroupString.Count - 1)
                End If

                For j = 0 To Fields.Count - 1
                    If DefaultGroupRange.BeginCell.Row = 0 Or DefaultGroupRange.BeginCell.Row > Cells(j).Row Then
                        DefaultGroupRange.BeginCell.Row = Cells(j).Row
                    End If
                    If DefaultGroupRange.EndCell.Row = 0 Or DefaultGroupRange.EndCell.Row < Cells(j).Row Then
                        DefaultGroupRange.EndCell.Row = Cells(j).Row
                    End If
                    If DefaultGroupRange.BeginCell.Column = 0 Or DefaultGroupRange.BeginCell.Column > Cells(j).Column Then
                        DefaultGroupRange.BeginCell.Column = Cells(j).Column
                    End If
                    If DefaultGroupRange.EndCell.Column = 0 Or DefaultGroupRange.EndCell.Column < Cells(j).Column Then
                        DefaultGroupRange.EndCell.Column = Cells(j).Column
                    End If
                Next
                DefaultGroupRange.Height = DefaultGroupRange.EndCell.Row - DefaultGroupRange.BeginCell.Row + 1
                DefaultGroupRange.Width = DefaultGroupRange.EndCell.Column - DefaultGroupRange.BeginCell.Column + 1

                'parse the grouprange syntax from Range(0) to Range(GroupRangeString.Count-1)
                For j = Range.Count - 2 To 0 Step -1
                    'the j-th group chart range is base on the next group chart range.
                    Range(j).BeginCell.Row = Range(j + 1).BeginCell.Row : Range(j).EndCell.Row = Range(j + 1).EndCell.Row
                    Range(j).BeginCell.Column = Range(j + 1).BeginCell.Column : Range(j).EndCell.Column = Range(j + 1).EndCell.Column

                    'to get the position of the j-th group's chart range which contains all the nongroup fields.
                    For i = 0 To Groups(j).Fields.Count - 1
                        If Range(j).BeginCell.Row = 0 Or Range(j).BeginCell.Row > Cells(Groups(j).Fields(i).Index).Row Then
                            Range(j).BeginCell.Row = Cells(Groups(j).Fields(i).Index).Row
                        End If
                        If Range(j).EndCell.Row = 0 Or Range(j).EndCell.Row < Cells(Groups(j).Fields(i).Index).Row Then
                            Range(j).EndCell.Row = Cells(Groups(j).Fields(i).Index).Row
                        End If
                        If Range(j).BeginCell.Column = 0 Or Range(j).BeginCell.Column > Cells(Groups(j).Fields(i).Index).Column Then
                            Range(j).BeginCell.Column = Cells(Groups(j).Fields(i).Index).Column
                        End If
                        If Range(j).EndCell.Column = 0 Or Range(j).EndCell.Column < Cells(Groups(j).Fields(i).Index).Column Then
                            Range(j).EndCell.Column = Cells(Groups(j).Fields(i).Index).Column
                        End If
                    Next

                    Range(j).Height = Range(j).EndCell.Row - Range(j).BeginCell.Row + 1
                    Range(j).Width = Range(j).EndCell.Column - Range(j).BeginCell.Column + 1

                    'if the syntax contains specific grouprange for the j-th group, parse the grouprange string;
                    'else, the grouprange will be the same as the default grouprange.
                    If GroupRangeString(j) <> "" Then
                        With worksheet.Range(GroupRangeString(j))
                            GroupRange.BeginCell.Row = .Row : GroupRange.EndCell.Row = GroupRange.BeginCell.Row + .Rows.Count - 1
                            GroupRange.BeginCell.Column = .Column : GroupRange.EndCell.Column = GroupRange.BeginCell.Column + .Columns.Count - 1
                        End With
                        'Make sure the range is less than the grouprange.
                        If GroupRange.BeginCell.Row > Range(j).BeginCell.Row Or GroupRange.BeginCell.Column > Range(j).BeginCell.Column Or _
                                GroupRange.EndCell.Row < Range(j).EndCell.Row Or GroupRange.EndCell.Column < Range(j).EndCell.Column Then
                            Throw New ApplicationException("The grouprange of group" & j + 1 & " should be " & _
                                worksheet.Range(worksheet.Cells(Range(j).BeginCell.Row, Range(j).BeginCell.Column), worksheet.Cells(Range(j).EndCell.Row, Range(j).EndCell.Column)).Address(False, False, Microsoft.Office.Interop.Excel.XlReferenceStyle.xlA1) & ".")
                        End If

                        Range(j).BeginCell.Row = GroupRange.BeginCell.Row : Range(j).EndCell.Row = GroupRange.EndCell.Row
                        Range(j).BeginCell.Column = GroupRange.BeginCell.Column : Range(j).EndCell.Column = GroupRange.EndCell.Column
                        Range(j).Height = Range(j).EndCell.Row - Range(j).BeginCell.Row + 1
                        Range(j).Width = Range(j).EndCell.Column - Range(j).BeginCell.Column + 1
                    End If

                    'determine the report grouprange is entire row or column; a group without one
                    'keeps the block that its cells make.
                    If Not IsEntireRowOrColumn And GroupRangeString(j) <> "" Then
                        If FillOrder = ReportBase.FillOrders.ByRows Then
                            If Not Text.RegularExpressions.Regex.IsMatch(GroupRangeString(j), "[a-zA-Z]") Then
                                IsEntireRowOrColumn = True
                            End If
                        Else
                            If Not Text.RegularExpressions.Regex.IsMatch(GroupRangeString(j), "\d") Then
                                IsEntireRowOrColumn = True
                            End If
                        End If
                    End If
                    RangeBeginRow(j) = Range(j).BeginCell.Row : RangeBeginColumn(j) = Range(j).BeginCell.Column
                Next

                'to re-define the default grouprange as the first group's grouprange.
                If FillOrder = ReportBase.FillOrders.ByRows Then
                    DefaultGroupRange.BeginCell.Row = Range(0).BeginCell.Row
                    DefaultGroupRange.EndCell.Row = Range(0).EndCell.Row
                    DefaultGroupRange.Height = Range(0).Height
                Else
                    DefaultGroupRange.BeginCell.Column = Range(0).BeginCell.Column
                    DefaultGroupRange.EndCell.Column = Range(0).EndCell.Column
                    DefaultGroupRange.Width = Range(0).Width
                End If

                'to determine that all the groups can use the same insert range.
                'If the chart contains the whole row or column as the group's key, the grouprange should be equal.
                IsSameInsertRange = True
                ' All groups must cover the same rows, whatever the fill order, otherwise parsing
                ' fails. RangeCount is set to 1 before the throw.
                For j = 1 To Range.Count - 1
                    If Range(0).BeginCell.Row <> Range(j).BeginCell.Row Or Range(0).EndCell.Row <> Range(j).EndCell.Row Then
                        IsSameInsertRange = False : RangeCount = 1
                        Throw New ApplicationException("The grouprange of groups should be same as the range in the chart.")
                    End If
                Next
                If IsSameInsertRange Then
                    'to determine that all the groups can use the same copy range.
                    'the entire copyrange should be equal.
                    IsSameCopyRange = True
                    For j = 1 To Range.Count - 1
                        If Range(0).BeginCell.Column <> Range(j).BeginCell.Column Or Range(0).EndCell.Column <> Range(j).EndCell.Column Then
                            ' Groups that share rows but differ in columns leave IsSameCopyRange
                            ' False. The early exit skips the remaining checks.
                            IsSameCopyRange = False : Exit Sub
                        End If
                    Next
                Else
                    IsSameCopyRange = False
                End If
            Catch ex1 As ApplicationException
                ' Range messages pass through unchanged. Any other error gets the "Syntax error"
                ' prefix.
                Throw ex1
            Catch ex2 As Exception
                Throw New Exception("Syntax error. Failed to parse grouprange. " & ex2.Message)
            End Try
        End Sub

        Private Sub GetDeaultData(ByVal objRange As RangeStruct)
            Dim HasField As Boolean
            'Get the data in the report range.
            Dim r As Integer, c As Integer, DefaultCellCount As Integer = 0

            ' When every cell of a single row or column block is a field, there are no constant
            ' cells to keep, so the lists are emptied.
            If FillOrder = ReportBase.FillOrders.ByRows And objRange.Height = 1 And objRange.Width = Fields.Count Then
                ReDim DefaultCells(-1) : ReDim DefaultCellsValue(-1)
            ElseIf FillOrder = ReportBase.FillOrders.ByColumns And objRange.Width = 1 And objRange.Height = Fields.Count Then
                ReDim DefaultCells(-1) : ReDim DefaultCellsValue(-1)
            ElseIf objRange.Height * objRange.Width > 1 Then
                Dim objReportRange As Object = worksheet.Cells(objRange.BeginCell.Row, objRange.BeginCell.Column).Resize(objRange.Height, objRange.Width)
                ' Value of a multi-cell range is a 1-based two-dimensional array, hence r and c
                ' start at 1.
                Dim varReportValue As Object = objReportRange.Value

                ReDim DefaultCells(objRange.Height * objRange.Width - 1)
                ReDim DefaultCellsValue(objRange.Height * objRange.Width - 1)

                Dim j As Integer
                For r = 1 To objRange.Height
                    For c = 1 To objRange.Width
                        ' Non-empty cells that hold no field are kept as constants, so
                        ' FillDataByAll can repeat them in every record's block. A single-cell
                        ' range leaves the lists unchanged.
                        If varReportValue(r, c) <> "" Then
                            HasField = False
                            For j = 0 To Cells.Count - 1
                                If Cells(j).Row = objRange.BeginCell.Row + r - 1 And Cells(j).Column = objRange.BeginCell.Column + c - 1 Then
                                    HasField = True
                                End If
                            Next

                            If Not HasField Then
                                DefaultCellsValue(DefaultCellCount) = varReportValue(r, c)
                                DefaultCells(DefaultCellCount).Row = objRange.BeginCell.Row + r - 1
                                DefaultCells(DefaultCellCount).Column = objRange.BeginCell.Column + c - 1
                                DefaultCellCount += 1
                            End If

                        End If
                    Next
                Next

                ' With no constants found, DefaultCellCount is 0 and the bounds 0 To -1 give empty arrays.
                ReDim Preserve DefaultCells(0 To DefaultCellCount - 1)
                ReDim Preserve DefaultCellsValue(0 To DefaultCellCount - 1)
            End If
        End Sub

        ''' <summary>
        ''' The whole block is written in one step (All) only when it holds no formula at all,
        ''' because assigning Value overwrites every cell. A DBNull result means some cells hold
        ''' formulas and some do not. The group range is tried first, then the chart range.
        ''' </summary>
        Private Sub DetermineFillMethod()
            Dim HasFormula As Object

            'default is fill data by cell.
            FillMethod = FillMethods.Cell

            'try to determine the insert method by grouprange.
            If IsSameInsertRange Then
                With worksheet.Cells(DefaultGroupRange.BeginCell.Row, DefaultGroupRange.BeginCell.Column).Resize(DefaultGroupRange.Height, DefaultGroupRange.Width)
                    HasFormula = .HasFormula
                    'if the range object has no formula cell then fill data by all.
                    'else fill data by field if the range is a single row or column, or by cell.
                    'Call GetDefaultData if need fill data by all.
                    If Not IsDBNull(HasFormula) AndAlso HasFormula = False Then
                        If ReportType = ReportTypes.NoneCopy Or IsSameCopyRange Then
                            FillMethod = FillMethods.All
                            GetDeaultData(DefaultGroupRange)
                        End If
                    ElseIf FillOrder = ReportBase.FillOrders.ByRows And DefaultGroupRange.Height = 1 Or _
                            FillOrder = ReportBase.FillOrders.ByColumns And DefaultGroupRange.Width = 1 Then
                        FillMethod = FillMethods.Field
                    End If
                End With
            End If

            'try determine the insert method by range.
            If FillMethod = FillMethods.Cell Then
                'to use whether the no-grouprange's ranges have formulas to determine the insert method if fill all the data may not work.
                With worksheet.Cells(DefaultRange.BeginCell.Row, DefaultRange.BeginCell.Column).Resize(DefaultRange.Height, DefaultRange.Width)
                    HasFormula = .HasFormula
                    If Not IsDBNull(HasFormula) Then
                        If HasFormula = False Then
                            FillMethod = FillMethods.Range
                            ' Range mode still fills cell by cell through the Case Else in
                            ' FillData. The constants captured here are shifted by ChangeRange but
                            ' never written back.
                            GetDeaultData(DefaultRange)
                        End If
                    End If
                End With
            End If

        End Sub

        ''' <summary>
        ''' To adjust the individual range then redefine all ranges' addresses as multiple of ranges' location.
        ''' </summary>
        ''' <remarks>
        ''' If gotten record count > chartrange count, then inserting or filling cells/ranges.
        ''' If  gotten record count < chartrange count, then clearing or removing cells/ranges.
        '''</remarks>
        Private Sub AdjustRange()
            Dim lngIncrement As Integer

            If FillOrder = ReportBase.FillOrders.ByRows Then
                If RecordCountInBuffer > RangeCount Then
                    If ReadFinished Then
                        'If it's the last read returns the number of records, 
                        ' the rows which should be inserted is defined by (recordcount - rangecount) * rangeheight. 
                        lngIncrement = Range(0).Height * (RecordCountInBuffer - RangeCount)
                    Else
                        'If it's not the last read, the rows which should be inserted is defined by Recordcount * rangeheight. 
                        lngIncrement = Range(0).Height * RecordCountInBuffer
                    End If

                    If ReportType = ReportTypes.NoneCopy Then
                        'to insert a new row at the last row + 1 of first range in the m column.
                        If IsEntireRowOrColumn Then
                            ' Rows are inserted below the first block, so the template block stays
                            ' where it is and everything beneath it shifts down.
                            worksheet.Range(Range(0).EndCell.Row + 1 & ":" & (Range(0).EndCell.Row + lngIncrement)).Insert( _
                                    Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftDown)
                        Else
                            With worksheet.Cells(Range(0).EndCell.Row + 1, Range(0).BeginCell.Column).Resize(lngIncrement, Range(0).Width)
                                .Insert(Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftDown)
                            End With
                        End If
                    End If

                    If IsCopyRange Then
                        'if the lngIncrement > 1 to autofill the m column's range.
                        If RecordCountInBuffer > 1 Then
                            With worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(Range(0).Height, Range(0).Width)
                                .AutoFill(worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(lngIncrement + Range(0).Height, Range(0).Width), Microsoft.Office.Interop.Excel.XlAutoFillType.xlFillCopy)
                            End With
                        End If
                    End If
                ElseIf ReportType = ReportTypes.NoneCopy AndAlso RecordCountInBuffer < RangeCount Then
                    ' When every record arrived in one read, the surplus blocks are removed. With
                    ' zero records one block is kept so that ProcessNoData can decide whether to
                    ' delete it. Example: Height 1, RangeCount 10, 4 records gives 6 rows.
                    If RecordCount = RecordCountInBuffer Then
                        lngIncrement = Range(0).Height * (RangeCount - IIf(RecordCountInBuffer = 0, 1, RecordCountInBuffer))
                    Else
                        lngIncrement = Range(0).Height * (RangeCount - RecordCountInBuffer)
                    End If

                    If IsEntireRowOrColumn Then
                        If lngIncrement > 0 Then
                            ' Deletion starts at the first block, so the kept blocks move up to
                            ' the original begin row. Example: begin row 5, height 1, lngIncrement 6
                            ' deletes rows 5:10.
                            worksheet.Range(Range(0).BeginCell.Row & ":" & Range(0).EndCell.Row + lngIncrement - Range(0).Height).Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftUp)
                        End If
                    Else
                        If lngIncrement > 0 Then
                            With worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(lngIncrement, Range(0).Width)
                                .Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftUp)
                            End With
                        End If
                    End If
                End If
            Else
                If RecordCountInBuffer > RangeCount Then
                    If ReadFinished Then
                        'If it's the last read returns the number of records, 
                        ' the column count which should be inserted is defined by (recordcount - rangecount) * rangewidth. 
                        lngIncrement = Range(0).Width * (RecordCountInBuffer - RangeCount)
                    Else
                        'If it's not the last read, the column count which should be inserted is defined by Recordcount * rangewidth. 
                        lngIncrement = Range(0).Width * RecordCountInBuffer
                    End If

                    If ReportType = ReportTypes.NoneCopy Then
                        'to insert new columns after the last column of the first range.
                        If IsEntireRowOrColumn Then
                            With worksheet.Columns(Range(0).EndCell.Column + 1).Resize(, lngIncrement)
                                .Insert(Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftToRight)
                            End With
                        Else
                            With worksheet.Cells(Range(0).BeginCell.Row, Range(0).EndCell.Column + 1).Resize(Range(0).Height, lngIncrement)
                                .Insert(Microsoft.Office.Interop.Excel.XlInsertShiftDirection.xlShiftToRight)
                            End With
                        End If
                    End If

                    If IsCopyRange Then
                        'if the lngIncrement > 1 to autofill the first range.
                        If RecordCountInBuffer > 1 Then
                            With worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(Range(0).Height, Range(0).Width)
                                .AutoFill(worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(Range(0).Height, Range(0).Width + lngIncrement), Microsoft.Office.Interop.Excel.XlAutoFillType.xlFillCopy)
                            End With
                        End If
                    End If
                ElseIf ReportType = ReportTypes.NoneCopy AndAlso RecordCountInBuffer < RangeCount Then
                    If RecordCount = RecordCountInBuffer Then
                        lngIncrement = Range(0).Width * (RangeCount - IIf(RecordCountInBuffer = 0, 1, RecordCountInBuffer))
                    Else
                        lngIncrement = Range(0).Width * (RangeCount - RecordCountInBuffer)
                    End If

                    If IsEntireRowOrColumn Then
                        If lngIncrement > 0 Then
                            With worksheet.Columns(Range(0).BeginCell.Column).Resize(, lngIncrement)
                                .Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftToLeft)
                            End With
                        End If
                    Else
                        If lngIncrement > 0 Then
                            With worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(Range(0).Height, lngIncrement)
                                .Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftToLeft)
                            End With
                        End If
                    End If
                End If
            End If
        End Sub

        Private Sub ChangeRange()
            If Not ReadFinished Then
                Dim j As Integer, i As Short

                If FillOrder = ReportBase.FillOrders.ByRows Then
                    'to redefine all the range address as the current multiply ranges.
                    For i = 0 To Range.Count - 1
                        ' Only runs before the last read. Every range, field cell and constant
                        ' cell moves past the blocks just written, so the next batch lands after
                        ' them. Example: Height 3, 50 records moves begin row 10 to 160.
                        Range(i).BeginCell.Row = Range(i).BeginCell.Row + RecordCountInBuffer * Range(i).Height
                        Range(i).EndCell.Row = Range(i).BeginCell.Row + Range(i).Height - 1
                    Next
                    DefaultGroupRange.BeginCell.Row = DefaultGroupRange.BeginCell.Row + RecordCountInBuffer * DefaultGroupRange.Height
                    DefaultGroupRange.EndCell.Row = DefaultGroupRange.BeginCell.Row + DefaultGroupRange.Height - 1

                    For j = 0 To Fields.Count - 1
                        ' Field cells move by Range(0).Height. This relies on ParseGroupRange
                        ' having forced all ranges onto the same rows.
                        Cells(j).Row = Cells(j).Row + RecordCountInBuffer * Range(0).Height
                    Next

                    For j = 0 To DefaultCells.Count - 1
                        DefaultCells(j).Row = DefaultCells(j).Row + RecordCountInBuffer * Range(0).Height
                    Next
                Else
                    'to redefine all the range address as the current multiply ranges.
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
            End If
        End Sub

        Private Sub ProcessNoData()
            If RecordCount = 0 Then
                If ReportType = ReportTypes.NoneCopy Then
                    If NoDataAction = NoDataActions.DeleteRange Then
                        If FillOrder = ReportBase.FillOrders.ByRows Then
                            If IsEntireRowOrColumn Then
                                ' Zero records with DeleteRange removes the single block that
                                ' AdjustRange kept.
                                worksheet.Range(Range(0).BeginCell.Row & ":" & Range(0).EndCell.Row).Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftUp)
                            Else
                                With worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(Range(0).Height, Range(0).Width)
                                    .Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftUp)
                                End With
                            End If
                        Else
                            If IsEntireRowOrColumn Then
                                worksheet.Range(worksheet.Columns(Range(0).BeginCell.Column).Address & ":" & worksheet.Columns(Range(0).EndCell.Column).Address).Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftToLeft)
                            Else
                                With worksheet.Cells(Range(0).BeginCell.Row, Range(0).BeginCell.Column).Resize(Range(0).Height, Range(0).Width)
                                    .Delete(Microsoft.Office.Interop.Excel.XlDeleteShiftDirection.xlShiftToLeft)
                                End With
                            End If
                        End If
                    End If
                End If
            ElseIf Not StartUp.isInWinMode And RecordIntervalInLog > 0 Then
                StartUp.prf.WriteLog(StartUp.prf.LogWriter, "Process complete.", True)
            End If
        End Sub

        Private Sub FillDataByAll()
            Dim i As Integer, j As Integer
            Dim varReportValue1 As Object(,), varReportValue2 As Object(,)

            StartUp.prf.ShowProcessRecords(1 + RecordCount - RecordCountInBuffer, RecordCount, RecordIntervalInLog)
            'copy data to vareportvalue array by using vba.
            If FillOrder = ReportBase.FillOrders.ByRows Then
                ReDim varReportValue1(0 To RecordCountInBuffer * DefaultGroupRange.Height - 1, 0 To DefaultGroupRange.Width - 1)
                For i = 0 To RecordCountInBuffer - 1
                    'copy the default field's cells
                    For j = 0 To DefaultCells.Count - 1
                        ' The row index is the cell's offset inside the block plus one block
                        ' height per record. Example: a cell in row 11, block begin 10, height 2,
                        ' record 3 gives 1 + 6 = 7.
                        varReportValue1(DefaultCells(j).Row - DefaultGroupRange.BeginCell.Row + i * DefaultGroupRange.Height, DefaultCells(j).Column - DefaultGroupRange.BeginCell.Column) = DefaultCellsValue(j)
                    Next

                    'copy the non-group fields' cells.
                    For j = 0 To Fields.Count - 1
                        varReportValue1(Cells(j).Row - DefaultGroupRange.BeginCell.Row + i * DefaultGroupRange.Height, Cells(j).Column - DefaultGroupRange.BeginCell.Column) = DataBuffer(i, j)
                    Next
                Next

                'use vba to fill data into vbaReport's cells, it's more fast than by addin.
                With worksheet.Cells(DefaultGroupRange.BeginCell.Row, DefaultGroupRange.BeginCell.Column).Resize(RecordCountInBuffer * DefaultGroupRange.Height, DefaultGroupRange.Width)
                    ' One assignment writes all records. Block cells that hold neither a field nor
                    ' a constant are written as empty.
                    .Value = varReportValue1
                End With
            Else
                ReDim varReportValue2(0 To DefaultGroupRange.Height - 1, 0 To RecordCountInBuffer * DefaultGroupRange.Width - 1)
                For i = 0 To RecordCountInBuffer - 1
                    'copy the default field's cells
                    For j = 0 To DefaultCells.Count - 1
                        varReportValue2(DefaultCells(j).Row - DefaultGroupRange.BeginCell.Row, DefaultCells(j).Column - DefaultGroupRange.BeginCell.Column + i * DefaultGroupRange.Width) = DefaultCellsValue(j)
                    Next

                    'copy the non-group fields' cells.
                    For j = 0 To Fields.Count - 1
                        varReportValue2(Cells(j).Row - DefaultGroupRange.BeginCell.Row, Cells(j).Column - DefaultGroupRange.BeginCell.Column + i * DefaultGroupRange.Width) = DataBuffer(i, j)
                    Next
                Next

                'use vba to fill data into vbaReport's cells, it's more fast than by addin.
                With worksheet.Cells(DefaultGroupRange.BeginCell.Row, DefaultGroupRange.BeginCell.Column).Resize(DefaultGroupRange.Height, RecordCountInBuffer * DefaultGroupRange.Width)
                    .Value = varReportValue2
                End With
            End If
            StartUp.prf.ShowProcessRecords(RecordCount, RecordCount, RecordIntervalInLog)
        End Sub

        Private Sub FillDataByField()
            Dim i As Integer, j As Integer
            Dim varReportValue1(,) As Object, varReportValue2(,) As Object

            StartUp.prf.ShowProcessRecords(1 + RecordCount - RecordCountInBuffer, RecordCount, RecordIntervalInLog)

            If FillOrder = ReportBase.FillOrders.ByRows Then
                For j = 0 To Fields.Count - 1
                    ' Each field is written as one column of RecordCountInBuffer values. This is
                    ' only chosen for a one-row block, so consecutive records sit in adjacent
                    ' rows.
                    ReDim varReportValue1(0 To RecordCountInBuffer - 1, 0)
                    For i = 0 To RecordCountInBuffer - 1
                        varReportValue1(i, 0) = DataBuffer(i, j)
                    Next
                    With worksheet.Cells(Cells(j).Row, Cells(j).Column).Resize(RecordCountInBuffer, 1)
                        .Value = varReportValue1
                    End With
                Next
            Else
                For j = 0 To Fields.Count - 1
                    ReDim varReportValue2(0, 0 To RecordCountInBuffer - 1)
                    For i = 0 To RecordCountInBuffer - 1
                        varReportValue2(0, i) = DataBuffer(i, j)
                    Next
                    With worksheet.Cells(Cells(j).Row, Cells(j).Column).Resize(1, RecordCountInBuffer)
                        .Value = varReportValue2
                    End With
                Next
            End If
            StartUp.prf.ShowProcessRecords(RecordCount, RecordCount, RecordIntervalInLog)
        End Sub

        Private Sub FillDataByCell()
            Dim i As Integer, j As Integer

            If FillOrder = ReportBase.FillOrders.ByRows Then
                For i = 0 To RecordCountInBuffer - 1

                    StartUp.prf.ShowProcessRecords(i + 1 + RecordCount - RecordCountInBuffer, RecordCount, RecordIntervalInLog)
                    For j = 0 To Fields.Count - 1
                        ' One worksheet call per value. Each record's block sits Range(0).Height
                        ' rows below the previous one.
                        worksheet.Cells(Cells(j).Row + Range(0).Height * i, Cells(j).Column) = DataBuffer(i, j)
                    Next
                Next
            Else
                For i = 0 To RecordCountInBuffer - 1
                    StartUp.prf.ShowProcessRecords(i + 1 + RecordCount - RecordCountInBuffer, RecordCount, RecordIntervalInLog)
                    For j = 0 To Fields.Count - 1
                        worksheet.Cells(Cells(j).Row, Cells(j).Column + Range(0).Width * i) = DataBuffer(i, j)
                    Next
                Next
            End If
        End Sub

        Private Sub FillData()
            ' The interval is worked out once, on the first batch that finds it 0.
            If RecordIntervalInLog = 0 Then
                If StartUp.recordIntervalInLog > 0 Then
                    ' A setting above 1 is an absolute record interval. A value between 0 and 1 is
                    ' a share of RecordCount. Example: 0.1 with 500 records gives 50.
                    If StartUp.recordIntervalInLog > 1 Then
                        RecordIntervalInLog = StartUp.recordIntervalInLog
                    Else

                        RecordIntervalInLog = RecordCount * StartUp.recordIntervalInLog
                    End If
                Else
                    RecordIntervalInLog = 0
                End If
            End If

            If RecordCountInBuffer > 0 Then
                Select Case FillMethod
                    Case FillMethods.All
                        FillDataByAll()
                    Case FillMethods.Field
                        FillDataByField()
                    Case Else
                        FillDataByCell()
                End Select
            End If
        End Sub

        ''' <summary>
        ''' Fill data into the Worksheet object.
        ''' </summary>
        Public Sub Run()
            If Worksheet Is Nothing Then
                Throw New ApplicationException("The Excel.Worksheet object is not set.")
            ElseIf DataReader Is Nothing OrElse DataReader.IsClosed Then
                Throw New ApplicationException("The DataReader object is closed.")
            End If
            ' A copy report starts from a single template block.
            If ReportType = ReportTypes.Copy Then
                RangeCount = 1
            End If
            Me.ParseField()
            ' ParseCellList resets IsGroupField to False, so it must run before ParseGroup.
            ' ParseRange reads IsGroupField and must come after both.
            Me.ParseCellList()
            Me.ParseGroup()
            Me.ParseRange()
            Me.ParseGroupRange()
            ' DetermineFillMethod reads the parsed ranges and cells, so it must follow the parsing
            ' steps.
            DetermineFillMethod()

            Try
                ' Each pass reads one batch, makes room for it, writes it and moves the ranges
                ' forward. The loop ends after the batch that sets ReadFinished.
                Do
                    If GroupString.Count <= 0 Then
                        Read(DataReader)
                    Else
                        ReadByGroup(DataReader, Groups)
                    End If

                    If GroupString.Count = 0 Or IsSameInsertRange Then
                        AdjustRange()
                        FillData()
                        ChangeRange()
                    End If

                Loop Until ReadFinished

                ProcessNoData()
            Catch ex1 As ApplicationException
                Throw ex1
            Catch ex2 As Exception
                Throw New Exception("Error in ExcelChart. " & ex2.Message)
            End Try
        End Sub

    End Class
End Namespace
