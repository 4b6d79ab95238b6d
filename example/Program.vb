''' <summary>
''' 送信結果ファイルを読み込み、送信した顧客を送信済みリストに記録する
''' </summary>
Module Program

    Function Main(ByVal args As String()) As Integer
        ' Exits with 1 when no path is given or ReadXML reports failure, before any database
        ' connection is opened.
        If args.Length = 0 OrElse Not SendResultDataSet.ReadXML(args(0)) Then
            Console.Error.WriteLine("送信結果ファイルがありません: " & String.Join(" ", args))
            Return 1
        End If

        Dim db As New DBPro()
        Try
            ' GetAllCustNumber returns one comma-joined string, such as "1,3,4" in the tests, and
            ' each piece is converted with CLng to look up that customer's result.
            For Each custNo As String In SendResultDataSet.GetAllCustNumber().Split(","c)
                Dim info As SendResultInfo = SendResultDataSet.GetSendResultInfo(CLng(custNo))
                db.AddSendList(info)
                Console.WriteLine(info.CustNo & vbTab & info.CustName & vbTab & info.StockName)
            Next
        Finally
            ' Runs even when an add throws, so the connection is closed before the exception
            ' propagates.
            db.DBClose()
        End Try
        Return 0
    End Function

End Module
