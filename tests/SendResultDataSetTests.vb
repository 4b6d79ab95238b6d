''' <summary>
''' Checks how SendResultDataSet reads the result file that TestBase loads before each test and maps
''' its entries for customers 1 to 4. The loaded data is shared, so a failed ReadXML keeps what was
''' loaded before, which the first test relies on. Customer 2 is the one not sent to, 3 a resend and
''' 4 a price-change send, and these kinds decide what GetAllCustNumber, GetNoSendResultInfo and
''' GetCustInfo return. Unknown customer numbers give Nothing or an empty string rather than an
''' exception. The mail queues persist across tests, so their count is checked relative to its
''' starting value.
''' </summary>
Public Class SendResultDataSetTests
    Inherits TestBase

    <Fact>
    Public Sub ReadXML_LoadsTheFileAndKeepsItWhenTheNextIsMissing()
        Assert.True(SendResultDataSet.ReadXML(ResultFile))
        Assert.Equal("緑ヶ丘の家", SendResultDataSet.GetStockFildes("StockName"))

        ' ReadXML returns False for a missing file and keeps the earlier data, so the price still
        ' reads from the first file.
        Assert.False(SendResultDataSet.ReadXML(Path.Combine(BaseDir, "none.xml")))
        Assert.Equal("2480", SendResultDataSet.GetStockFildes("Price"))
        ' An unknown field gives an empty string and a log entry tagged 【GetStockFildes】.
        Assert.Equal("", SendResultDataSet.GetStockFildes("NoSuchField"))
        Assert.Contains("【GetStockFildes】", Log)
    End Sub

    <Fact>
    Public Sub GetAllCustNumber_LeavesOutType1()
        ' Customer 2, the one not sent to, is the one left out of the list.
        Assert.Equal("1,3,4", SendResultDataSet.GetAllCustNumber())
    End Sub

    <Fact>
    Public Sub GetSendResultInfo_MapsCodesFlagsAndTheStock()
        Dim info As SendResultInfo = SendResultDataSet.GetSendResultInfo(1)
        Assert.Equal(SendResultInfo.DataType.Send, info.SendResultType)
        Assert.Equal("O'Brien 商事", info.CustName)
        Assert.Equal(11L, info.HopeNum)
        Assert.True(info.IsGuide)
        Assert.False(info.IsSyodan)
        Assert.Equal(500L, info.StockNo)
        Assert.Equal(120.5, info.Area)
        Assert.Equal("居住中", info.GenJouYosou)
        Assert.Equal(3.5F, info.Interest)
        Assert.Equal(0.0, info.Point)

        Assert.Equal(SendResultInfo.DataType.NotSend, SendResultDataSet.GetSendResultInfo(2).SendResultType)
        Assert.Equal(SendResultInfo.DataType.ReSend, SendResultDataSet.GetSendResultInfo(3).SendResultType)
        Dim change As SendResultInfo = SendResultDataSet.GetSendResultInfo(4)
        Assert.Equal(SendResultInfo.DataType.ChangeSend, change.SendResultType)
        Assert.Equal(2L, change.ChangeCount)
        Assert.True(change.IsChangeFlag)

        ' Customer 99 is not in the file, giving Nothing from GetSendResultInfo and an empty
        ' string from GetSendResultFildes.
        Assert.Null(SendResultDataSet.GetSendResultInfo(99))
        Assert.Equal("高橋", SendResultDataSet.GetSendResultFildes(3, "CustName"))
        Assert.Equal("", SendResultDataSet.GetSendResultFildes(99, "CustName"))
    End Sub

    <Fact>
    Public Sub GetNoSendResultInfo_ListsTheCustomersNotSentTo()
        Dim list As List(Of SendResultInfo) = SendResultDataSet.GetNoSendResultInfo()
        Dim info As SendResultInfo = Assert.Single(list)
        Assert.Equal(2L, info.CustNo)
        Assert.Equal(SendResultInfo.DataType.NotSend, info.SendResultType)
        Assert.Equal("緑ヶ丘の家", info.StockName)
    End Sub

    <Fact>
    Public Sub GetCustInfo_StampsTodayOnTheDaysSent()
        Dim obi As CustInfo = SendResultDataSet.GetCustInfo(1)
        Assert.Equal(Today, obi.LastObiSendDay)
        ' Appending an empty string turns Nothing into "", so the check passes whether the field
        ' is unset or empty.
        Assert.Equal("", obi.LastZumenSendDay & "")
        Assert.Equal("帯送信", obi.ReceptionHistory)

        Dim other As CustInfo = SendResultDataSet.GetCustInfo(3)
        Assert.Equal("", other.LastObiSendDay & "")
        Assert.Equal(Today, other.LastZumenSendDay)
        Assert.Equal(Today, other.LastMapSendDay)
        Assert.Equal("", other.LastPhotoSendDay & "")

        Assert.Null(SendResultDataSet.GetCustInfo(99))
    End Sub

    <Fact>
    Public Sub SharedMailParameter_QueuesMailsAndTrimsTheSubject()
        ' The queues are shared and not cleared between tests, so the count is measured against
        ' its value before these adds.
        Dim before As Integer = SharedMailParameter.GetTotalSendCount()
        Dim pc As New MailInfo
        Dim mobile As New MailInfo
        SharedMailParameter.AddPCSendList(pc)
        ' Adding the same MailInfo twice queues it twice and counts twice.
        SharedMailParameter.AddPCSendList(pc)
        SharedMailParameter.AddMobileSendList(mobile)
        Assert.Same(pc, SharedMailParameter.GetAll()(SharedMailParameter.GetAll().Count - 1))
        Assert.Same(mobile, SharedMailParameter.GetMobileAll()(SharedMailParameter.GetMobileAll().Count - 1))
        Assert.Equal(before + 3, SharedMailParameter.GetTotalSendCount())

        SharedMailParameter.Subject = "  新着物件のご案内 "
        SharedMailParameter.Body = " 本文" & vbCrLf
        ' Subject is trimmed on both sides while Body keeps its spaces and line break.
        Assert.Equal("新着物件のご案内", SharedMailParameter.Subject)
        Assert.Equal(" 本文" & vbCrLf, SharedMailParameter.Body)
    End Sub

End Class
