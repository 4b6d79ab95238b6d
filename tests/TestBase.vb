<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 一時の基準フォルダに、同梱のスキーマからDBを作り、送信結果ファイルを読み込む
''' </summary>
Public MustInherit Class TestBase
    Implements IDisposable

    ''' <summary>
    ''' A random folder per test instance keeps each test's database and log apart.
    ''' </summary>
    Protected ReadOnly BaseDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly ResultFile As String = Path.Combine(AppContext.BaseDirectory, SystemDefine.SEND_RESULT_FILE)
    Protected ReadOnly ConnectionString As String = "Data Source=" & Path.Combine(BaseDir, "B_db", "B8ProDB.mdb")

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(BaseDir, "B_db"))
        ' An empty file is written first because the connection opens the file read-write and
        ' needs it to exist; the schema script then creates the tables in it.
        File.WriteAllBytes(Path.Combine(BaseDir, "B_db", "B8ProDB.mdb"), New Byte() {})
        ' Set before any connection or log write, so both land in BaseDir.
        SystemProperty.BaseDirectory = BaseDir
        Table(File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "schema.sql")))
        SendResultDataSet.ReadXML(ResultFile)
    End Sub

    ''' <summary>SQLを実行し、結果を返す(値は@p0, @p1…)</summary>
    Protected Function Table(ByVal sql As String, ParamArray values() As Object) As DataTable
        Dim conn As New OleDbConnection(ConnectionString)
        conn.Open()
        Try
            Dim cmd As New OleDbCommand(sql, conn)
            ' Values bind by position as @p0, @p1 and so on, matching the placeholders in the SQL.
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Dim dt As New DataTable
            Dim adapter As New OleDbDataAdapter(cmd)
            adapter.Fill(dt)
            Return dt
        Finally
            conn.Close()
        End Try
    End Function

    Protected ReadOnly Property Log() As String
        Get
            ' Throws if nothing has been logged yet, since the file is created only by the first
            ' LogWrite.
            Return File.ReadAllText(Path.Combine(BaseDir, SystemDefine.SEND_MAIL_LOG))
        End Get
    End Property

    Protected ReadOnly Property Today() As String
        Get
            Return Format(Now, "yyyy/MM/dd")
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        SystemProperty.BaseDirectory = Environment.CurrentDirectory
        SystemProperty.SelectNumber = String.Empty
        ' Shared settings are restored and the folder removed so the next test starts from the
        ' defaults.
        Directory.Delete(BaseDir, True)
    End Sub

End Class
