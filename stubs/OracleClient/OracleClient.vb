' Stand-in for Oracle's data provider (Oracle.ManagedDataAccess), which no registry here serves:
' only the members conOracle calls, handing the work to PostgreSQL on localhost through Npgsql.
' Data Source is the database, User Id the role, Password its password.
Namespace Client

    Public Class OracleConnection

        Friend m_objConnection As NpgsqlConnection

        Public Sub New(ByVal strConnect As String)
            Dim objOracle As New DbConnectionStringBuilder With {.ConnectionString = strConnect}
            Dim objPostgres As New NpgsqlConnectionStringBuilder With {.Host = "localhost"}

            objPostgres.Database = objOracle("Data Source")
            objPostgres.Username = objOracle("User Id")
            objPostgres.Password = objOracle("Password")
            m_objConnection = New NpgsqlConnection(objPostgres.ConnectionString)
        End Sub

        Public Sub Open()
            m_objConnection.Open()
        End Sub

        Public Sub Close()
            m_objConnection.Close()
        End Sub

    End Class

    Public Class OracleDataAdapter

        Private m_objAdapter As NpgsqlDataAdapter

        Public Sub New(ByVal strSQL As String, ByVal objConnection As OracleConnection)
            m_objAdapter = New NpgsqlDataAdapter(strSQL, objConnection.m_objConnection)
        End Sub

        Public Function Fill(ByVal objTable As DataTable) As Integer
            Return m_objAdapter.Fill(objTable)
        End Function

    End Class

End Namespace
