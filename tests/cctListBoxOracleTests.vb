' Runs against the PostgreSQL stand-in that stubs/pgstart starts, on a table of its own.
Public Class cctListBoxOracleTests

    ''' <summary>
    ''' Ordering by code fixes the item order, so index 0 is A and index 2 is ＸＹ in the selection
    ''' test.
    ''' </summary>
    Private Const mc_strSQL As String = "SELECT code, name FROM lb_item ORDER BY code"

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts with lb_item recreated and
    ''' holding the same three rows.
    ''' </summary>
    Public Sub New()
        Using objConnection As New Npgsql.NpgsqlConnection("Host=localhost;Database=lbdb;Username=lbuser;Password=lbpass")
            objConnection.Open()
            Using objCommand As New Npgsql.NpgsqlCommand("DROP TABLE IF EXISTS lb_item; CREATE TABLE lb_item (code varchar(10), name varchar(20)); " &
                    "INSERT INTO lb_item VALUES ('A', 'Apple'), ('B', 'Berry'), ('ＸＹ', 'Wide')", objConnection)
                objCommand.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The tests read the items right after this returns, so they expect the list to be filled once
    ''' SQL, the last setting, is assigned.
    ''' </summary>
    Private Function mfnc_objList(ByVal intShowCode As Integer, ByVal strSQL As String, Optional ByVal strPWD As String = "lbpass") As cctListBoxOracle
        Dim objList As New cctListBoxOracle
        Dim objForm As New System.Windows.Forms.Form

        objForm.Controls.Add(objList)
        objList.ShowCode = intShowCode
        objList.UID = "lbuser"
        objList.PWD = strPWD
        objList.DBN = "lbdb"
        objList.SQL = strSQL
        Return objList
    End Function

    Private Function mfnc_strItems(ByVal objList As cctListBoxOracle) As String
        Return String.Join("|", objList.Items.Cast(Of Object).Select(Function(objItem) objItem.ToString))
    End Function

    <Fact>
    Public Sub ListsDescriptions()
        Assert.Equal("Apple|Berry|Wide", mfnc_strItems(mfnc_objList(-1, mc_strSQL)))
    End Sub

    ''' <summary>
    ''' PWD is never set and the SQL is invalid, yet no error is expected, so the list must run no
    ''' query while a setting is blank.
    ''' </summary>
    <Fact>
    Public Sub BlankSettingRunsNoQuery()
        Dim objList As New cctListBoxOracle

        objList.UID = "lbuser"
        objList.DBN = "lbdb"
        objList.SQL = "not sql"
        Assert.Equal(0, objList.Items.Count)
    End Sub

    <Fact>
    Public Sub WrongPasswordReachesCaller()
        Assert.ThrowsAny(Of System.Data.Common.DbException)(Function() mfnc_objList(-1, mc_strSQL, "wrong"))
    End Sub

    ''' <summary>
    ''' ShowCode 0 pads every code to the widest code's byte width, where ＸＹ counts as four.
    ''' ShowCode 2 pads only to two bytes and leaves ＸＹ whole.
    ''' </summary>
    <Fact>
    Public Sub ShowCodePadsInShiftJisBytes()
        Assert.Equal("A   ：Apple|B   ：Berry|ＸＹ：Wide", mfnc_strItems(mfnc_objList(0, mc_strSQL)))
        Assert.Equal("A ：Apple|B ：Berry|ＸＹ：Wide", mfnc_strItems(mfnc_objList(2, mc_strSQL)))
    End Sub

    <Fact>
    Public Sub CodesJoinsSelectionInListOrder()
        Dim objList As cctListBoxOracle = mfnc_objList(-1, mc_strSQL)

        ' Selecting index 2 before index 0 shows that CODES follows item order, not selection
        ' order.
        objList.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Assert.Equal("", objList.CODES)
        objList.SetSelected(2, True)
        objList.SetSelected(0, True)
        Assert.Equal("A,ＸＹ", objList.CODES)
    End Sub

    <Fact>
    Public Sub LenBCountsFullWidthAsTwo()
        Assert.Equal(3, New cctListBoxOracle().LenB("ＡB"))
    End Sub

End Class
