''' <summary>顧客情報</summary>
''' <remarks></remarks>
Public Class CustInfo

#Region "プロパティ"

    ''' <summary>顧客番号</summary>
    ''' <remarks></remarks>
    Private _CustNo As Long
    ''' <summary>
    ''' Key of the customer master row; ObjectSqlExec fills it from each row the rule's SQL returns.
    ''' </summary>
    Public Property CustNo() As Long
        Get
            Return _CustNo
        End Get
        Set(ByVal value As Long)
            _CustNo = value
        End Set
    End Property

    ''' <summary>接客履歴</summary>
    ''' <remarks></remarks>
    Private _ReceptionHistory As String
    ''' <summary>
    ''' GetCustInfo sets this to a short label of what was sent, such as 帯送信 for customer 1 in the
    ''' tests.
    ''' </summary>
    Public Property ReceptionHistory() As String
        Get
            Return _ReceptionHistory
        End Get
        Set(ByVal value As String)
            _ReceptionHistory = value
        End Set
    End Property

    ''' <summary>最終帯送信日</summary>
    ''' <remarks></remarks>
    Private _LastObiSendDay As String
    ''' <summary>
    ''' Send days are kept as text; GetCustInfo stamps today's date as yyyy/MM/dd on each kind that
    ''' was sent and leaves the others unset, while ObjectSqlExec reads a NULL column as an empty
    ''' string.
    ''' </summary>
    Public Property LastObiSendDay() As String
        Get
            Return _LastObiSendDay
        End Get
        Set(ByVal value As String)
            _LastObiSendDay = value
        End Set
    End Property

    ''' <summary>最終図面送信日</summary>
    ''' <remarks></remarks>
    Private _LastZumenSendDay As String
    ''' <summary>
    ''' Stamped together with LastMapSendDay for customer 3 in the tests, while that customer's
    ''' LastObiSendDay stays unset.
    ''' </summary>
    Public Property LastZumenSendDay() As String
        Get
            Return _LastZumenSendDay
        End Get
        Set(ByVal value As String)
            _LastZumenSendDay = value
        End Set
    End Property

    ''' <summary>最終原紙送信日</summary>
    ''' <remarks></remarks>
    Private _LastGenshiSendDay As String
    Public Property LastGenshiSendDay() As String
        Get
            Return _LastGenshiSendDay
        End Get
        Set(ByVal value As String)
            _LastGenshiSendDay = value
        End Set
    End Property

    ''' <summary>最終間取送信日</summary>
    ''' <remarks></remarks>
    Private _LastMadoriSendDay As String
    Public Property LastMadoriSendDay() As String
        Get
            Return _LastMadoriSendDay
        End Get
        Set(ByVal value As String)
            _LastMadoriSendDay = value
        End Set
    End Property

    ''' <summary>最終写真送信日</summary>
    ''' <remarks></remarks>
    Private _LastPhotoSendDay As String
    ''' <summary>
    ''' Left unset by GetCustInfo for both customers the tests check, so it is Nothing unless a
    ''' caller fills it.
    ''' </summary>
    Public Property LastPhotoSendDay() As String
        Get
            Return _LastPhotoSendDay
        End Get
        Set(ByVal value As String)
            _LastPhotoSendDay = value
        End Set
    End Property

    ''' <summary>最終地図送信日</summary>
    ''' <remarks></remarks>
    Private _LastMapSendDay As String
    ''' <summary>
    ''' Receives the same day as LastZumenSendDay when both are stamped by one GetCustInfo call.
    ''' </summary>
    Public Property LastMapSendDay() As String
        Get
            Return _LastMapSendDay
        End Get
        Set(ByVal value As String)
            _LastMapSendDay = value
        End Set
    End Property

#End Region

End Class
