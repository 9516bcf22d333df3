Imports System.Data.SQLite

''' <summary>
''' The one connection to data.db that Form1's conversion runs through. Every command joins the
''' transaction opened by BeginTransaction, and each entry of params is bound under its own key.
''' </summary>
Public Module sogDataBase

    Private m_Path As String                        'データベースのパス
    Private m_Connection As SQLiteConnection        '接続
    Private m_Transaction As SQLiteTransaction      'トランザクション

    ''' <summary>
    ''' データベースのパスを設定
    ''' </summary>
    Public Sub SetDatabasePath(ByVal vv_Path As String)
        m_Path = vv_Path
    End Sub

    ''' <summary>
    ''' データベースへの接続（ファイルがなければ作成）
    ''' </summary>
    Public Sub OpenConnection()
        Dim vw_Builder As New SQLiteConnectionStringBuilder With {.DataSource = m_Path}
        m_Connection = New SQLiteConnection(vw_Builder.ToString)
        m_Connection.Open()
    End Sub

    ''' <summary>
    ''' データベースへの接続を閉じる
    ''' </summary>
    Public Sub CloseConnection()
        If m_Connection IsNot Nothing Then
            m_Connection.Dispose()
            m_Connection = Nothing
        End If
    End Sub

    Public Sub BeginTransaction()
        m_Transaction = m_Connection.BeginTransaction()
    End Sub

    Public Sub CommitTransaction()
        m_Transaction.Commit()
        m_Transaction = Nothing
    End Sub

    Public Sub RollbackTransaction()
        If m_Transaction IsNot Nothing Then
            m_Transaction.Rollback()
            m_Transaction = Nothing
        End If
    End Sub

    ''' <summary>
    ''' SELECT文の発行
    ''' </summary>
    ''' <param name="vv_Sql">SQL文</param>
    ''' <param name="vv_Params">パラメータ（Nothing可）</param>
    Public Function ExecuteReader(ByVal vv_Sql As String, ByVal vv_Params As Dictionary(Of String, Object)) As SQLiteDataReader
        Return CreateCommand(vv_Sql, vv_Params).ExecuteReader()
    End Function

    ''' <summary>
    ''' 更新系SQL文の発行
    ''' </summary>
    ''' <returns>更新件数</returns>
    Public Function ExecuteNonQuery(ByVal vv_Sql As String, ByVal vv_Params As Dictionary(Of String, Object)) As Integer
        Using vw_Command As SQLiteCommand = CreateCommand(vv_Sql, vv_Params)
            Return vw_Command.ExecuteNonQuery()
        End Using
    End Function

    Private Function CreateCommand(ByVal vv_Sql As String, ByVal vv_Params As Dictionary(Of String, Object)) As SQLiteCommand
        Dim vw_Command As New SQLiteCommand(vv_Sql, m_Connection, m_Transaction)
        If vv_Params IsNot Nothing Then
            For Each vw_Param As KeyValuePair(Of String, Object) In vv_Params
                vw_Command.Parameters.AddWithValue(vw_Param.Key, vw_Param.Value)
            Next
        End If
        Return vw_Command
    End Function

End Module
