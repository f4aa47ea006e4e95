Imports System.Data.Common

Namespace PTReport
Public MustInherit Class ReportBase

    ''' <summary>
    ''' Upper bound on records held per call of Read or ReadByGroup. A larger source arrives in
    ''' batches, so 70000 rows take three calls returning 30000, 30000 and 10000.
    ''' </summary>
    Protected Const BufferMaxRow As Integer = 30000
    ''' <summary>
    ''' Shared by every instance of every derived report and re-dimensioned at the start of each
    ''' read call, so each batch replaces the previous one. The row index is the record within the
    ''' batch; the column index is the reader's field ordinal.
    ''' </summary>
    Protected Shared DataBuffer(,) As Object
    ''' <summary>
    ''' True once the reader has no more rows; False after a read call that stopped on a full
    ''' buffer, meaning another call is needed.
    ''' </summary>
    Protected ReadFinished As Boolean = False
    ''' <summary>
    ''' Running total across batches. While it is zero the next read call is the first one, and only
    ''' then is the reader advanced before copying.
    ''' </summary>
    Protected RecordCount As Integer
    ''' <summary>
    ''' Rows filled by the last read call. GetGroupLevel also uses it to tell the report's first
    ''' record from the first record of a later batch.
    ''' </summary>
    Protected RecordCountInBuffer As Integer
    ''' <summary>
    ''' For each buffered row, the index into Groups of the outermost group whose key changed at
    ''' that row; 0 for the first record and for every row filled by Read.
    ''' </summary>
    Protected DataGroupLevel() As Short
    ''' <summary>
    ''' Holds the previously read record's values by field ordinal, with nulls as "", so ReadByGroup
    ''' can compare the current record with it; sized by ParseGroup.
    ''' </summary>
    Protected FieldValueForGroup() As Object
    Protected Fields() As FieldStruct
    Protected Groups() As GroupStruct
    Protected Const MaxItemsOfListCount As Short = 1024

#Region "Field Member"

    Friend ReportType As Short = 0             '0 = variable report, 1 = fixed report
    Friend FillOrder As Short = 0              '0 = by row, 1 = by column
    Friend CellListString As String = ""
    Friend RangeString As String = ""
    Friend IsCopyRange As Boolean = False

    Friend ImageListString As String = ""

    Friend PageBreakString As String
    Friend RangeCount As Short = 1

    Friend NoDataAction As NoDataActions

    ''' <summary>
    ''' One entry per group level, outermost first. Entry j becomes Groups(j).
    ''' </summary>
    Friend GroupString() As String
    Friend GroupRangeString() As String

#End Region

#Region "Definition"
    Protected Enum DataTypes
        OtherType = 0
        NumericType = 1
        StringType = 2
        DateType = 3
    End Enum

    Protected Structure FieldStruct
        Dim Name As String
        Dim Type As DataTypes

    End Structure
    Public Structure ImageFormatStruct
        Dim Type As Integer
        Dim Stretch As Boolean
        Dim Width As Single 'Point
        Dim Height As Single 'Point
    End Structure

    Friend Enum NoDataActions
        DoNothing = 0
        DeleteRange = 1
        DeleteTable = 2
        DeleteSlide = 3
    End Enum

    ''' <summary>
    ''' ByRows and ByColumns are aliases with the same values as ByRow and ByColumn.
    ''' </summary>
    Friend Enum FillOrders
        ByRow = 0
        ByRows = 0
        ByColumn = 1
        ByColumns = 1
    End Enum

    ''' <summary>
    ''' Copy (charts) and Summary (MSGraph) are the fixed report, which keeps its template range;
    ''' NoneCopy and Detail are the variable report, whose range grows with the records.
    ''' </summary>
    Friend Enum ReportTypes
        NoneCopy = XlsType.ReportType_Var
        Copy = XlsType.ReportType_Fix
        Detail = XlsType.ReportType_Var
        Summary = XlsType.ReportType_Fix
    End Enum

    Friend Enum PageBreaks
        None = 0
    End Enum

#End Region

#Region "Class Member"
    Protected IsImageField() As Boolean

    Protected ImageFormat() As ImageFormatStruct
    Protected TemplateFolder As String
    Protected PageBreakByRecord As Integer
    Protected PageBreakByGroup As Integer
    Protected PageBreakGroupLevel As Integer
    Protected CellIdInGroup(,) As Short
    Protected GroupFieldCount() As Short
    Protected IsGroupField() As Boolean
    ''' <summary>
    ''' Running counters reset by Initialize; the two ShowGroup flags are set when ParsePageBreak
    ''' finds an "S" marker.
    ''' </summary>
    Protected GroupCounterForPageBreak As Integer
    Protected RecordCounterForPageBreak As Integer
    Protected ShowGroupForNewPageByGroup As Boolean
    Protected ShowGroupForNewPageByRecord As Boolean

#End Region

    Friend DataReader As DbDataReader
    Protected FieldCount As Short
    Protected RecordIntervalInLog As Integer

    ''' <summary>
    ''' Copies up to BufferMaxRow records into DataBuffer. The reader must be left as the previous
    ''' call left it: each iteration ends by advancing the reader, so a call that stops on a full
    ''' buffer leaves it on the next unread record, which the following call copies first without
    ''' advancing.
    ''' </summary>
    Friend Sub Read(ByRef dataReader As DbDataReader)

        Dim i As Integer
        Dim j As Integer

        'Buffer will be freed at the end of reporting.
        ReDim DataBuffer(BufferMaxRow - 1, dataReader.FieldCount - 1)
        ReDim DataGroupLevel(BufferMaxRow - 1)

        'Multiple read in once time
        i = 0
        Do
            ' Only the report's very first iteration advances the reader before copying; an empty
            ' source ends here with zero records and ReadFinished True.
            If (RecordCount = 0 And i = 0 AndAlso Not dataReader.Read) Then  'read once at report header.
                ReadFinished = True
                Exit Do
            End If
            DataGroupLevel(i) = 0   ' no grouping, always zero.
            For j = 0 To dataReader.FieldCount - 1
                If dataReader.IsDBNull(j) Then
                    DataBuffer(i, j) = ""
                Else
                    DataBuffer(i, j) = dataReader.GetValue(j)
                End If

            Next j
            i = i + 1
            ' End of data is checked before the buffer limit, so a source of exactly 30000 rows
            ' finishes in one call with ReadFinished True instead of needing an empty second call.
            If Not dataReader.Read Then
                ReadFinished = True
                Exit Do
            ElseIf i >= BufferMaxRow Then
                ReadFinished = False
                Exit Do
            End If


        Loop

        RecordCountInBuffer = i
        RecordCount += RecordCountInBuffer
        ' The singular form is used for both 0 and 1 records.
        prf.WriteLog(prf.LogWriter, "[" & ptrFunction.FunctionLabel & "]    Returns " & RecordCountInBuffer & IIf(RecordCountInBuffer > 1, " records", " record") & " from the data source.", True)

    End Sub

    ''' <summary>
    ''' Same batching and reader contract as Read, but only the fields of the changed group, of
    ''' every group inside it and of the non-group entry are written, so an unchanged outer group's
    ''' cells stay Nothing on that row. Needs ParseGroup to have built Groups, whose last entry
    ''' holds the non-group fields, and FieldValueForGroup.
    ''' </summary>
    Friend Sub ReadByGroup(ByRef dataReader As DbDataReader, ByRef dataGroups() As GroupStruct)

        Dim i As Integer
        Dim j As Short
        Dim k As Short
        Dim l As Short

        'Buffer will be freed at the end of reporting.
        ReDim DataBuffer(BufferMaxRow - 1, dataReader.FieldCount - 1)
        ReDim DataGroupLevel(BufferMaxRow - 1)


        'Multiple read in once time
        i = 0
        Do
            If (RecordCount = 0 And i = 0 AndAlso Not dataReader.Read) Then  'read once at report header.
                ReadFinished = True
                Exit Do
            End If
            ' The level must be computed before FieldValueForGroup is overwritten below, because
            ' it compares the current record with the stored previous one.
            DataGroupLevel(i) = GetGroupLevel(dataReader, i, dataGroups)
            For j = 0 To dataReader.FieldCount - 1
                If dataReader.IsDBNull(j) Then
                    FieldValueForGroup(j) = ""
                Else
                    FieldValueForGroup(j) = dataReader.GetValue(j)
                End If
            Next j

            ' Example: with groups A and B plus the non-group entry (three entries), a change in B
            ' alone gives level 1, so entries 2 and 1 are copied and A's cells stay empty. A
            ' change in A gives level 0 and copies all three.
            For k = dataGroups.Count - 1 To DataGroupLevel(i) Step -1
                For l = 0 To dataGroups(k).Fields.Count - 1
                    DataBuffer(i, dataGroups(k).Fields(l).Index) = FieldValueForGroup(dataGroups(k).Fields(l).Index)
                Next l
            Next k

            i += 1
            If Not dataReader.Read Then
                ReadFinished = True
                Exit Do
            ElseIf i >= BufferMaxRow Then
                ReadFinished = False
                Exit Do
            End If


        Loop

        RecordCountInBuffer = i
        RecordCount += RecordCountInBuffer
        prf.WriteLog(prf.LogWriter, "[" & ptrFunction.FunctionLabel & "]    Returns " & RecordCountInBuffer & IIf(RecordCountInBuffer > 1, " records", " record") & " from the data source.", True)

    End Sub

    ''' <summary>
    ''' Returns the index of the first group, counting from the outermost, that has any field
    ''' differing from the previous record. When no group key changed it returns the last index, the
    ''' non-group entry. It compares against FieldValueForGroup, so it must run before that array is
    ''' refreshed.
    ''' </summary>
    Protected Function GetGroupLevel(ByRef dataReader As DbDataReader, ByVal i As Integer, ByRef dataGroups() As GroupStruct) As Short

        Dim j As Integer
        Dim k As Integer

        ' Only the report's first record returns here. At i = 0 of a later batch,
        ' RecordCountInBuffer still holds the last batch's size, so the comparison carries across
        ' the batch boundary.
        If i = 0 AndAlso RecordCountInBuffer = 0 Then
            Return 0
        End If

        ' With only the non-group entry, the loop below does not run and this returns 0.
        GetGroupLevel = dataGroups.Count - 1

        For k = 0 To dataGroups.Count - 2
            For j = 0 To dataGroups(k).Fields.Count - 1
                ' A null is compared as the empty string that is stored for it.
                If Not Object.Equals(IIf(dataReader.IsDBNull(dataGroups(k).Fields(j).Index), "", dataReader.GetValue(dataGroups(k).Fields(j).Index)),
                    FieldValueForGroup(dataGroups(k).Fields(j).Index)) Then
                    Return k
                End If
            Next j
        Next k

    End Function


    Protected Friend Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' Resets the template settings and counters to their defaults; Fields, Groups and DataBuffer
    ''' are left as they are.
    ''' </summary>
    Protected Sub Initialize()

        DataReader = Nothing

        ReportType = XlsType.ReportType_Var
        FillOrder = FillOrders.ByRow
        CellListString = ""
        RangeString = ""
        ImageListString = ""

        ' Zero-length arrays rather than Nothing, so Count is 0 for code that reads them before
        ' parsing.
        ReDim IsImageField(-1)
        ReDim ImageFormat(-1)

        RangeCount = 1
        NoDataAction = NoDataActions.DoNothing

        IsCopyRange = False
        PageBreakString = ""

        Me.RecordIntervalInLog = 0

        ReDim GroupString(-1)
        ReDim GroupRangeString(-1)

        GroupCounterForPageBreak = 0
        RecordCounterForPageBreak = 0
        ShowGroupForNewPageByGroup = False
        ShowGroupForNewPageByRecord = False

        RecordCount = 0
        RecordCountInBuffer = 0

        ReadFinished = False

    End Sub

    ''' <summary>
    ''' Maps a column's CLR type to a category, for example Decimal to NumericType. Boolean, Object
    ''' and every other type code not listed fall through to OtherType.
    ''' </summary>
    Private Function GetDataType(ByRef objType As Type) As DataTypes

        GetDataType = DataTypes.OtherType

        Select Case Type.GetTypeCode(objType)
            Case TypeCode.Byte, TypeCode.Int16, TypeCode.Int32, TypeCode.Int64,
                TypeCode.Decimal, TypeCode.Double, TypeCode.Single, TypeCode.UInt16,
                TypeCode.UInt32, TypeCode.UInt64, TypeCode.SByte
                Return DataTypes.NumericType
            Case TypeCode.String, TypeCode.Char
                Return DataTypes.StringType
            Case TypeCode.DateTime
                Return DataTypes.DateType
        End Select

    End Function

    Public MustOverride Sub ParseCellList()
    Public MustOverride Sub ParseRange()
    Public MustOverride Sub ParseGroupRange()

    ''' <summary>
    ''' Linear search of the reader's column names. It returns the first matching ordinal, or -1
    ''' when none matches or an exception is raised. intCompare is cast to CompareMethod, so 0
    ''' compares with case and CompareMethod.Text without.
    ''' </summary>
    Private Function IndexInFields(ByRef dataReader As DbDataReader, ByVal strTarget As String, Optional ByVal intCompare As Short = 0) As Short

        Dim i As Short

        IndexInFields = -1
        Try
            For i = 0 To dataReader.FieldCount - 1
                If StrComp(dataReader.GetName(i), strTarget, CType(intCompare, CompareMethod)) = 0 Then
                    IndexInFields = i
                    Exit For
                End If
            Next i
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Needs DataReader set. It must run before ParseGroup and ParseImageList, which size their
    ''' arrays from Fields.Count and expect IsGroupField cleared.
    ''' </summary>
    Protected Sub ParseField()

        Dim intCount As Integer

        ReDim Fields(DataReader.FieldCount - 1)
        ReDim IsGroupField(Fields.Count - 1)

        For intCount = 0 To DataReader.FieldCount - 1
            Fields(intCount).Name = DataReader.GetName(intCount)
            Fields(intCount).Type = GetDataType(DataReader.GetFieldType(intCount))
            IsGroupField(intCount) = False
        Next intCount

    End Sub

    ''' <summary>
    ''' Builds Groups from GroupString: one entry per kept string listing its fields, plus a final
    ''' entry holding every field not named in any group, in column order. A group's fields are
    ''' given either as one-based column numbers or as names matched without case; its first item
    ''' decides which. i starts at the field count and loses each group's size.
    ''' </summary>
    Protected Sub ParseGroup()

        Dim SubStr() As String
        Dim intSubStrCount As Short
        Dim i As Short
        Dim j As Integer
        Dim k As Integer
        Dim isNumericIndex As Boolean

        Try

            ReDim SubStr(MaxItemsOfListCount - 1)

            For j = 0 To GroupString.Count - 1  'Counts for Groups() parameter in template.
                If GroupString(j).Trim() = "" Then
                    Exit For
                End If
            Next j
            ' The first blank entry and those after it are dropped.
            If j < GroupString.Count Then
                ' If the first entry is blank, GroupString becomes empty and only the non-group
                ' entry is built.
                ReDim Preserve GroupString(j - 1)
            End If

            ReDim Groups(GroupString.Count)  'Groups(Groups.Count - 1) is for non group fields. 
            ReDim FieldValueForGroup(Fields.Count - 1)

            i = Fields.Count
            For j = 0 To GroupString.Count - 1  'Counts for Groups() parameter in template.

                SplitList(GroupString(j), intSubStrCount, SubStr)

                If intSubStrCount <= 0 Then 'No subscripts, end of grouping.
                    Exit For
                End If

                ReDim Groups(j).Fields(intSubStrCount - 1)

                isNumericIndex = False
                If IsNumeric(SubStr(0)) Then
                    isNumericIndex = True
                End If

                For k = 0 To intSubStrCount - 1
                    If isNumericIndex Then
                        ' Numbers are one-based, so "2,3" selects ordinals 1 and 2. A later item
                        ' that is not numeric makes CShort throw, and the outer handler rewraps
                        ' that as a syntax error.
                        Groups(j).Fields(k).Index = CShort(SubStr(k)) - 1
                    Else
                        Groups(j).Fields(k).Index = IndexInFields(DataReader, SubStr(k), CompareMethod.Text)
                    End If
                    If Groups(j).Fields(k).Index < 0 Or Groups(j).Fields(k).Index >= Fields.Count Then
                        Throw (New ApplicationException("Syntax error. Failed to parse group " & j + 1 & ". Can not find field """ & SubStr(k) & """."))
                    End If
                    Groups(j).Fields(k).Name = DataReader.GetName(Groups(j).Fields(k).Index)
                    IsGroupField(Groups(j).Fields(k).Index) = True
                Next k
                ' After the loop, i is the number of non-group fields and sizes the final entry.
                ' It is 0 when every field is grouped, which gives that entry an empty array.
                i -= Groups(j).Fields.Count
            Next j

            'Partition field of groups
            ReDim Groups(GroupString.Count).Fields(i - 1)
            j = 0
            For k = 0 To Fields.Count - 1
                If Not IsGroupField(k) Then
                    Groups(GroupString.Count).Fields(j).Name = DataReader.GetName(k)
                    Groups(GroupString.Count).Fields(j).Index = k
                    j = j + 1
                End If
            Next k

        Catch ex As ApplicationException
            ' An ApplicationException carries its own message and is passed on unchanged; any
            ' other exception is wrapped with a generic group syntax-error prefix.
            Throw (ex)
        Catch ex As Exception
            Throw (New Exception("Syntax error. Failed to parse group. " & ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Reads words from strImageFormat without regard to case. STRETCH sets Stretch, and W or H
    ''' followed by a number sets the width or height in inches, converted to points. Other words
    ''' are skipped. Example: the words W2 and H1.5 give Width 144 and Height 108.
    ''' </summary>
    Protected Sub ParseImageFormat(ByRef strImageFormat As String, ByRef ifImageField As ImageFormatStruct)
        Dim i As Integer
        Dim strSize As String
        Dim strWord As String

        Try
            ifImageField.Stretch = False
            ' -1 marks a size that was not given.
            ifImageField.Width = -1
            ifImageField.Height = -1

            i = 1 ' One based string position.
            ' The loop ends only when strGetWordBySymbol moves i past the end of the string.
            ' Errors are swallowed, keeping whatever was set before them.
            Do While i <= Len(strImageFormat)
                strWord = UCase(strGetWordBySymbol(strImageFormat, i, False))

                Select Case strWord
                    Case "STRETCH"
                        ifImageField.Stretch = True
                    Case Else
                        If Left(strWord, 1) = "W" Then
                            strSize = Mid(strWord, 2)
                            If IsNumeric(strSize) Then
                                ' Sizes are kept in points, as AddPicture takes them.
                                ifImageField.Width = CSng(strSize) * 72
                            End If
                        ElseIf Left(strWord, 1) = "H" Then
                            strSize = Mid(strWord, 2)
                            If IsNumeric(strSize) Then
                                ifImageField.Height = CSng(strSize) * 72
                            End If
                        End If
                End Select

            Loop
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Marks IsImageField for the fields named in ImageListString, given as one-based numbers or as
    ''' names, decided by the first item as in ParseGroup. An unknown field raises an
    ''' ApplicationException. ImageFormat is only sized here.
    ''' </summary>
    Protected Sub ParseImageList()

        Dim k As Integer
        Dim intArrayLen As Integer
        Dim isNumericIndex As Boolean

        ReDim IsImageField(Fields.Count - 1)
        ReDim ImageFormat(Fields.Count - 1)

        Dim SubStr(MaxItemsOfListCount - 1) As String

        Try

            SplitList(ImageListString, intArrayLen, SubStr)

            If intArrayLen > 0 Then

                isNumericIndex = False
                If IsNumeric(SubStr(0)) Then
                    isNumericIndex = True
                End If

                For j As Integer = 0 To intArrayLen - 1
                    If isNumericIndex Then
                        k = CShort(SubStr(j)) - 1
                    Else
                        k = IndexInFields(DataReader, SubStr(j), CompareMethod.Text)
                    End If
                    If k < 0 Or k >= Fields.Count Then
                        Throw (New ApplicationException("Syntax error. Failed to parse image. Can not find field """ & SubStr(j) & """ in the image list."))
                    End If
                    IsImageField(k) = True
                Next j
                ' Set only when at least one image field is listed.
                TemplateFolder = My.Computer.FileSystem.GetParentPath(prf.ActualTemplateName)
            End If

        Catch ex As ApplicationException
            Throw (ex)
        Catch ex As Exception
            Throw (New Exception("Syntax error. Failed to parse image. " & ex.Message))
        End Try

    End Sub

    ''' <summary>
    ''' Reads PageBreakString into a record break and a group break. It returns True when either is
    ''' valid or the string is empty, and throws an ApplicationException otherwise. Only the first
    ''' valid group item and the first valid record item take effect.
    ''' </summary>
    Protected Function ParsePageBreak() As Boolean
        Dim i As Integer
        Dim k As Integer
        Dim upperString As String
        Dim tempString As String
        Dim previousString As String

        previousString = ""
        ParsePageBreak = False

        PageBreakByRecord = 0
        PageBreakByGroup = 0
        PageBreakGroupLevel = 0

        If PageBreakString <> "" Then
            i = 1 ' One based position.
            Do While i <= Len(PageBreakString)
                tempString = strGetWordBySymbol(PageBreakString, i, True)
                ' Two commas in a row form an empty item that sets nothing.
                If tempString = "," And previousString = "," Then
                    upperString = ""
                Else
                    previousString = strTrimQuotation(tempString)
                    If previousString = "," Then
                        Continue Do
                    End If
                    upperString = UCase(previousString)
                    k = InStr(upperString, "G", CompareMethod.Binary)
                    ' In a group item, the number before G is how many groups go on a page (blank
                    ' means 1) and the text after G is the group level (blank means -1). An S
                    ' after G sets ShowGroupForNewPageByGroup. Example: "2G1S" gives
                    ' PageBreakByGroup 2, level 1 and the flag True.
                    If k > 0 And PageBreakByGroup <= 0 Then
                        tempString = Mid(upperString, k + 1)
                        If InStr(tempString, "S", CompareMethod.Binary) > 0 Then
                            ShowGroupForNewPageByGroup = True
                            tempString = Replace(tempString, "S", "")
                        Else
                            ShowGroupForNewPageByGroup = False
                        End If
                        If tempString = "" Then
                            PageBreakGroupLevel = -1
                        ElseIf IsNumeric(tempString) Then
                            PageBreakGroupLevel = CShort(tempString)
                        End If
                        tempString = Left(upperString, k - 1)
                        If tempString = "" Then
                            PageBreakByGroup = 1
                        ElseIf IsNumeric(tempString) Then
                            PageBreakByGroup = CShort(tempString)
                        End If
                        ' Level 0, or a level above GroupString.Count as it stands when this runs,
                        ' discards the item.
                        If PageBreakByGroup > 0 And PageBreakGroupLevel <> 0 And PageBreakGroupLevel <= GroupString.Count Then
                            ParsePageBreak = True
                        Else
                            PageBreakByGroup = 0
                            PageBreakGroupLevel = 0
                        End If
                    ElseIf PageBreakByRecord <= 0 Then
                        ' In a record item, the number comes before R, or is the whole item with S
                        ' removed when there is no R; any S sets ShowGroupForNewPageByRecord.
                        ' "100RS" and "100S" both give 100 with the flag True. A value beyond the
                        ' Short range makes CShort throw.
                        k = InStr(upperString, "R", CompareMethod.Binary)
                        If k > 0 Then
                            If InStr(upperString, "S", CompareMethod.Binary) > 0 Then
                                ShowGroupForNewPageByRecord = True
                            Else
                                ShowGroupForNewPageByRecord = False
                            End If
                            tempString = Left(upperString, k - 1)
                        Else
                            If InStr(upperString, "S", CompareMethod.Binary) > 0 Then
                                ShowGroupForNewPageByRecord = True
                                tempString = Replace(upperString, "S", "")
                            Else
                                ShowGroupForNewPageByRecord = False
                                tempString = upperString
                            End If
                        End If

                        If IsNumeric(tempString) Then
                            PageBreakByRecord = CShort(tempString)
                        End If
                        If PageBreakByRecord > 0 Then
                            ParsePageBreak = True
                        Else
                            PageBreakByRecord = 0
                        End If
                    End If
                End If
            Loop
        Else
            ParsePageBreak = True
        End If

        If Not ParsePageBreak Then
            Throw (New ApplicationException("Syntax error. Error in pagebreak """ & PageBreakString & """."))
        End If

    End Function

End Class
End Namespace
