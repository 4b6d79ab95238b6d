''' <summary>
''' Stand-in for System.Data.OleDb.OleDbConnection: the Data Source of a Jet connection string
''' names an SQLite file, which must exist; the provider and password keys are ignored.
''' </summary>
Public Class OleDbConnection

    Friend ReadOnly Inner As SqliteConnection

    Public Sub New(ByVal connectionString As String)
        Dim jet As New Common.DbConnectionStringBuilder()
        jet.ConnectionString = connectionString
        Dim builder As New SqliteConnectionStringBuilder()
        builder.DataSource = CStr(jet("Data Source")).Replace("\"c, Path.DirectorySeparatorChar)
        builder.Mode = SqliteOpenMode.ReadWrite
        builder.Pooling = False
        Inner = New SqliteConnection(builder.ToString())
    End Sub

    Public Sub Open()
        Inner.Open()
    End Sub

    Public Sub Close()
        Inner.Close()
    End Sub

    Public Function BeginTransaction() As OleDbTransaction
        Return New OleDbTransaction(Inner.BeginTransaction())
    End Function

End Class
