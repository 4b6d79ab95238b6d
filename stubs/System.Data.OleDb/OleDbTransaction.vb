''' <summary>
''' Stand-in for System.Data.OleDb.OleDbTransaction over an SQLite transaction.
''' </summary>
Public Class OleDbTransaction

    Friend ReadOnly Inner As SqliteTransaction

    Friend Sub New(ByVal inner As SqliteTransaction)
        Me.Inner = inner
    End Sub

    Public Sub Commit()
        Inner.Commit()
    End Sub

    Public Sub Rollback()
        Inner.Rollback()
    End Sub

End Class
