Public Enum DBType
    Postgres
    SQLServer
End Enum

''' <summary>
''' One open database. New does not throw: IsOpen tells whether the database could be reached.
''' Execute runs any statement, reads all of its rows, and raises an error when it is refused.
''' </summary>
Public Class FitsConnection
    Private mConn As Npgsql.NpgsqlConnection
    Public Dscp As DBType = DBType.Postgres
    ' The statement that Execute("", ...) runs.
    Public SQL As String = ""

    Public Sub New(ByVal psConnect As String)
        Try
            mConn = New Npgsql.NpgsqlConnection(psConnect)
            mConn.Open()
        Catch ex As Exception
            WriteLog("FitsConnection:" & ex.Message)
        End Try
    End Sub

    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return mConn IsNot Nothing AndAlso mConn.State = ConnectionState.Open
        End Get
    End Property

    ''' <summary>
    ''' Runs psSQL, or SQL when psSQL is empty; paValues are bound to @p0, @p1, ..., and text takes the
    ''' type of the column that it goes to (every caller passes 0 as piOption).
    ''' </summary>
    Public Function Execute(ByVal psSQL As String, ByVal piOption As Integer, ByVal ParamArray paValues() As Object) As FitsRS
        If psSQL = "" Then psSQL = SQL
        If Not IsOpen Then Throw New CommException("資料庫無法連線")
        Using lCmd As New Npgsql.NpgsqlCommand(psSQL, mConn)
            For lInx As Integer = 0 To UBound(paValues)
                Dim lPar As Npgsql.NpgsqlParameter = lCmd.Parameters.AddWithValue("p" & lInx, If(paValues(lInx), DBNull.Value))
                If TypeOf paValues(lInx) Is String Then lPar.NpgsqlDbType = NpgsqlTypes.NpgsqlDbType.Unknown
            Next
            Using lRdr As IDataReader = lCmd.ExecuteReader()
                Return New FitsRS(lRdr)
            End Using
        End Using
    End Function

    ' A date or time literal; the text must read as a date.
    Public Function QuotDate(ByVal psDate As String) As String
        QuotDate = "'" & FormatFS(CDate(psDate), "yyyy-MM-dd HH:mm:ss") & "'"
    End Function

    Public Function TableExists(ByVal psTable As String) As Boolean
        TableExists = Not Execute("select table_name from information_schema.tables where table_schema = current_schema() and table_name = lower(@p0)", 0, psTable).EOF
    End Function

    ' Stores a parameter in the database's sysparam table.
    Public Sub SetParamValue(ByVal psName As String, ByVal psValue As String)
        Dim lsSQL As String = "insert into sysparam (paramname, paramvalue) values (@p0, @p1)"
        lsSQL = lsSQL & " on conflict (paramname) do update set paramvalue = excluded.paramvalue"
        Execute(lsSQL, 0, psName, psValue)
    End Sub

    Public Sub Close()
        If mConn IsNot Nothing Then mConn.Close()
    End Sub
End Class
