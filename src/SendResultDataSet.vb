' Loads a mail send-result XML file into one shared DataSet and answers lookups against it.
' ReadXML must succeed first: every getter reads the shared set, so before that it is Nothing and
' each lookup fails. Two tables are read: "Stock", whose first row supplies the property fields,
' and "CustSendResultList", one row per owner keyed by CustNo and carrying a SendResultType code.
' The per-owner getters combine a matched owner row with the first Stock row to build
' SendResultInfo or CustInfo objects. Most getters catch errors, log them through Logger and
' return an empty string or Nothing instead of throwing.
Imports System.IO

Public Class SendResultDataSet

#Region "プロパティ"
    ''' <summary>メール送信結果データセット</summary>
    ''' <remarks></remarks>
    Private Shared dsMailResult As DataSet
#End Region

#Region "XMLからデータを読込む"
    ''' <summary>XMLからデータを読込む</summary>
    ''' <param name="path">ファイルパス</param>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Public Shared Function ReadXML(ByVal path As String) As Boolean
        Try
            ' A missing file returns False and leaves the current data set alone, so data from an
            ' earlier successful read stays usable.
            If File.Exists(path) Then
                ' A fresh DataSet replaces the old one before loading, so tables from two reads
                ' never merge; if ReadXml then throws, the shared set is left as this new, partly
                ' filled set and the caller gets False.
                dsMailResult = New DataSet()
                dsMailResult.ReadXml(path)
                Return True
            End If
            Return False
        Catch ex As Exception
            ' Errors such as a malformed file or an unreadable path are logged under the method
            ' tag and reported as False rather than thrown.
            Logger.LogWrite("【ReadXML】" + ex.Message, Logger.MessageType.Err, ex)
            Return False
        End Try
    End Function
#End Region

#Region "自社物情報を取得する"
    ''' <summary>自社物情報を取得する</summary>
    ''' <param name="filedsName">フィールド名</param>
    ''' <returns>データ値</returns>
    ''' <remarks></remarks>
    Public Shared Function GetStockFildes(ByVal filedsName As String) As String
        Try
            ' Only the first Stock row is read; later rows are ignored. A missing table, no rows
            ' or an unknown column throws inside the Try and gives an empty string, which callers
            ' cannot tell apart from an empty field; a DBNull value also becomes an empty string
            ' through ToString.
            Return dsMailResult.Tables("Stock").Rows(0).Item(filedsName).ToString()
        Catch ex As Exception
            Logger.LogWrite("【GetStockFildes】" + ex.Message, Logger.MessageType.Err, ex)
            Return String.Empty
        End Try
    End Function
#End Region

#Region "オーナーNoを取得する"
    ''' <summary>オーナーNoを取得する</summary>
    ''' <returns>"A,B,C"形式のカンマ区切りのオーナーNo</returns>
    ''' <remarks></remarks>
    Public Shared Function GetAllCustNumber() As String
        ' Joins the CustNo of every row whose SendResultType is anything but "1", the opposite set
        ' to GetNoSendResultInfo. Example: rows (10,"0"), (11,"1"), (12,"2") build "10,12," and
        ' return "10,12".
        Dim allNo As String = String.Empty
        For i As Integer = 0 To dsMailResult.Tables("CustSendResultList").Rows.Count() - 1
            If Not dsMailResult.Tables("CustSendResultList").Rows(i).Item("SendResultType").ToString() = "1" Then
                allNo = allNo + dsMailResult.Tables("CustSendResultList").Rows(i).Item("CustNo").ToString() + ","
            End If
        Next
        ' Cuts the trailing comma. There is no Try here, so at least one qualifying row is
        ' required: with none, allNo is empty, Substring gets length -1 and the exception reaches
        ' the caller.
        Return allNo.Substring(0, allNo.Length - 1)
    End Function
#End Region

#Region "オーナー送信結果情報を取得する"
    ''' <summary>オーナー送信結果情報を取得する</summary>
    ''' <param name="filedsName">フィールド名</param>
    ''' <returns>データ値</returns>
    ''' <remarks></remarks>
    Public Shared Function GetSendResultFildes(ByVal custId As Long, ByVal filedsName As String) As String
        Try
            Dim dRows As DataRow()
            ' The Long is written into the filter as quoted text, e.g. custId 42 gives "CustNo =
            ' '42'". No match leaves the array empty, dRows(0) throws and the caller gets an empty
            ' string; with several matches the first is used.
            dRows = dsMailResult.Tables("CustSendResultList").Select("CustNo = '" & custId & "'")
            ' The field is read from the matched owner row, not from Stock; an unknown column name
            ' throws and is logged.
            Return dRows(0).Item(filedsName).ToString()
        Catch ex As Exception
            Logger.LogWrite("【GetSendResultFildes】" + ex.Message, Logger.MessageType.Err, ex)
            Return String.Empty
        End Try
    End Function
#End Region

#Region "オーナー送信結果情報を取得する"

    ''' <summary>オーナー送信結果情報を取得する</summary>
    ''' <param name="custId">オーナーNo</param>
    ''' <returns>オーナー送信結果情報</returns>
    ''' <remarks>オーナーNoに対するオーナー送信結果情報</remarks>
    Public Shared Function GetSendResultInfo(ByVal custId As Long) As SendResultInfo
        Dim result As New SendResultInfo
        Try
            Dim dRows As DataRow()
            ' Only the first matching row is used. When nothing matches, Select gives an empty
            ' array, the first dRows(0) access throws and the Catch returns Nothing.
            dRows = dsMailResult.Tables("CustSendResultList").Select("CustNo = '" & custId & "'")
            If dRows IsNot Nothing Then
                Const SENDRESULTTYPE_OK As String = "0"
                Const SENDRESULTTYPE_NG As String = "1"
                Const SENDRESULTTYPE_AGAIN As String = "2"
                Const SENDRESULTTYPE_CHANGE As String = "3"
                ' Maps the stored code text: "0" Send, "1" NotSend, "2" ReSend, "3" ChangeSend.
                ' Any other code matches no Case and leaves the property at its default, Send, the
                ' first enum member (value 0).
                Select Case dRows(0).Item("SendResultType").ToString()
                    Case SENDRESULTTYPE_OK
                        result.SendResultType = SendResultInfo.DataType.Send
                    Case SENDRESULTTYPE_NG
                        result.SendResultType = SendResultInfo.DataType.NotSend
                    Case SENDRESULTTYPE_AGAIN
                        result.SendResultType = SendResultInfo.DataType.ReSend
                    Case SENDRESULTTYPE_CHANGE
                        result.SendResultType = SendResultInfo.DataType.ChangeSend
                End Select
                ' CLng on the text throws for empty or non-numeric values, which sends the whole
                ' call to the Catch and returns Nothing.
                result.CustNo = CLng(dRows(0).Item("CustNo").ToString())
                result.CustCode = dRows(0).Item("CustCode").ToString()
                result.CustName = dRows(0).Item("CustName").ToString()
                result.HopeNum = CLng(dRows(0).Item("HopeNum").ToString())
                result.Rank = dRows(0).Item("Rank").ToString()
                ' Flags become True only for the exact text "1", so "0", "" and DBNull all give
                ' False.
                result.IsGuide = IIf(dRows(0).Item("IsGuide").ToString() = "1", True, False)
                ' IIf evaluates both branches before CLng converts the chosen one: an empty
                ' ChangeCount gives 0, "3" gives 3, non-numeric text throws.
                result.ChangeCount = CLng(IIf(dRows(0).Item("ChangeCount").ToString() = "", 0, dRows(0).Item("ChangeCount").ToString()))
                result.IsChangeFlag = IIf(dRows(0).Item("IsChangeFlag").ToString() = "1", True, False)
                ' The six send dates are copied as raw text; GetCustInfo later tests them only for
                ' emptiness.
                result.ObiDate = dRows(0).Item("ObiDate").ToString()
                result.GenshiDate = dRows(0).Item("GenshiDate").ToString()
                result.ZumenDate = dRows(0).Item("ZumenDate").ToString()
                result.MadoriDate = dRows(0).Item("MadoriDate").ToString()
                result.PhotoDate = dRows(0).Item("PhotoDate").ToString()
                result.MapDate = dRows(0).Item("MapDate").ToString()
                result.IsSyodan = IIf(dRows(0).Item("IsSyodan").ToString() = "1", True, False)
                result.IsSeiyaku = IIf(dRows(0).Item("IsSeiyaku").ToString() = "1", True, False)
                result.IsUridome = IIf(dRows(0).Item("IsUridome").ToString() = "1", True, False)
                result.Employment = dRows(0).Item("Employment").ToString()
                result.DepartmentName = dRows(0).Item("DepartmentName").ToString()
                ' Property fields all come from the first Stock row, so every owner built from one
                ' file gets the same values. CLng and CDbl convert the raw column objects, so
                ' DBNull or non-numeric text throws and the call returns Nothing.
                result.StockNo = CLng(dsMailResult.Tables("Stock").Rows(0).Item("StockNo"))
                result.StockClass = CLng(dsMailResult.Tables("Stock").Rows(0).Item("StockClass"))
                result.StcokItem = dsMailResult.Tables("Stock").Rows(0).Item("StockItem").ToString()
                result.StockName = dsMailResult.Tables("Stock").Rows(0).Item("StockName").ToString()
                result.Address = dsMailResult.Tables("Stock").Rows(0).Item("Address").ToString()
                result.Area = CDbl(dsMailResult.Tables("Stock").Rows(0).Item("Area"))
                result.BuildingArea = CDbl(dsMailResult.Tables("Stock").Rows(0).Item("BuildingArea"))
                result.Price = CDbl(dsMailResult.Tables("Stock").Rows(0).Item("Price"))
                result.Trader = dsMailResult.Tables("Stock").Rows(0).Item("Trader").ToString()
                result.TraderTel = dsMailResult.Tables("Stock").Rows(0).Item("TraderTel").ToString()
                result.Feature = dsMailResult.Tables("Stock").Rows(0).Item("Feature").ToString()
                result.StockCode = dsMailResult.Tables("Stock").Rows(0).Item("StockCode").ToString()
                result.Syougaku = dsMailResult.Tables("Stock").Rows(0).Item("Syougaku").ToString()
                result.Chuugaku = dsMailResult.Tables("Stock").Rows(0).Item("Chuugaku").ToString()
                result.JpDate = dsMailResult.Tables("Stock").Rows(0).Item("JpDate").ToString()
                result.AdDate = dsMailResult.Tables("Stock").Rows(0).Item("AdDate").ToString()
                result.OwnerName = dsMailResult.Tables("Stock").Rows(0).Item("OwnerName").ToString()
                result.OwnerTel = dsMailResult.Tables("Stock").Rows(0).Item("OwnerTel").ToString()
                result.GenJouYosou = dsMailResult.Tables("Stock").Rows(0).Item("GenjouYosou").ToString()

                ' Interest and Point use TryParse instead, so an empty or unparsable value such as
                ' "abc" becomes 0 rather than failing the lookup.
                Dim tempInterest As Single = 0
                Single.TryParse(dsMailResult.Tables("Stock").Rows(0).Item("Interest").ToString(), tempInterest)
                result.Interest = tempInterest
                Dim tempPoint As Double = 0
                Double.TryParse(dsMailResult.Tables("Stock").Rows(0).Item("Point").ToString(), tempPoint)
                result.Point = tempPoint
                Return result
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Logger.LogWrite("【GetSendResultInfo】" + ex.Message, Logger.MessageType.Err, ex)
            Return Nothing
        End Try
    End Function
#End Region

#Region "オーナー送信情報を取得する"
    ''' <summary>オーナー送信情報を取得する</summary>
    ''' <returns>列オーナー送信情報</returns>
    ''' <remarks>NGのオーナーメール送信結果情報</remarks>
    Public Shared Function GetNoSendResultInfo() As List(Of SendResultInfo)
        ' Builds one SendResultInfo per owner whose SendResultType is "1", in the order Select
        ' returns the rows.
        Dim infoList As New List(Of SendResultInfo)
        ' The integer 1 is concatenated into the filter, giving "SendResultType = '1'". This
        ' Select sits outside the Try, so an unloaded data set or missing table throws to the
        ' caller.
        Dim dRows As DataRow() = dsMailResult.Tables("CustSendResultList").Select("SendResultType = '" & 1 & "'")
        Try
            For Each dRow As DataRow In dRows
                Dim item As New SendResultInfo()
                ' The filter already limited rows to code "1", so the type is set directly.
                ' HopeNum is not copied in this method and stays 0 on these items.
                item.SendResultType = SendResultInfo.DataType.NotSend
                item.CustNo = CLng(dRow.Item("CustNo").ToString())
                item.CustCode = dRow.Item("CustCode").ToString()
                item.CustName = dRow.Item("CustName").ToString()
                item.Rank = dRow.Item("Rank").ToString()
                item.IsGuide = IIf(dRow.Item("IsGuide").ToString() = "1", True, False)
                item.ChangeCount = CLng(IIf(dRow.Item("ChangeCount").ToString() = "", 0, dRow.Item("ChangeCount").ToString()))
                item.IsChangeFlag = IIf(dRow.Item("IsChangeFlag").ToString() = "1", True, False)
                item.ObiDate = dRow.Item("ObiDate").ToString()
                item.GenshiDate = dRow.Item("GenshiDate").ToString()
                item.ZumenDate = dRow.Item("ZumenDate").ToString()
                item.MadoriDate = dRow.Item("MadoriDate").ToString()
                item.PhotoDate = dRow.Item("PhotoDate").ToString()
                item.MapDate = dRow.Item("MapDate").ToString()
                item.IsSyodan = IIf(dRow.Item("IsSyodan").ToString() = "1", True, False)
                item.IsSeiyaku = IIf(dRow.Item("IsSeiyaku").ToString() = "1", True, False)
                item.IsUridome = IIf(dRow.Item("IsUridome").ToString() = "1", True, False)
                item.Employment = dRow.Item("Employment").ToString()
                item.DepartmentName = dRow.Item("DepartmentName").ToString()
                ' Each item repeats the first Stock row's fields, as in GetSendResultInfo.
                item.StockNo = CLng(dsMailResult.Tables("Stock").Rows(0).Item("StockNo"))
                item.StockClass = CLng(dsMailResult.Tables("Stock").Rows(0).Item("StockClass"))
                item.StcokItem = dsMailResult.Tables("Stock").Rows(0).Item("StockItem").ToString()
                item.StockName = dsMailResult.Tables("Stock").Rows(0).Item("StockName").ToString()
                item.Address = dsMailResult.Tables("Stock").Rows(0).Item("Address").ToString()
                item.Area = CDbl(dsMailResult.Tables("Stock").Rows(0).Item("Area"))
                item.BuildingArea = CDbl(dsMailResult.Tables("Stock").Rows(0).Item("BuildingArea"))
                item.Price = CDbl(dsMailResult.Tables("Stock").Rows(0).Item("Price"))
                item.Trader = dsMailResult.Tables("Stock").Rows(0).Item("Trader").ToString()
                item.TraderTel = dsMailResult.Tables("Stock").Rows(0).Item("TraderTel").ToString()
                item.Feature = dsMailResult.Tables("Stock").Rows(0).Item("Feature").ToString()
                item.StockCode = dsMailResult.Tables("Stock").Rows(0).Item("StockCode").ToString()
                item.Syougaku = dsMailResult.Tables("Stock").Rows(0).Item("Syougaku").ToString()
                item.Chuugaku = dsMailResult.Tables("Stock").Rows(0).Item("Chuugaku").ToString()
                item.JpDate = dsMailResult.Tables("Stock").Rows(0).Item("JpDate").ToString()
                item.AdDate = dsMailResult.Tables("Stock").Rows(0).Item("AdDate").ToString()
                item.OwnerName = dsMailResult.Tables("Stock").Rows(0).Item("OwnerName").ToString()
                item.OwnerTel = dsMailResult.Tables("Stock").Rows(0).Item("OwnerTel").ToString()
                item.GenJouYosou = dsMailResult.Tables("Stock").Rows(0).Item("GenjouYosou").ToString()

                Dim tempInterest As Single = 0
                Single.TryParse(dsMailResult.Tables("Stock").Rows(0).Item("Interest").ToString(), tempInterest)
                item.Interest = tempInterest
                Dim tempPoint As Double = 0
                Double.TryParse(dsMailResult.Tables("Stock").Rows(0).Item("Point").ToString(), tempPoint)
                item.Point = tempPoint
                infoList.Add(item)
            Next
        Catch ex As Exception
            ' A conversion failure on any row discards the items already built and returns
            ' Nothing, not a partial list.
            Logger.LogWrite("【GetNoSendResultInfo】" + ex.Message, Logger.MessageType.Err, ex)
            Return Nothing
        End Try
        ' With no rows of code "1" the loop never runs and an empty list is returned.
        Return infoList
    End Function
#End Region

#Region "オーナー情報を取得する"

    ''' <summary>
    ''' オーナー情報を取得する
    ''' </summary>
    ''' <param name="custId">オーナーNo</param>
    ''' <returns>オーナー情報</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCustInfo(custId As Long) As CustInfo
        ' Records today's date for each material the owner's row shows as sent; the stored date
        ' text is not copied, only whether it is empty.
        Dim result As CustInfo = New CustInfo()
        Try
            ' No match makes dRows(0) throw, which is logged and returns Nothing.
            Dim dRows As DataRow() = dsMailResult.Tables("CustSendResultList").Select("CustNo = '" & custId & "'")
            result.CustNo = CLng(dRows(0).Item("CustNo").ToString())
            result.ReceptionHistory = dRows(0).Item("CustHistory").ToString()
            ' A non-empty ObiDate wins: only LastObiSendDay is set and the other five are not
            ' checked. Otherwise each is tested on its own. Example: ObiDate empty, PhotoDate and
            ' MapDate filled sets LastPhotoSendDay and LastMapSendDay to today as yyyy/MM/dd and
            ' leaves the rest at their defaults.
            If dRows(0).Item("ObiDate").ToString() <> String.Empty Then
                result.LastObiSendDay = Format(Now, "yyyy/MM/dd")
            Else
                If dRows(0).Item("GenshiDate").ToString() <> String.Empty Then
                    result.LastGenshiSendDay = Format(Now, "yyyy/MM/dd")
                End If
                If dRows(0).Item("ZumenDate").ToString() <> String.Empty Then
                    result.LastZumenSendDay = Format(Now, "yyyy/MM/dd")
                End If
                If dRows(0).Item("MadoriDate").ToString() <> String.Empty Then
                    result.LastMadoriSendDay = Format(Now, "yyyy/MM/dd")
                End If
                If dRows(0).Item("PhotoDate").ToString() <> String.Empty Then
                    result.LastPhotoSendDay = Format(Now, "yyyy/MM/dd")
                End If
                If dRows(0).Item("MapDate").ToString() <> String.Empty Then
                    result.LastMapSendDay = Format(Now, "yyyy/MM/dd")
                End If

            End If
            Return result
        Catch ex As Exception
            Logger.LogWrite("【GetCustInfo】" + ex.Message, Logger.MessageType.Err, ex)
            Return Nothing
        End Try
    End Function

#End Region

End Class
