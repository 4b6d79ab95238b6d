''' <summary>
''' Stand-in for System.Data.OleDb.OleDbCommand: the SQL runs on SQLite, on the given transaction
''' when there is one. Parameters are bound by name (@name).
''' </summary>
Public Class OleDbCommand

    Friend ReadOnly Inner As SqliteCommand

    Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection, Optional ByVal tran As OleDbTransaction = Nothing)
        Inner = New SqliteCommand(sql, conn.Inner, If(tran Is Nothing, Nothing, tran.Inner))
    End Sub

    Public ReadOnly Property Parameters() As SqliteParameterCollection
        Get
            Return Inner.Parameters
        End Get
    End Property

    Public Function ExecuteNonQuery() As Integer
        Return Inner.ExecuteNonQuery()
    End Function

    Public Function ExecuteReader() As OleDbDataReader
        Return New OleDbDataReader(Inner.ExecuteReader())
    End Function

End Class
