' Stand-in for Microsoft PowerPoint (Microsoft.Office.Interop.PowerPoint). PowerPoint is a host
' program that can't run here, so this is a plain in-memory presentation with only the members the
' report generator calls. It reads and writes presentations in a plain-text form of its own:
'
'   # a comment line
'   SLIDE                                    starts a slide
'   TEXT name left top width height          a text shape; its text is the next line
'   TABLE name left top width height         a table; one line a row, cells split by tabs, up to END
'   CHART name left top width height         a chart; the cells of its data sheet, as for a table
'   PICTURE name left top width height file  a picture
'   END
'
' In a text, {rgb=N} gives the characters that follow the colour N (an RGB value, 255 is red).
' Presentations.Open reads this form, Presentation.SaveAs writes it, and Presentation.NewWindow,
' once Application.Visible is msoTrue, writes it to standard output: that is how a report is shown.
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.PowerPoint
    Public Enum PpSaveAsFileType
        ppSaveAsPresentation = 1
        ppSaveAsRTF = 6
        ppSaveAsShow = 7
        ppSaveAsDefault = 11
        ppSaveAsOpenXMLPresentation = 24
        ppSaveAsOpenXMLShow = 28
        ppSaveAsPDF = 32
    End Enum

    Public Class Application
        Public ReadOnly Presentations As Presentations
        Public Visible As MsoTriState = MsoTriState.msoFalse

        Public Sub New()
            Presentations = New Presentations(Me)
        End Sub

        ''' <summary>
        ''' Only empties the list of presentations; PowerPoint's Quit closes the program itself.
        ''' </summary>
        Public Sub Quit()
            Presentations.Items.Clear()
        End Sub
    End Class

    Public Class Presentations
        Friend ReadOnly Application As Application
        Friend ReadOnly Items As New List(Of Presentation)

        Friend Sub New(ByVal objApplication As Application)
            Application = objApplication
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>
        ''' ReadOnly, Untitled and WithWindow are ignored and the file is parsed as the plain-text
        ''' form; PowerPoint opens its own file formats and honours these flags.
        ''' </summary>
        Public Function Open(ByVal FileName As String, Optional ByVal [ReadOnly] As MsoTriState = MsoTriState.msoFalse, _
                             Optional ByVal Untitled As MsoTriState = MsoTriState.msoFalse, _
                             Optional ByVal WithWindow As MsoTriState = MsoTriState.msoTrue) As Presentation
            Dim objPresentation As New Presentation(Application)
            objPresentation.Read(IO.File.ReadAllLines(FileName))
            Items.Add(objPresentation)
            Return objPresentation
        End Function
    End Class

    Public Class Presentation
        Public ReadOnly Application As Application
        Public ReadOnly Slides As New Slides()
        ''' <summary>
        ''' Nothing here sets Saved to msoFalse when the presentation changes, unlike PowerPoint,
        ''' which clears it on an edit.
        ''' </summary>
        Public Saved As MsoTriState = MsoTriState.msoTrue

        Friend Sub New(ByVal objApplication As Application)
            Application = objApplication
        End Sub

        Friend Sub Read(ByVal strLines() As String)
            Dim objSlide As Slide = Nothing
            Dim i As Integer = 0
            Do While i < strLines.Length
                Dim strWords() As String = strLines(i).Trim().Split(New Char() {" "c}, 7, StringSplitOptions.RemoveEmptyEntries)
                i += 1
                If strWords.Length = 0 OrElse strWords(0).StartsWith("#") Then Continue Do
                If strWords(0).ToUpper() = "SLIDE" Then
                    objSlide = New Slide(Slides)
                    Slides.Items.Add(objSlide)
                    Continue Do
                End If
                If objSlide Is Nothing OrElse strWords.Length < 6 Then Throw New FormatException("Line " & i & ": expected SLIDE or a shape.")
                Dim objShape As New Shape(objSlide, strWords(1))
                objShape.Left = CSng(Val(strWords(2))) : objShape.Top = CSng(Val(strWords(3)))
                objShape.Width = CSng(Val(strWords(4))) : objShape.Height = CSng(Val(strWords(5)))
                Select Case strWords(0).ToUpper()
                    Case "TEXT"
                        objShape.TextFrame = New TextFrame(If(i < strLines.Length, strLines(i), ""))
                        i += 1
                    Case "PICTURE"
                        objShape.PictureFile = If(strWords.Length > 6, strWords(6), "")
                    Case "TABLE", "CHART"
                        Dim lstRows As New List(Of String())
                        Do While i < strLines.Length AndAlso strLines(i).Trim().ToUpper() <> "END"
                            lstRows.Add(strLines(i).Split(ControlChars.Tab))
                            i += 1
                        Loop
                        i += 1
                        If strWords(0).ToUpper() = "TABLE" Then
                            objShape.Table = New Table(objShape, lstRows)
                        Else
                            objShape.Chart = New Chart(lstRows)
                        End If
                    Case Else
                        Throw New FormatException("Line " & i & ": unknown shape """ & strWords(0) & """.")
                End Select
                objSlide.Shapes.Items.Add(objShape)
            Loop
        End Sub

        Friend Function Write() As String
            Dim sb As New System.Text.StringBuilder()
            For Each objSlide As Slide In Slides.Items
                sb.AppendLine("SLIDE")
                For Each objShape As Shape In objSlide.Shapes.Items
                    Dim strPlace As String = " " & objShape.Name & " " & Num(objShape.Left) & " " & Num(objShape.Top) & " " & Num(objShape.Width) & " " & Num(objShape.Height)
                    If objShape.Table IsNot Nothing Then
                        sb.AppendLine("TABLE" & strPlace)
                        For Each lstRow As List(Of Shape) In objShape.Table.Grid
                            sb.AppendLine(String.Join(ControlChars.Tab, lstRow.Select(Function(c) c.TextFrame.TextRange.Markup())))
                        Next
                        sb.AppendLine("END")
                    ElseIf objShape.Chart IsNot Nothing Then
                        sb.AppendLine("CHART" & strPlace)
                        For Each strRow As String In objShape.Chart.ChartData.Book.Worksheets(1).Lines()
                            sb.AppendLine(strRow)
                        Next
                        sb.AppendLine("END")
                    ElseIf objShape.PictureFile IsNot Nothing Then
                        sb.AppendLine("PICTURE" & strPlace & " " & objShape.PictureFile)
                    Else
                        sb.AppendLine("TEXT" & strPlace)
                        sb.AppendLine(objShape.TextFrame.TextRange.Markup())
                    End If
                Next
            Next
            Return sb.ToString()
        End Function

        Private Shared Function Num(ByVal sngValue As Single) As String
            Return sngValue.ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Any defined FileFormat gives the same plain-text form, and EmbedTrueTypeFonts is
        ''' ignored; PowerPoint writes the chosen format, such as PDF for ppSaveAsPDF.
        ''' </summary>
        Public Sub SaveAs(ByVal FileName As String, Optional ByVal FileFormat As PpSaveAsFileType = PpSaveAsFileType.ppSaveAsDefault, _
                          Optional ByVal EmbedTrueTypeFonts As MsoTriState = MsoTriState.msoTriStateMixed)
            If Not [Enum].IsDefined(GetType(PpSaveAsFileType), FileFormat) Then
                Throw New ArgumentException("The file type " & CInt(FileFormat) & " is not supported.")
            End If
            IO.File.WriteAllText(FileName, Write())
            Saved = MsoTriState.msoTrue
        End Sub

        ''' <summary>
        ''' PowerPoint's NewWindow opens a document window and returns it; this Sub opens nothing
        ''' and only prints the presentation, and only when Visible is msoTrue.
        ''' </summary>
        Public Sub NewWindow()
            If Application.Visible = MsoTriState.msoTrue Then Console.Out.Write(Write())
        End Sub

        Public Sub Close()
            Application.Presentations.Items.Remove(Me)
        End Sub
    End Class

    Public Class Slides
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Slide)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Slide
            Get
                Return Items(Index - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Class Slide
        Private ReadOnly Owner As Slides
        Public ReadOnly Shapes As New Shapes()

        Friend Sub New(ByVal objOwner As Slides)
            Owner = objOwner
        End Sub

        Public ReadOnly Property SlideIndex As Integer
            Get
                Return Owner.Items.IndexOf(Me) + 1
            End Get
        End Property

        ''' <summary>
        ''' Inserts a copy of the slide right after it.
        ''' </summary>
        Public Function Duplicate() As Slide
            ' PowerPoint's Duplicate returns a SlideRange; this returns the Slide itself, inserted
            ' at SlideIndex, which as a 0-based list position is just after the original.
            Dim objCopy As New Slide(Owner)
            For Each objShape As Shape In Shapes.Items
                objCopy.Shapes.Items.Add(objShape.CopyTo(objCopy))
            Next
            Owner.Items.Insert(SlideIndex, objCopy)
            Return objCopy
        End Function

        Public Sub Delete()
            Owner.Items.Remove(Me)
        End Sub
    End Class

    Public Class Shapes
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Shape)

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>
        ''' A number is the 1-based position; a name that no shape has gives Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Shape
            Get
                ' PowerPoint raises an error for a name that no shape has.
                If TypeOf Index Is String Then Return Items.FirstOrDefault(Function(s) s.Name = CStr(Index))
                Return Items(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

        ''' <summary>
        ''' Records the picture; a width or height below 0 takes the picture's own size in points.
        ''' </summary>
        Public Function AddPicture(ByVal FileName As String, ByVal LinkToFile As MsoTriState, ByVal SaveWithDocument As MsoTriState, _
                                   ByVal Left As Single, ByVal Top As Single, _
                                   Optional ByVal Width As Single = -1, Optional ByVal Height As Single = -1) As Shape
            ' LinkToFile and SaveWithDocument are ignored; only the file name is kept.
            Dim objShape As New Shape(Nothing, "Picture" & (Items.Count + 1))
            Using objImage As Drawing.Image = Drawing.Image.FromFile(FileName)
                objShape.OriginalWidth = CSng(objImage.Width * 72 / objImage.HorizontalResolution)
                objShape.OriginalHeight = CSng(objImage.Height * 72 / objImage.VerticalResolution)
            End Using
            objShape.PictureFile = FileName
            objShape.Left = Left : objShape.Top = Top
            objShape.Width = If(Width < 0, objShape.OriginalWidth, Width)
            objShape.Height = If(Height < 0, objShape.OriginalHeight, Height)
            Items.Add(objShape)
            Return objShape
        End Function
    End Class

    Public Class Shape
        Private Slide As Slide
        Public Name As String
        Public Left, Top, Width, Height As Single
        Friend OriginalWidth, OriginalHeight As Single
        Friend PictureFile As String
        Public Table As Table
        Public Chart As Chart
        Public TextFrame As TextFrame

        Friend Sub New(ByVal objSlide As Slide, ByVal strName As String)
            Slide = objSlide
            Name = strName
        End Sub

        Friend Function CopyTo(ByVal objSlide As Slide) As Shape
            Dim objCopy As Shape = CType(MemberwiseClone(), Shape)
            objCopy.Slide = objSlide
            If Table IsNot Nothing Then objCopy.Table = Table.CopyTo(objCopy)
            If Chart IsNot Nothing Then objCopy.Chart = New Chart(Chart.ChartData.Book.Worksheets(1).Lines().Select(Function(s) s.Split(ControlChars.Tab)).ToList())
            If TextFrame IsNot Nothing Then objCopy.TextFrame = New TextFrame(TextFrame.TextRange.Markup())
            Return objCopy
        End Function

        Public ReadOnly Property HasTable As MsoTriState
            Get
                Return If(Table Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
        End Property

        Public ReadOnly Property HasChart As MsoTriState
            Get
                Return If(Chart Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
        End Property

        Public ReadOnly Property HasTextFrame As MsoTriState
            Get
                Return If(TextFrame Is Nothing, MsoTriState.msoFalse, MsoTriState.msoTrue)
            End Get
        End Property

        ''' <summary>
        ''' fScale is ignored and Left and Top stay as they are, as with msoScaleFromTopLeft;
        ''' PowerPoint moves the shape for the other anchors.
        ''' </summary>
        Public Sub ScaleWidth(ByVal Factor As Single, ByVal RelativeToOriginalSize As MsoTriState, Optional ByVal fScale As MsoScaleFrom = MsoScaleFrom.msoScaleFromTopLeft)
            Width = If(RelativeToOriginalSize = MsoTriState.msoTrue, OriginalWidth, Width) * Factor
        End Sub

        Public Sub ScaleHeight(ByVal Factor As Single, ByVal RelativeToOriginalSize As MsoTriState, Optional ByVal fScale As MsoScaleFrom = MsoScaleFrom.msoScaleFromTopLeft)
            Height = If(RelativeToOriginalSize = MsoTriState.msoTrue, OriginalHeight, Height) * Factor
        End Sub

        Public Sub Delete()
            Slide.Shapes.Items.Remove(Me)
        End Sub
    End Class

    Public Class Table
        Public ReadOnly Parent As Shape
        Friend ReadOnly Grid As New List(Of List(Of Shape))
        Public ReadOnly Rows As Rows
        Public ReadOnly Columns As Columns

        Friend Sub New(ByVal objParent As Shape, ByVal lstRows As List(Of String()))
            Parent = objParent
            Rows = New Rows(Me)
            Columns = New Columns(Me)
            Dim intWidth As Integer = lstRows.Max(Function(r) r.Length)
            For Each strCells As String() In lstRows
                Grid.Add(Enumerable.Range(0, intWidth).Select(Function(c) NewCell(If(c < strCells.Length, strCells(c), ""))).ToList())
            Next
        End Sub

        Friend Shared Function NewCell(ByVal strMarkup As String) As Shape
            Return New Shape(Nothing, "") With {.TextFrame = New TextFrame(strMarkup)}
        End Function

        Friend Function CopyTo(ByVal objParent As Shape) As Table
            Return New Table(objParent, Grid.Select(Function(r) r.Select(Function(c) c.TextFrame.TextRange.Markup()).ToArray()).ToList())
        End Function

        ''' <summary>
        ''' The cell's shape, placed as if the rows and columns shared the table's size evenly.
        ''' </summary>
        Public Function Cell(ByVal Row As Integer, ByVal Column As Integer) As Cell
            Dim objShape As Shape = Grid(Row - 1)(Column - 1)
            objShape.Width = Parent.Width / Columns.Count : objShape.Height = Parent.Height / Rows.Count
            objShape.Left = Parent.Left + (Column - 1) * objShape.Width : objShape.Top = Parent.Top + (Row - 1) * objShape.Height
            Return New Cell(objShape)
        End Function
    End Class

    Public Class Cell
        Public ReadOnly Shape As Shape

        Friend Sub New(ByVal objShape As Shape)
            Shape = objShape
        End Sub
    End Class

    Public Class Rows
        Private ReadOnly Table As Table

        Friend Sub New(ByVal objTable As Table)
            Table = objTable
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Table.Grid.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Row
            Get
                Return New Row(Table, Index)
            End Get
        End Property

        ''' <summary>
        ''' Inserts an empty row before BeforeRow, or at the end; its cells take the colours of
        ''' the row it is inserted before.
        ''' </summary>
        Public Function Add(Optional ByVal BeforeRow As Integer = -1) As Row
            Dim intAt As Integer = If(BeforeRow < 1, Table.Grid.Count + 1, BeforeRow)
            Dim lstModel As List(Of Shape) = Table.Grid(Math.Min(intAt, Table.Grid.Count) - 1)
            Table.Grid.Insert(intAt - 1, lstModel.Select(Function(c) Table.NewCell(c.TextFrame.TextRange.EmptyMarkup())).ToList())
            Return New Row(Table, intAt)
        End Function
    End Class

    Public Class Row
        Private ReadOnly Table As Table
        Private ReadOnly Index As Integer

        Friend Sub New(ByVal objTable As Table, ByVal intIndex As Integer)
            Table = objTable
            Index = intIndex
        End Sub

        Public Sub Delete()
            Table.Grid.RemoveAt(Index - 1)
        End Sub
    End Class

    Public Class Columns
        Private ReadOnly Table As Table

        Friend Sub New(ByVal objTable As Table)
            Table = objTable
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return If(Table.Grid.Count = 0, 0, Table.Grid(0).Count)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Column
            Get
                Return New Column(Table, Index)
            End Get
        End Property

        Public Function Add(Optional ByVal BeforeColumn As Integer = -1) As Column
            Dim intAt As Integer = If(BeforeColumn < 1, Count + 1, BeforeColumn)
            Dim intModel As Integer = Math.Min(intAt, Count) - 1
            For Each lstRow As List(Of Shape) In Table.Grid
                lstRow.Insert(intAt - 1, Table.NewCell(lstRow(intModel).TextFrame.TextRange.EmptyMarkup()))
            Next
            Return New Column(Table, intAt)
        End Function
    End Class

    Public Class Column
        Private ReadOnly Table As Table
        Private ReadOnly Index As Integer

        Friend Sub New(ByVal objTable As Table, ByVal intIndex As Integer)
            Table = objTable
            Index = intIndex
        End Sub

        Public Sub Delete()
            For Each lstRow As List(Of Shape) In Table.Grid
                lstRow.RemoveAt(Index - 1)
            Next
        End Sub
    End Class

    Public Class TextFrame
        Public ReadOnly TextRange As TextRange

        Friend Sub New(ByVal strMarkup As String)
            TextRange = New TextRange(New TextData(strMarkup), 0, -1)
        End Sub
    End Class

    ''' <summary>
    ''' The characters of a text and the colour of each; an empty text keeps the colour it had.
    ''' </summary>
    Friend Class TextData
        Friend Text As String = ""
        Friend Colors As New List(Of Integer)
        Friend EmptyColor As Integer = 0

        Friend Sub New(ByVal strMarkup As String)
            Dim objMatch As System.Text.RegularExpressions.Match
            Dim intColor As Integer = 0
            For Each objMatch In System.Text.RegularExpressions.Regex.Matches(strMarkup, "\{rgb=(\d+)\}|[^{]+|\{")
                If objMatch.Groups(1).Success Then
                    intColor = CInt(objMatch.Groups(1).Value)
                Else
                    Text &= objMatch.Value
                    Colors.AddRange(Enumerable.Repeat(intColor, objMatch.Value.Length))
                End If
            Next
            EmptyColor = intColor
        End Sub

        Friend Function ColorAt(ByVal intStart As Integer) As Integer
            Return If(intStart < Colors.Count, Colors(intStart), If(Colors.Count > 0, Colors(Colors.Count - 1), EmptyColor))
        End Function
    End Class

    Public Class TextRange
        Private ReadOnly Data As TextData
        Private ReadOnly Start As Integer
        Private ReadOnly Length As Integer  ' -1: to the end of the text

        Friend Sub New(ByVal objData As TextData, ByVal intStart As Integer, ByVal intLength As Integer)
            Data = objData
            Start = intStart
            Length = intLength
        End Sub

        Private Function Count() As Integer
            Dim intCount As Integer = Math.Max(0, Data.Text.Length - Start)
            Return If(Length < 0, intCount, Math.Min(Length, intCount))
        End Function

        Public Property Text As String
            Get
                Return Data.Text.Substring(Math.Min(Start, Data.Text.Length), Count())
            End Get
            Set(ByVal value As String)
                Dim intColor As Integer = Data.ColorAt(Start)
                Dim intStart As Integer = Math.Min(Start, Data.Text.Length)
                Dim intCount As Integer = Count()
                ' Line breaks and tabs become spaces, so a text stays on the one line the
                ' plain-text form gives it; PowerPoint keeps a carriage return as a paragraph
                ' break.
                value = If(value, "").Replace(ControlChars.CrLf, " ").Replace(ControlChars.Lf, " ").Replace(ControlChars.Cr, " ").Replace(ControlChars.Tab, " ")
                Data.Text = Data.Text.Remove(intStart, intCount).Insert(intStart, value)
                Data.Colors.RemoveRange(intStart, intCount)
                Data.Colors.InsertRange(intStart, Enumerable.Repeat(intColor, value.Length))
                Data.EmptyColor = intColor
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public Function Characters(ByVal Start As Integer, ByVal Length As Integer) As TextRange
            Return New TextRange(Data, Me.Start + Start - 1, Length)
        End Function

        Friend Property Color As Integer
            Get
                Return Data.ColorAt(Start)
            End Get
            Set(ByVal value As Integer)
                For i As Integer = Start To Start + Count() - 1
                    Data.Colors(i) = value
                Next
                If Data.Text.Length = 0 Then Data.EmptyColor = value
            End Set
        End Property

        ''' <summary>
        ''' The text in the stand-in's form, with {rgb=N} wherever the colour changes.
        ''' </summary>
        Friend Function Markup() As String
            Dim sb As New System.Text.StringBuilder()
            Dim intColor As Integer = 0
            For i As Integer = 0 To Data.Text.Length - 1
                If Data.Colors(i) <> intColor Then
                    intColor = Data.Colors(i)
                    sb.Append("{rgb=" & intColor & "}")
                End If
                sb.Append(Data.Text(i))
            Next
            If Data.Text.Length = 0 AndAlso Data.EmptyColor <> 0 Then sb.Append("{rgb=" & Data.EmptyColor & "}")
            Return sb.ToString()
        End Function

        Friend Function EmptyMarkup() As String
            Return If(Data.ColorAt(0) = 0, "", "{rgb=" & Data.ColorAt(0) & "}")
        End Function
    End Class

    Public Class Font
        Public ReadOnly Color As ColorFormat

        Friend Sub New(ByVal objRange As TextRange)
            Color = New ColorFormat(objRange)
        End Sub
    End Class

    Public Class ColorFormat
        Private ReadOnly Range As TextRange

        Friend Sub New(ByVal objRange As TextRange)
            Range = objRange
        End Sub

        Public Property RGB As Integer
            Get
                Return Range.Color
            End Get
            Set(ByVal value As Integer)
                Range.Color = value
            End Set
        End Property
    End Class

    Public Class Chart
        Public ReadOnly ChartData As ChartData

        Friend Sub New(ByVal lstRows As List(Of String()))
            ChartData = New ChartData(New Excel.Workbook(lstRows))
        End Sub

        ''' <summary>
        ''' Nothing is drawn here, so there is nothing to redraw.
        ''' </summary>
        Public Sub Refresh()
        End Sub
    End Class

    Public Class ChartData
        Friend ReadOnly Book As Excel.Workbook
        Private blnActive As Boolean

        Friend Sub New(ByVal xlWorkbook As Excel.Workbook)
            Book = xlWorkbook
        End Sub

        Public Sub Activate()
            blnActive = True
        End Sub

        ''' <summary>
        ''' As in PowerPoint, the data workbook is there only once the chart data is activated.
        ''' </summary>
        Public ReadOnly Property Workbook As Excel.Workbook
            Get
                If Not blnActive Then Throw New InvalidOperationException("The chart data is not activated.")
                Return Book
            End Get
        End Property
    End Class
End Namespace
