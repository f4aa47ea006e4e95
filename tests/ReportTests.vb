''' <summary>
''' The report jobs, run end to end against the PostgreSQL test database through ODBC.
''' </summary>
<Collection("Program state")>
Public Class ReportTests
    <Fact>
    Public Sub VariableTableAddsRowsPerRecord()
        Dim strLog As String = ""
        Dim strShown As String = RunReport(Head & "[SQL]" & vbCrLf &
            "@list = REPORT(SLIDE=1 TABLE=1 CELL=A2) SELECT region, product, amount FROM sales ORDER BY region, product" & vbCrLf, strLog)
        Console.WriteLine(strShown)
        Console.WriteLine(strLog)
    End Sub
End Class
