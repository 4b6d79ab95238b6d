''' <summary>
''' Exercises DBPro against a fresh database built by TestBase, checking each call by reading the
''' tables back through Table. Each test performs its calls and closes DBPro with DBClose before
''' querying, so the connection it opened is released first. Send-list data comes from the result
''' file TestBase loads, read through SendResultDataSet. Setting SystemProperty.SelectNumber moves
''' DBPro to a numbered copy of a table, which the test creates first and TestBase resets
''' afterwards. The last test passes its own connection and transaction and rolls back to show
''' DBPro's writes run inside that transaction.
''' </summary>
Public Class DBProTests
    Inherits TestBase

    Private Sub AddCustomer(ByVal custNo As Long, ByVal email As String)
        ' Fills only the columns the tests check; the rest stay NULL, as 最終写真送信日 does in the
        ' update test.
        Table("INSERT INTO 顧客マスタ (顧客番号, 氏名, Email, 接客履歴, 最終帯送信日) VALUES (@p0, @p1, @p2, @p3, @p4)",
              custNo, "顧客" & custNo, email, "旧履歴", "2026/01/01")
    End Sub

    <Fact>
    Public Sub AddSendList_RecordsTheSendAsTyped()
        Dim db As New DBPro()
        db.AddSendList(SendResultDataSet.GetSendResultInfo(1))
        db.DBClose()

        Dim row As DataRow = Table("SELECT * FROM 送信済みリスト").Rows(0)
        Assert.Equal(1L, CLng(row("顧客番号")))
        Assert.Equal("O'Brien 商事", CStr(row("氏名")))
        Assert.Equal(500L, CLng(row("物件番号")))
        Assert.Equal(120.5, CDbl(row("面積")))
        Assert.Equal("2026/12/15", CStr(row("帯送信")))
        Assert.Equal(1L, CLng(row("成約済送信")))
        Assert.Equal(0L, CLng(row("商談中送信")))

        ' WHERE 0 copies the columns but no rows, giving an empty numbered table for SelectNumber
        ' "2" to target.
        Table("CREATE TABLE 送信済みリスト2 AS SELECT * FROM 送信済みリスト WHERE 0")
        SystemProperty.SelectNumber = "2"
        Dim info As SendResultInfo = SendResultDataSet.GetSendResultInfo(1)
        db = New DBPro()
        db.AddSendList(info)
        ' Only the price changes before UpdateSendList, so the assertion shows the update reached
        ' the numbered table.
        info.Price = 2300
        db.UpdateSendList(info)
        db.DBClose()
        Assert.Equal(2300.0, CDbl(Table("SELECT 価格 FROM 送信済みリスト2").Rows(0)("価格")))
    End Sub

    <Fact>
    Public Sub NewDBPro_WithoutTheDatabaseThrowsAndLogs()
        ' Deleting the empty database file makes opening fail, so the constructor logs and
        ' rethrows.
        File.Delete(Path.Combine(BaseDir, "B_db", "B8ProDB.mdb"))
        Assert.ThrowsAny(Of Exception)(Function() New DBPro())
        Assert.Contains("【DBWrapper】", Log)
    End Sub

    <Fact>
    Public Sub UpdateSendList_WritesPriceChangeColumnsOnlyForChangeSend()
        Dim db As New DBPro()
        Dim change As SendResultInfo = SendResultDataSet.GetSendResultInfo(4)
        Dim send As SendResultInfo = SendResultDataSet.GetSendResultInfo(1)
        db.AddSendList(change)
        db.AddSendList(send)
        change.Price = 2300
        send.Price = 2300
        send.ZumenDate = "2026/12/31"
        ' Customer 4 is a ChangeSend record and customer 1 a Send record; both rows take the new
        ' price, but only customer 4's gets the change count and flag, and customer 1 keeps its
        ' drawing date 2026/12/15 although ZumenDate was changed.
        db.UpdateSendList(change)
        db.UpdateSendList(send)
        db.DBClose()

        Dim rows As DataRowCollection = Table("SELECT * FROM 送信済みリスト ORDER BY 顧客番号").Rows
        Assert.Equal(2300.0, CDbl(rows(0)("価格")))
        Assert.Equal(1L, CLng(rows(0)("案内")))
        Assert.IsType(Of DBNull)(rows(0)("価格変更送信回数"))
        Assert.Equal("2026/12/15", CStr(rows(0)("図面送信")))
        Assert.Equal(2300.0, CDbl(rows(1)("価格")))
        Assert.Equal(2L, CLng(rows(1)("価格変更送信回数")))
        Assert.Equal(1L, CLng(rows(1)("価格変更Flg")))
    End Sub

    <Fact>
    Public Sub UpdateCustMast_StampsHistoryAndSendDays()
        AddCustomer(1, "a@example.com")
        AddCustomer(3, "c@example.com")
        Dim db As New DBPro()
        ' Each update puts a new history line before the old text, leaving 旧履歴 last, and stamps
        ' today only on the send-day columns of its kind; customer 3 keeps its old 帯 date and a
        ' NULL photo date.
        db.UpdateCustMastIsAllSend(1)
        db.UpdateCustMastIsStockMatching(3)
        db.DBClose()

        Dim rows As DataRowCollection = Table("SELECT * FROM 顧客マスタ ORDER BY 顧客番号").Rows
        Assert.EndsWith(" 一括メール送信(自動)" & vbCrLf & "旧履歴", CStr(rows(0)("接客履歴")))
        Assert.Equal(Today, CStr(rows(0)("最終メール送信日")))
        Assert.EndsWith(" 図面・地図送信" & vbCrLf & "旧履歴", CStr(rows(1)("接客履歴")))
        Assert.Equal(Today, CStr(rows(1)("最終図面送信日")))
        Assert.Equal(Today, CStr(rows(1)("最終地図送信日")))
        Assert.Equal("2026/01/01", CStr(rows(1)("最終帯送信日")))
        Assert.IsType(Of DBNull)(rows(1)("最終写真送信日"))
    End Sub

    <Fact>
    Public Sub Rules_ReadByFixedConditionAndNumber()
        Table("INSERT INTO ルールマスタ VALUES (1, '帯送信後', 2, '10:00', 'メモ', 'SELECT * FROM 顧客マスタ', '帯,図面', 3)")
        Table("INSERT INTO ルールマスタ (ルールNo, 固定条件) VALUES (2, '写真')")
        Dim db As New DBPro()
        Dim rule As RuleInfo = Assert.Single(db.GetFixedCondition("図面"))
        Assert.Equal(1L, rule.RuleNo)
        Assert.Equal("帯送信後", rule.RuleName)
        Assert.Equal(2L, rule.Classification)
        Assert.Equal("SELECT * FROM 顧客マスタ", rule.ObjectSql)
        Assert.Equal(3L, rule.ActionNo)
        Assert.Equal(2L, Assert.Single(db.GetCondition(2)).RuleNo)
        Assert.Empty(db.GetCondition(9))
        db.DBClose()
    End Sub

    <Fact>
    Public Sub ObjectSqlExec_ReadsTheRuleTargets()
        AddCustomer(1, "a@example.com")
        Table("INSERT INTO 顧客マスタ (顧客番号) VALUES (3)")
        Dim db As New DBPro()
        ' Customer 3 has a NULL 最終帯送信日, which comes back as an empty string.
        Dim custs As List(Of CustInfo) = db.ObjectSqlExec("SELECT * FROM 顧客マスタ WHERE 顧客番号 IN (1,3) ORDER BY 顧客番号")
        Assert.Equal(2, custs.Count)
        Assert.Equal("2026/01/01", custs(0).LastObiSendDay)
        Assert.Equal(3L, custs(1).CustNo)
        Assert.Equal("", custs(1).LastObiSendDay)

        ' A rule SQL that fails is logged under 【ObjectSqlExec】 and yields an empty list instead
        ' of throwing.
        Assert.Empty(db.ObjectSqlExec("SELECT * FROM 無いテーブル"))
        db.DBClose()
        Assert.Contains("【ObjectSqlExec】", Log)
    End Sub

    <Fact>
    Public Sub Schedules_AreNumberedStoredFoundAndUpdated()
        Dim db As New DBPro()
        ' With no schedules the next number is 1; after one insert it becomes 2.
        Assert.Equal(1, db.GetMaxScheduleNo(1))
        Dim schedule As New ScheduleInfo With {.CustNo = 1, .RuleNo = 7, .ScheduleNo = 1, .ScheduleName = "再送",
            .ScheduledDay = "2026/12/20", .CorrespondenceDay = "2026/12/21", .ActionNo = 3}
        db.InsertSchedule(schedule)
        Assert.True(db.CheckSchedule(1, 7, "2026/12/20"))
        Assert.False(db.CheckSchedule(1, 7, "2026/12/21"))
        Assert.Equal(2, db.GetMaxScheduleNo(1))
        Assert.Equal("2026/12/21", db.GetSchedule("顧客番号 = 1 AND ルールNo = 7").CorrespondenceDay)

        schedule.CorrespondenceDay = "2026/12/24"
        db.UpdateSchedule(schedule, "顧客番号 = 1 AND ルールNo = 7")
        Assert.Equal("2026/12/24", db.GetSchedule("顧客番号 = 1 AND ルールNo = 7").CorrespondenceDay)
        ' GetSchedule returns Nothing when no row matches.
        Assert.Null(db.GetSchedule("顧客番号 = 2"))
        db.DBClose()
    End Sub

    <Fact>
    Public Sub GetMailSendCustData_ReturnsAddressesAndRefusesNonNumbers()
        AddCustomer(1, "a@example.com")
        AddCustomer(3, "c@example.com")
        Dim db As New DBPro()
        ' Spaces after the commas are accepted; a list containing anything but numbers gives
        ' Nothing and a log entry.
        Dim dt As DataTable = db.GetMailSendCustData("1, 3")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("c@example.com", CStr(dt.Select("顧客番号 = 3")(0)("Email")))

        Assert.Null(db.GetMailSendCustData("1,0 OR 1=1"))

        Table("CREATE TABLE 顧客マスタ2 AS SELECT * FROM 顧客マスタ WHERE 顧客番号 = 3")
        SystemProperty.SelectNumber = "2"
        ' With SelectNumber "2" the query reads 顧客マスタ2, which holds only customer 3, so one row
        ' comes back.
        Assert.Equal(1, db.GetMailSendCustData("1, 3").Rows.Count)
        db.DBClose()
        Assert.Contains("GetMailSendCustData", Log)
    End Sub

    <Fact>
    Public Sub CallersConnection_RunsOnItsTransaction()
        Dim conn As New OleDbConnection(ConnectionString)
        conn.Open()
        Dim tran As OleDbTransaction = conn.BeginTransaction()
        Dim db As New DBPro(conn, tran)
        Assert.Same(conn, db.DBConn)
        db.AddSendList(SendResultDataSet.GetSendResultInfo(1))
        db.DBClose()
        ' Rolling back after DBClose leaves the table empty, so the add ran inside tran and
        ' DBClose neither committed it nor closed conn.
        tran.Rollback()
        conn.Close()

        Assert.Equal(0, Table("SELECT * FROM 送信済みリスト").Rows.Count)
    End Sub

End Class
