' Fills a PowerPoint slide template with database records, giving one slide per record. Run checks
' the slide and the reader, then parses the fields, the groups, the named shapes that act as
' cells, and the image formats. It then loops: read a buffer of records (by group when groups are
' defined), duplicate the slide so each buffered record has its own copy, and fill each copy's
' shapes. The text first found in each cell shape becomes that cell's format string, and for
' numeric fields it also supplies the positive, negative and zero colours. StartUp.prf.Slide is
' shared state: FillData moves it forward after each record, and ProcessNoData may delete it when
' no records were read.
Option Strict Off
Option Explicit On

Imports System
Imports Microsoft.Office.Interop.PowerPoint

Namespace PTReport
	Friend Class FormReport
		Inherits ReportBase

        ''' <summary>
        ''' Per-field cell: Name is the slide shape to write into, Format is the text the shape held
        ''' before parsing, and the three colours apply to positive, negative and zero numeric
        ''' values.
        ''' </summary>
        Structure CellStruct
            Dim Name As String
            Dim Format As String
            Dim PColor As Integer
            Dim NColor As Integer
            Dim ZColor As Integer
        End Structure

        Friend Enum FormReportTypes
            FixedReport = XlsType.ReportType_Fix
        End Enum

		Friend Sub New()
            Call Initialize()
		End Sub

        ''' <summary>
        ''' Empties Cells with ReDim to -1, so a re-initialised report holds no stale cells until
        ''' ParseCellList sizes the array again.
        ''' </summary>
        Friend Overloads Sub Initialize()
            Call MyBase.Initialize()
            ReDim Cells(-1)
        End Sub

        ''' <summary>
        ''' Indexed by field number, so Cells(k) is the shape for Fields(k).
        ''' </summary>
        Private Cells() As CellStruct
        Private CellFormat() As String
        Private CellColor1() As Integer
        Private CellColor2() As Integer
        Private CellColor3() As Integer

        Overrides Sub ParseCellList()
            ' One cell per field. ParseField must already have run, or Fields.Count is wrong.
            ReDim Cells(Fields.Count - 1)
            Dim i As Integer
            Dim intCell As Short
            Dim shp As Shape
            Dim shps As Shapes
            Dim strCellNames(MaxItemsOfListCount - 1) As String
            Try
                ' The loop below uses i as the number of names split from CellListString, and
                ' names are matched to fields by position.
                StringPro.SplitList(CellListString, i, strCellNames)

                For intCell = 0 To i - 1
                    Cells(intCell).Name = strCellNames(intCell)
                Next

                shps = StartUp.prf.Slide.Shapes
                ' Every cell is looked up, including any that received no name from the list
                ' above.
                For intCell = 0 To Cells.Count - 1
                    shp = shps.Item(Cells(intCell).Name)
                    If shp Is Nothing Then
                        ' Shape errors are raised as ApplicationException so that the handler
                        ' below passes them on unwrapped.
                        Throw New ApplicationException("Can not find the shape """ & Cells(intCell).Name & """ in the slide " & StartUp.prf.Slide.SlideIndex & ".")
                    End If
                    If shp.HasTextFrame Then
                        With shp.TextFrame
                            Cells(intCell).Format = .TextRange.Text
                            If Cells(intCell).Format <> "" Then
                                ' Colours are read from the template text only for numeric fields,
                                ' since FillData colours only numeric values.
                                If Fields(intCell).Type = DataTypes.NumericType Then
                                    Call GetTextRangeColor(.TextRange, Cells(intCell).PColor, Cells(intCell).NColor, Cells(intCell).ZColor)
                                End If
                                ' The template text is cleared so the shape starts empty. The text
                                ' itself survives as Cells(intCell).Format.
                                .TextRange.Text = ""
                            End If
                        End With
                    Else
                        Throw New ApplicationException("Can not add text in the shape """ & Cells(intCell).Name & """.")
                    End If
                Next
            Catch Err As ApplicationException
                Throw Err
            Catch Err As Exception
                ' Any other failure, such as an index beyond the arrays, is wrapped with a
                ' parse-error prefix.
                Throw New Exception("Syntax error. Failed to parse cell list. " & Err.Message)
            Finally
                shp = Nothing
                shps = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Has no body, so range parsing does nothing for this report type. The same holds for
        ''' ParseGroupRange below.
        ''' </summary>
        Overrides Sub ParseRange()
        End Sub

        Overrides Sub ParseGroupRange()
        End Sub

        Private Overloads Sub ParseImageList()
            Dim ifield As Short

            ' Runs the base parsing first. It depends on ParseCellList having filled Cells,
            ' because an image cell's template text is its image format.
            Call MyBase.ParseImageList()

            Try
                For ifield = 0 To Fields.Count - 1
                    If IsImageField(ifield) Then
                        Call ParseImageFormat(Cells(ifield).Format, ImageFormat(ifield))
                        ' An image cell's text was a format, not display text, so it is cleared
                        ' before any picture is placed over the shape.
                        StartUp.prf.Slide.Shapes.Item(Cells(ifield).Name).TextFrame.TextRange.Text = ""
                    End If
                Next
            Catch Err As Exception
                Throw New Exception("Syntax error. Failed to parse image. " & Err.Message)
            End Try
        End Sub

        Private Sub ProcessNoData()
            If RecordCount = 0 Then
                ' Runs only after the whole read loop, when RecordCount is the total across all
                ' buffers.
                Select Case NoDataAction
                    Case NoDataActions.DeleteRange, NoDataActions.DeleteSlide
                        ' Both delete actions remove the whole template slide. Slide is then set
                        ' to Nothing because the object no longer belongs to the presentation.
                        StartUp.prf.Slide.Delete()
                        StartUp.prf.Slide = Nothing
                    Case NoDataActions.DeleteTable
                    Case Else
                        'Do Nothing
                End Select
            ElseIf Not StartUp.isInWinMode And RecordIntervalInLog > 0 Then
                ' Writes the completion line only in non-window mode with a logging interval set.
                StartUp.prf.WriteLog(StartUp.prf.LogWriter, "Process complete.", True)
            End If
        End Sub

        Private Sub AddImageFile(ByRef pptSlide As Slide, ByRef pptShape As Shape, ByVal strImageFileName As String, ByVal imfFormat As ImageFormatStruct)
            Dim shp As Shape = Nothing

            Dim fScale As Single
            Try
                ' A name that is blank after trimming inserts no picture and leaves the
                ' placeholder shape as it is.
                strImageFileName = Trim(strImageFileName)
                If strImageFileName <> "" Then
                    If StringPro.IsURL(strImageFileName) Then
                    Else
                        ' Relative names resolve against TemplateFolder. URLs are passed to
                        ' AddPicture unchanged.
                        strImageFileName = My.Computer.FileSystem.CombinePath(TemplateFolder, strImageFileName)
                    End If

                    ' Stretch takes the placeholder shape's size, which also overrides any width
                    ' and height given in the format.
                    If imfFormat.Stretch Then
                        With pptShape
                            imfFormat.Width = .Width
                            imfFormat.Height = .Height
                        End With
                    End If

                    ' If either dimension is negative, the picture is inserted at its natural size
                    ' at the placeholder's position. It is embedded rather than linked.
                    If imfFormat.Width < 0 Or imfFormat.Height < 0 Then
                        shp = pptSlide.Shapes.AddPicture(strImageFileName, Microsoft.Office.Core.MsoTriState.msoFalse, _
                            Microsoft.Office.Core.MsoTriState.msoTrue, _
                            pptShape.Left, pptShape.Top)
                    Else
                        shp = pptSlide.Shapes.AddPicture(strImageFileName, Microsoft.Office.Core.MsoTriState.msoFalse, _
                            Microsoft.Office.Core.MsoTriState.msoTrue, _
                            pptShape.Left, pptShape.Top, imfFormat.Width, imfFormat.Height)
                    End If
                    With shp
                        If imfFormat.Height < 0 And imfFormat.Width < 0 Then
                        ElseIf imfFormat.Height >= 0 And imfFormat.Width < 0 Then
                            ' Only the height is given, so the width scales by the same ratio. For
                            ' example, a natural size of 200x100 with Height 50 gives fScale 0.5,
                            ' height 50 and width 100, scaled relative to the original size.
                            fScale = imfFormat.Height / .Height
                            .Height = imfFormat.Height
                            .ScaleWidth(fScale, Microsoft.Office.Core.MsoTriState.msoTrue)
                        ElseIf imfFormat.Width >= 0 And imfFormat.Height < 0 Then
                            ' Only the width is given. For example, a natural size of 200x100 with
                            ' Width 100 gives fScale 0.5 and height 50.
                            fScale = imfFormat.Width / .Width
                            .Width = imfFormat.Width
                            .ScaleHeight(fScale, Microsoft.Office.Core.MsoTriState.msoTrue)
                        End If
                    End With
                End If
            Catch Err As Exception
                ' Insertion failures are logged only when a log writer exists.
                If StartUp.prf.LogWriter Is Nothing Then
                Else
                    If Not StartUp.prf.LogWriter Is Nothing Then
                        StartUp.prf.WriteErrLog(StartUp.prf.LogWriter, "Failed to insert the image file """ & strImageFileName & """. " & Err.Message, "")
                    End If
                End If
                If Not pptShape Is Nothing Then
                    ' The placeholder shows "#Error" and the report continues with the next field.
                    pptShape.TextFrame.TextRange.Text = "#Error"
                End If
                'Skip the problem
            Finally
                shp = Nothing
            End Try
        End Sub

        Private Sub AdjustRange()
            Dim nrc As Integer

            ' Makes one slide per buffered record, and one blank slide more for the next buffer
            ' when more records follow. Each copy is placed right after the current slide, and
            ' FillData walks them by SlideIndex + 1.
            If RecordCountInBuffer > 1 Or Not ReadFinished Then
                ' For example, 3 buffered records with ReadFinished add 2 copies (3 slides). With
                ' more data pending they add 3 (4 slides, the last kept blank). A single record
                ' with ReadFinished adds none.
                For nrc = 1 To RecordCountInBuffer - IIf(ReadFinished, 1, 0)
                    StartUp.prf.Slide.Duplicate() ' 复制Slide,达到添加Slide的目的
                Next
            End If
        End Sub

        Private Sub FillData()
            Dim i As Integer
            Dim c As Integer
            Dim j As Integer
            ' The log interval is worked out once. A StartUp value above 1 is an absolute record
            ' count, while a value up to 1 is a fraction of RecordCount; for example, 0.1 with 500
            ' records gives 50.
            If RecordIntervalInLog = 0 Then
                If StartUp.recordIntervalInLog > 0 Then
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
                For i = 0 To RecordCountInBuffer - 1
                    ' RecordCount is cumulative over buffers, so with RecordCount 30 and 10
                    ' buffered, i = 0 reports record 21.
                    StartUp.prf.ShowProcessRecords(i + 1 + RecordCount - RecordCountInBuffer, RecordCount, RecordIntervalInLog)

                    'Fill values for the fields without groups.
                    c = GroupString.Count
                    ' Groups(GroupString.Count) holds the fields outside any group level, and they
                    ' are written for every record.
                    For j = 0 To Groups(c).Fields.Count - 1
                        If IsImageField(Groups(c).Fields(j).Index) Then
                            Call AddImageFile(StartUp.prf.Slide, StartUp.prf.Slide.Shapes.Item(Cells(Groups(c).Fields(j).Index).Name), DataBuffer(i, Groups(c).Fields(j).Index), ImageFormat(Groups(c).Fields(j).Index))
                        Else
                            ' A cell with no template text gets the raw value as a string.
                            If Cells(Groups(c).Fields(j).Index).Format = "" Then
                                StartUp.prf.Slide.Shapes.Item(Cells(Groups(c).Fields(j).Index).Name).TextFrame.TextRange.Text = CStr(DataBuffer(i, Groups(c).Fields(j).Index))
                            Else
                                With StartUp.prf.Slide.Shapes.Item(Cells(Groups(c).Fields(j).Index).Name).TextFrame.TextRange
                                    If Fields(Groups(c).Fields(j).Index).Type = DataTypes.NumericType Or Fields(Groups(c).Fields(j).Index).Type = DataTypes.DateType Then
                                        ' Numeric and date values use the template text as a VB
                                        ' Format pattern. Other types ignore it.
                                        .Text = Format(DataBuffer(i, Groups(c).Fields(j).Index), Cells(Groups(c).Fields(j).Index).Format)
                                    Else
                                        .Text = CStr(DataBuffer(i, Groups(c).Fields(j).Index))
                                    End If
                                    ' Colouring is skipped when all three colours are equal,
                                    ' because the result would not change. With a black PColor and
                                    ' a red NColor, a value of -5 is shown in red.
                                    If Fields(Groups(c).Fields(j).Index).Type = DataTypes.NumericType And IsNumeric(DataBuffer(i, Groups(c).Fields(j).Index)) And Not (Cells(Groups(c).Fields(j).Index).PColor = Cells(Groups(c).Fields(j).Index).NColor And Cells(Groups(c).Fields(j).Index).PColor = Cells(Groups(c).Fields(j).Index).ZColor) Then
                                        If DataBuffer(i, Groups(c).Fields(j).Index) > 0 Then
                                            .Font.Color.RGB = Cells(Groups(c).Fields(j).Index).PColor
                                        ElseIf DataBuffer(i, Groups(c).Fields(j).Index) < 0 Then
                                            .Font.Color.RGB = Cells(Groups(c).Fields(j).Index).NColor
                                        Else
                                            .Font.Color.RGB = Cells(Groups(c).Fields(j).Index).ZColor
                                        End If
                                    End If
                                End With
                            End If
                        End If
                    Next
                    'Fill values for the fields with groups.
                    For c = GroupString.Count - 1 To DataGroupLevel(i) Step -1
                        ' Levels are written from the innermost down to DataGroupLevel(i). For
                        ' example, with 3 levels and DataGroupLevel(i) = 1, levels 2 and 1 are
                        ' written and level 0 is left untouched on this slide.
                        For j = 0 To Groups(c).Fields.Count - 1
                            If IsImageField(Groups(c).Fields(j).Index) Then
                                Call AddImageFile(StartUp.prf.Slide, StartUp.prf.Slide.Shapes.Item(Cells(Groups(c).Fields(j).Index).Name), DataBuffer(i, Groups(c).Fields(j).Index), ImageFormat(Groups(c).Fields(j).Index))
                            Else
                                If Cells(Groups(c).Fields(j).Index).Format = "" Then
                                    StartUp.prf.Slide.Shapes.Item(Cells(Groups(c).Fields(j).Index).Name).TextFrame.TextRange.Text = CStr(DataBuffer(i, Groups(c).Fields(j).Index))
                                Else
                                    With StartUp.prf.Slide.Shapes.Item(Cells(Groups(c).Fields(j).Index).Name).TextFrame.TextRange
                                        If Fields(Groups(c).Fields(j).Index).Type = DataTypes.NumericType Or Fields(Groups(c).Fields(j).Index).Type = DataTypes.DateType Then
                                            .Text = Format(DataBuffer(i, Groups(c).Fields(j).Index), Cells(Groups(c).Fields(j).Index).Format)
                                        Else
                                            .Text = CStr(DataBuffer(i, Groups(c).Fields(j).Index))
                                        End If
                                        If Fields(Groups(c).Fields(j).Index).Type = DataTypes.NumericType And IsNumeric(DataBuffer(i, Groups(c).Fields(j).Index)) And Not (Cells(Groups(c).Fields(j).Index).PColor = Cells(Groups(c).Fields(j).Index).NColor And Cells(Groups(c).Fields(j).Index).PColor = Cells(Groups(c).Fields(j).Index).ZColor) Then
                                            If DataBuffer(i, Groups(c).Fields(j).Index) > 0 Then
                                                .Font.Color.RGB = Cells(Groups(c).Fields(j).Index).PColor
                                            ElseIf DataBuffer(i, Groups(c).Fields(j).Index) < 0 Then
                                                .Font.Color.RGB = Cells(Groups(c).Fields(j).Index).NColor
                                            Else
                                                .Font.Color.RGB = Cells(Groups(c).Fields(j).Index).ZColor
                                            End If
                                        End If
                                    End With
                                End If
                            End If
                        Next
                    Next

                    ' After the last record the next slide is selected only when more records
                    ' follow: it is the blank copy that AdjustRange kept for them.
                    If i < RecordCountInBuffer - 1 Or Not ReadFinished Then
                        ' The slide after the current one is the copy AdjustRange placed there, so
                        ' stepping by SlideIndex + 1 visits the copies in record order.
                        StartUp.prf.Slide = StartUp.prf.Presentation.Slides.Item(StartUp.prf.Slide.SlideIndex + 1)
                    End If
                Next
            End If
        End Sub

        Sub Run()
            ' Both checks raise ApplicationException, which callers receive unwrapped.
            If StartUp.prf.Slide Is Nothing Then
                Throw New ApplicationException("The PowerPoint.Slide object is not set.")
            End If
            If DataReader Is Nothing OrElse DataReader.IsClosed Then
                Throw New ApplicationException("The DataReader object is closed.")
            End If

            'Prepare the report.
            Call ParseField()
            ' The parse order matters: cells need Fields from ParseField, and image parsing needs
            ' the cell formats from ParseCellList.
            Call ParseGroup()
            Call ParseCellList()
            Call ParseImageList()

            Try
                Do
                    If GroupString.Count <= 0 Then
                        'Read one record per time
                        Call Read(DataReader)
                    Else
                        'Read data records by group
                        Call ReadByGroup(DataReader, Groups)
                    End If

                    'do the range adjustments.
                    Call AdjustRange()

                    'Fill in the data values.
                    Call FillData()

                Loop Until ReadFinished
                ' Runs after the loop ends, so a report with no records can still delete its
                ' template slide.
                Call ProcessNoData()
            Catch Err As ApplicationException
                Throw Err
            Catch Err As Exception
                ' Errors other than ApplicationException are wrapped with a report-specific
                ' prefix. Application errors keep their own message.
                Throw New Exception("Error in FormReport. " & Err.Message)
            End Try
        End Sub
    End Class
End Namespace
