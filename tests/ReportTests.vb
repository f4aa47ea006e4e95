''' <summary>
''' The report jobs, run end to end against the PostgreSQL test database through ODBC and read
''' from the report that -D shows and from the log.
''' </summary>
<Collection("Program state")>
Public Class ReportTests
    ''' <summary>
    ''' The query starts with a space so it can follow a job's closing parenthesis directly.
    ''' </summary>
    Private Const Sales As String = " SELECT region, product, amount FROM sales ORDER BY region, product"

    ''' <summary>
    ''' Wraps the script in Head and a [SQL] section and runs it in a new folder. strLog receives
    ''' the log of that run.
    ''' </summary>
    Private Shared Function Run(ByVal strScript As String, ByRef strLog As String) As String
        Return RunReport(Head & "[SQL]" & vbCrLf & strScript & vbCrLf, strLog)
    End Function

    <Fact>
    Public Sub ExecSqlChangesTheDatabase()
        Dim strLog As String = ""
        ' A unique note keeps repeated runs from matching rows inserted earlier.
        Dim strNote As String = "note " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim strShown As String = Run("@ins = EXECSQL(CONNECT=ptreport) INSERT INTO audit VALUES ('" & strNote & "')" & vbCrLf &
            "@r = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT note FROM audit WHERE note = '" & strNote & "'", strLog)
        Assert.Contains("[ins]    Success.", strLog)
        ' Row 0 is the template header, so row 1 is the first record: the inserted note followed
        ' by a tab.
        Assert.StartsWith(strNote & vbTab, Block(strShown, "Sales")(1))
    End Sub

    <Fact>
    Public Sub VariableTableAddsRowsWithFormatsAndSignColours()
        Dim strLog As String = ""
        Dim lstRows As List(Of String) = Block(Run("@list = REPORT(SLIDE=1 TABLE=1 CELL=A2)" & Sales, strLog), "Sales")
        ' Amounts get two decimals. The negative one is prefixed {rgb=255} and the zero one
        ' {rgb=65280}, while positive ones have no prefix. The header comes first and the five
        ' records follow in query order.
        Assert.Equal({"Region" & vbTab & "Product" & vbTab & "Amount", "East" & vbTab & "Apples" & vbTab & "120.50",
                      "East" & vbTab & "Pears" & vbTab & "{rgb=255}-30.00", "West" & vbTab & "Apples" & vbTab & "{rgb=65280}0.00",
                      "West" & vbTab & "Pears" & vbTab & "10.00", "West" & vbTab & "Plums" & vbTab & "75.25"}, lstRows.Take(6))
        Assert.Equal("Total" & vbTab & vbTab, lstRows.Last())
        Assert.Contains("[list]    Returns 5 records from the data source.", strLog)
        ' NULLIF turns the West Apples amount of 0 into null. The job must still succeed, and the
        ' rows after it keep their places: row 4 is still West Pears.
        lstRows = Block(Run("@n = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT region, product, NULLIF(amount, 0) FROM sales ORDER BY region, product", strLog), "Sales")
        Assert.Contains("[n]    Success.", strLog)
        Assert.Equal("West" & vbTab & "Pears" & vbTab & "10.00", lstRows(4))
    End Sub

    <Fact>
    Public Sub RangeRepeatsABlockAndReserveFillsReservedRowsFirst()
        Dim strLog As String = ""
        ' Each record gets a copy of the two-row range A2:C3, with data in its first row only.
        ' That gives 1 header + 5 × 2 + 1 total = 12 rows, so row 3 is East Pears and row 4 is
        ' blank.
        Dim lstRows As List(Of String) = Block(Run("@r = REPORT(SLIDE=1 TABLE=1 CELL=A2 RANGE=A2:C3)" & Sales, strLog), "Sales")
        Assert.Equal(12, lstRows.Count)
        Assert.Equal("East" & vbTab & "Pears" & vbTab & "{rgb=255}-30.00", lstRows(3))
        Assert.Equal(vbTab & vbTab, lstRows(4))
        ' With two reserved rows and a one-row copy range the table has 7 rows: header, five
        ' records and total. No blank reserved row is left, and the fifth record is in row 5.
        lstRows = Block(Run("@r = REPORT(SLIDE=1 TABLE=1 CELL=A2 COPYRANGE=A2:C2 RESERVE=2)" & Sales, strLog), "Sales")
        Assert.Equal(7, lstRows.Count)
        Assert.Equal("West" & vbTab & "Plums" & vbTab & "75.25", lstRows(5))
        Assert.Equal("Total" & vbTab & vbTab, lstRows(6))
    End Sub

    <Fact>
    Public Sub ColumnOrderAddsAColumnPerRecord()
        Dim strLog As String = ""
        ' FILLORDER=COL from B1 puts each record in a new column: products across row 0, amounts
        ' across row 1.
        Dim lstRows As List(Of String) = Block(Run("@r = REPORT(SLIDE=1 TABLE=2 CELL=B1 FILLORDER=COL) SELECT product, amount FROM sales ORDER BY product, amount", strLog), "Across")
        Assert.Equal("Product" & vbTab & "Apples" & vbTab & "Apples" & vbTab & "Pears" & vbTab & "Pears" & vbTab & "Plums", lstRows(0))
        ' The Across table shows one decimal, so 120.50 appears as 120.5 and 75.25 as 75.3.
        Assert.Equal("Amount" & vbTab & "0.0" & vbTab & "120.5" & vbTab & "-30.0" & vbTab & "10.0" & vbTab & "75.3", lstRows(1))
        ' PAGEBREAK=G starts a new copy for each product. The second copy holds only the Pears
        ' group, with the name shown once and -30.0 and 10.0 beside it.
        Dim strShown As String = Run("@r = REPORT(SLIDE=1 TABLE=2 CELL=B1 FILLORDER=COL GROUP=1 PAGEBREAK=G) SELECT product, amount FROM sales ORDER BY product, amount", strLog)
        Assert.Equal({"Product" & vbTab & "Pears" & vbTab, "Amount" & vbTab & "-30.0" & vbTab & "10.0"}, Block(strShown, "Across", 2))
    End Sub

    <Fact>
    Public Sub GroupShowsEachValueOnceAndGroupRangeMustMatchWithoutPageBreak()
        Dim strLog As String = ""
        ' The region appears only on the first row of its group. Five records in two groups give
        ' East, blank, West, blank, blank.
        Dim lstRows As List(Of String) = Block(Run("@g = REPORT(SLIDE=1 TABLE=1 CELL=A2 GROUP=region GROUPRANGE=A2:C2)" & Sales, strLog), "Sales")
        Assert.Equal({"East", "", "West", "", ""}, lstRows.Skip(1).Take(5).Select(Function(r) r.Split(CChar(vbTab))(0)))
        ' ORDER BY uses the source region column, so East sorts first. The West rows, now null,
        ' show blank first cells.
        lstRows = Block(Run("@g = REPORT(SLIDE=1 TABLE=1 CELL=A2 GROUP=1 GROUPRANGE=A2:C2) SELECT NULLIF(region, 'West'), product, amount FROM sales ORDER BY region, product", strLog), "Sales")
        Assert.Equal({"East", "", "", "", ""}, lstRows.Skip(1).Take(5).Select(Function(r) r.Split(CChar(vbTab))(0)))
        Assert.Contains("[g]    Success.", strLog)
        ' Here the group range spans two rows and there is no PAGEBREAK=G, so the job logs the
        ' pagebreak advice and fails.
        Run("@g = REPORT(SLIDE=1 TABLE=1 CELL=A3 GROUP=1 GROUPRANGE=A2:C3)" & Sales, strLog)
        Assert.Contains("You should add a pagebreak by group", strLog)
        Assert.Contains("[g]    Failure.", strLog)
    End Sub

    <Fact>
    Public Sub PageBreakDuplicatesTheSlide()
        Dim strLog As String = ""
        ' 2R puts two records on each copy of the slide. Five records split 2, 2 and 1, so the
        ' copies start with records 1, 3 and 5.
        Dim strShown As String = Run("@r = REPORT(SLIDE=1 TABLE=1 CELL=A2 PAGEBREAK=2R)" & Sales, strLog)
        Assert.Equal("East" & vbTab & "Apples" & vbTab & "120.50", Block(strShown, "Sales", 1)(1))
        Assert.Equal("West" & vbTab & "Apples" & vbTab & "{rgb=65280}0.00", Block(strShown, "Sales", 2)(1))
        Assert.Equal("West" & vbTab & "Plums" & vbTab & "75.25", Block(strShown, "Sales", 3)(1))
        ' There is no fourth copy, and Block returns an empty list when it finds no nth block.
        Assert.Empty(Block(strShown, "Sales", 4))
        ' An unreadable PAGEBREAK value is logged in quotes.
        Run("@r = REPORT(SLIDE=1 TABLE=1 CELL=A2 PAGEBREAK=X)" & Sales, strLog)
        Assert.Contains("Error in pagebreak ""X""", strLog)
    End Sub

    <Theory>
    <InlineData("", 3, 4)>
    <InlineData("NODATA=DELRANGE", 3, 3)>
    <InlineData("NODATA=DELTABLE", 3, 0)>
    <InlineData("NODATA=DELSLIDE", 2, 0)>
    Public Sub NoDataActions(ByVal strNoData As String, ByVal intSlides As Integer, ByVal intRows As Integer)
        Dim strLog As String = ""
        ' LIMIT 0 returns no records. Slides are counted as lines that read SLIDE. By default the
        ' table keeps 4 rows; DELRANGE leaves 3, DELTABLE removes the table so Block finds 0 rows,
        ' and DELSLIDE also drops one of the 3 slides.
        Dim strShown As String = Run("@r = REPORT(SLIDE=1 TABLE=1 CELL=A2 " & strNoData & ")" & Sales & " LIMIT 0", strLog)
        Assert.Equal(intSlides, strShown.Split(CChar(vbLf)).Count(Function(l) l.TrimEnd() = "SLIDE"))
        Assert.Equal(intRows, Block(strShown, "Sales").Count)
    End Sub

    <Fact>
    Public Sub FixedTableFillsItsRowsInPlace()
        Dim strLog As String = ""
        ' A fixed table gets no new rows. The two records fill the rows below the header, and the
        ' Total row stays last: 4 rows in all.
        Dim lstRows As List(Of String) = Block(Run("@r = REPORT(SLIDE=1 TABLE=1 TYPE=FIX CELL=A2)" & Sales & " LIMIT 2", strLog), "Sales")
        Assert.Equal({"Region" & vbTab & "Product" & vbTab & "Amount", "East" & vbTab & "Apples" & vbTab & "120.50",
                      "East" & vbTab & "Pears" & vbTab & "{rgb=255}-30.00", "Total" & vbTab & vbTab}, lstRows)
    End Sub

    <Fact>
    Public Sub FormFillsNamedShapesOneSlidePerRecordWithPictures()
        Dim strLog As String = ""
        ' A form gives each record its own copy of slide 2. Ordering by product then amount puts
        ' Apples 0.00 before Apples 120.50.
        Dim strShown As String = Run("@f = REPORT(SLIDE=2 TYPE=FORM CELL=Product,Amount,Picture IMAGE=picture) SELECT product, amount, picture FROM sales ORDER BY product, amount LIMIT 2", strLog)
        Dim strLines() As String = strShown.Split(CChar(vbLf)).Select(Function(l) l.TrimEnd()).ToArray()
        Dim intFirst As Integer = Array.IndexOf(strLines, "TEXT Product 20 20 300 40")
        ' The Product shape's text is on the line after its TEXT line, and the Amount value is
        ' three lines after it.
        Assert.Equal({"Apples", "0.00"}, {strLines(intFirst + 1), strLines(intFirst + 3)})
        Dim intSecond As Integer = Array.IndexOf(strLines, "TEXT Product 20 20 300 40", intFirst + 1)
        Assert.Equal({"Apples", "120.50"}, {strLines(intSecond + 1), strLines(intSecond + 3)})
        ' The picture column places dot.png once per record at the Picture shape, so two records
        ' give two such lines.
        Assert.Equal(2, strLines.Count(Function(l) l.StartsWith("PICTURE") AndAlso l.Contains(" 400 20 72 36 ") AndAlso l.EndsWith("dot.png")))
        ' More records than one read buffer holds.
        strLines = Run("@f = REPORT(SLIDE=2 TYPE=FORM CELL=Product) SELECT 'P' || g FROM generate_series(1, 30001) g", strLog).Split(CChar(vbLf)).Select(Function(l) l.TrimEnd()).ToArray()
        ' One Product shape per record, and the last two values, show that no record near the end
        ' is lost.
        Assert.Equal(30001, strLines.Count(Function(l) l = "TEXT Product 20 20 300 40"))
        Assert.Contains("P30000", strLines)
        Assert.Contains("P30001", strLines)
    End Sub

    <Fact>
    Public Sub ImageFieldsPlacePicturesAtTheirCells()
        Dim strLog As String = ""
        Dim strShown As String = Run("@r = REPORT(SLIDE=1 TABLE=1 CELL=A2 IMAGE=3) SELECT region, product, picture FROM sales LIMIT 1" & vbCrLf &
            "@m = REPORT(SLIDE=1 TABLE=1 CELL=A2 IMAGE=3) SELECT region, product, 'missing.png' FROM sales LIMIT 1", strLog)
        ' The first job places the picture found in the picture column.
        Assert.Contains(" 420 130 5.99925 2.999625 ", strShown)
        ' The second job names a file that does not exist. The failure is logged and its cell
        ' shows #Error.
        Assert.Contains("Failed to insert the image file", strLog)
        Assert.Contains(vbTab & "#Error", strShown)
    End Sub

    <Fact>
    Public Sub ChartVariableGrowsTheDataSheetAndFixedKeepsIt()
        Dim strLog As String = ""
        Dim strQuery As String = " SELECT product, amount FROM sales ORDER BY product, amount"
        Dim lstRows As List(Of String) = Block(Run("@c = CHART(SLIDE=3 CHART=1 CELL=A2)" & strQuery, strLog), "Trend")
        ' The variable chart adds a data row per record, and the row z 9 follows the five records.
        Assert.Equal({vbTab & "Amount", "Apples" & vbTab & "0.00", "Apples" & vbTab & "120.50", "Pears" & vbTab & "-30.00", "Pears" & vbTab & "10.00",
                      "Plums" & vbTab & "75.25", "z" & vbTab & "9"}, lstRows)
        ' A fixed chart writes the records into its existing rows: header plus five records gives
        ' 6, and z 9 is overwritten.
        lstRows = Block(Run("@c = CHART(SLIDE=3 CHART=1 TYPE=FIX CELL=A2)" & strQuery, strLog), "Trend")
        Assert.Equal(6, lstRows.Count)
        Assert.DoesNotContain("z" & vbTab & "9", lstRows)
        ' With no records, DELRANGE removes the reserved rows as well, leaving only the header
        ' row.
        lstRows = Block(Run("@c = CHART(SLIDE=3 CHART=1 CELL=A2 RESERVE=2 NODATA=DELRANGE)" & strQuery & " LIMIT 0", strLog), "Trend")
        Assert.Equal({vbTab & "Amount"}, lstRows)
        lstRows = Block(Run("@c = CHART(SLIDE=3 CHART=1 CELL=A2 GROUP=1)" & strQuery, strLog), "Trend")
        ' With GROUP=1 the product name appears once per group, so the second Apples row has an
        ' empty first cell.
        Assert.Equal({"Apples" & vbTab & "0.00", vbTab & "120.50", "Pears" & vbTab & "-30.00"}, lstRows.Skip(1).Take(3))
        Assert.Contains("[c]    Success.", strLog)
        ' Grouping across columns fails, and the log reports that the group range must match the
        ' chart's range.
        Run("@c = CHART(SLIDE=3 CHART=1 CELL=B1 FILLORDER=COL GROUP=1)" & strQuery, strLog)
        Assert.Contains("The grouprange of groups should be same as the range in the chart.", strLog)
        Assert.Contains("[c]    Failure.", strLog)
    End Sub
End Class
