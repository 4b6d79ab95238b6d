Imports System.Data.OleDb

''' <summary>
''' DB接続の基底クラス
''' </summary>
Public Class DBWrapper

    ''' <summary>接続</summary>
    Private _Conn As OleDbConnection
    ''' <summary>トランザクション</summary>
    Private _Tran As OleDbTransaction
    ''' <summary>リーダー</summary>
    Private _Reader As OleDbDataReader
    ''' <summary>自分で開いた接続か</summary>
    Private _IsOwnConn As Boolean

    ''' <summary>
    ''' connがNothingなら自分で接続を開く(isMailDb：TrueでメールDB)
    ''' </summary>
    Public Sub New(ByVal conn As OleDbConnection, ByVal tran As OleDbTransaction, ByVal isMailDb As Boolean)
        ' The transaction is stored even when the caller supplies the connection, so every command
        ' built below joins it; a supplied connection stays the caller's and _IsOwnConn remains
        ' False.
        _Tran = tran
        If conn IsNot Nothing Then
            _Conn = conn
            Return
        End If
        Try
            ' Picks the mail database file name or the other one, which is then joined to
            ' BaseDirectory.
            Dim source As String = IIf(isMailDb, SystemDefine.MAIL_DATASOURCE, SystemDefine.PROGRE_DATASOURCE)
            _Conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                                        Path.Combine(SystemProperty.BaseDirectory, source) & _
                                        ";Jet OLEDB:Database Password=" & SystemDefine.DATABASE_PASSWORD)
            _Conn.Open()
            ' Set only after Open succeeds, so AllClose closes only a connection this object
            ' opened itself.
            _IsOwnConn = True
        Catch ex As Exception
            ' Logs under the 【DBWrapper】 tag and rethrows, so construction fails instead of
            ' leaving an object with an unopened connection.
            Logger.LogWrite("【DBWrapper】" & ex.Message, Logger.MessageType.Err, ex)
            Throw
        End Try
    End Sub

    ''' <summary>接続</summary>
    Protected ReadOnly Property Conn() As OleDbConnection
        Get
            Return _Conn
        End Get
    End Property

    ''' <summary>
    ''' リーダーを閉じ、自分で開いた接続を閉じる
    ''' </summary>
    Protected Sub AllClose()
        ReaderClose()
        ' A caller's connection is left open for the caller to commit or roll back and close.
        If _IsOwnConn Then
            _Conn.Close()
        End If
    End Sub

    ''' <summary>
    ''' 更新系SQLを実行する
    ''' </summary>
    Protected Function ExecuteNonQuery(ByVal sql As String) As Integer
        Return New OleDbCommand(sql, _Conn, _Tran).ExecuteNonQuery()
    End Function

    ''' <summary>
    ''' 参照系SQLを実行し、リーダーを開く
    ''' </summary>
    Protected Sub ExecuteReader(ByVal sql As String)
        ' Only one reader is held, so starting a new query closes the previous one; Read and the
        ' Get...Field helpers always work on the latest query.
        ReaderClose()
        _Reader = New OleDbCommand(sql, _Conn, _Tran).ExecuteReader()
    End Sub

    ''' <summary>次の行へ進む</summary>
    Protected Function Read() As Boolean
        Return _Reader.Read()
    End Function

    ''' <summary>文字列項目(NULLは空文字)</summary>
    Protected Function GetStringField(ByVal name As String) As String
        Dim value As Object = _Reader(name)
        ' IIf yields an Object that is converted to String on return; a NULL column gives an empty
        ' string.
        Return IIf(IsDBNull(value), String.Empty, value.ToString())
    End Function

    ''' <summary>Long項目(NULLは0)</summary>
    Protected Function GetLongField(ByVal name As String) As Long
        Dim value As Object = _Reader(name)
        ' The Object from IIf is converted to Long on return, so a NULL column gives 0 and any
        ' other value must convert to Long.
        Return IIf(IsDBNull(value), 0L, value)
    End Function

    ''' <summary>Integer項目(NULLは0)</summary>
    Protected Function GetIntegerField(ByVal name As String) As Integer
        ' Narrows the Long to Integer; a stored value outside the Integer range throws
        ' OverflowException.
        Return GetLongField(name)
    End Function

    ''' <summary>リーダーを閉じる</summary>
    Protected Sub ReaderClose()
        If _Reader IsNot Nothing Then
            _Reader.Close()
            _Reader = Nothing
        End If
    End Sub

    ''' <summary>
    ''' 参照系SQLの結果をDataTableで返す
    ''' </summary>
    Protected Function AdapterFill(ByVal sql As String) As DataTable
        Dim dt As New DataTable
        ' Uses the same connection and transaction as the other helpers but does not touch
        ' _Reader, so an open reader is not closed.
        Dim adapter As New OleDbDataAdapter(New OleDbCommand(sql, _Conn, _Tran))
        adapter.Fill(dt)
        Return dt
    End Function

End Class
