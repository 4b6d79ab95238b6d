Imports System.Data.OleDb
Imports System.Text

''' <summary>
''' Data access for the numbered sent-list, customer, rule and schedule tables, built on DBWrapper.
''' Each method builds one SQL string, runs it through the base class, and logs failures through
''' Logger. Table names get SystemProperty.SelectNumber appended, so every statement here works on
''' the table set chosen by that value.
''' </summary>
Public Class DBPro
    Inherits DBWrapper

    ''' <summary>
    ''' Both the connection and the transaction are optional and passed straight to DBWrapper; the
    ''' third base argument is always False here, and what Nothing means for either argument is
    ''' decided by the base class.
    ''' </summary>
    Public Sub New(Optional ByVal conn As OleDbConnection = Nothing, Optional ByVal tran As OleDbTransaction = Nothing)
        MyBase.New(conn, tran, False)
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''
    '接続を閉じる
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub DBClose()
        ' Delegates entirely to the base AllClose, so whatever the wrapper holds open is released
        ' through this single call.
        MyBase.AllClose()
    End Sub

    Public ReadOnly Property DBConn() As System.Data.OleDb.OleDbConnection
        Get
            ' Exposes the base connection so a caller can reuse it, for example by handing it with
            ' a transaction to another DBPro constructor.
            Return MyBase.Conn
        End Get
    End Property

    '''''''''''''''''''''''''''''''''''''''''''''''''
    'SQL文字列リテラル用にシングルクォートをエスケープする
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Private Shared Function EscapeSql(ByVal value As String) As String
        ' Doubles each single quote so the value stays inside a quoted SQL literal; for example
        ' O'Neil becomes O''Neil. Every string column in this class passes through here, while
        ' numeric values are concatenated unquoted.
        Return Replace(value, "'", "''")
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''
    'カンマ区切りの顧客番号を数値として検証し、IN句用に組み立てる
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Private Shared Function ToNumberList(ByVal numbers As String) As String
        ' Each comma-separated token is trimmed and must parse as a Long, and the parsed number is
        ' re-rendered. For example " 12, 007" becomes "12,7". An empty input or any blank token,
        ' such as a trailing comma in "5,", fails TryParse and throws ArgumentException, so no
        ' partial list is returned.
        Dim ids As New List(Of String)
        For Each token As String In numbers.Split(","c)
            Dim id As Long
            If Not Long.TryParse(token.Trim(), id) Then
                Throw New ArgumentException("numbers")
            End If
            ids.Add(id.ToString())
        Next
        Return String.Join(",", ids)
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''
    '送信済みリストに追加
    '■引数
    'info：送信条件
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub AddSendList(ByVal info As SendResultInfo)
        Dim sql As New StringBuilder

        ' The value list below must keep the same order and count as this column list, because the
        ' INSERT pairs them by position; adding a column means adding its value at the matching
        ' place.
        sql.AppendLine("INSERT ")
        sql.AppendLine("INTO 送信済みリスト" & SystemProperty.SelectNumber & "( ")
        sql.AppendLine("  顧客番号, ")
        sql.AppendLine("  顧客コード, ")
        sql.AppendLine("  氏名, ")
        sql.AppendLine("  物件番号, ")
        sql.AppendLine("  希望番号, ")
        sql.AppendLine("  物件種別, ")
        sql.AppendLine("  種目, ")
        sql.AppendLine("  物件名, ")
        sql.AppendLine("  住所, ")
        sql.AppendLine("  面積, ")
        sql.AppendLine("  建物面積, ")
        sql.AppendLine("  価格, ")
        sql.AppendLine("  業者名, ")
        sql.AppendLine("  業者Tel, ")
        sql.AppendLine("  特色, ")
        sql.AppendLine("  ランク, ")
        sql.AppendLine("  帯送信, ")
        sql.AppendLine("  図面送信, ")
        sql.AppendLine("  間取送信, ")
        sql.AppendLine("  写真送信, ")
        sql.AppendLine("  原紙送信, ")
        sql.AppendLine("  地図送信, ")
        sql.AppendLine("  物件コード, ")
        sql.AppendLine("  成約済送信, ")
        sql.AppendLine("  売止め送信, ")
        sql.AppendLine("  商談中送信, ")
        sql.AppendLine("  小学校区, ")
        sql.AppendLine("  中学校区, ")
        sql.AppendLine("  和暦築年月, ")
        sql.AppendLine("  西暦築年月, ")
        sql.AppendLine("  オーナー名, ")
        sql.AppendLine("  オーナーTel, ")
        sql.AppendLine("  評価点, ")
        sql.AppendLine("  現状・予想, ")
        sql.AppendLine("  利回り, ")
        sql.AppendLine("  勤務先, ")
        sql.AppendLine("  部署名")
        sql.AppendLine(") ")
        sql.AppendLine("VALUES ( ")
        ' Numeric fields are written bare and text fields quoted through EscapeSql, so the text
        ' each property produces when concatenated must be something the database accepts for that
        ' column type.
        sql.AppendLine("  " & info.CustNo & ", ")
        sql.AppendLine("  '" & EscapeSql(info.CustCode) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.CustName) & "', ")
        sql.AppendLine("  " & info.StockNo & ", ")
        sql.AppendLine("  " & info.HopeNum & ", ")
        sql.AppendLine("  " & info.StockClass & ", ")
        sql.AppendLine("  '" & EscapeSql(info.StcokItem) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.StockName) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.Address) & "', ")
        sql.AppendLine("  " & info.Area & ", ")
        sql.AppendLine("  " & info.BuildingArea & ", ")
        sql.AppendLine("  " & info.Price & ", ")
        sql.AppendLine("  '" & EscapeSql(info.Trader) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.TraderTel) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.Feature) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.Rank) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.ObiDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.ZumenDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.MadoriDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.PhotoDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.GenshiDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.MapDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.StockCode) & "', ")
        ' These three values are concatenated as-is with no quotes, so their string form must be a
        ' literal the database accepts for the flag columns.
        sql.AppendLine("  " & info.IsSeiyaku & ", ")
        sql.AppendLine("  " & info.IsUridome & ", ")
        sql.AppendLine("  " & info.IsSyodan & ", ")
        sql.AppendLine("  '" & EscapeSql(info.Syougaku) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.Chuugaku) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.JpDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.AdDate) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.OwnerName) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.OwnerTel) & "', ")
        sql.AppendLine("  " & info.Point & ", ")
        sql.AppendLine("  '" & EscapeSql(info.GenJouYosou) & "', ")
        sql.AppendLine("  " & info.Interest & ", ")
        sql.AppendLine("  '" & EscapeSql(info.Employment) & "', ")
        sql.AppendLine("  '" & EscapeSql(info.DepartmentName) & "'")
        sql.AppendLine(")")

        Try
            'SQL文を実行する
            MyBase.ExecuteNonQuery(sql.ToString())

        Catch ex As Exception
            ' The failure is logged with a method tag and then rethrown, so the caller still
            ' decides how an insert error is handled.
            Logger.LogWrite("【AddSendList】" & ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''
    '送信済みリストの更新
    '■引数
    'info：結果情報
    '''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub UpdateSendList(ByVal info As SendResultInfo)
        Dim sql As New StringBuilder

        ' Only one row is changed, the one matching both customer number and stock number in the
        ' WHERE clause; ランク and 案内 are always rewritten.
        sql.AppendLine("UPDATE 送信済みリスト" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("SET")
        sql.AppendLine("  ランク = '" & EscapeSql(info.Rank) & "', ")
        sql.AppendLine("  案内 = " & info.IsGuide & ", ")
        ' A non-empty 帯送信 date takes priority: when it is set, none of the other five send dates
        ' are written even if they are filled. Otherwise each non-empty date is written and empty
        ' ones keep their stored value.
        If info.ObiDate <> String.Empty Then
            ' Every optional assignment ends in a comma because the unconditional 価格 assignment
            ' always follows it, so the SET list stays well-formed whichever branches ran.
            sql.AppendLine("  帯送信 = '" & EscapeSql(info.ObiDate) & "', ")
        Else
            If info.ZumenDate <> String.Empty Then
                sql.AppendLine("  図面送信 = '" & EscapeSql(info.ZumenDate) & "', ")
            End If
            If info.GenshiDate <> String.Empty Then
                sql.AppendLine("  原紙送信 = '" & EscapeSql(info.GenshiDate) & "', ")
            End If
            If info.MadoriDate <> String.Empty Then
                sql.AppendLine("  間取送信 = '" & EscapeSql(info.MadoriDate) & "', ")
            End If
            If info.PhotoDate <> String.Empty Then
                sql.AppendLine("  写真送信 = '" & EscapeSql(info.PhotoDate) & "', ")
            End If
            If info.MapDate <> String.Empty Then
                sql.AppendLine("  地図送信 = '" & EscapeSql(info.MapDate) & "', ")
            End If
        End If
        sql.AppendLine("  価格 = " & info.Price & ", ")
        sql.AppendLine("  業者名 = '" & EscapeSql(info.Trader) & "', ")
        sql.AppendLine("  業者Tel = '" & EscapeSql(info.TraderTel) & "', ")
        sql.AppendLine("  特色 = '" & EscapeSql(info.Feature) & "', ")
        sql.AppendLine("  オーナー名 = '" & EscapeSql(info.OwnerName) & "', ")
        sql.AppendLine("  オーナーTel = '" & EscapeSql(info.OwnerTel) & "', ")
        ' The price-change counter and flag are written only for ChangeSend results; any other
        ' result type leaves those two columns untouched.
        If info.SendResultType = SendResultInfo.DataType.ChangeSend Then
            sql.AppendLine("  価格変更送信回数 = " & info.ChangeCount & ", ")
            sql.AppendLine("  価格変更Flg = " & info.IsChangeFlag & ", ")
        End If
        sql.AppendLine("  売止め送信 = " & info.IsUridome & ", ")
        sql.AppendLine("  成約済送信 = " & info.IsSeiyaku & ", ")
        ' This is the last SET item and has no trailing comma; any new assignment must go before
        ' it or take over the comma handling.
        sql.AppendLine("  商談中送信 = " & info.IsSyodan & "")
        sql.AppendLine("WHERE")
        sql.AppendLine("  顧客番号 = " & info.CustNo & " AND")
        sql.AppendLine("  物件番号 = " & info.StockNo & "")

        Try
            'SQL文を実行する
            MyBase.ExecuteNonQuery(sql.ToString())

        Catch ex As Exception
            Logger.LogWrite("【UpdateSendList】" & ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 顧客マスタの受付履歴を取得する
    ''' </summary>
    ''' <param name="custId">顧客番号</param>
    ''' <returns>受付履歴</returns>
    Private Function GetCustHistory(ByVal custId As Long) As String

        '顧客マスタの取得SQL文
        Dim sql As New StringBuilder

        ' Reads the customer's existing history text so the callers can prepend a new line to it
        ' before writing it back.
        sql.AppendLine("SELECT 接客履歴 FROM 顧客マスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("WHERE 顧客番号 = " & custId)

        Try
            MyBase.ExecuteReader(sql.ToString())

            ' Only the first row is read; when no customer has this number the result is Nothing
            ' rather than an empty string.
            If MyBase.Read Then
                Return MyBase.GetStringField("接客履歴")
            Else
                Return Nothing
            End If

        Catch ex As Exception
            Logger.LogWrite("【GetCustHistory】" & ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        Finally
            ' Runs on every path, including the Return inside Try, so the reader is closed before
            ' the caller goes on to execute its UPDATE.
            MyBase.ReaderClose()
        End Try

    End Function

    ''' <summary>
    ''' 顧客マスタ更新(一括メール)
    ''' </summary>
    ''' <param name="custId">顧客番号</param>
    Public Sub UpdateCustMastIsAllSend(ByVal custId As Long)

        '顧客マスタの更新SQL文
        Dim sql As New StringBuilder

        '受付履歴の取得
        Dim receptionHistory As String = GetCustHistory(custId)

        '受付履歴を編集しなおす
        receptionHistory = Format(Now, "yy/MM/dd HH:mm") + " 一括メール送信(自動)" + vbCrLf + _
                           receptionHistory

        ' The new history line is placed ahead of the old text, so the newest entry is first. When
        ' GetCustHistory returned Nothing, string concatenation treats it as empty and the stored
        ' history becomes just the new line and a line break.
        sql.AppendLine("UPDATE 顧客マスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("SET")
        sql.AppendLine("  接客履歴 = '" & EscapeSql(receptionHistory) & "', ")
        ' The last-mail date uses a four-digit-year format, unlike the two-digit-year timestamp
        ' written into the history line.
        sql.AppendLine("  最終メール送信日 = '" & Format(Now, "yyyy/MM/dd") & "'")
        sql.AppendLine("WHERE")
        sql.AppendLine("  顧客番号 = " & custId)

        Try
            MyBase.ExecuteNonQuery(sql.ToString())

        Catch ex As Exception
            Logger.LogWrite("【UpdateCustMastIsAllSend】" & ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' 顧客マスタ更新
    ''' </summary>
    ''' <param name="custId">顧客番号</param>
    Public Sub UpdateCustMastIsStockMatching(ByVal custId As Long)

        '顧客マスタの更新SQL文
        Dim sql As New StringBuilder

        '受付履歴の取得
        Dim receptionHistory As String = GetCustHistory(custId)

        '最終送信日取得
        Dim info As CustInfo = SendResultDataSet.GetCustInfo(custId)

        '受付履歴を編集しなおす
        receptionHistory = Format(Now, "yy/MM/dd HH:mm") + " " + info.ReceptionHistory + vbCrLf + _
                           receptionHistory

        ' History comes from the customer row, while the line text and last-send dates come from
        ' SendResultDataSet.GetCustInfo; both are fetched before the statement is built.
        sql.AppendLine("UPDATE 顧客マスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("SET")
        ' The 帯 branch writes only the history and 最終帯送信日, leaving the other five last-send dates
        ' unchanged even if the info holds values for them.
        If info.LastObiSendDay <> String.Empty Then
            sql.AppendLine("  接客履歴 = '" & EscapeSql(receptionHistory) & "', ")
            sql.AppendLine("  最終帯送信日 = '" & EscapeSql(info.LastObiSendDay) & "'")
        Else
            ' Each non-empty last-send date is written with a trailing comma, and empty ones keep
            ' their stored value.
            If info.LastZumenSendDay <> String.Empty Then
                sql.AppendLine("  最終図面送信日 = '" & EscapeSql(info.LastZumenSendDay) & "', ")
            End If
            If info.LastGenshiSendDay <> String.Empty Then
                sql.AppendLine("  最終原紙送信日 = '" & EscapeSql(info.LastGenshiSendDay) & "', ")
            End If
            If info.LastMadoriSendDay <> String.Empty Then
                sql.AppendLine("  最終間取送信日 ='" & EscapeSql(info.LastMadoriSendDay) & "', ")
            End If
            If info.LastPhotoSendDay <> String.Empty Then
                sql.AppendLine("  最終写真送信日 ='" & EscapeSql(info.LastPhotoSendDay) & "', ")
            End If
            If info.LastMapSendDay <> String.Empty Then
                sql.AppendLine("  最終地図送信日 = '" & EscapeSql(info.LastMapSendDay) & "', ")
            End If
            ' The history assignment is always written last in this branch and carries no comma,
            ' so the SET list is valid even when none of the optional dates were present.
            sql.AppendLine("  接客履歴 = '" & EscapeSql(receptionHistory) & "'")
        End If
        sql.AppendLine("WHERE")
        sql.AppendLine("  顧客番号 = " & custId)

        Try
            MyBase.ExecuteNonQuery(sql.ToString())

        Catch ex As Exception
            Logger.LogWrite("【UpdateCustMastIsStockMatching】" & ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' ルールマスタからスケジュールを作成する為のルールを取得する
    ''' </summary>
    Public Function GetFixedCondition(ByVal selectField As String) As List(Of RuleInfo)

        ' The list is filled only inside the Try and a fresh empty list is returned on error, so
        ' rows read before a failure are dropped.
        Dim retList As New List(Of RuleInfo)
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT ")
        sql.AppendLine("  * ")
        sql.AppendLine("FROM ")
        sql.AppendLine("  ルールマスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("WHERE  ")
        ' Matches any rule whose 固定条件 contains selectField anywhere, because the value is wrapped
        ' in % wildcards on both sides.
        sql.AppendLine("  固定条件 Like '%" & EscapeSql(selectField) & "%' ")

        Try
            'SQL文を実行する
            MyBase.ExecuteReader(sql.ToString())

            ' One RuleInfo per matching row, with every listed field copied, so a missing column
            ' makes the whole call fail into the Catch below.
            While MyBase.Read

                Dim info As New RuleInfo
                'ルールNo取得
                info.RuleNo = MyBase.GetLongField("ルールNo")

                'ルール名取得
                info.RuleName = MyBase.GetStringField("ルール名")

                'スケジュール種別取得
                info.Classification = MyBase.GetLongField("種別")

                '指定時間取得
                info.SpecificationTime = MyBase.GetStringField("指定時間")

                'メモ取得
                info.Memo = MyBase.GetStringField("メモ")

                '対象SQL取得
                info.ObjectSql = MyBase.GetStringField("対象SQL")

                '固定条件取得
                info.FixedConditions = MyBase.GetStringField("固定条件")

                'アクションNo取得
                info.ActionNo = MyBase.GetLongField("アクションNo")

                retList.Add(info)
            End While
            Return retList

        Catch ex As Exception
            Logger.LogWrite("【GetFixedCondition】" & ex.Message, Logger.MessageType.Err, ex)

            ' Errors are logged but not rethrown, so an empty result means either no matching rule
            ' or a failed query.
            Return New List(Of RuleInfo)
        Finally
            'リーダーを閉じる処理
            MyBase.ReaderClose()

        End Try
    End Function

    ''' <summary>
    ''' ルールマスタからスケジュールを作成する為のルールを取得する
    ''' </summary>
    Public Function GetCondition(ByVal ruleNo As Long) As List(Of RuleInfo)

        ' Same query shape as GetFixedCondition but keyed on one rule number; the list is empty
        ' when the rule does not exist or the query fails.
        Dim retList As New List(Of RuleInfo)
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT ")
        sql.AppendLine("  * ")
        sql.AppendLine("FROM ")
        sql.AppendLine("  ルールマスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("WHERE  ")
        sql.AppendLine("  ルールNo = " & ruleNo.ToString)

        Try
            'SQL文を実行する
            MyBase.ExecuteReader(sql.ToString())

            While MyBase.Read

                ' Only RuleNo is filled; every other RuleInfo field keeps its default, so callers
                ' can use the result only for its rule numbers or its count.
                Dim info As New RuleInfo
                'ルールNo取得
                info.RuleNo = MyBase.GetLongField("ルールNo")

                retList.Add(info)
            End While

            Return retList

        Catch ex As Exception
            Logger.LogWrite("【GetCondition】" & ex.Message, Logger.MessageType.Err, ex)

            Return New List(Of RuleInfo)
        Finally
            'リーダーを閉じる処理
            MyBase.ReaderClose()

        End Try
    End Function

    ''' <summary>
    ''' スケジュールを取得する
    ''' </summary>
    ''' <param name="sql">条件</param>
    Public Function GetSchedule(ByVal sql As String) As ScheduleInfo

        ' The caller's condition is placed verbatim after WHERE, so it must be a complete, valid
        ' boolean expression over the schedule table's columns.
        Dim retSql As New StringBuilder

        Dim retInfo As ScheduleInfo = Nothing

        retSql.AppendLine("SELECT ")

        retSql.AppendLine("  * ")
        retSql.AppendLine("FROM ")
        retSql.AppendLine("  スケジュールマスタ" & SystemProperty.SelectNumber & " ")
        retSql.AppendLine("WHERE  ")
        retSql.AppendLine("  " & sql & "  ")

        Try
            'SQL文を実行する
            MyBase.ExecuteReader(retSql.ToString())

            ' Only the first matching row is used, and only its 対応日 is copied; if several rows
            ' match, the rest are ignored.
            If MyBase.Read Then

                retInfo = New ScheduleInfo

                '対応日　日
                retInfo.CorrespondenceDay = MyBase.GetStringField("対応日")

            End If

            Return retInfo

        Catch ex As Exception
            Logger.LogWrite("【GetSchedule】" & ex.Message, Logger.MessageType.Err, ex)

            ' Nothing is returned both when no row matches and when the query fails, so callers
            ' must test for Nothing either way.
            Return Nothing
        Finally
            'リーダーを閉じる処理
            MyBase.ReaderClose()

        End Try
    End Function

    ''' <summary>
    ''' 既にスケジュール登録されているか判定する
    ''' </summary>
    ''' <param name="custNo">顧客番号</param>
    ''' <param name="ruleNo">ルール№</param>
    ''' <param name="reserveDay">予定日</param>
    Public Function CheckSchedule(ByVal custNo As Long, ByVal ruleNo As Long, ByVal reserveDay As String) As Boolean
        ' Tests for an existing schedule with this exact customer, rule and planned-day
        ' combination; reserveDay is compared as text, so it must be in the same format as the
        ' stored 予定日.
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT ")
        sql.AppendLine("  * ")
        sql.AppendLine("FROM ")
        sql.AppendLine("  スケジュールマスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("WHERE  ")
        sql.AppendLine("  顧客番号 = " & custNo & " AND ")
        sql.AppendLine("  ルールNo = " & ruleNo & " AND ")
        sql.AppendLine("  予定日 = '" & EscapeSql(reserveDay) & "'")

        Try
            'SQL文を実行する
            MyBase.ExecuteReader(sql.ToString())

            ' Any matching row gives True; the row's columns are never read.
            If MyBase.Read Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            Logger.LogWrite("【GetSchedule】" & ex.Message, Logger.MessageType.Err, ex)
            ' Unlike the list-returning readers, a failure here is rethrown, so a database error
            ' is never reported as "no schedule".
            Throw
        Finally
            'リーダーを閉じる処理
            MyBase.ReaderClose()

        End Try
    End Function

    ''' <summary>
    ''' 条件に合致する顧客のスケジュールNoを取得する
    ''' </summary>
    ''' <param name="custNo">顧客番号</param>
    Public Function GetMaxScheduleNo(ByVal custNo As Long) As Integer
        Dim sql As New StringBuilder

        ' Computes the next schedule number for one customer: for existing numbers 1, 2 and 5 the
        ' maximum is 5 and the result is 6.
        sql.AppendLine("SELECT ")
        sql.AppendLine("  顧客番号, ")
        sql.AppendLine("  MAX(スケジュールNo) AS 新スケジュールNo ")
        sql.AppendLine("FROM ")
        sql.AppendLine("  スケジュールマスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("WHERE  ")
        sql.AppendLine("  顧客番号 = " & custNo & " ")
        ' Grouping by customer makes the query return no row at all when the customer has no
        ' schedules, instead of one row with a NULL maximum, which is what lets the Else branch
        ' below return 1.
        sql.AppendLine("GROUP BY ")
        sql.AppendLine("  顧客番号 ")

        Try
            'SQL文を実行する
            MyBase.ExecuteReader(sql.ToString())

            If MyBase.Read Then
                ' Read through GetIntegerField, so the result is limited to the Integer range.
                Return MyBase.GetIntegerField("新スケジュールNo") + 1
            Else
                Return 1
            End If

        Catch ex As Exception
            Logger.LogWrite("【GetMaxScheduleNo】" & ex.Message, Logger.MessageType.Err, ex)
            Throw
        Finally
            'リーダーを閉じる処理
            MyBase.ReaderClose()

        End Try
    End Function

    ''' <summary>
    ''' 条件に合致する顧客データの取得
    ''' </summary>
    ''' <param name="sql">IN句を含むSQL</param>
    ''' <returns>取得データ</returns>
    Public Function ObjectSqlExec(ByVal sql As String) As List(Of CustInfo)

        ' Runs a complete SQL statement supplied by the caller; its result set must include 顧客番号
        ' and all six 最終…送信日 columns.
        Dim retList As New List(Of CustInfo)

        Try

            'SQL文を実行する
            MyBase.ExecuteReader(sql)

            ' Each row becomes one CustInfo holding the customer number and the six last-send
            ' dates; no other customer fields are read.
            While MyBase.Read

                Dim retInfo As New CustInfo

                '顧客番号取得
                retInfo.CustNo = MyBase.GetLongField("顧客番号")

                retInfo.LastObiSendDay = MyBase.GetStringField("最終帯送信日")

                retInfo.LastZumenSendDay = MyBase.GetStringField("最終図面送信日")

                retInfo.LastGenshiSendDay = MyBase.GetStringField("最終原紙送信日")

                retInfo.LastMadoriSendDay = MyBase.GetStringField("最終間取送信日")

                retInfo.LastPhotoSendDay = MyBase.GetStringField("最終写真送信日")

                retInfo.LastMapSendDay = MyBase.GetStringField("最終地図送信日")

                retList.Add(retInfo)
            End While

            Return retList

        Catch ex As Exception
            Logger.LogWrite("【ObjectSqlExec】" & ex.Message, Logger.MessageType.Err, ex)

            ' On any error, including a missing column, the partly filled list is discarded and an
            ' empty list returned without rethrowing.
            Return New List(Of CustInfo)
        Finally
            'リーダーを閉じる処理
            MyBase.ReaderClose()

        End Try
    End Function

    ''' <summary>
    ''' スケジュールの積み上げ
    ''' </summary>
    ''' <param name="scheduleInfo">スケジュール</param>
    Public Sub InsertSchedule(ByVal scheduleInfo As ScheduleInfo)

        ' Adds one schedule row; a new ScheduleNo can be taken from GetMaxScheduleNo, which
        ' returns one above the customer's current maximum, or 1.
        Dim sql As New StringBuilder

        sql.AppendLine("INSERT INTO スケジュールマスタ" & SystemProperty.SelectNumber & " (")
        ' The column list and the VALUES list below are paired by position, so both must change
        ' together.
        sql.AppendLine("	顧客番号,")
        sql.AppendLine("    ルールNo,")
        sql.AppendLine("    スケジュールNo,")
        sql.AppendLine("    スケジュール名,")
        sql.AppendLine("    予定日,")
        sql.AppendLine("    対応日,")
        sql.AppendLine("    指定時間,")
        sql.AppendLine("    アクションNo,")
        sql.AppendLine("    メモ,")
        sql.AppendLine("    送信物件番号")
        sql.AppendLine(") VALUES (")
        sql.AppendLine("	" & scheduleInfo.CustNo & ",")
        sql.AppendLine("  " & scheduleInfo.RuleNo & ",")
        sql.AppendLine("  " & scheduleInfo.ScheduleNo & ",")
        sql.AppendLine("  '" & EscapeSql(scheduleInfo.ScheduleName) & "',")
        sql.AppendLine("  '" & EscapeSql(scheduleInfo.ScheduledDay) & "',")
        sql.AppendLine("  '" & EscapeSql(scheduleInfo.CorrespondenceDay) & "',")
        sql.AppendLine("	'" & EscapeSql(scheduleInfo.SpecificationTime) & "',")
        sql.AppendLine("  " & scheduleInfo.ActionNo & ",")
        sql.AppendLine("  '" & EscapeSql(scheduleInfo.Memo) & "',")
        sql.AppendLine("  '" & EscapeSql(scheduleInfo.ContentsTransmittingHousing) & "'")
        sql.AppendLine(")")

        Try
            'SQL文を実行する
            MyBase.ExecuteNonQuery(sql.ToString())

        Catch ex As Exception
            Logger.LogWrite("【InsertSchedule】" & ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' スケジュールの更新
    ''' </summary>
    ''' <param name="scheduleInfo">スケジュール</param>
    ''' <param name="sql">条件</param>
    Public Sub UpdateSchedule(ByVal scheduleInfo As ScheduleInfo, ByVal sql As String)

        ' Rewrites every column, key columns included, on every row matched by the caller's
        ' condition; a condition that matches several rows gives them all the same values.
        Dim sb As New StringBuilder

        sb.AppendLine("UPDATE スケジュールマスタ" & SystemProperty.SelectNumber & " SET")
        sb.AppendLine("	  顧客番号 = " & scheduleInfo.CustNo & ",")
        sb.AppendLine("   ルールNo = " & scheduleInfo.RuleNo & ",")
        sb.AppendLine("   スケジュールNo = " & scheduleInfo.ScheduleNo & ",")
        sb.AppendLine("   スケジュール名 = '" & EscapeSql(scheduleInfo.ScheduleName) & "',")
        sb.AppendLine("   予定日 = '" & EscapeSql(scheduleInfo.ScheduledDay) & "',")
        sb.AppendLine("   対応日 = '" & EscapeSql(scheduleInfo.CorrespondenceDay) & "',")
        sb.AppendLine("	  指定時間 = '" & EscapeSql(scheduleInfo.SpecificationTime) & "',")
        sb.AppendLine("   アクションNo = " & scheduleInfo.ActionNo & ",")
        sb.AppendLine("   メモ = '" & EscapeSql(scheduleInfo.Memo) & "',")
        sb.AppendLine("   送信物件番号 = '" & EscapeSql(scheduleInfo.ContentsTransmittingHousing) & "'")
        sb.AppendLine("WHERE")
        ' The condition text is appended verbatim after WHERE, so it must be a complete, valid
        ' expression.
        sb.AppendLine("   " & sql)

        Try

            'SQL文を実行する
            MyBase.ExecuteNonQuery(sb.ToString())

        Catch ex As Exception
            Logger.LogWrite("【UpdateSchedule]" & ex.Message, Logger.MessageType.Err, ex)
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 顧客番号にマッチするEmailを取得
    ''' </summary>
    ''' <param name="numbers">顧客番号</param>
    ''' <returns>結果データ</returns>
    Public Function GetMailSendCustData(ByVal numbers As String) As DataTable
        ' Returns the mail-related columns for a set of customers as a DataTable filled through
        ' the base AdapterFill.
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT")
        sql.AppendLine("  顧客番号, ")
        sql.AppendLine("  氏名, ")
        sql.AppendLine("  Email, ")
        sql.AppendLine("  Email2, ")
        sql.AppendLine("  Email3, ")
        sql.AppendLine("  携帯送信, ")
        sql.AppendLine("  携帯Email, ")
        sql.AppendLine("  勤務先, ")
        sql.AppendLine("  部署名, ")
        sql.AppendLine("  役職, ")
        sql.AppendLine("  担当者, ")
        sql.AppendLine("  Email送信, ")
        sql.AppendLine("  Email送信2, ")
        sql.AppendLine("  Email送信3, ")
        sql.AppendLine("  携帯Email2, ")
        sql.AppendLine("  携帯Email3, ")
        sql.AppendLine("  携帯送信2, ")
        sql.AppendLine("  携帯送信3")
        sql.AppendLine("FROM")
        sql.AppendLine("  顧客マスタ" & SystemProperty.SelectNumber & " ")
        sql.AppendLine("WHERE")

        Try
            ' The IN list is built inside the Try so that a non-numeric or empty number list,
            ' which makes ToNumberList throw, is logged and handled like a query failure.
            sql.AppendLine("  顧客番号 IN (" & ToNumberList(numbers) & ")")
            GetMailSendCustData = MyBase.AdapterFill(sql.ToString)

        Catch ex As Exception
            Logger.LogWrite("GetMailSendCustData" & ex.Message, Logger.MessageType.Err, ex)
            ' Any failure yields Nothing rather than an empty table, so callers must check for
            ' Nothing before using the result.
            GetMailSendCustData = Nothing
        End Try
    End Function

End Class
