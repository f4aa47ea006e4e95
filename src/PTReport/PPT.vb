Namespace PTReport
    Public Structure GroupFieldStruct
        Dim Name As String
        Dim Index As Short
    End Structure

    Public Structure GroupStruct
        ''' <summary>
        ''' Fields stays Nothing until an array is assigned, because a new structure starts with
        ''' default values, so check it before indexing or calling UBound.
        ''' </summary>
        Dim Fields() As GroupFieldStruct
    End Structure

    ''' <summary>
    ''' Members carry explicit numeric values 0 and 1.
    ''' </summary>
    Friend Enum XlsType
        ReportType_Var = 0
        ReportType_Fix = 1
    End Enum

    ''' <summary>
    ''' The data provider stored in DataSourceStruct.Provider.
    ''' </summary>
    Friend Enum Provider
        ODBCProvider = 0
        OleDB = 1
        SqlClient = 2
        OracleClient = 3
    End Enum


End Namespace
