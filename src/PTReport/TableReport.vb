' Fills a PowerPoint table from a data reader, using the table itself as the template: each
' field's template cell gives a format text and, for numbers, three font colours, and is then
' cleared. Run parses cells, groups, ranges, group ranges, images and page breaks in that order,
' because each step reads what earlier ones stored in Cells, Range and the page-break fields.
' Records are read into DataBuffer one buffer at a time. When groups share the detail block's
' extent and no group break is set, AdjustRange sizes the table and copies slides, and FillData
' writes page by page. Otherwise ProcessByRecord writes record by record, with AddOneGroupRange
' moving the Range blocks. Later pages are slide copies reached through GetNextSlideAndTable.
Option Strict Off
Option Explicit On 

Imports System
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports PTReportGen.PTReport

Namespace PTReport
''' <summary>
''' Work follows the fill direction: by row, blocks stack downward and rows are added or deleted; by
''' column, the same is done with columns. In Range, the last index is the detail block and lower
''' indexes are the groups, with 0 the outermost.
''' </summary>
Friend Class TableReport
    Inherits ReportBase

    'Represents a cell structure in a table
    Public Structure CellStruct
        ''' <summary>
        ''' Row and Column are the 1-based template position of a field, set by ParseCellList and
        ''' never moved while filling; block offsets are added to them when a value is written.
        ''' </summary>
        Public Row As Integer             'The row of a cell
        Public Column As Integer          'The column of a cell
        ''' <summary>
        ''' Holds the text the template cell had before ParseCellList cleared it; an empty format
        ''' means values are written as they are.
        ''' </summary>
        Public Format As String           'The format of a cell
        ''' <summary>
        ''' The three colours are read only for numeric fields whose template cell had text; when
        ''' all three are equal, filling applies no colour.
        ''' </summary>
        Public PColor As Integer          'The positive color
        Public NColor As Integer          'The negative color
        Public ZColor As Integer          'The zero color
    End Structure

    'Represents a range structure in a table
    Public Structure RangeStruct
        Public BeginCell As CellStruct    'The beginning cell of a range
        Public EndCell As CellStruct      'The ending cell of a range
        ''' <summary>
        ''' Height and Width are recomputed as end minus begin plus one whenever the ends are set,
        ''' and blocks are moved by these amounts.
        ''' </summary>
        Public Height As Integer          'The row number of a range
        Public Width As Integer           'The column number of a range
    End Structure

    ''' <summary>
    ''' Indexed by field index, so Cells(i) pairs with Fields(i), IsGroupField(i), ImageFormat(i)
    ''' and column i of DataBuffer.
    ''' </summary>
    Private Cells() As CellStruct           '(m) The set of cells
    ''' <summary>
    ''' Sized GroupString.Count + 1 by ParseRange. The last entry is the detail block and entry 0
    ''' the outermost group; while filling, the entries hold each block's current position in the
    ''' table.
    ''' </summary>
    Private Range() As RangeStruct          '(m)  The set of ranges
    ''' <summary>
    ''' Bounding box of the non-group fields' cells, then stretched in the fill direction to the
    ''' parsed RANGE.
    ''' </summary>
    Private DefaultRange As RangeStruct     '(1)  The default range
    ''' <summary>
    ''' Starts as DefaultRange and, when groups exist, widens to cover every field, then takes the
    ''' outermost group range's extent in the fill direction.
    ''' </summary>
    Private DefaultGroupRange As RangeStruct    '(1)  The default grouprange
    ''' <summary>
    ''' Template start of each Range entry at the same index. AddOneGroupRange puts ranges back here
    ''' on each new page, and ProcessByRecord measures how far a block has moved from here.
    ''' </summary>
    Private RangeBeginRow() As Integer      '(m)  The beginning rows of ranges
    Private RangeBeginColumn() As Integer   '(m)  The beginning columns of ranges
    ''' <summary>
    ''' Set when a range text has no letters (by row) or no digits (by column).
    ''' </summary>
    Private IsEntireRowOrColumn As Boolean  '(1) =True, An entire row or column; =False, A block of cells
    ''' <summary>
    ''' Cleared by ParseGroupRange when an inner range differs from the outermost one in the fill
    ''' direction. It selects the fill path in Run and the checks in ParsePageBreak.
    ''' </summary>
    Private IsSameInsertRange As Boolean    '(1) =True, Same; =False, Different
    'Pages
    Friend Table As PowerPoint.Table         '(1) A table
    Private DefaultCells() As CellStruct      '(g)  The default cells
    Private DefaultCellsValue() As Object     '(g)  The default values of default cells
    ''' <summary>
    ''' Set by AdjustRange: how many slides one buffer is spread over.
    ''' </summary>
    Private PageCount As Integer            '(1) The number of pages
    ''' <summary>
    ''' Number of record blocks on the current page. AdjustRange, AddOneGroupRange and the last page
    ''' of FillData set it, and FillDataInOneSlide loops over it.
    ''' </summary>
    Private RecordCountInPage As Integer    '(1)  The number of records in the current page


    ''' <summary>
    ''' Values mirror XlsType, so a member compares directly with reportType.
    ''' </summary>
    Friend Enum TableReportTypes
        VariableReport = XlsType.ReportType_Var
        FixedReport = XlsType.ReportType_Fix
    End Enum

    ''' <summary>
    ''' Values mirror FillOrders, so a member compares directly with FillOrder.
    ''' </summary>
    Friend Enum TableReportFillOrders
        Row = FillOrders.ByRow
        Column = FillOrders.ByColumn
    End Enum

    ''' <summary>
    ''' Run refuses to start until Table and the reader are set, so they are assigned after
    ''' construction.
    ''' </summary>
    Friend Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' ReDim with upper bound -1 leaves zero-length arrays. IsSameInsertRange starts True, so a
    ''' report without groups takes the page-by-page path in Run.
    ''' </summary>
    Friend Overloads Sub Initialize()
        MyBase.Initialize()
        '***Property***
        Table = Nothing
        ReDim Cells(-1)
        ReDim DefaultCells(-1)
        ReDim DefaultCellsValue(-1)
        IsSameInsertRange = True
        PageCount = 0
        RecordCountInPage = 0
    End Sub

    'Parse the property "CellList"
    Overrides Sub ParseCellList()
        ' Maps each field, by position, to a template cell from the CELL list, then takes the
        ' cell's text as the field's format and clears the cell. Needs Table and Fields. It resets
        ' IsGroupField to all False, and Run calls ParseGroup afterwards, before ParseRange reads
        ' it. Every failure inside the loop, ApplicationException included, leaves as a plain
        ' Exception with a syntax prefix.
        Dim IsEmpty As Boolean
        Dim FieldIndex As Integer
        Dim CellCount As Integer
        ' Fixed capacity of MaxItemsOfListCount entries; SplitList reports through CellCount how
        ' many it filled.
        Dim CellList(MaxItemsOfListCount - 1) As String
        Dim SyntaxException As Exception
        Dim RowCount As Integer
        Dim ColumnCount As Integer

        ReDim Cells(Fields.Count - 1)
        ReDim IsGroupField(Fields.Count - 1)
        StringPro.SplitList(CellListString, CellCount, CellList)

        ' The first entry must name a cell, because every later empty entry is derived from the
        ' one before it.
        If CellCount = 0 Then
            Throw New ApplicationException("Syntax error. There is a lack of the parameter ""CELL"".")
        ElseIf CellList(0) = "" Then
            Throw New ApplicationException("Syntax error. It is not a valid cell """" for the parameter ""CELL"".")
        End If

        Try
            ' Table size is read once and used to reject cells outside the table.
            RowCount = Table.Rows.Count
            ColumnCount = Table.Columns.Count

            For FieldIndex = 0 To Fields.Count - 1
                IsEmpty = True
                ' A field past the end of the list counts as empty, the same as an empty entry.
                If FieldIndex < CellCount Then
                    If CellList(FieldIndex) <> "" Then IsEmpty = False
                End If
                If IsEmpty = False Then
                    ' Row and column must both parse and be at least 1. This also keeps 0 free as
                    ' the "unset" marker used by ParseRange and ParseGroupRange.
                    If Not PPTModule.GetCellId(CellList(FieldIndex), Cells(FieldIndex).Row, Cells(FieldIndex).Column) Or _
                        Cells(FieldIndex).Row < 1 Or Cells(FieldIndex).Column < 1 Then
                        Throw New ApplicationException("Syntax error. Failed to parse cell '" & CellList(FieldIndex) & "'.")
                    End If
                Else
                    ' Example: if field 0 parses to row 2, column 2 and two empty entries follow,
                    ' fields 1 and 2 get (2,3) and (2,4) by row, or (3,2) and (4,2) by column.
                    If FillOrder = FillOrders.ByRow Then
                        ' An empty entry continues from the previous field: the next column by
                        ' row, the next row by column. Entry 0 can never be empty (checked above),
                        ' so FieldIndex - 1 is never -1 here.
                        Cells(FieldIndex).Row = Cells(FieldIndex - 1).Row
                        Cells(FieldIndex).Column = Cells(FieldIndex - 1).Column + 1
                    Else
                        Cells(FieldIndex).Row = Cells(FieldIndex - 1).Row + 1
                        Cells(FieldIndex).Column = Cells(FieldIndex - 1).Column
                    End If
                End If
                ' Every field starts as a detail field; group membership is applied after this
                ' method returns.
                IsGroupField(FieldIndex) = False

                ' It is not a valid cell in the table
                If Cells(FieldIndex).Row > RowCount Or Cells(FieldIndex).Column > ColumnCount Then
                    ' A derived cell has no text of its own in the list, so its address is built
                    ' for the message.
                    If CellList(FieldIndex) = "" Then CellList(FieldIndex) = PPTModule.GetCellAddress(Cells(FieldIndex).Row, Cells(FieldIndex).Column)
                    Throw New ApplicationException("The cell '" & CellList(FieldIndex) & "' is out of the range of table.")
                End If

                ' The template cell is read once: its text becomes the format, and for numeric
                ' fields GetTextRangeColor fills PColor, NColor and ZColor from the same text
                ' range.
                Dim TxtFrm As PowerPoint.TextFrame = Table.Cell(Cells(FieldIndex).Row, Cells(FieldIndex).Column).Shape.TextFrame
                Cells(FieldIndex).Format = TxtFrm.TextRange.Text
                ' A cell with no template text keeps an empty format, and nothing is cleared.
                If (Cells(FieldIndex).Format <> "") Then
                    If Fields(FieldIndex).Type = DataTypes.NumericType Then
                        PPTModule.GetTextRangeColor(TxtFrm.TextRange, Cells(FieldIndex).PColor, Cells(FieldIndex).NColor, Cells(FieldIndex).ZColor)
                    End If
                    ' Clear the cell data in the table
                    TxtFrm.TextRange.Text = ""
                End If

                TxtFrm = Nothing
            Next
        Catch SyntaxException
            ' ApplicationExceptions thrown above are caught here too, so callers see only a plain
            ' Exception from this loop.
            Throw New Exception("Syntax error. Failed to parse cell list. " & SyntaxException.Message)
        End Try
    End Sub

    'Parse the property "Range" or "CopyRange" and Calculate the size of DefaultRange
    Overrides Sub ParseRange()
        ' Sets DefaultRange to the bounding box of non-group fields, then sets the detail block,
        ' the last Range entry, from the RANGE text or from that box. A given range must contain
        ' the box; by row an end column of 0 is allowed, and by column an end row of 0. Also sizes
        ' Range, RangeBeginRow and RangeBeginColumn, so it must run before ParseGroupRange fills
        ' the group entries.
        Dim RangeBegin As CellStruct
        Dim RangeEnd As CellStruct
        Dim FieldIndex As Integer

        ' 0 marks an unset bound. Parsed cells are at least row 1 and column 1, so the first
        ' non-group field always replaces it.
        IsEntireRowOrColumn = False
        DefaultRange.BeginCell.Row = 0
        DefaultRange.BeginCell.Column = 0
        DefaultRange.EndCell.Row = 0
        DefaultRange.EndCell.Column = 0

        ' Upper bound GroupString.Count gives one entry per group plus one for the detail block.
        ReDim Range(GroupString.Count)
        ReDim RangeBeginRow(GroupString.Count)
        ReDim RangeBeginColumn(GroupString.Count)

        'Calculate the default size of Range
        For FieldIndex = 0 To Fields.Count - 1
            ' Only detail fields shape the detail block; group fields are handled in
            ' ParseGroupRange.
            If Not IsGroupField(FieldIndex) Then
                If DefaultRange.BeginCell.Row = 0 Or DefaultRange.BeginCell.Row > Cells(FieldIndex).Row Then
                    DefaultRange.BeginCell.Row = Cells(FieldIndex).Row
                End If
                If DefaultRange.EndCell.Row = 0 Or DefaultRange.EndCell.Row < Cells(FieldIndex).Row Then
                    DefaultRange.EndCell.Row = Cells(FieldIndex).Row
                End If
                If DefaultRange.BeginCell.Column = 0 Or DefaultRange.BeginCell.Column > Cells(FieldIndex).Column Then
                    DefaultRange.BeginCell.Column = Cells(FieldIndex).Column
                End If
                If DefaultRange.EndCell.Column = 0 Or DefaultRange.EndCell.Column < Cells(FieldIndex).Column Then
                    DefaultRange.EndCell.Column = Cells(FieldIndex).Column
                End If
            End If
        Next

        ' Example: non-group fields at (3,2), (3,5) and (4,2) give begin (3,2) and end (4,5), so
        ' Height 2 and Width 4.
        DefaultRange.Height = DefaultRange.EndCell.Row - DefaultRange.BeginCell.Row + 1
        DefaultRange.Width = DefaultRange.EndCell.Column - DefaultRange.BeginCell.Column + 1

        ' Without RANGE text, the detail block is exactly the fields' bounding box.
        If RangeString = "" Then
            Range(Range.Count - 1).BeginCell.Row = DefaultRange.BeginCell.Row
            Range(Range.Count - 1).BeginCell.Column = DefaultRange.BeginCell.Column
            Range(Range.Count - 1).EndCell.Row = DefaultRange.EndCell.Row
            Range(Range.Count - 1).EndCell.Column = DefaultRange.EndCell.Column
            Range(Range.Count - 1).Height = DefaultRange.Height
            Range(Range.Count - 1).Width = DefaultRange.Width
        Else
            ' GetRangeCellId returns False when the text does not parse; a parse failure is not
            ' wrapped as an ApplicationException.
            If Not PPTModule.GetRangeCellId(RangeString, RangeBegin.Row, RangeBegin.Column, RangeEnd.Row, RangeEnd.Column) Then
                Throw New Exception("Syntax error. Failed to parse range '" & RangeString & "'. ")
            End If

            ' By row, the range may start earlier and end later than the box but must cover it. An
            ' end column of 0 skips the column-end check.
            If FillOrder = FillOrders.ByRow Then
                If RangeBegin.Row > DefaultRange.BeginCell.Row Or _
                    RangeBegin.Column > DefaultRange.BeginCell.Column Or _
                    RangeEnd.Row < DefaultRange.EndCell.Row Or _
                    (RangeEnd.Column <> 0 And RangeEnd.Column < DefaultRange.EndCell.Column) Then

                    Throw New ApplicationException("The range or copyrange should be " & _
                       PPTModule.GetCellAddress(DefaultRange.BeginCell.Row, DefaultRange.BeginCell.Column) & _
                       ":" & PPTModule.GetCellAddress(DefaultRange.EndCell.Row, DefaultRange.EndCell.Column) & ".")
                End If
            ElseIf RangeBegin.Row > DefaultRange.BeginCell.Row Or _
                   RangeBegin.Column > DefaultRange.BeginCell.Column Or _
                   (RangeEnd.Row <> 0 And RangeEnd.Row < DefaultRange.EndCell.Row) Or _
                   RangeEnd.Column < DefaultRange.EndCell.Column Then

                ' By column the same rule applies, with the row end allowed to be 0.
                Throw New ApplicationException("The range or copyrange should be " & _
                    PPTModule.GetCellAddress(DefaultRange.BeginCell.Row, DefaultRange.BeginCell.Column) & _
                    ":" & PPTModule.GetCellAddress(DefaultRange.EndCell.Row, DefaultRange.EndCell.Column) & ".")
            End If

            'Set the property of the Range
            Range(Range.Count - 1).BeginCell.Row = RangeBegin.Row
            ' The parsed range becomes the detail block, and the template offsets of its fields
            ' stay measured from their own cells.
            Range(Range.Count - 1).BeginCell.Column = RangeBegin.Column
            Range(Range.Count - 1).EndCell.Row = RangeEnd.Row
            Range(Range.Count - 1).EndCell.Column = RangeEnd.Column
            Range(Range.Count - 1).Height = Range(Range.Count - 1).EndCell.Row - Range(Range.Count - 1).BeginCell.Row + 1
            Range(Range.Count - 1).Width = Range(Range.Count - 1).EndCell.Column - Range(Range.Count - 1).BeginCell.Column + 1

            ' Only the fill-direction extent of DefaultRange takes the parsed range; the other
            ' extent stays the fields' box.
            If FillOrder = FillOrders.ByRow Then
                DefaultRange.BeginCell.Row = Range(Range.Count - 1).BeginCell.Row
                DefaultRange.EndCell.Row = Range(Range.Count - 1).EndCell.Row
                DefaultRange.Height = Range(Range.Count - 1).Height
            Else
                DefaultRange.BeginCell.Column = Range(Range.Count - 1).BeginCell.Column
                DefaultRange.EndCell.Column = Range(Range.Count - 1).EndCell.Column
                DefaultRange.Width = Range(Range.Count - 1).Width
            End If

            DefaultGroupRange.BeginCell.Row = DefaultRange.BeginCell.Row
            DefaultGroupRange.BeginCell.Column = DefaultRange.BeginCell.Column
            DefaultGroupRange.EndCell.Row = DefaultRange.EndCell.Row
            DefaultGroupRange.EndCell.Column = DefaultRange.EndCell.Column
            DefaultGroupRange.Height = DefaultRange.Height
            DefaultGroupRange.Width = DefaultRange.Width

            ' A by-row range written without any letters, or a by-column range without any digits,
            ' is flagged as whole rows or whole columns.
            If FillOrder = FillOrders.ByRow Then
                If Not Regex.IsMatch(RangeString, "[a-zA-Z]") Then
                    IsEntireRowOrColumn = True
                End If
            Else
                If Not Regex.IsMatch(RangeString, "\d") Then
                    IsEntireRowOrColumn = True
                End If
            End If
        End If

        ' Records the detail block's template start; AddOneGroupRange returns the block here on
        ' every new page.
        RangeBeginRow(Range.Count - 1) = Range(Range.Count - 1).BeginCell.Row
        RangeBeginColumn(Range.Count - 1) = Range(Range.Count - 1).BeginCell.Column

    End Sub

    'Parse "GroupRangeString', and Calculate the DefaultGroupRange
    Overrides Sub ParseGroupRange()
        ' Builds each group's range from the inside out. A group starts from the next inner range
        ' and widens to cover its own fields' cells, so it encloses everything inside it. A
        ' GROUPRANGE text may then replace it, but must contain it. It then sets IsSameInsertRange
        ' by comparing the inner ranges with the outermost one. Needs ParseRange first, and sets
        ' pageBreakGroupLevel, which ParsePageBreak reads.
        Dim Index As Integer
        Dim FieldIndex As Integer
        Dim ParsedGroupRange As RangeStruct
        IsSameInsertRange = True

        ' DefaultGroupRange is reset from DefaultRange on every call, even when there are no
        ' groups.
        DefaultGroupRange.BeginCell.Row = DefaultRange.BeginCell.Row
        DefaultGroupRange.BeginCell.Column = DefaultRange.BeginCell.Column
        DefaultGroupRange.EndCell.Row = DefaultRange.EndCell.Row
        DefaultGroupRange.EndCell.Column = DefaultRange.EndCell.Column
        DefaultGroupRange.Height = DefaultGroupRange.EndCell.Row - DefaultGroupRange.BeginCell.Row + 1
        DefaultGroupRange.Width = DefaultGroupRange.EndCell.Column - DefaultGroupRange.BeginCell.Column + 1

        'If the table does not have a group,exit the subroutine
        If GroupString.Count = 0 Then Exit Sub

        ' ReDim Preserve adds Nothing entries, which compare equal to "" in Visual Basic, so
        ' groups beyond the list have no group range.
        If GroupRangeString.Count < GroupString.Count Then
            ReDim Preserve GroupRangeString(GroupString.Count - 1)
        End If

        ' DefaultGroupRange already holds DefaultRange, so the zero tests fire only for bounds
        ' still unset. The loop widens the box to cover every field, group fields included.
        For FieldIndex = 0 To Fields.Count - 1
            If DefaultGroupRange.BeginCell.Row = 0 Or DefaultGroupRange.BeginCell.Row > Cells(FieldIndex).Row Then
                DefaultGroupRange.BeginCell.Row = Cells(FieldIndex).Row
            End If
            If DefaultGroupRange.EndCell.Row = 0 Or DefaultGroupRange.EndCell.Row < Cells(FieldIndex).Row Then
                DefaultGroupRange.EndCell.Row = Cells(FieldIndex).Row
            End If
            If DefaultGroupRange.BeginCell.Column = 0 Or DefaultGroupRange.BeginCell.Column > Cells(FieldIndex).Column Then
                DefaultGroupRange.BeginCell.Column = Cells(FieldIndex).Column
            End If
            If DefaultGroupRange.EndCell.Column = 0 Or DefaultGroupRange.EndCell.Column < Cells(FieldIndex).Column Then
                DefaultGroupRange.EndCell.Column = Cells(FieldIndex).Column
            End If
        Next

        DefaultGroupRange.Height = DefaultGroupRange.EndCell.Row - DefaultGroupRange.BeginCell.Row + 1
        DefaultGroupRange.Width = DefaultGroupRange.EndCell.Column - DefaultGroupRange.BeginCell.Column + 1

        ' Walks from the innermost group (Count - 2) out to 0, so Range(Index + 1) is final before
        ' it is copied.
        For Index = Range.Count - 2 To 0 Step -1
            Range(Index).BeginCell.Row = Range(Index + 1).BeginCell.Row
            Range(Index).EndCell.Row = Range(Index + 1).EndCell.Row
            Range(Index).BeginCell.Column = Range(Index + 1).BeginCell.Column
            Range(Index).EndCell.Column = Range(Index + 1).EndCell.Column

            ' Example by row: detail at rows 3 to 3, an inner group with a field on row 2 and an
            ' outer group with a field on row 1 give Range(1) rows 2 to 3 and Range(0) rows 1 to
            ' 3.
            For FieldIndex = 0 To Groups(Index).Fields.Count - 1
                If Range(Index).BeginCell.Row = 0 Or _
                   Range(Index).BeginCell.Row > Cells(Groups(Index).Fields(FieldIndex).Index).Row Then
                    Range(Index).BeginCell.Row = Cells(Groups(Index).Fields(FieldIndex).Index).Row
                End If
                If Range(Index).EndCell.Row = 0 Or _
                   Range(Index).EndCell.Row < Cells(Groups(Index).Fields(FieldIndex).Index).Row Then
                    Range(Index).EndCell.Row = Cells(Groups(Index).Fields(FieldIndex).Index).Row
                End If

                If Range(Index).BeginCell.Column = 0 Or _
                   Range(Index).BeginCell.Column > Cells(Groups(Index).Fields(FieldIndex).Index).Column Then
                    Range(Index).BeginCell.Column = Cells(Groups(Index).Fields(FieldIndex).Index).Column
                End If
                If Range(Index).EndCell.Column = 0 Or _
                   Range(Index).EndCell.Column < Cells(Groups(Index).Fields(FieldIndex).Index).Column Then
                    Range(Index).EndCell.Column = Cells(Groups(Index).Fields(FieldIndex).Index).Column
                End If
            Next

            ' The computed block's size, used by the containment check and kept when no group
            ' range text is given.
            Range(Index).Height = Range(Index).EndCell.Row - Range(Index).BeginCell.Row + 1
            Range(Index).Width = Range(Index).EndCell.Column - Range(Index).BeginCell.Column + 1

            ' A GROUPRANGE text replaces the computed block only after the checks confirm it
            ' contains it, with the same open-end rule as ParseRange.
            If GroupRangeString(Index) <> "" Then
                If Not PPTModule.GetRangeCellId(GroupRangeString(Index), ParsedGroupRange.BeginCell.Row, ParsedGroupRange.BeginCell.Column, _
                        ParsedGroupRange.EndCell.Row, ParsedGroupRange.EndCell.Column) Then
                    Throw New ApplicationException("Syntax error. Failed to parse grouprange '" & GroupRangeString(Index) & "'.")
                End If

                If FillOrder = FillOrders.ByRow Then
                    If ParsedGroupRange.BeginCell.Row > Range(Index).BeginCell.Row Or _
                            ParsedGroupRange.BeginCell.Column > Range(Index).BeginCell.Column Or _
                            ParsedGroupRange.EndCell.Row < Range(Index).EndCell.Row Or _
                            (ParsedGroupRange.EndCell.Column <> 0 And ParsedGroupRange.EndCell.Column < Range(Index).EndCell.Column) Then

                        Throw New ApplicationException("The grouprange of group" & (Index + 1) & " should be " & _
                            PPTModule.GetCellAddress(Range(Index).BeginCell.Row, Range(Index).BeginCell.Column) & _
                            ":" & _
                            PPTModule.GetCellAddress(Range(Index).EndCell.Row, Range(Index).EndCell.Column) & ".")

                    End If
                ElseIf ParsedGroupRange.BeginCell.Row > Range(Index).BeginCell.Row Or _
                            ParsedGroupRange.BeginCell.Column > Range(Index).BeginCell.Column Or _
                            (ParsedGroupRange.EndCell.Row <> 0 And ParsedGroupRange.EndCell.Row < Range(Index).EndCell.Row) Or _
                            ParsedGroupRange.EndCell.Column < Range(Index).EndCell.Column Then

                    Throw New ApplicationException("The grouprange of group" & (Index + 1) & " should be " & _
                        PPTModule.GetCellAddress(Range(Index).BeginCell.Row, Range(Index).BeginCell.Column) & _
                        ":" & _
                        PPTModule.GetCellAddress(Range(Index).EndCell.Row, Range(Index).EndCell.Column) & ".")

                End If

                Range(Index).BeginCell.Row = ParsedGroupRange.BeginCell.Row
                Range(Index).EndCell.Row = ParsedGroupRange.EndCell.Row
                Range(Index).BeginCell.Column = ParsedGroupRange.BeginCell.Column
                Range(Index).EndCell.Column = ParsedGroupRange.EndCell.Column
                ' Sizes follow the parsed text. A wider group range leaves room around the inner
                ' blocks that moves with them.
                Range(Index).Height = Range(Index).EndCell.Row - Range(Index).BeginCell.Row + 1
                Range(Index).Width = Range(Index).EndCell.Column - Range(Index).BeginCell.Column + 1
            End If

            ' A group without a group range keeps the block that its cells make.
            If Not IsEntireRowOrColumn And GroupRangeString(Index) <> "" Then
                If FillOrder = FillOrders.ByRow Then
                    If Not Regex.IsMatch(GroupRangeString(Index), "[a-zA-Z]") Then
                        IsEntireRowOrColumn = True
                    End If
                Else
                    If Not Regex.IsMatch(GroupRangeString(Index), "\d") Then
                        IsEntireRowOrColumn = True
                    End If
                End If
            End If

            ' Template start of this group, used to reset it on a new page and to offset its
            ' fields while filling.
            RangeBeginRow(Index) = Range(Index).BeginCell.Row
            RangeBeginColumn(Index) = Range(Index).BeginCell.Column
        Next

        ' DefaultGroupRange takes the outermost group's extent in the fill direction.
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

        ' Scanning from the detail block outward, the first range whose fill-direction start or
        ' end differs from Range(0) clears IsSameInsertRange and becomes pageBreakGroupLevel.
        ' Example: Range(0) rows 1 to 3, Range(1) rows 2 to 3, detail rows 3 to 3: Index 2 differs
        ' first, so the level is 2. Fixed reports throw on any difference.
        For Index = Range.Count - 1 To 1 Step -1
            If FillOrder = FillOrders.ByRow Then
                If Range(0).BeginCell.Row <> Range(Index).BeginCell.Row Or _
                    Range(0).EndCell.Row <> Range(Index).EndCell.Row Then
                    IsSameInsertRange = False
                    pageBreakGroupLevel = Index
                    If reportType = XlsType.ReportType_Fix Then
                        Throw New ApplicationException("The grouprange of groups should be same as the range in the fix table report.")
                    End If
                    Exit For
                End If
            Else
                If Range(0).BeginCell.Column <> Range(Index).BeginCell.Column Or _
                    Range(0).EndCell.Column <> Range(Index).EndCell.Column Then
                    IsSameInsertRange = False
                    pageBreakGroupLevel = Index
                    If reportType = XlsType.ReportType_Fix Then
                        Throw New ApplicationException("The grouprange of groups should be same as the range in the fix table report.")
                    End If
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' After the base class marks image fields, takes each image field's format from the template
    ''' text that ParseCellList saved, and clears that cell again. Errors are rethrown as a plain
    ''' Exception with a syntax prefix.
    ''' </summary>
    Private Overloads Sub ParseImageList()
        Dim FieldIndex As Short
        Dim Exp As Exception

        MyBase.ParseImageList()

        Try
            For FieldIndex = 0 To Fields.Count - 1
                If IsImageField(FieldIndex) = True Then
                    ParseImageFormat(Cells(FieldIndex).Format, ImageFormat(FieldIndex))
                    ' Clear the cell data in the table
                    Table.Cell(Cells(FieldIndex).Row, Cells(FieldIndex).Column).Shape.TextFrame.TextRange.Text = ""
                End If
            Next FieldIndex
        Catch Exp
            Throw New Exception("Syntax error. Failed to parse image. " & Exp.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the base class parse PAGEBREAK, then checks the result against the layout from
    ''' ParseGroupRange. With shared ranges, a detail block taller (by row) or wider (by column)
    ''' than one line needs rangeCount large enough, or a record break equal to rangeCount. With
    ''' differing ranges, the detail block must be one line and a group break is required.
    ''' </summary>
    Friend Overloads Sub ParsePageBreak()
        ' Keeps the level ParseGroupRange set, before the base class can change it.
        Dim savedPageBreakGroupLevel As Integer = pageBreakGroupLevel

        MyBase.ParsePageBreak()

        ' A negative level from the base class means none was given, so the level found by
        ' ParseGroupRange stays.
        If pageBreakGroupLevel < 0 Then
            pageBreakGroupLevel = savedPageBreakGroupLevel
        End If
        'Validate the pagebreak
        If IsSameInsertRange Then
            ' Range(GroupString.Count) is the detail block. AdjustRange inserts and deletes whole
            ' blocks of this height or width.
            If (FillOrder = FillOrders.ByRow And Range(GroupString.Count).Height > 1) Or _
            (FillOrder = FillOrders.ByColumn And Range(GroupString.Count).Width > 1) Then
                If pageBreakByRecord = PageBreaks.None Then
                    If rangeCount < recordCountInBuffer Then
                        Throw New ApplicationException("You should add a pagebreak by record or change the value of RANGECOUNT when the length of range is more than 1 " & CStr(IIf(FillOrder = FillOrders.ByRow, "row.", "column.")))
                    End If
                Else
                    ' The template holds rangeCount blocks, and AdjustRange adds
                    ' (RecordCountInPage - rangeCount) blocks per page, so a record break must
                    ' equal rangeCount for multi-line blocks.
                    If pageBreakByRecord <> rangeCount Then
                        Throw New ApplicationException("The value " & """" & rangeCount & """" & _
                        " of RANGECOUNT must be equal to the value " & """" & pageBreakByRecord & """" & _
                        " of PAGEBREAK when the length of range is more than 1 " & _
                        CStr(IIf(FillOrder = FillOrders.ByRow, "row.", "column.")))

                    End If
                End If
            End If

            If pageBreakByGroup <> PageBreaks.None Then
                ' A group break needs a level of at least 1; AddOneGroupRange treats a record
                ' whose group level is below this level as a breaking group start.
                If pageBreakGroupLevel <= 0 Then
                    pageBreakGroupLevel = 1
                End If
            End If
        Else
            If (FillOrder = FillOrders.ByRow And Range(GroupString.Count).Height > 1) Or _
                (FillOrder = FillOrders.ByColumn And Range(GroupString.Count).Width > 1) Then
                Throw New ApplicationException("The length of range can not be more than 1 " & CStr(IIf(FillOrder = FillOrders.ByRow, "row", "column")) & " when the ranges of groups are different from the range of details.")
            End If
            If pageBreakByGroup = PageBreaks.None Then
                Throw New ApplicationException("You should add a pagebreak by group when the ranges of groups are different from the range of details.")
            End If

            ' The level from ParseGroupRange marks the first range that differs from Range(0); any
            ' other level from PAGEBREAK is overridden and logged.
            If pageBreakGroupLevel <> savedPageBreakGroupLevel Then
                pageBreakGroupLevel = savedPageBreakGroupLevel
                prf.WriteLog(prf.LogWriter, "Warning: The value for PAGEBREAK is invalid. And it is changed to ""g"" .", True)
            End If
        End If
    End Sub

    'Read data from datatble and return datatables
    Overloads Sub ReadByGroup(ByRef dataReader As System.Data.Common.DbDataReader, ByRef dataGroups() As GroupStruct)
        ' Fills DataBuffer with up to BufferMaxRow records and stores each record's group level in
        ' DataGroupLevel. The reader is read one row ahead: after a record is stored, the next
        ' Read happens before the buffer-full check. A full buffer therefore leaves the reader on
        ' a row not yet stored, and the next call starts with that row without reading. Sets
        ' ReadFinished, recordCountInBuffer and the running RecordCount.
        Dim fieldIndex As Short
        Dim groupIndex As Short
        Dim groupFieldIndex As Short
        Dim groupEndIndex As Short
        Dim recordNumber As Integer

        ' Without either ShowGroupFor flag, the base class fills the buffer instead.
        If Not ShowGroupForNewPageByRecord And Not ShowGroupForNewPageByGroup Then
            MyBase.ReadByGroup(dataReader, dataGroups)
            Exit Sub
        End If

        ' A new buffer is made on each call, so cells not written below stay empty.
        ReDim DataBuffer(BufferMaxRow - 1, dataReader.FieldCount - 1)

        ReDim DataGroupLevel(BufferMaxRow - 1)
        recordNumber = 0
        Do
            ' Only the very first call reads to position the reader; later calls resume on the row
            ' left by the read-ahead. An empty reader ends here with zero records in the buffer.
            If RecordCount = 0 And recordNumber = 0 Then
                If Not dataReader.Read Then
                    ReadFinished = True
                    Exit Do
                End If
            End If

            'Get the group level
            DataGroupLevel(recordNumber) = GetGroupLevel(dataReader, recordNumber, dataGroups)

            ' FieldValueForGroup holds the whole row, with nulls as "", so the branch below can
            ' copy only some fields.
            For fieldIndex = 0 To dataReader.FieldCount - 1
                If dataReader.IsDBNull(fieldIndex) Then
                    FieldValueForGroup(fieldIndex) = ""
                Else
                    FieldValueForGroup(fieldIndex) = dataReader.GetValue(fieldIndex)
                End If
            Next

            ' With shared ranges, no group break and a record break, a record that does not start
            ' a page stores only the fields of groups from its own level inward. The last
            ' dataGroups entry is the detail block that ProcessByRecord fills. Outer group fields
            ' stay empty, so unchanged group values are not repeated. Example: with a break of 10
            ' on the first call, records 0, 10 and 20 store every field. The position uses
            ' RecordCount and recordCountInBuffer as the previous call left them.
            If IsSameInsertRange And pageBreakByGroup = PageBreaks.None And Not (pageBreakByRecord <= 0 OrElse ((recordNumber + RecordCount - recordCountInBuffer) Mod pageBreakByRecord = 0)) Then
                groupEndIndex = dataGroups.Count - 1
                'Fill the data of the fields of groups
                For groupIndex = groupEndIndex To DataGroupLevel(recordNumber) Step -1
                    For groupFieldIndex = 0 To dataGroups(groupIndex).Fields.Count - 1
                        DataBuffer(recordNumber, dataGroups(groupIndex).Fields(groupFieldIndex).Index) = _
                            FieldValueForGroup(dataGroups(groupIndex).Fields(groupFieldIndex).Index)
                    Next groupFieldIndex
                Next groupIndex
            Else
                ' Every other record stores all fields.
                For fieldIndex = 0 To dataReader.FieldCount - 1
                    If dataReader.IsDBNull(fieldIndex) Then
                        DataBuffer(recordNumber, fieldIndex) = ""
                    Else
                        DataBuffer(recordNumber, fieldIndex) = dataReader.GetValue(fieldIndex)
                    End If
                Next fieldIndex
            End If

            'Read the next record
            recordNumber = recordNumber + 1
            ' The read-ahead comes before the full check, so the row after a full buffer is read
            ' but left for the next call.
            If Not dataReader.Read Then
                ReadFinished = True
                Exit Do
            End If
            'Exit if buffer is full
            If recordNumber >= BufferMaxRow Then
                ReadFinished = False
                Exit Do
            End If
        Loop

        ' recordCountInBuffer is the number stored by this call. RecordCount adds it to the total,
        ' which later code uses to recognise the first buffer and to number progress.
        recordCountInBuffer = recordNumber
        'Calculate the record number in the group
        RecordCount = RecordCount + recordCountInBuffer
        prf.WriteLog(prf.LogWriter, "[" & ptrFunction.FunctionLabel & "]" & "    Returns " & recordCountInBuffer & IIf(recordCountInBuffer > 1, " records", " record") & " from the data source.", True)
    End Sub

    'Ajust the Range
    Private Sub AdjustRange()
        ' Sizes the table for one buffer on the page-by-page path and sets PageCount and
        ' RecordCountInPage. The template holds rangeCount blocks. With more records, blocks are
        ' inserted at the detail block's start so that one page fits, and the slide is copied once
        ' per extra page. With fewer records, surplus blocks are deleted. On this path Range(0)
        ' has the same fill-direction extent as the detail block.
        PageCount = 1
        ' These defaults stand whenever the buffer fits in the template's blocks.
        RecordCountInPage = recordCountInBuffer

        ' Fixed reports keep the template as it is, with one page.
        If reportType = XlsType.ReportType_Fix Then Exit Sub

        If FillOrder = FillOrders.ByRow Then
            'Adjust the table range
            If recordCountInBuffer > rangeCount Then
                Dim rowToCopy As Integer
                Dim rowNumber As Integer
                If ReadFinished Then
                    '*Keep a space for a new record
                    rowToCopy = Range(0).Height * (recordCountInBuffer - rangeCount)
                Else
                    rowToCopy = Range(0).Height * recordCountInBuffer
                End If

                ' Example: 25 records with a break of 10 give RecordCountInPage 10 and PageCount 2
                ' + 1 = 3. A break larger than the buffer keeps one page.
                If pageBreakByRecord = PageBreaks.None Or pageBreakByRecord > recordCountInBuffer Then
                    PageCount = 1
                    RecordCountInPage = recordCountInBuffer
                Else
                    RecordCountInPage = IIf(recordCountInBuffer = 0, 0, pageBreakByRecord)
                    PageCount = recordCountInBuffer \ pageBreakByRecord + _
                        IIf(recordCountInBuffer Mod pageBreakByRecord = 0, 0, 1)
                End If

                ' Example: rangeCount 2, Height 1 and 10 records per page insert 8 rows at the
                ' block's start row.
                For rowNumber = 1 To (RecordCountInPage - rangeCount) * Range(0).Height
                    Table.Rows.Add(Range(0).BeginCell.Row)
                Next rowNumber

                ' Slide.Duplicate places the copy right after the source slide, so the copy made
                ' on the first pass ends up last. Before any later copy is made, the rows after
                ' the page's blocks are deleted from the source, so only the last page keeps the
                ' rows below the data.
                For rowNumber = 1 To PageCount - 1
                    StartUp.prf.Slide.Duplicate()
                    If rowNumber = 1 Then
                        Dim i As Integer
                        Dim TableRowCount As Short = Table.Rows.Count
                        ' Deletes from the first row past PageBreakByRecord blocks to the end of
                        ' the table. Example: 14 rows, block start 2, Height 1 and a break of 10
                        ' remove row 12 three times.
                        For i = 1 To TableRowCount - PageBreakByRecord * Range(0).Height - Range(0).BeginCell.Row + 1
                            Table.Rows(PageBreakByRecord * Range(0).Height + Range(0).BeginCell.Row).Delete()
                        Next
                    End If
                Next
            ElseIf recordCountInBuffer < rangeCount Then
                Dim rowNumber As Integer
                Dim rowToDelete As Integer
                ' On the first buffer with no records, one block is kept; ProcessNoData's
                ' DeleteRange can remove it later. Example: rangeCount 5 and Height 2 delete 8
                ' rows with no records, or 4 rows with 3 records.
                If RecordCount = recordCountInBuffer Then
                    rowToDelete = Range(0).Height * (rangeCount - IIf(recordCountInBuffer = 0, 1, recordCountInBuffer))
                Else
                    rowToDelete = Range(0).Height * (rangeCount - recordCountInBuffer)
                End If
                For rowNumber = 1 To rowToDelete
                    ' Deleting at the block's start row repeatedly works because the rows below
                    ' move up after each deletion.
                    Table.Rows(Range(0).BeginCell.Row).Delete()
                Next rowNumber
            End If
        Else
            ' By column, the same sizing is done with columns and Range(0).Width.
            If recordCountInBuffer > rangeCount Then
                Dim columnToCopy As Integer
                Dim columnNumber As Integer

                If ReadFinished Then
                    '*Keep a space for a new record
                    columnToCopy = Range(0).Width * (recordCountInBuffer - rangeCount)
                Else
                    columnToCopy = Range(0).Width * recordCountInBuffer
                End If

                If pageBreakByRecord = PageBreaks.None Or pageBreakByRecord > recordCountInBuffer Then
                    PageCount = 1
                    RecordCountInPage = recordCountInBuffer
                Else
                    RecordCountInPage = IIf(recordCountInBuffer = 0, 0, pageBreakByRecord)
                    PageCount = recordCountInBuffer \ pageBreakByRecord + _
                        IIf(recordCountInBuffer Mod pageBreakByRecord = 0, 0, 1)
                End If

                For columnNumber = 1 To (RecordCountInPage - rangeCount) * Range(0).Width
                    Table.Columns.Add(Range(0).BeginCell.Column)
                Next columnNumber

                ' Same copy order as by row: the first copy ends up last and alone keeps the
                ' columns after the data.
                For columnNumber = 1 To PageCount - 1
                    StartUp.prf.Slide.Duplicate()
                    If columnNumber = 1 Then
                        Dim i As Integer
                        Dim tableColumnCount As Short = Table.Columns.Count
                        For i = 1 To tableColumnCount - PageBreakByRecord * Range(0).Width - Range(0).BeginCell.Column + 1
                            Table.Columns(PageBreakByRecord * Range(0).Width + Range(0).BeginCell.Column).Delete()
                        Next
                    End If
                Next
            ElseIf recordCountInBuffer < rangeCount Then
                Dim columnNumber As Integer
                Dim columnToDelete As Integer
                If RecordCount = recordCountInBuffer Then
                    columnToDelete = Range(0).Width * (rangeCount - IIf(recordCountInBuffer = 0, 1, recordCountInBuffer))
                Else
                    columnToDelete = Range(0).Width * (rangeCount - recordCountInBuffer)
                End If
                For columnNumber = 1 To columnToDelete
                    Table.Columns(Range(0).BeginCell.Column).Delete()
                Next columnNumber
            End If
        End If
    End Sub

    ''' <summary>
    ''' Counts how many records, from currentRecordNbr on, fit before the next page break. It
    ''' replays AddOneGroupRange's break rules on copies of the two counters, so the real counters
    ''' are untouched, and it stops at the end of the buffer. It is called right after a break, when
    ''' the record counter is 0 and the group counter is a multiple of PageBreakByGroup.
    ''' </summary>
    Private Function GetRecordCountInPage(ByVal currentRecordNbr As Integer) As Integer
        Dim i As Integer
        Dim copyGroupCounterForPageBreak As Integer
        Dim copyRecordCounterForPageBreak As Integer

        GetRecordCountInPage = 0
        copyGroupCounterForPageBreak = GroupCounterForPageBreak
        copyRecordCounterForPageBreak = RecordCounterForPageBreak
        For i = currentRecordNbr To recordCountInBuffer - 1

            If PageBreakByGroup > PageBreaks.None Then
                ' Example: PageBreakByGroup 2 and the counter at 2 on entry. The first record is
                ' counted and the counter goes to 3, the next group start makes it 4, and the
                ' start after that finds 4 Mod 2 = 0 and stops, so two groups fill the page. The i
                ' > currentRecordNbr test keeps the first record from stopping the count at once.
                If pageBreakGroupLevel - 1 >= DataGroupLevel(i) Then
                    'Add pagebreak by group
                    If copyGroupCounterForPageBreak > 0 And copyGroupCounterForPageBreak Mod PageBreakByGroup = 0 _
                       And i > currentRecordNbr Then Exit For
                    copyGroupCounterForPageBreak = copyGroupCounterForPageBreak + 1
                End If
            End If

            If PageBreakByRecord > PageBreaks.None Then
                'Add pagebreak by record
                If copyRecordCounterForPageBreak > 0 And copyRecordCounterForPageBreak = PageBreakByRecord Then Exit For
                copyRecordCounterForPageBreak = copyRecordCounterForPageBreak + 1
            End If
            GetRecordCountInPage = GetRecordCountInPage + 1
        Next i
    End Function

    ''' <summary>
    ''' Places the Range blocks for buffered record i before ProcessByRecord writes it. On a page
    ''' break it finishes the current slide, duplicates the new current slide to keep a spare
    ''' template for the next page, resets every range to its template start, and grows or shrinks
    ''' the detail rows to fit RecordCountInPage. Otherwise the block at the record's group level
    ''' advances past its previous position. Run deletes the spare copy left after the last page.
    ''' </summary>
    Private Sub AddOneGroupRange(ByVal i As Integer)
        Dim groupIndex As Short
        Dim hasPageBreak As Boolean
        Dim hasAddPage As Boolean
        ' Positions of all ranges before this record, used to keep inner ranges at their previous
        ' offset from their parent.
        Dim CopyRange(GroupString.Count) As RangeStruct
        Dim tableRowOrColumnCount As Short

        hasAddPage = False
        hasPageBreak = False

        '*Insert Range
        If FillOrder = FillOrders.ByRow Then
            For groupIndex = 0 To Range.Count - 1
                CopyRange(groupIndex).BeginCell.Row = Range(groupIndex).BeginCell.Row
                CopyRange(groupIndex).EndCell.Row = Range(groupIndex).EndCell.Row
            Next
            If PageBreakByGroup > PageBreaks.None Then
                ' A record whose group level is at most pageBreakGroupLevel - 1 starts a group at
                ' a breaking level; every PageBreakByGroup-th such group begins a page.
                If DataGroupLevel(i) <= pageBreakGroupLevel - 1 Then
                    If GroupCounterForPageBreak Mod PageBreakByGroup = 0 Then

                        ' Skipped for the first group, whose page is the current slide. Later, the
                        ' rows past the outermost range's current end are deleted from the
                        ' finished slide before moving on.
                        If GroupCounterForPageBreak > 0 Then
                            tableRowOrColumnCount = Table.Rows.Count
                            For groupIndex = Range(0).EndCell.Row + 1 To tableRowOrColumnCount
                                Table.Rows(Range(0).EndCell.Row + 1).Delete()
                            Next groupIndex
                            GetNextSlideAndTable()
                            If ShowGroupForNewPageByGroup Then hasPageBreak = True
                        End If
                        ' The new current slide is copied before it is filled, so the next page
                        ' has an untouched template; the first group does this too.
                        prf.Slide.Duplicate()
                        hasAddPage = True
                        RecordCounterForPageBreak = 0
                        For groupIndex = 0 To Range.Count - 1
                            ' Every range returns to its template start with its template extent.
                            Range(groupIndex).BeginCell.Row = RangeBeginRow(groupIndex)
                            Range(groupIndex).EndCell.Row = RangeBeginRow(groupIndex) + Range(groupIndex).Height - 1
                        Next groupIndex
                        RecordCountInPage = GetRecordCountInPage(i)
                        ' The template holds RangeCount detail blocks, and rows are added or
                        ' deleted at the detail block's start so that exactly RecordCountInPage
                        ' remain. Example: RangeCount 2, 5 records and Height 1 add 3 rows.
                        If RecordCountInPage > RangeCount Then
                            For groupIndex = 1 To (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Height
                                Table.Rows.Add(Range(Range.Count - 1).BeginCell.Row)
                            Next groupIndex
                            ' When ranges differ, an outer range whose template ends below the
                            ' detail block's template end stretches by the added rows, so its
                            ' trailing rows stay inside it.
                            If Not IsSameInsertRange Then
                                For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                    If RangeBeginRow(groupIndex) + Range(groupIndex).Height > RangeBeginRow(Range.Count - 1) + Range(Range.Count - 1).Height Then
                                        Range(groupIndex).EndCell.Row = Range(groupIndex).EndCell.Row + (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Height
                                    End If
                                Next groupIndex
                            End If
                        Else
                            For groupIndex = 1 To (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Height
                                Table.Rows(Range(Range.Count - 1).BeginCell.Row).Delete()
                            Next groupIndex
                            ' The same outer ranges shrink by the rows removed.
                            If Not IsSameInsertRange Then
                                For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                    If RangeBeginRow(groupIndex) + Range(groupIndex).Height > RangeBeginRow(Range.Count - 1) + Range(Range.Count - 1).Height Then
                                        Range(groupIndex).EndCell.Row = Range(groupIndex).EndCell.Row - (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Height
                                    End If
                                Next groupIndex
                            End If
                        End If
                    End If
                    ' Counted for every breaking-level group start, including one that began a
                    ' page.
                    GroupCounterForPageBreak = GroupCounterForPageBreak + 1
                End If
            End If

            ' A record break fires when the counter reaches PageBreakByRecord. The counter is then
            ' reset, and this record counts as the first of the new page.
            If PageBreakByRecord > PageBreaks.None Then
                'Add pagebreak by record
                If RecordCounterForPageBreak > 0 And RecordCounterForPageBreak = PageBreakByRecord Then

                    tableRowOrColumnCount = Table.Rows.Count
                    For groupIndex = Range(0).EndCell.Row + 1 To tableRowOrColumnCount
                        Table.Rows(Range(0).EndCell.Row + 1).Delete()
                    Next groupIndex
                    ' The finished slide is trimmed first, then the next slide, the copy made at
                    ' the previous break, becomes current.
                    GetNextSlideAndTable()
                    If ShowGroupForNewPageByRecord Then hasPageBreak = True
                    prf.Slide.Duplicate()
                    hasAddPage = True
                    RecordCounterForPageBreak = 0

                    For groupIndex = 0 To Range.Count - 1
                        Range(groupIndex).BeginCell.Row = RangeBeginRow(groupIndex)
                        Range(groupIndex).EndCell.Row = RangeBeginRow(groupIndex) + Range(groupIndex).Height - 1
                    Next groupIndex

                    RecordCountInPage = GetRecordCountInPage(i)
                    If RecordCountInPage > RangeCount Then
                        For groupIndex = 1 To (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Height
                            Table.Rows.Add(Range(Range.Count - 1).BeginCell.Row)
                        Next groupIndex
                        If Not IsSameInsertRange Then
                            For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                If RangeBeginRow(groupIndex) + Range(groupIndex).Height > RangeBeginRow(Range.Count - 1) + Range(Range.Count - 1).Height Then
                                    Range(groupIndex).EndCell.Row = Range(groupIndex).EndCell.Row + (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Height
                                End If
                            Next groupIndex
                        End If
                    Else
                        For groupIndex = 1 To (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Height
                            Table.Rows(Range(Range.Count - 1).BeginCell.Row).Delete()
                        Next groupIndex
                        If Not IsSameInsertRange Then
                            For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                If RangeBeginRow(groupIndex) + Range(groupIndex).Height > RangeBeginRow(Range.Count - 1) + Range(Range.Count - 1).Height Then
                                    Range(groupIndex).EndCell.Row = Range(groupIndex).EndCell.Row - (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Height
                                End If
                            Next groupIndex
                        End If
                    End If
                End If
                RecordCounterForPageBreak = RecordCounterForPageBreak + 1
            End If


            ' Example: by row with Height 1 and the detail block at row 3, a record at the detail
            ' level moves the block to row 4. With shared ranges, the outer ranges also shift down
            ' by 1, so they keep enclosing it.
            If Not hasAddPage Then
                If DataGroupLevel(i) > pageBreakGroupLevel - 1 Then
                    Range(DataGroupLevel(i)).BeginCell.Row = Range(DataGroupLevel(i)).EndCell.Row + 1
                    Range(DataGroupLevel(i)).EndCell.Row = Range(DataGroupLevel(i)).BeginCell.Row + Range(DataGroupLevel(i)).Height - 1
                    If IsSameInsertRange Then
                        For groupIndex = DataGroupLevel(i) - 1 To 0 Step -1
                            Range(groupIndex).BeginCell.Row = Range(groupIndex).BeginCell.Row + Range(DataGroupLevel(i)).Height
                            Range(groupIndex).EndCell.Row = Range(groupIndex).EndCell.Row + Range(DataGroupLevel(i)).Height
                        Next groupIndex
                    End If
                    For groupIndex = pageBreakGroupLevel + 1 To Range.Count - 1
                        ' Ranges inside pageBreakGroupLevel are placed at the offset from their
                        ' parent recorded in CopyRange, so they follow a parent that moved.
                        Range(groupIndex).BeginCell.Row = CopyRange(groupIndex).BeginCell.Row - CopyRange(groupIndex - 1).BeginCell.Row + Range(groupIndex - 1).BeginCell.Row
                        Range(groupIndex).EndCell.Row = Range(groupIndex).BeginCell.Row + Range(groupIndex).Height - 1
                    Next groupIndex
                End If
            End If
        Else
            ' By column the same steps run with columns, widths and RangeBeginColumn.
            For groupIndex = 0 To Range.Count - 1
                CopyRange(groupIndex).BeginCell.Column = Range(groupIndex).BeginCell.Column
                CopyRange(groupIndex).EndCell.Column = Range(groupIndex).EndCell.Column
            Next
            If PageBreakByGroup > PageBreaks.None Then
                If DataGroupLevel(i) <= pageBreakGroupLevel - 1 Then
                    If GroupCounterForPageBreak Mod PageBreakByGroup = 0 Then

                        If GroupCounterForPageBreak > 0 Then
                            tableRowOrColumnCount = Table.Columns.Count
                            For groupIndex = Range(0).EndCell.Column + 1 To tableRowOrColumnCount
                                Table.Columns(Range(0).EndCell.Column + 1).Delete()
                            Next groupIndex
                            GetNextSlideAndTable()
                            If ShowGroupForNewPageByGroup Then hasPageBreak = True
                        End If

                        prf.Slide.Duplicate()

                        hasAddPage = True
                        RecordCounterForPageBreak = 0
                        For groupIndex = 0 To Range.Count - 1
                            Range(groupIndex).BeginCell.Column = RangeBeginColumn(groupIndex)
                            Range(groupIndex).EndCell.Column = RangeBeginColumn(groupIndex) + Range(groupIndex).Width - 1
                        Next groupIndex

                        ' Counts start from this record, so the new slide is sized for the records
                        ' that fit before the next break.
                        RecordCountInPage = GetRecordCountInPage(i)
                        If RecordCountInPage > RangeCount Then
                            For groupIndex = 1 To (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Width
                                Table.Columns.Add(Range(Range.Count - 1).BeginCell.Column)
                            Next groupIndex
                            If Not IsSameInsertRange Then
                                For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                    If RangeBeginColumn(groupIndex) + Range(groupIndex).Width > RangeBeginColumn(Range.Count - 1) + Range(Range.Count - 1).Width Then
                                        Range(groupIndex).EndCell.Column = Range(groupIndex).EndCell.Column + (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Width
                                    End If
                                Next groupIndex
                            End If
                        Else
                            For groupIndex = 1 To (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Width
                                Table.Columns(Range(Range.Count - 1).BeginCell.Column).Delete()
                            Next groupIndex
                            If Not IsSameInsertRange Then
                                For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                    If RangeBeginColumn(groupIndex) + Range(groupIndex).Width > RangeBeginColumn(Range.Count - 1) + Range(Range.Count - 1).Width Then
                                        Range(groupIndex).EndCell.Column = Range(groupIndex).EndCell.Column - (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Width
                                    End If
                                Next groupIndex
                            End If
                        End If
                    End If
                    GroupCounterForPageBreak = GroupCounterForPageBreak + 1
                End If
            End If

            If PageBreakByRecord > PageBreaks.None Then
                'Add pagebreak by record
                If RecordCounterForPageBreak > 0 And RecordCounterForPageBreak = PageBreakByRecord Then

                    tableRowOrColumnCount = Table.Columns.Count
                    For groupIndex = Range(0).EndCell.Column + 1 To tableRowOrColumnCount
                        Table.Columns(Range(0).EndCell.Column + 1).Delete()
                    Next groupIndex
                    GetNextSlideAndTable()
                    If ShowGroupForNewPageByRecord Then hasPageBreak = True
                    prf.Slide.Duplicate()
                    hasAddPage = True
                    RecordCounterForPageBreak = 0
                    For groupIndex = 0 To Range.Count - 1
                        Range(groupIndex).BeginCell.Column = RangeBeginColumn(groupIndex)
                        Range(groupIndex).EndCell.Column = RangeBeginColumn(groupIndex) + Range(groupIndex).Width - 1
                    Next groupIndex
                    RecordCountInPage = GetRecordCountInPage(i)
                    If RecordCountInPage > RangeCount Then
                        For groupIndex = 1 To (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Width
                            Table.Columns.Add(Range(Range.Count - 1).BeginCell.Column)
                        Next groupIndex
                        If Not IsSameInsertRange Then
                            For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                If RangeBeginColumn(groupIndex) + Range(groupIndex).Width > RangeBeginColumn(Range.Count - 1) + Range(Range.Count - 1).Width Then
                                    Range(groupIndex).EndCell.Column = Range(groupIndex).EndCell.Column + (RecordCountInPage - RangeCount) * Range(Range.Count - 1).Width
                                End If
                            Next groupIndex
                        End If
                    Else
                        For groupIndex = 1 To (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Width
                            Table.Columns(Range(Range.Count - 1).BeginCell.Column).Delete()
                        Next groupIndex
                        If Not IsSameInsertRange Then
                            For groupIndex = pageBreakGroupLevel - 1 To 0 Step -1
                                If RangeBeginColumn(groupIndex) + Range(groupIndex).Width > RangeBeginColumn(Range.Count - 1) + Range(Range.Count - 1).Width Then
                                    Range(groupIndex).EndCell.Column = Range(groupIndex).EndCell.Column - (RangeCount - RecordCountInPage) * Range(Range.Count - 1).Width
                                End If
                            Next groupIndex
                        End If
                    End If
                End If
                RecordCounterForPageBreak = RecordCounterForPageBreak + 1
            End If

            If Not hasAddPage Then
                If DataGroupLevel(i) > pageBreakGroupLevel - 1 Then
                    ' Same advance as by row: the block moves to just past its previous end
                    ' column.
                    Range(DataGroupLevel(i)).BeginCell.Column = Range(DataGroupLevel(i)).EndCell.Column + 1
                    Range(DataGroupLevel(i)).EndCell.Column = Range(DataGroupLevel(i)).BeginCell.Column + Range(DataGroupLevel(i)).Width - 1
                    If IsSameInsertRange Then
                        For groupIndex = DataGroupLevel(i) - 1 To 0 Step -1
                            Range(groupIndex).BeginCell.Column = Range(groupIndex).BeginCell.Column + Range(DataGroupLevel(i)).Width
                            Range(groupIndex).EndCell.Column = Range(groupIndex).EndCell.Column + Range(DataGroupLevel(i)).Width
                        Next groupIndex
                    End If

                    For groupIndex = pageBreakGroupLevel + 1 To Range.Count - 1
                        Range(groupIndex).BeginCell.Column = CopyRange(groupIndex).BeginCell.Column - CopyRange(groupIndex - 1).BeginCell.Column + Range(groupIndex - 1).BeginCell.Column
                        Range(groupIndex).EndCell.Column = Range(groupIndex).BeginCell.Column + Range(groupIndex).Width - 1
                    Next groupIndex
                End If
            End If
        End If

        ' A new page caused by a break with the matching ShowGroupFor flag sets the level to 0, so
        ' ProcessByRecord writes every group's fields for this record.
        If hasPageBreak Then DataGroupLevel(i) = 0
    End Sub

    Private Sub ChangeRange()
    End Sub

    ''' <summary>
    ''' Runs after all buffers. With no records at all, a variable report applies NoDataAction:
    ''' delete the rows (by row) or columns of Range(0), delete the shape holding the table, or
    ''' delete the slide and clear prf.Slide. Fixed reports keep the template. Otherwise, only a
    ''' completion line is logged, outside window mode and when progress logging is on.
    ''' </summary>
    Private Sub ProcessNoData()
        If RecordCount = 0 Then
            If ReportType = XlsType.ReportType_Fix Then
                Exit Sub
            Else
                Select Case NoDataAction
                    Case NoDataActions.DeleteRange
                        Dim rowIndex As Integer
                        Dim colIndex As Integer
                        If FillOrder = FillOrders.ByRow Then
                            ' The loop runs Height times and deletes at the block's start each
                            ' time, because later rows move up.
                            For rowIndex = Range(0).BeginCell.Row To Range(0).EndCell.Row
                                Table.Rows(Range(0).BeginCell.Row).Delete()
                            Next rowIndex
                        Else
                            For colIndex = Range(0).BeginCell.Column To Range(0).EndCell.Column
                                Table.Columns(Range(0).BeginCell.Column).Delete()
                            Next colIndex
                        End If
                    Case NoDataActions.DeleteTable
                        Table.Parent.Delete()
                    Case NoDataActions.DeleteSlide
                        prf.Slide.Delete()
                        prf.Slide = Nothing
                End Select
            End If
        Else
            If Not StartUp.isInWinMode And RecordIntervalInLog > 0 Then
                prf.WriteLog(prf.LogWriter, "Process complete.", True)
            End If
        End If
    End Sub

    'Add a image file to the PowerPoint and set its properties.
    Private Sub AddImageFile(ByRef pptSlide As PowerPoint.Slide, _
                             ByRef pptShape As PowerPoint.Shape, _
                             ByVal strImageFileName As String, _
                             ByVal imfFormat As ImageFormatStruct)
        ' Places a picture at the top-left of a cell's shape, as a separate slide shape. A name
        ' that is not a URL is taken relative to TemplateFolder. Stretch takes the cell's size. A
        ' negative width or height inserts the picture at its own size, and when only one
        ' dimension is given the other is scaled by the same factor. Failures are logged and the
        ' cell shows #Error, so the report goes on; an empty name does nothing.
        Dim pptShapeImage As PowerPoint.Shape = Nothing
        Try
            Dim fScaleFactor As Single
            Try
                strImageFileName = Trim(strImageFileName)
                If strImageFileName <> "" Then
                    ' IsURL returns non-zero for a URL, which is passed to AddPicture unchanged.
                    If StringPro.IsURL(strImageFileName) <> 0 Then
                    Else
                        strImageFileName = My.Computer.FileSystem.CombinePath(TemplateFolder, strImageFileName)
                    End If

                    If imfFormat.Stretch Then
                        With pptShape
                            imfFormat.Width = .Width
                            imfFormat.Height = .Height
                        End With
                    End If

                    ' Passing -1 for width and height makes AddPicture use the picture's own size.
                    ' The picture is embedded rather than linked: LinkToFile is false and
                    ' SaveWithDocument is true.
                    If imfFormat.Width < 0 Or imfFormat.Height < 0 Then
                        pptShapeImage = pptSlide.Shapes.AddPicture(strImageFileName, MsoTriState.msoFalse, MsoTriState.msoTrue, pptShape.Left, pptShape.Top, -1, -1)
                    Else
                        pptShapeImage = pptSlide.Shapes.AddPicture(strImageFileName, MsoTriState.msoFalse, MsoTriState.msoTrue, pptShape.Left, pptShape.Top, imfFormat.Width, imfFormat.Height)
                    End If

                    With pptShapeImage
                        If imfFormat.Height < 0 And imfFormat.Width < 0 Then
                            'Do nothing
                        ElseIf imfFormat.Height >= 0 And imfFormat.Width < 0 Then
                            ' ScaleWidth relative to the original size applies the height's factor
                            ' to the width, keeping the aspect. Example: a 200 by 100 picture with
                            ' Height 50 gets factor 0.5 and width 100.
                            fScaleFactor = imfFormat.Height / .Height
                            .Height = imfFormat.Height
                            .ScaleWidth(fScaleFactor, MsoTriState.msoTrue, MsoScaleFrom.msoScaleFromTopLeft)
                        ElseIf imfFormat.Width >= 0 And imfFormat.Height < 0 Then
                            fScaleFactor = imfFormat.Width / .Width
                            .Width = imfFormat.Width
                            .ScaleHeight(fScaleFactor, MsoTriState.msoTrue, MsoScaleFrom.msoScaleFromTopLeft)
                        End If
                    End With
                End If
            Catch ExpAddImage As Exception
                ' Logging is skipped when no log writer is open.
                If prf.LogWriter IsNot Nothing Then
                    prf.WriteErrLog(prf.LogWriter, "Failed to insert the image file " & """" & strImageFileName & """" & ". " & ExpAddImage.Message, "")
                End If
                If pptShape IsNot Nothing Then pptShape.TextFrame.TextRange.Text = "#Error"
            End Try
        Finally
            pptShapeImage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Moves prf.Slide to the slide after it and finds the report's table there, updating Table. A
    ''' numeric report name picks the table by that number, an empty name picks table 1, and any
    ''' other name leaves TableIndex at 0. A missing table raises an ApplicationException that is
    ''' rethrown unchanged. Other failures, such as there being no next slide, are wrapped.
    ''' </summary>
    Private Sub GetNextSlideAndTable()
        Dim TableIndex As Short
        Try
            prf.Slide = prf.Presentation.Slides(prf.Slide.SlideIndex + 1)
            If IsNumeric(StartUp.ptrFunction.ReportName) Then
                TableIndex = CShort(StartUp.ptrFunction.ReportName)
            ElseIf StartUp.ptrFunction.ReportName = "" Then
                TableIndex = 1
            End If
            Table = PPTModule.GetTableInSlide(prf.Slide, TableIndex)
            If Table Is Nothing Then
                Throw New ApplicationException("The table " & """" & StartUp.ptrFunction.ReportName & """" & _
                    " in " & "slide " & """" & prf.Slide.SlideIndex & """" & " does not exist.")
            End If
        Catch ex As ApplicationException
            Throw ex
        Catch ex As Exception
            Throw New Exception("Failed to get the table in the next slide. " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to page slideIndex of a multi-page buffer; page 1 is the current slide. On the last
    ''' page it works out the remainder and deletes the surplus blocks copied from a full page.
    ''' Example: 25 records with a break of 10 leave 5 on page 3, so 5 blocks are deleted. FillData
    ''' does the same steps inline.
    ''' </summary>
    Private Sub NextSlide(ByVal slideIndex As Short)
        Dim SlideColumnNumber As Integer
        Dim SlideRowNumber As Integer

        If slideIndex <= 1 Then Exit Sub
        GetNextSlideAndTable()
        If slideIndex = PageCount Then
            RecordCountInPage = IIf(recordCountInBuffer Mod PageBreakByRecord = 0, PageBreakByRecord, recordCountInBuffer Mod PageBreakByRecord)
            If FillOrder = FillOrders.ByRow Then
                For SlideRowNumber = 1 To (PageBreakByRecord - RecordCountInPage) * Range(0).Height
                    Table.Rows(Range(0).BeginCell.Row).Delete()
                Next SlideRowNumber
            Else
                For SlideColumnNumber = 1 To (PageBreakByRecord - RecordCountInPage) * Range(0).Width
                    Table.Columns(Range(0).BeginCell.Column).Delete()
                Next SlideColumnNumber
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the records of one page. Page slideIndex starts at buffer row (slideIndex - 1) *
    ''' PageBreakByRecord, and record Index goes Index blocks past each field's template cell.
    ''' Example by row: a field at row 3 with Height 2 puts record 4 on row 11. The progress number
    ''' adds the records from earlier buffers, RecordCount - recordCountInBuffer.
    ''' </summary>
    Private Sub FillDataInOneSlide(ByVal slideIndex As Short)
        Dim Index As Integer
        Dim RecordIndexBase As Integer = (slideIndex - 1) * PageBreakByRecord
        Dim FieldIndex As Integer

        If FillOrder = FillOrders.ByRow Then
            For Index = 0 To RecordCountInPage - 1
                StartUp.prf.ShowProcessRecords(RecordIndexBase + Index + 1 + RecordCount - recordCountInBuffer, RecordCount, RecordIntervalInLog)
                For FieldIndex = 0 To Fields.Count - 1
                    If IsImageField(FieldIndex) = True Then
                        AddImageFile(prf.Slide, Table.Cell(Cells(FieldIndex).Row + Range(0).Height * Index, Cells(FieldIndex).Column).Shape, DataBuffer(RecordIndexBase + Index, FieldIndex), ImageFormat(FieldIndex))
                    Else
                        ' No template text, so the value goes in as it is.
                        If Cells(FieldIndex).Format = "" Then
                            Table.Cell(Cells(FieldIndex).Row + Range(0).Height * Index, Cells(FieldIndex).Column).Shape.TextFrame.TextRange.Text = DataBuffer(RecordIndexBase + Index, FieldIndex)
                        Else
                            Dim TxtRg As PowerPoint.TextRange
                            TxtRg = Table.Cell(Cells(FieldIndex).Row + Range(0).Height * Index, Cells(FieldIndex).Column).Shape.TextFrame.TextRange

                            ' Numbers and dates go through Format with the template text as the
                            ' pattern; values of other types are written without it.
                            If (Fields(FieldIndex).Type = DataTypes.NumericType Or Fields(FieldIndex).Type = DataTypes.DateType) Then

                                TxtRg.Text = Format(DataBuffer(RecordIndexBase + Index, FieldIndex), Cells(FieldIndex).Format)
                            Else
                                TxtRg.Text = DataBuffer(RecordIndexBase + Index, FieldIndex)
                            End If

                            ' Colours are set only when the three template colours are not all
                            ' equal, and only for a number, so a null ("") is not compared.
                            ' Otherwise the cell keeps the font colour it already has.
                            If (Fields(FieldIndex).Type = DataTypes.NumericType And IsNumeric(DataBuffer(RecordIndexBase + Index, FieldIndex)) And Not (Cells(FieldIndex).PColor = Cells(FieldIndex).NColor And Cells(FieldIndex).PColor = Cells(FieldIndex).ZColor)) Then
                                ' Positive, negative and zero values each take their own template
                                ' colour.
                                If DataBuffer(RecordIndexBase + Index, FieldIndex) > 0 Then
                                    TxtRg.Font.Color.RGB = Cells(FieldIndex).PColor
                                ElseIf DataBuffer(RecordIndexBase + Index, FieldIndex) < 0 Then
                                    TxtRg.Font.Color.RGB = Cells(FieldIndex).NColor
                                Else
                                    TxtRg.Font.Color.RGB = Cells(FieldIndex).ZColor
                                End If
                            End If
                            TxtRg = Nothing
                        End If
                    End If
                Next
            Next
        Else
            ' By column, each record moves Width columns to the right instead.
            For Index = 0 To RecordCountInPage - 1
                StartUp.prf.ShowProcessRecords(RecordIndexBase + Index + 1 + RecordCount - recordCountInBuffer, RecordCount, RecordIntervalInLog)
                For FieldIndex = 0 To Fields.Count - 1
                    If IsImageField(FieldIndex) = True Then
                        AddImageFile(prf.Slide, Table.Cell(Cells(FieldIndex).Row, Cells(FieldIndex).Column + Range(0).Width * Index).Shape, DataBuffer(RecordIndexBase + Index, FieldIndex), ImageFormat(FieldIndex))
                    Else
                        If Cells(FieldIndex).Format = "" Then
                            Table.Cell(Cells(FieldIndex).Row, Cells(FieldIndex).Column + Range(0).Width * Index).Shape.TextFrame.TextRange.Text = DataBuffer(RecordIndexBase + Index, FieldIndex)
                        Else
                            Dim TxtRg As PowerPoint.TextRange
                            TxtRg = Table.Cell(Cells(FieldIndex).Row, Cells(FieldIndex).Column + Range(0).Width * Index).Shape.TextFrame.TextRange

                            If Fields(FieldIndex).Type = DataTypes.NumericType Or Fields(FieldIndex).Type = DataTypes.DateType Then
                                TxtRg.Text = Format(DataBuffer(RecordIndexBase + Index, FieldIndex), Cells(FieldIndex).Format)
                            Else
                                TxtRg.Text = DataBuffer(RecordIndexBase + Index, FieldIndex)
                            End If

                            If (Fields(FieldIndex).Type = DataTypes.NumericType And IsNumeric(DataBuffer(RecordIndexBase + Index, FieldIndex)) And Not (Cells(FieldIndex).PColor = Cells(FieldIndex).NColor And Cells(FieldIndex).PColor = Cells(FieldIndex).ZColor)) Then
                                If DataBuffer(RecordIndexBase + Index, FieldIndex) > 0 Then
                                    TxtRg.Font.Color.RGB = Cells(FieldIndex).PColor
                                ElseIf DataBuffer(RecordIndexBase + Index, FieldIndex) < 0 Then
                                    TxtRg.Font.Color.RGB = Cells(FieldIndex).NColor
                                Else
                                    TxtRg.Font.Color.RGB = Cells(FieldIndex).ZColor
                                End If
                            End If
                            TxtRg = Nothing
                        End If
                    End If
                Next FieldIndex
            Next Index
        End If
    End Sub

    ''' <summary>
    ''' Writes the buffer on the page-by-page path, using the slides AdjustRange made. Page 1 is the
    ''' current slide. Each later page moves on with GetNextSlideAndTable, and the last page drops
    ''' the blocks beyond the remainder, because its slide was copied from a full page.
    ''' </summary>
    Private Sub FillData()
        ' The log interval is set once. A setting above 1 is a record count; a setting at or below
        ' 1 is a fraction of RecordCount, the total read so far. Example: 0.1 with 500 records
        ' gives 50.
        If RecordIntervalInLog = 0 Then
            If StartUp.recordIntervalInLog > 0.0# Then
                If StartUp.recordIntervalInLog > 1 Then
                    RecordIntervalInLog = CInt(StartUp.recordIntervalInLog)
                Else
                    RecordIntervalInLog = CInt(RecordCount * StartUp.recordIntervalInLog)
                End If
            Else
                RecordIntervalInLog = 0
            End If
        End If

        ' An empty buffer writes nothing and leaves the table as AdjustRange sized it.
        If recordCountInBuffer <= 0 Then
            Exit Sub
        End If

        Dim Ind As Short
        For Ind = 1 To PageCount
            If Ind > 1 Then
                GetNextSlideAndTable()
                If Ind = PageCount Then
                    ' Example: 25 records with a break of 10: page 3 keeps 5 blocks and deletes 5
                    ' times Height rows at the block start.
                    RecordCountInPage = IIf(recordCountInBuffer Mod PageBreakByRecord = 0, PageBreakByRecord, recordCountInBuffer Mod PageBreakByRecord)

                    If FillOrder = FillOrders.ByRow Then
                        Dim j As Integer
                        For j = 1 To (PageBreakByRecord - RecordCountInPage) * Range(0).Height
                            Table.Rows(Range(0).BeginCell.Row).Delete()
                        Next j
                    Else
                        Dim j As Integer
                        For j = 1 To (PageBreakByRecord - RecordCountInPage) * Range(0).Width
                            Table.Columns(Range(0).BeginCell.Column).Delete()
                        Next j
                    End If
                End If
            End If
            ' RecordCountInPage is a full page except on the last page, which was set just above.
            FillDataInOneSlide(Ind)
        Next
    End Sub

    ''' <summary>
    ''' Writes each buffered record after AddOneGroupRange has placed the blocks. First come the
    ''' detail fields, the last Groups entry. Then come the fields of groups from the innermost out
    ''' to the record's group level, so only groups starting at this record are written, or all
    ''' groups after a break has reset the level to 0. Positions are the template cell plus how far
    ''' the block moved from its template start.
    ''' </summary>
    Private Sub ProcessByRecord()
        Dim RecordIndex As Integer
        Dim TableRow As Integer
        Dim GroupIndex As Short
        Dim FieldIndex As Short

        'Initialize the log setting
        If RecordIntervalInLog = 0 Then
            If StartUp.recordIntervalInLog > 0.0# Then
                If StartUp.recordIntervalInLog > 1 Then
                    RecordIntervalInLog = CInt(StartUp.recordIntervalInLog)
                Else
                    RecordIntervalInLog = CInt(RecordCount * StartUp.recordIntervalInLog)
                End If
            Else
                RecordIntervalInLog = 0
            End If
        End If


        If FillOrder = FillOrders.ByRow Then
            For RecordIndex = 0 To recordCountInBuffer - 1
                StartUp.prf.ShowProcessRecords(RecordIndex + 1 + RecordCount - recordCountInBuffer, RecordCount, RecordIntervalInLog)
                '**Insert range
                AddOneGroupRange(RecordIndex)

                '**Fill data of recordset
                GroupIndex = Range.Count - 1
                For FieldIndex = 0 To Groups(GroupIndex).Fields.Count - 1
                    ' Fields inside the detail template block follow the block's move. Fields past
                    ' it sit in the part of a range below the detail block and also shift by how
                    ' much the range has grown.
                    If Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row <= RangeBeginRow(Range.Count - 1) + Range(Range.Count - 1).Height - 1 Then
                        ' For a field inside the detail block, the row is the template row
                        ' plus how far the group range has moved.
                        ' Example: a field at template row 2 in a range that began at row 2 and
                        ' now begins at row 6 goes to row 6.
                        TableRow = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row + Range(GroupIndex).BeginCell.Row - RangeBeginRow(GroupIndex)
                    Else
                        ' Example: a group range with template rows 1 to 4 (Height 4), now at rows
                        ' 1 to 6 after 2 rows were added, and a field at row 4: 4 + 0 + 6 - 4 = 6.
                        TableRow = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row + Range(GroupIndex).BeginCell.Row - RangeBeginRow(GroupIndex) + Range(GroupIndex).EndCell.Row - Range(GroupIndex).BeginCell.Row + 1 - Range(GroupIndex).Height
                    End If
                    ' Image fields are placed as pictures over the computed cell instead of being
                    ' written as text.
                    If IsImageField(Groups(GroupIndex).Fields(FieldIndex).Index) Then
                        AddImageFile(prf.Slide, Table.Cell(TableRow, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column).Shape, DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), ImageFormat(Groups(GroupIndex).Fields(FieldIndex).Index))
                    Else
                        If Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format = "" Then
                            Table.Cell(TableRow, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column).Shape.TextFrame.TextRange.Text = DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)
                        Else
                            Dim TxtRg As PowerPoint.TextRange
                            TxtRg = Table.Cell(TableRow, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column).Shape.TextFrame.TextRange
                            If Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.NumericType Or _
                               Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.DateType Then
                                TxtRg.Text = Format(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format)
                            Else
                                TxtRg.Text = DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)
                            End If
                            If Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.NumericType And IsNumeric(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)) And _
                                Not (Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor AndAlso _
                                    Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor) Then

                                If DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) > 0 Then
                                    TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor
                                ElseIf DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) < 0 Then
                                    TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor
                                Else
                                    TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor
                                End If
                            End If
                            TxtRg = Nothing
                        End If

                    End If
                Next

                ' Runs from the innermost group out to the record's group level; when the level is
                ' the detail index, the body does not run.
                For GroupIndex = Range.Count - 2 To DataGroupLevel(RecordIndex) Step -1
                    For FieldIndex = 0 To Groups(GroupIndex).Fields.Count - 1
                        If Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row <= RangeBeginRow(Range.Count - 1) + Range(Range.Count - 1).Height - 1 Then
                            TableRow = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row + Range(GroupIndex).BeginCell.Row - RangeBeginRow(GroupIndex)
                        Else
                            TableRow = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row + Range(GroupIndex).BeginCell.Row - RangeBeginRow(GroupIndex) + Range(GroupIndex).EndCell.Row - Range(GroupIndex).BeginCell.Row + 1 - Range(GroupIndex).Height
                        End If
                        If IsImageField(Groups(GroupIndex).Fields(FieldIndex).Index) Then
                            AddImageFile(prf.Slide, Table.Cell(TableRow, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column).Shape, DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), ImageFormat(Groups(GroupIndex).Fields(FieldIndex).Index))
                        Else
                            If Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format = "" Then
                                Table.Cell(TableRow, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column).Shape.TextFrame.TextRange.Text = DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)
                            Else
                                Dim TxtRg As PowerPoint.TextRange
                                TxtRg = Table.Cell(TableRow, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column).Shape.TextFrame.TextRange
                                If Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.NumericType Or _
                                   Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.DateType Then
                                    TxtRg.Text = Format(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format)
                                Else
                                    TxtRg.Text = DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)
                                End If
                                If Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.NumericType And IsNumeric(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)) And _
                                    Not (Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor AndAlso _
                                        Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor) Then

                                    If DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) > 0 Then
                                        TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor
                                    ElseIf DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) < 0 Then
                                        TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor
                                    Else
                                        TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor
                                    End If
                                End If
                                TxtRg = Nothing
                            End If

                        End If
                    Next
                Next
            Next
        Else 'byColumn
            ' By column only the column offset applies; fields after the detail block get no extra
            ' shift.
            For RecordIndex = 0 To recordCountInBuffer - 1
                StartUp.prf.ShowProcessRecords(RecordIndex + 1 + RecordCount - recordCountInBuffer, RecordCount, RecordIntervalInLog)

                '**Insert range
                AddOneGroupRange(RecordIndex)

                '**Fill data of recordset
                GroupIndex = Range.Count - 1
                For FieldIndex = 0 To Groups(GroupIndex).Fields.Count - 1
                    If IsImageField(Groups(GroupIndex).Fields(FieldIndex).Index) Then
                        AddImageFile(prf.Slide, Table.Cell(Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column + Range(GroupIndex).BeginCell.Column - RangeBeginColumn(GroupIndex)).Shape, DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), ImageFormat(Groups(GroupIndex).Fields(FieldIndex).Index))
                    Else
                        If Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format = "" Then
                            Table.Cell(Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column + Range(GroupIndex).BeginCell.Column - RangeBeginColumn(GroupIndex)).Shape.TextFrame.TextRange.Text = DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)
                        Else
                            ' The template text, cleared from the cell, is the format, as by row.
                            Dim TxtRg As PowerPoint.TextRange
                            TxtRg = Table.Cell(Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column + Range(GroupIndex).BeginCell.Column - RangeBeginColumn(GroupIndex)).Shape.TextFrame.TextRange
                            If Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.NumericType Or _
                               Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.DateType Then
                                TxtRg.Text = Format(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format)
                            Else
                                TxtRg.Text = DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)
                            End If
                            If Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.NumericType And IsNumeric(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)) And _
                                Not (Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor AndAlso _
                                    Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor) Then

                                If DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) > 0 Then
                                    TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor
                                ElseIf DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) < 0 Then
                                    TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor
                                Else
                                    TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor
                                End If
                            End If
                            TxtRg = Nothing
                        End If
                    End If
                Next

                ' Same rule as by row: only groups from the innermost out to the record's level
                ' are written.
                For GroupIndex = Range.Count - 2 To DataGroupLevel(RecordIndex) Step -1
                    For FieldIndex = 0 To Groups(GroupIndex).Fields.Count - 1
                        If IsImageField(Groups(GroupIndex).Fields(FieldIndex).Index) Then
                            AddImageFile(prf.Slide, Table.Cell(Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column + Range(GroupIndex).BeginCell.Column - RangeBeginColumn(GroupIndex)).Shape, DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), ImageFormat(Groups(GroupIndex).Fields(FieldIndex).Index))
                        Else
                            If Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format = "" Then
                                Table.Cell(Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column + Range(GroupIndex).BeginCell.Column - RangeBeginColumn(GroupIndex)).Shape.TextFrame.TextRange.Text = DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)
                            Else
                                Dim TxtRg As PowerPoint.TextRange
                                TxtRg = Table.Cell(Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Row, Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Column + Range(GroupIndex).BeginCell.Column - RangeBeginColumn(GroupIndex)).Shape.TextFrame.TextRange
                                TxtRg.Text = Format(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index), Cells(Groups(GroupIndex).Fields(FieldIndex).Index).Format)

                                If Fields(Groups(GroupIndex).Fields(FieldIndex).Index).Type = DataTypes.NumericType And IsNumeric(DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index)) And _
                                    Not (Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor AndAlso _
                                    Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor) Then

                                    If DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) > 0 Then
                                        TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).PColor
                                    ElseIf DataBuffer(RecordIndex, Groups(GroupIndex).Fields(FieldIndex).Index) < 0 Then
                                        TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).NColor
                                    Else
                                        TxtRg.Font.Color.RGB = Cells(Groups(GroupIndex).Fields(FieldIndex).Index).ZColor
                                    End If
                                End If
                                TxtRg = Nothing
                            End If
                        End If
                    Next
                Next
            Next
        End If
    End Sub

    ''' <summary>
    ''' Entry point: checks Table and DataReader, parses the template, then reads and fills until
    ''' the reader is done. The parse order matters, because each step reads what the earlier ones
    ''' stored: cells before groups and ranges, ranges before group ranges, and group ranges before
    ''' page breaks.
    ''' </summary>
    Public Sub Run()
        If Table Is Nothing Then
            Throw New ApplicationException("The PowerPoint.Table object is not set.")
        End If
        ' Reading starts in the loop below, so a closed reader is refused before anything is
        ' parsed.
        If DataReader Is Nothing OrElse DataReader.IsClosed Then
            Throw New ApplicationException("The DataReader object is closed.")
        End If

        ' A fixed report has one template block, which the fill paths treat as rangeCount 1.
        If ReportType = XlsType.ReportType_Fix Then rangeCount = 1

        ParseField()
        ParseCellList()
        ParseGroup()
        ParseRange()
        ParseGroupRange()
        ParseImageList()
        ParsePageBreak()

        Try

            ' One pass per buffer; a reader with more than BufferMaxRow rows takes several passes.
            Do
                If GroupString.Count <= 0 Then
                    Read(DataReader)
                Else
                    ReadByGroup(DataReader, Groups)
                End If

                ' The page-by-page path is taken when every group shares the detail block's extent
                ' (or there are no groups) and no group break is set; otherwise blocks are placed
                ' record by record.
                If (GroupString.Count = 0 Or IsSameInsertRange) And PageBreakByGroup = PageBreaks.None Then
                    AdjustRange()
                    FillData()
                    ChangeRange()
                Else
                    ProcessByRecord()
                End If

            Loop Until ReadFinished


            ' AddOneGroupRange copies the current slide before filling it, so the slide after the
            ' current one is an unused copy; it is deleted when records were read.
            If Not IsSameInsertRange Or PageBreakByGroup <> PageBreaks.None Then
                If RecordCount > 0 Then
                    prf.Presentation.Slides(prf.Slide.SlideIndex + 1).Delete()
                End If
            End If
            ' Runs after the last buffer, when RecordCount is the total.
            ProcessNoData()
        Catch exp As ApplicationException
            ' ApplicationExceptions pass through unchanged; anything else is wrapped with a
            ' TableReport prefix.
            Throw exp
        Catch exp As Exception
            Throw New Exception("Error in TableReport. " & exp.Message)
        End Try
    End Sub

End Class
End Namespace
