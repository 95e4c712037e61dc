''' <summary>
''' Pairs a code with its display text, and ToString returns only the text, so a list box showing
''' the item displays the text.
''' </summary>
Public Class clsItemList

    Private m_strCode As String = ""     'コード
    Private m_strDetail As String = ""   '表示内容

#Region " 初期処理 "

    Public Sub New(ByVal strCode As String, ByVal strDetail As String)
        m_strCode = strCode
        m_strDetail = strDetail
    End Sub

#End Region

    Public Overrides Function ToString() As String
        Return m_strDetail
    End Function

End Class
