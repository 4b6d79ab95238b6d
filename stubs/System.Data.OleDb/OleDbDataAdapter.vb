''' <summary>
''' Stand-in for System.Data.OleDb.OleDbDataAdapter: fills a DataTable from its select command.
''' </summary>
Public Class OleDbDataAdapter

    Private ReadOnly _SelectCommand As OleDbCommand

    Public Sub New(ByVal selectCommand As OleDbCommand)
        _SelectCommand = selectCommand
    End Sub

    Public Function Fill(ByVal dataTable As DataTable) As Integer
        Using reader As SqliteDataReader = _SelectCommand.Inner.ExecuteReader()
            dataTable.Load(reader)
        End Using
        Return dataTable.Rows.Count
    End Function

End Class
