Module FileConverter
    Public Structure FileFormatInfoStruct
        Dim Name As String
        Dim Value As Integer
        Dim Description As String
        Dim Extension As String
        Dim BuiltIn As Boolean
    End Structure

    Friend Converters(256) As FileFormatInfoStruct
    
    Friend Function IndexInConverters(ByRef connverters() As FileFormatInfoStruct, _
                                      ByVal strTarget As String, _
                                      Optional ByVal intCompare As Short = CompareMethod.Text _
                                    ) As Short
        Dim intLoop As Short

        ' If strTarget is the empty string then return -1
        If strTarget = "" Then
            Return -1
        End If


        If IsNumeric(strTarget) Then
            For intLoop = 0 To connverters.Count - 1
                If connverters(intLoop).Value = CInt(strTarget) Then
                    Return intLoop
                End If
            Next

        Else
            ' Loop thru the array of converters to find strTarget
            For intLoop = 0 To connverters.Count - 1
                ' The default compare method makes name matching case-insensitive.
                If StrComp(connverters(intLoop).Name, strTarget, intCompare) = 0 Then
                    ' Found it; return the array index
                    Return intLoop
                End If
            Next
        End If

        ' Didn't find it; return -1
        Return -1

    End Function

    Friend Function LoadConverter(ByVal strFileName As String, ByRef converters() As FileFormatInfoStruct) As Boolean
        Dim objReader As System.IO.StreamReader = Nothing
        Dim elements() As String
        Dim intLoop As Short = 0
        Dim success As Boolean = False

        Try
            ' read the values from each line of the text file
            objReader = New System.IO.StreamReader(strFileName)
            Do While Not objReader.EndOfStream
                Dim strLine As String = objReader.ReadLine
                strLine = strLine.Trim
                If strLine = "" Then Continue Do
                elements = Split(strLine, vbTab)
                ' Lines with fewer than four tab-separated fields are skipped; extra fields are
                ' ignored.
                If UBound(elements) < 3 Then Continue Do
                ' Lines starting with ";" are comments; the zero-length clamp stops Substring
                ' throwing on an empty first field.
                If elements(0).Substring(0, IIf(elements(0).Length < 1, 0, 1)) = ";" Then Continue Do

                ' Assign each value to the appropriate structure member
                converters(intLoop).Name = Trim(elements(0))
                ' For a non-numeric code, Value is not assigned.
                If IsNumeric(elements(1)) Then
                    ' This is a built-in converter; store the numerical value
                    converters(intLoop).Value = CInt(elements(1))
                    converters(intLoop).BuiltIn = True
                Else
                    ' This is a 3rd-party converter
                    converters(intLoop).BuiltIn = False
                End If
                converters(intLoop).Description = Trim(elements(2))
                converters(intLoop).Extension = Trim(elements(3))

                intLoop += 1
            Loop

            success = True

        Catch ex As Exception
            'problems with loading the file formats

        Finally
            ' Redim this array so we know how many converters were found
            ReDim Preserve converters((intLoop - 1))
            If objReader IsNot Nothing Then objReader.Close()
        End Try

        Return success

    End Function

End Module
