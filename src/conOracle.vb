Namespace Global.ZenvaVex.Database

    ''' <summary>
    ''' Holds one connection string and turns an SQL query into a filled DataTable.
    ''' </summary>
    Public Class conOracle

        Private m_strConnect As String = ""     '接続文字列

#Region " 初期処理 "

        ''' <summary>
        ''' The connection string is built once here, and every gfnc_getDataTable call opens a new
        ''' connection from it.
        ''' </summary>
        Public Sub New(ByVal strDBN As String, ByVal strUID As String, ByVal strPWD As String, ByVal blnOption As Boolean)
            m_strConnect = "Data Source=" & strDBN & ";User Id=" & strUID & ";Password=" & strPWD
        End Sub

#End Region

#Region " DATA取得 "

        ''' <summary>
        ''' Fills a fresh table with every row the query returns; if Open or Fill throws, the
        ''' exception reaches the caller.
        ''' </summary>
        Public Function gfnc_getDataTable(ByVal strSQL As String) As DataTable
            Dim objTable As New DataTable
            Dim objConnection As New OracleConnection(m_strConnect)
            Dim objAdapter As New OracleDataAdapter(strSQL, objConnection)

            objConnection.Open()
            objAdapter.Fill(objTable)
            objConnection.Close()

            Return objTable
        End Function

#End Region

    End Class

End Namespace
