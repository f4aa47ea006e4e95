' Stand-in for Microsoft Excel (Microsoft.Office.Interop.Excel) as it serves a PowerPoint chart's
' data: Excel is a host program that can't run here, so this is a plain in-memory grid of cells
' with only the members the report generator calls. Cells hold values only; a text starting with
' "=" counts as a formula but is not calculated.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum

    Public Enum XlInsertShiftDirection
        xlShiftDown = -4121
        xlShiftToRight = -4161
    End Enum

    Public Enum XlDeleteShiftDirection
        xlShiftUp = -4162
        xlShiftToLeft = -4159
    End Enum

    Public Enum XlAutoFillType
        xlFillDefault = 0
        xlFillCopy = 1
    End Enum

    Public Class Application
        Public Visible As Boolean = True

        Public Sub Quit()
            ' Only clears Visible; Excel's Quit ends the Excel process.
            Visible = False
        End Sub
    End Class

    Public Class Workbook
        Public ReadOnly Application As New Application()
        Public ReadOnly Worksheets As New Sheets()
        Public ReadOnly Charts As New Charts()

        ''' <summary>
        ''' One worksheet, "Sheet1", filled from the rows of text; numbers become Doubles.
        ''' </summary>
        Friend Sub New(ByVal lstRows As List(Of String()))
            Dim objSheet As New Worksheet("Sheet1")
            For r As Integer = 0 To lstRows.Count - 1
                For c As Integer = 0 To lstRows(r).Length - 1
                    Dim strValue As String = lstRows(r)(c)
                    Dim dblValue As Double
                    If Double.TryParse(strValue, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dblValue) Then
                        objSheet.SetValue(r + 1, c + 1, dblValue)
                    ElseIf strValue <> "" Then
                        objSheet.SetValue(r + 1, c + 1, strValue)
                    End If
                Next
            Next
            Worksheets.Items.Add(objSheet)
            Charts.Items.Add(New Chart(objSheet))
        End Sub
    End Class

    Public Class Sheets
        Friend ReadOnly Items As New List(Of Worksheet)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>
        ''' A number is the 1-based position, else the sheet's name; no such sheet gives Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                ' A name with no matching sheet gives Nothing here, unlike Excel, which throws.
                If TypeOf Index Is String Then Return Items.FirstOrDefault(Function(s) String.Compare(s.Name, CStr(Index), True) = 0)
                Return Items(CInt(Index) - 1)
            End Get
        End Property
    End Class

    Public Class Charts
        Friend ReadOnly Items As New List(Of Chart)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Chart
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A chart over its sheet: column A holds the categories, row 1 the series names, and every
    ''' other used column is a series.
    ''' </summary>
    Public Class Chart
        Private ReadOnly Sheet As Worksheet

        Friend Sub New(ByVal objSheet As Worksheet)
            Sheet = objSheet
        End Sub

        ''' <summary>
        ''' Series are rebuilt from the sheet's used area on every call, one for each column from B
        ''' on, and no series is kept on the chart. Excel stores the chart's series and returns a
        ''' SeriesCollection object, not a list.
        ''' </summary>
        Public Function SeriesCollection() As List(Of Series)
            Dim lstSeries As New List(Of Series)
            Dim intRows As Integer = Sheet.LastRow(), intColumns As Integer = Sheet.LastColumn()
            Dim strSheet As String = Sheet.Name & "!"
            For c As Integer = 2 To intColumns
                lstSeries.Add(New Series("=SERIES(" & strSheet & Sheet.Cells(1, c).Address() & "," & _
                    strSheet & Sheet.Range(Sheet.Cells(2, 1), Sheet.Cells(intRows, 1)).Address() & "," & _
                    strSheet & Sheet.Range(Sheet.Cells(2, c), Sheet.Cells(intRows, c)).Address() & "," & (c - 1) & ")"))
            Next
            Return lstSeries
        End Function

        Public Function SeriesCollection(ByVal Index As Integer) As Series
            Return SeriesCollection()(Index - 1)
        End Function

        ''' <summary>
        ''' Empty body: nothing happens, whereas Excel's Refresh redraws the chart.
        ''' </summary>
        Public Sub Refresh()
        End Sub
    End Class

    Public Class Series
        ''' <summary>
        ''' Read-only here, while Excel lets Formula be set to change the series' source.
        ''' </summary>
        Public ReadOnly Formula As String

        Friend Sub New(ByVal strFormula As String)
            Formula = strFormula
        End Sub
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Public Name As String
        Private ReadOnly Data As New Dictionary(Of Long, Object)

        Friend Sub New(ByVal strName As String)
            Name = strName
        End Sub

        Private Shared Function Key(ByVal r As Integer, ByVal c As Integer) As Long
            Return CLng(r) * (MaxColumns + 1) + c
        End Function

        Friend Function GetValue(ByVal r As Integer, ByVal c As Integer) As Object
            Dim objValue As Object = Nothing
            Data.TryGetValue(Key(r, c), objValue)
            Return objValue
        End Function

        Friend Sub SetValue(ByVal r As Integer, ByVal c As Integer, ByVal objValue As Object)
            If objValue Is Nothing OrElse IsDBNull(objValue) OrElse (TypeOf objValue Is String AndAlso CStr(objValue) = "") Then
                Data.Remove(Key(r, c))
            Else
                Data(Key(r, c)) = objValue
            End If
        End Sub

        Friend Function LastRow() As Integer
            Return If(Data.Count = 0, 1, CInt(Data.Keys.Max() \ (MaxColumns + 1)))
        End Function

        Friend Function LastColumn() As Integer
            Return If(Data.Count = 0, 1, CInt(Data.Keys.Max(Function(k) k Mod (MaxColumns + 1))))
        End Function

        ''' <summary>
        ''' Moves every cell of columns c1 to c2 from row intFrom down by intBy rows (up when
        ''' negative); with blnColumns, rows and columns change places.
        ''' </summary>
        Friend Sub Shift(ByVal blnColumns As Boolean, ByVal intFrom As Integer, ByVal c1 As Integer, ByVal c2 As Integer, ByVal intBy As Integer)
            Dim lstMoved As New List(Of KeyValuePair(Of Long, Object))
            For Each k As Long In Data.Keys.ToList()
                Dim r As Integer = CInt(k \ (MaxColumns + 1)), c As Integer = CInt(k Mod (MaxColumns + 1))
                Dim intAlong As Integer = If(blnColumns, c, r), intAcross As Integer = If(blnColumns, r, c)
                If intAlong >= intFrom AndAlso intAcross >= c1 AndAlso intAcross <= c2 Then
                    lstMoved.Add(New KeyValuePair(Of Long, Object)(If(blnColumns, Key(r, c + intBy), Key(r + intBy, c)), Data(k)))
                    Data.Remove(k)
                End If
            Next
            For Each kv As KeyValuePair(Of Long, Object) In lstMoved
                Data(kv.Key) = kv.Value
            Next
        End Sub

        Friend Sub Clear(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            For Each k As Long In Data.Keys.ToList()
                Dim r As Integer = CInt(k \ (MaxColumns + 1)), c As Integer = CInt(k Mod (MaxColumns + 1))
                If r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2 Then Data.Remove(k)
            Next
        End Sub

        ''' <summary>
        ''' The used cells, one line a row from row 1, split by tabs.
        ''' </summary>
        Friend Function Lines() As List(Of String)
            Dim lstLines As New List(Of String)
            If Data.Count = 0 Then Return lstLines
            For r As Integer = 1 To LastRow()
                Dim intRow As Integer = r
                lstLines.Add(String.Join(ControlChars.Tab, Enumerable.Range(1, LastColumn()).Select(Function(c) CellText(GetValue(intRow, c)))))
            Next
            Return lstLines
        End Function

        Private Shared Function CellText(ByVal objValue As Object) As String
            If objValue Is Nothing Then Return ""
            If TypeOf objValue Is IFormattable Then Return CType(objValue, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
            Return objValue.ToString().Replace(ControlChars.Tab, " ").Replace(ControlChars.Cr, " ").Replace(ControlChars.Lf, " ")
        End Function

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns, Excel.Range.Kinds.Columns)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns, Excel.Range.Kinds.Rows)
            End Get
        End Property

        ''' <summary>
        ''' An A1 address ("B2", "$B$2:C5", "3:5", "C:D", "Sheet1!B2"; "C:C:D:D" is the block that
        ''' holds all its parts), or the block between two cells.
        ''' </summary>
        Public Function Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            If Cell2 IsNot Nothing Then
                Dim objFirst As Range = If(TypeOf Cell1 Is Range, CType(Cell1, Range), Range(Cell1))
                Dim objLast As Range = If(TypeOf Cell2 Is Range, CType(Cell2, Range), Range(Cell2))
                Return New Range(Me, Math.Min(objFirst.Row, objLast.Row), Math.Min(objFirst.Column, objLast.Column), _
                                 Math.Max(objFirst.LastRow, objLast.LastRow), Math.Max(objFirst.LastColumn, objLast.LastColumn))
            End If
            Dim strAddress As String = CStr(Cell1).Replace("$", "").ToUpper().Trim()
            If strAddress.Contains("!") Then strAddress = strAddress.Substring(strAddress.LastIndexOf("!"c) + 1)
            Dim strParts() As String = strAddress.Split(":"c)
            Dim r1 As Integer = MaxRows, c1 As Integer = MaxColumns, r2 As Integer = 1, c2 As Integer = 1
            For Each strPart As String In strParts
                Dim objMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strPart, "^([A-Z]{0,3})(\d{0,7})$")
                If Not objMatch.Success OrElse strPart = "" OrElse (strParts.Length = 1 AndAlso (objMatch.Groups(1).Value = "" OrElse objMatch.Groups(2).Value = "")) Then
                    Throw New ArgumentException("Not a valid range: """ & CStr(Cell1) & """.")
                End If
                Dim c As Integer = ColumnNumber(objMatch.Groups(1).Value), r As Integer = CInt(Val(objMatch.Groups(2).Value))
                r1 = Math.Min(r1, If(r = 0, 1, r)) : r2 = Math.Max(r2, If(r = 0, MaxRows, r))
                c1 = Math.Min(c1, If(c = 0, 1, c)) : c2 = Math.Max(c2, If(c = 0, MaxColumns, c))
            Next
            Return New Range(Me, r1, c1, r2, c2)
        End Function

        Private Shared Function ColumnNumber(ByVal strLetters As String) As Integer
            Dim intColumn As Integer = 0
            For Each ch As Char In strLetters
                intColumn = intColumn * 26 + AscW(ch) - 64
            Next
            Return intColumn
        End Function

        Friend Shared Function ColumnLetters(ByVal intColumn As Integer) As String
            Dim strLetters As String = ""
            Do While intColumn > 0
                strLetters = ChrW(65 + (intColumn - 1) Mod 26) & strLetters
                intColumn = (intColumn - 1) \ 26
            Loop
            Return strLetters
        End Function
    End Class

    Public Class Range
        Friend Enum Kinds
            Cells
            Rows
            Columns
        End Enum

        Public ReadOnly Worksheet As Worksheet
        Public ReadOnly Row As Integer
        Public ReadOnly Column As Integer
        Friend ReadOnly LastRow As Integer
        Friend ReadOnly LastColumn As Integer
        Private ReadOnly Kind As Kinds

        Friend Sub New(ByVal objSheet As Worksheet, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal intKind As Kinds = Kinds.Cells)
            If r1 < 1 OrElse c1 < 1 OrElse r2 > Worksheet.MaxRows OrElse c2 > Worksheet.MaxColumns OrElse r2 < r1 OrElse c2 < c1 Then
                Throw New ArgumentException("The range is outside the sheet.")
            End If
            Worksheet = objSheet
            Row = r1 : Column = c1 : LastRow = r2 : LastColumn = c2
            Kind = intKind
        End Sub

        Private ReadOnly Property Height As Integer
            Get
                Return LastRow - Row + 1
            End Get
        End Property

        Private ReadOnly Property Width As Integer
            Get
                Return LastColumn - Column + 1
            End Get
        End Property

        Private ReadOnly Property IsEntireRow As Boolean
            Get
                Return Column = 1 AndAlso LastColumn = Worksheet.MaxColumns
            End Get
        End Property

        Private ReadOnly Property IsEntireColumn As Boolean
            Get
                Return Row = 1 AndAlso LastRow = Worksheet.MaxRows
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, Kinds.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Worksheet, Row, Column, LastRow, LastColumn, Kinds.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(Kind = Kinds.Rows, Height, If(Kind = Kinds.Columns, Width, Height * Width))
            End Get
        End Property

        ''' <summary>
        ''' A cell counted from this range's first cell, or in a Rows or Columns range one whole
        ''' row or column of it; setting it sets that cell's value.
        ''' </summary>
        Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Object
            Get
                Select Case Kind
                    Case Kinds.Rows
                        Return New Range(Worksheet, Row + CInt(RowIndex) - 1, Column, Row + CInt(RowIndex) - 1, LastColumn)
                    Case Kinds.Columns
                        Return New Range(Worksheet, Row, Column + CInt(RowIndex) - 1, LastRow, Column + CInt(RowIndex) - 1)
                End Select
                ' With only RowIndex, this stub moves down the first column, so Item(2) of A1:C3
                ' is A2. Excel counts left to right and then down, giving B1.
                Dim r As Integer = Row + CInt(RowIndex) - 1, c As Integer = Column + If(ColumnIndex Is Nothing, 0, CInt(ColumnIndex) - 1)
                Return New Range(Worksheet, r, c, r, c)
            End Get
            Set(ByVal value As Object)
                CType(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        Public Function Resize(Optional ByVal RowSize As Object = Nothing, Optional ByVal ColumnSize As Object = Nothing) As Range
            Return New Range(Worksheet, Row, Column, Row + If(RowSize Is Nothing, Height, CInt(RowSize)) - 1, _
                             Column + If(ColumnSize Is Nothing, Width, CInt(ColumnSize)) - 1, Kind)
        End Function

        ''' <summary>
        ''' One cell gives its value; more give a 2-D array counted from 1. Set from a 2-D array
        ''' cell by cell, or from one value into every cell.
        ''' </summary>
        Public Property Value As Object
            Get
                If Height = 1 AndAlso Width = 1 Then Return Worksheet.GetValue(Row, Column)
                Dim objValues As Array = Array.CreateInstance(GetType(Object), New Integer() {Height, Width}, New Integer() {1, 1})
                For r As Integer = 1 To Height
                    For c As Integer = 1 To Width
                        objValues.SetValue(Worksheet.GetValue(Row + r - 1, Column + c - 1), r, c)
                    Next
                Next
                Return objValues
            End Get
            Set(ByVal value As Object)
                Dim objValues As Array = TryCast(value, Array)
                For r As Integer = 0 To Height - 1
                    For c As Integer = 0 To Width - 1
                        If objValues Is Nothing Then
                            Worksheet.SetValue(Row + r, Column + c, value)
                        ElseIf objValues.Rank = 2 AndAlso r <= objValues.GetUpperBound(0) - objValues.GetLowerBound(0) AndAlso c <= objValues.GetUpperBound(1) - objValues.GetLowerBound(1) Then
                            Worksheet.SetValue(Row + r, Column + c, objValues.GetValue(objValues.GetLowerBound(0) + r, objValues.GetLowerBound(1) + c))
                        ElseIf objValues.Rank = 1 AndAlso r = 0 AndAlso c <= objValues.GetUpperBound(0) - objValues.GetLowerBound(0) Then
                            Worksheet.SetValue(Row + r, Column + c, objValues.GetValue(objValues.GetLowerBound(0) + c))
                        Else
                            ' Cells that the array does not reach are cleared here; Excel writes
                            ' #N/A into them.
                            Worksheet.SetValue(Row + r, Column + c, Nothing)
                        End If
                    Next
                Next
            End Set
        End Property

        ''' <summary>
        ''' True when every cell holds a formula, False when none does, DBNull when some do.
        ''' </summary>
        Public ReadOnly Property HasFormula As Object
            Get
                Dim intFormulas As Integer = 0
                For r As Integer = Row To LastRow
                    For c As Integer = Column To LastColumn
                        Dim objValue As Object = Worksheet.GetValue(r, c)
                        If TypeOf objValue Is String AndAlso CStr(objValue).StartsWith("=") Then intFormulas += 1
                    Next
                Next
                If intFormulas = 0 Then Return False
                If intFormulas = Height * Width Then Return True
                Return DBNull.Value
            End Get
        End Property

        Public Function Address(Optional ByVal RowAbsolute As Boolean = True, Optional ByVal ColumnAbsolute As Boolean = True, _
                                Optional ByVal ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1) As String
            ' ReferenceStyle is ignored, so xlR1C1 still gives an A1 address, unlike Excel.
            Dim strRow As String = If(RowAbsolute, "$", ""), strColumn As String = If(ColumnAbsolute, "$", "")
            Dim strFirst, strLast As String
            If IsEntireColumn AndAlso Not IsEntireRow Then
                strFirst = strColumn & Worksheet.ColumnLetters(Column)
                strLast = strColumn & Worksheet.ColumnLetters(LastColumn)
            ElseIf IsEntireRow AndAlso Not IsEntireColumn Then
                strFirst = strRow & Row
                strLast = strRow & LastRow
            Else
                strFirst = strColumn & Worksheet.ColumnLetters(Column) & strRow & Row
                strLast = strColumn & Worksheet.ColumnLetters(LastColumn) & strRow & LastRow
                If strFirst = strLast Then Return strFirst
            End If
            Return strFirst & ":" & strLast
        End Function

        ''' <summary>
        ''' Makes room for this range, pushing the cells in its way down or to the right.
        ''' </summary>
        Public Sub Insert(Optional ByVal Shift As Object = Nothing)
            ' With Shift omitted, this stub shifts down unless the range is whole columns. Excel
            ' instead chooses the direction from the range's shape.
            If IsEntireRow OrElse (Shift Is Nothing AndAlso Not IsEntireColumn) OrElse CInt(Shift) = XlInsertShiftDirection.xlShiftDown Then
                Worksheet.Shift(False, Row, Column, LastColumn, Height)
            Else
                Worksheet.Shift(True, Column, Row, LastRow, Width)
            End If
        End Sub

        ''' <summary>
        ''' Removes this range, pulling the cells after it up or to the left.
        ''' </summary>
        Public Sub Delete(Optional ByVal Shift As Object = Nothing)
            Worksheet.Clear(Row, Column, LastRow, LastColumn)
            ' Shift omitted works as in Insert: up unless the range is whole columns, where Excel
            ' chooses by the range's shape.
            If IsEntireRow OrElse (Shift Is Nothing AndAlso Not IsEntireColumn) OrElse CInt(Shift) = XlDeleteShiftDirection.xlShiftUp Then
                Worksheet.Shift(False, LastRow + 1, Column, LastColumn, -Height)
            Else
                Worksheet.Shift(True, LastColumn + 1, Row, LastRow, -Width)
            End If
        End Sub

        ''' <summary>
        ''' Copies this range's cells over the destination that starts with it, again and again.
        ''' </summary>
        Public Sub AutoFill(ByVal Destination As Range, Optional ByVal Type As XlAutoFillType = XlAutoFillType.xlFillDefault)
            ' Type is ignored and the source is only repeated, so 1 and 2 fill as 1, 2, 1, 2.
            ' Excel's xlFillDefault extends the series to 3, 4.
            If Destination.Row <> Row OrElse Destination.Column <> Column Then Throw New ArgumentException("AutoFill needs a destination that starts with the source range.")
            Copy(Destination)
        End Sub

        Public Sub Copy(ByVal Destination As Range)
            ' Only stored values are copied, so a formula text moves verbatim with its references
            ' unchanged. Excel adjusts relative references and also copies formats.
            Dim objValues As Object = Value
            For r As Integer = 0 To Destination.Height - 1
                For c As Integer = 0 To Destination.Width - 1
                    Dim objValue As Object = If(Height = 1 AndAlso Width = 1, objValues, CType(objValues, Array).GetValue(r Mod Height + 1, c Mod Width + 1))
                    Worksheet.SetValue(Destination.Row + r, Destination.Column + c, objValue)
                Next
            Next
        End Sub
    End Class
End Namespace
