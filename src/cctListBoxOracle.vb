' Fills a ListBox from an Oracle query: column 0 of each row is a code and column 1 its
' description. Each write-only setter stores one value and reloads the whole list, so the list
' stays empty until user ID, password, database name and SQL are all non-blank. Codes are kept in
' an array parallel to Items, and CODES joins the codes of the selected rows. ShowCode decides
' whether an item shows only the description or a padded code, "：" and the description.
Imports ZenvaVex.Database

<System.Drawing.ToolboxBitmap(GetType(cctListBoxOracle), "cctListBox.bmp")> Public Class cctListBoxOracle
    Inherits System.Windows.Forms.ListBox

    Private m_strUID As String = ""      'ユーザーID
    Private m_strPWD As String = ""      'パスワード
    Private m_strDBN As String = ""      'データベース名
    Private m_strSQL As String = ""      'SQL
    Private m_intShowCode As Integer = -1   'コード、-1の場合=説明のみ　0の場合=最大コード長に揃えたコード+'：'＋説明　それ以外=設定した値の長さに揃えたコード+'：'＋説明
    ''' <summary>
    ''' Entry i is the code of Items(i); mfnc_strRET reads codes by list index, so the two must stay
    ''' in step.
    ''' </summary>
    Private m_strCode() As String        'コメントに紐つきコード
    Private m_intControlCNT As Integer = 0  'コードCONTROL件数
    Private m_blnChecked() As Boolean       'CHECK状況


#Region " 初期処理 "

    Public Sub New()
        MyBase.New()

        Me.BackColor = System.Drawing.Color.LightYellow
    End Sub

#End Region

#Region " DATAソース情報 "

    ''' <summary>
    ''' Any blank connection value or SQL gives Nothing, so partly set-up properties load nothing
    ''' instead of trying to connect.
    ''' </summary>
    Private Function mfnc_objDataTable() As DataTable

        If m_strUID.Trim = "" Then Return Nothing
        If m_strPWD.Trim = "" Then Return Nothing
        If m_strDBN.Trim = "" Then Return Nothing
        If m_strSQL.Trim = "" Then Return Nothing

        Dim odb As New conOracle(m_strDBN, m_strUID, m_strPWD, False)

        Return odb.gfnc_getDataTable(m_strSQL)
    End Function

#End Region

#Region " VALUEを設定する "

    Private Sub msub_setValue()
        Dim i As Integer
        Dim stCode As String = ""
        Dim stDetail As String = ""
        Dim intDetailMaxLEN As Integer = 0
        Dim objListItem As clsItemList

        Dim objTable As DataTable = mfnc_objDataTable()

        ' Clearing happens before the Nothing check, so an incomplete setup or a missing table
        ' leaves the list empty.
        Items.Clear()

        If Not objTable Is Nothing Then

            ' Holds the last row index, not the row count; zero rows give -1, so neither loop
            ' runs.
            m_intControlCNT = objTable.Rows.Count - 1

            '表示コードが0の場合、最大コード長を求める
            If m_intShowCode = 0 Then
                For i = 0 To m_intControlCNT
                    If intDetailMaxLEN < LenB(objTable.Rows(i).Item(0).ToString.Trim) Then
                        intDetailMaxLEN = LenB(objTable.Rows(i).Item(0).ToString.Trim)
                    End If
                Next
            Else
                intDetailMaxLEN = m_intShowCode
            End If

            For i = 0 To m_intControlCNT
                With objTable.Rows(i)
                    stCode = .Item(0).ToString.Trim

                    'コードセットの配列サイズ設定
                    ReDim Preserve m_strCode(i)
                    ReDim Preserve m_blnChecked(i)

                    m_strCode(i) = stCode

                    ' In -1 mode the code is still stored in m_strCode but is not shown.
                    If m_intShowCode = -1 Then
                        stDetail = .Item(1).ToString.Trim
                    Else
                        ' Padding is counted in Shift_JIS bytes, so full-width codes line up.
                        ' For example, a width of 5 and the code "AB" (2 bytes) give "AB" plus
                        ' 3 spaces, then "：" and the description. A longer code gets no spaces.
                        stDetail = stCode & Space(Math.Max(intDetailMaxLEN - LenB(stCode), 0)) & "：" & .Item(1).ToString.Trim
                    End If

                    objListItem = New clsItemList(stCode, stDetail)
                    Items.Add(objListItem)
                End With
            Next
        End If
    End Sub

#End Region

#Region " 文字長さ調査 "

    ''' <summary>
    ''' Counts Shift_JIS bytes, so half-width characters count 1 and full-width characters count 2;
    ''' "AB" gives 2 and a two-character full-width code gives 4.
    ''' </summary>
    Public Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function

#End Region

#Region " 値を返す "

    Private Function mfnc_strRET() As String
        Dim ii As Integer = 0
        Dim stRet As String = ""

        ' Each selected item adds a leading comma and its code: selected codes A01 and B02 build
        ' ",A01,B02".
        For ii = 0 To Items.Count - 1
            If Me.GetSelected(ii) Then
                stRet = stRet & "," & m_strCode(ii)
            End If
        Next

        ' Dropping the first character removes the leading comma, giving "A01,B02"; with no
        ' selection the result is "".
        Return Mid(stRet, 2)
    End Function

#End Region

#Region " プロパティ "

    '##############################################################################################################################
    '  _____                               _   _         
    ' |  __ \                             | | (_)        
    ' | |__) | __ ___  _ __   ___ _ __ _ __| |_ _  ___ ___
    ' |  ___/ '__/ _ \| '_ \ / _ \ '__| '__| __| |/ _ \ __|
    ' | |   | | | (_) | |_) |  __/ |  | |  | |_| |  __\__ \
    ' |_|   |_|  \___/| .__/ \___|_|  |_|   \__|_|\___|___/
    '                 | |                                  
    '                 |_|                                
    '##############################################################################################################################

    WriteOnly Property UID() As String
        Set(ByVal strUID As String)
            m_strUID = strUID
            msub_setValue()
        End Set
    End Property

    WriteOnly Property PWD() As String
        Set(ByVal strPWD As String)
            m_strPWD = strPWD
            msub_setValue()
        End Set
    End Property

    WriteOnly Property DBN() As String
        Set(ByVal strDBN As String)
            m_strDBN = strDBN
            msub_setValue()
        End Set
    End Property

    WriteOnly Property SQL() As String
        Set(ByVal strSQL As String)
            m_strSQL = strSQL
            msub_setValue()
            ' Setting the SQL drops the light yellow background given in the constructor.
            Me.BackColor = Nothing
        End Set
    End Property

    ''' <summary>
    ''' The new display mode takes effect at once because the list is reloaded.
    ''' </summary>
    WriteOnly Property ShowCode() As Integer
        Set(ByVal intShowCode As Integer)
            m_intShowCode = intShowCode
            msub_setValue()
        End Set
    End Property

    '##############################################################################################################################

    ReadOnly Property CODES() As String
        Get
            ' Computed on each read from the current selection, so it always reflects what the
            ' user has picked.
            Return mfnc_strRET()
        End Get
    End Property


#End Region

End Class
