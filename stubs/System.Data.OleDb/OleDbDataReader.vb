''' <summary>
''' Stand-in for System.Data.OleDb.OleDbDataReader over an SQLite reader; a NULL field reads as DBNull.
''' </summary>
Public Class OleDbDataReader

    Friend ReadOnly Inner As SqliteDataReader

    Friend Sub New(ByVal inner As SqliteDataReader)
        Me.Inner = inner
    End Sub

    Public Function Read() As Boolean
        Return Inner.Read()
    End Function

    Default Public ReadOnly Property Item(ByVal name As String) As Object
        Get
            Return Inner(name)
        End Get
    End Property

    Public Sub Close()
        Inner.Close()
    End Sub

End Class
