Namespace PTReport
    Public Structure GroupFieldStruct
        Dim Name As String
        Dim Index As Short
    End Structure

    Public Structure GroupStruct
        Dim Fields() As GroupFieldStruct
    End Structure


End Namespace
