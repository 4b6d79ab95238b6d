' Defines the data shapes the mail sending step works with. SendResultInfo is a plain per-owner
' record with one backing field per property; SendResultDataSet fills it by combining an owner's
' CustSendResultList row with the shared Stock row. SharedMailParameter is entirely Shared: two
' lists collect MailInfo entries for PC and mobile recipients, and its properties hold one
' subject, body, priority, read-receipt setting and attachment list per channel plus a single mail
' account. Because everything in SharedMailParameter is Shared, values persist for the life of the
' process and every caller sees the same lists and settings.
#Region "Imports"
Imports System.Collections.Generic
#End Region
#Region "Class"

#Region "メール送信結果情報"
''' <summary>メール送信結果情報</summary>
''' <remarks></remarks>
Public Class SendResultInfo

#Region "まとめた送信結果種別"

    ''' <summary>
    ''' SendResultDataSet maps stored codes "0" to "3" onto these members in declaration order, so
    ''' Send (0) is also the value a new SendResultInfo starts with.
    ''' </summary>
    Enum DataType
        Send
        NotSend
        ReSend
        ChangeSend
    End Enum

#End Region

#Region "プロパティ"

    ''' <summary>まとめた送信結果種別</summary>
    ''' <remarks></remarks>
    Private _SendResultType As DataType
    ''' <summary>
    ''' Set from the row's code by GetSendResultInfo and always NotSend on items from
    ''' GetNoSendResultInfo.
    ''' </summary>
    Public Property SendResultType() As DataType
        Get
            Return _SendResultType
        End Get
        Set(ByVal value As DataType)
            _SendResultType = value
        End Set
    End Property

    ''' <summary>オーナーNo</summary>
    ''' <remarks></remarks>
    Private _CustNo As Long
    ''' <summary>
    ''' Parsed with CLng from the CustNo column; the same number is the key used to find the owner
    ''' in CustSendResultList.
    ''' </summary>
    Public Property CustNo() As Long
        Get
            Return _CustNo
        End Get
        Set(ByVal value As Long)
            _CustNo = value
        End Set
    End Property
    ''' <summary>オーナーコード</summary>
    ''' <remarks></remarks>
    Private _CustCode As String
    Public Property CustCode() As String
        Get
            Return _CustCode
        End Get
        Set(ByVal value As String)
            _CustCode = value
        End Set
    End Property

    ''' <summary>オーナー名</summary>
    ''' <remarks></remarks>
    Private _CustName As String
    Public Property CustName() As String
        Get
            Return _CustName
        End Get
        Set(ByVal value As String)
            _CustName = value
        End Set
    End Property

    ''' <summary>物件No</summary>
    ''' <remarks></remarks>
    Private _StockNo As Long
    ''' <summary>
    ''' Like the other stock fields down to GenJouYosou, filled from the single Stock row, so it is
    ''' identical for every owner built from one file.
    ''' </summary>
    Public Property StockNo() As Long
        Get
            Return _StockNo
        End Get
        Set(ByVal value As Long)
            _StockNo = value
        End Set
    End Property


    ''' <summary>合致番号</summary>
    ''' <remarks></remarks>
    Private _HopeNum As Long
    ''' <summary>
    ''' Only GetSendResultInfo copies this; records from GetNoSendResultInfo keep 0.
    ''' </summary>
    Public Property HopeNum() As Long
        Get
            Return _HopeNum
        End Get
        Set(ByVal value As Long)
            _HopeNum = value
        End Set
    End Property

    ''' <summary>物件種類</summary>
    ''' <remarks></remarks>
    Private _StockClass As Long
    ''' <summary>
    ''' CLng of the raw column; a non-numeric or empty value makes the filling method return Nothing
    ''' instead of a record.
    ''' </summary>
    Public Property StockClass() As Long
        Get
            Return _StockClass
        End Get
        Set(ByVal value As Long)
            _StockClass = value
        End Set
    End Property

    ''' <summary>物件種目</summary>
    ''' <remarks></remarks>
    Private _StcokItem As String
    ''' <summary>
    ''' Filled from the Stock table's StockItem column; the property and column names differ, so a
    ''' search for one will not find the other.
    ''' </summary>
    Public Property StcokItem() As String
        Get
            Return _StcokItem
        End Get
        Set(ByVal value As String)
            _StcokItem = value
        End Set
    End Property

    ''' <summary>物件名</summary>
    ''' <remarks></remarks>
    Private _StockName As String
    Public Property StockName() As String
        Get
            Return _StockName
        End Get
        Set(ByVal value As String)
            _StockName = value
        End Set
    End Property

    ''' <summary>住所</summary>
    ''' <remarks></remarks>
    Private _Address As String
    Public Property Address() As String
        Get
            Return _Address
        End Get
        Set(ByVal value As String)
            _Address = value
        End Set
    End Property

    ''' <summary>土地面積</summary>
    ''' <remarks></remarks>
    Private _Area As Double
    ''' <summary>
    ''' Area, BuildingArea and Price are converted with CDbl, so an empty or DBNull value fails the
    ''' whole record rather than giving 0.
    ''' </summary>
    Public Property Area() As Double
        Get
            Return _Area
        End Get
        Set(ByVal value As Double)
            _Area = value
        End Set
    End Property

    ''' <summary>建物面積</summary>
    ''' <remarks></remarks>
    Private _BuildingArea As Double
    Public Property BuildingArea() As Double
        Get
            Return _BuildingArea
        End Get
        Set(ByVal value As Double)
            _BuildingArea = value
        End Set
    End Property

    ''' <summary>価格</summary>
    ''' <remarks></remarks>
    Private _Price As Double
    Public Property Price() As Double
        Get
            Return _Price
        End Get
        Set(ByVal value As Double)
            _Price = value
        End Set
    End Property
    ''' <summary>担当者</summary>
    ''' <remarks></remarks>
    Private _Trader As String
    Public Property Trader() As String
        Get
            Return _Trader
        End Get
        Set(ByVal value As String)
            _Trader = value
        End Set
    End Property

    ''' <summary>担当者電話</summary>
    ''' <remarks></remarks>
    Private _TraderTel As String
    Public Property TraderTel() As String
        Get
            Return _TraderTel
        End Get
        Set(ByVal value As String)
            _TraderTel = value
        End Set

    End Property
    ''' <summary>特徴</summary>
    ''' <remarks></remarks>
    Private _Feature As String
    Public Property Feature() As String
        Get
            Return _Feature
        End Get
        Set(ByVal value As String)
            _Feature = value
        End Set
    End Property


    ''' <summary>ランク</summary>
    ''' <remarks></remarks>
    Private _Rank As String
    ''' <summary>
    ''' Copied as text with no validation.
    ''' </summary>
    Public Property Rank() As String
        Get
            Return _Rank
        End Get
        Set(ByVal value As String)
            _Rank = value
        End Set
    End Property

    ''' <summary>案内フラグ</summary>
    ''' <remarks></remarks>
    Private _IsGuide As Boolean
    ''' <summary>
    ''' True only when the source text is exactly "1"; IsChangeFlag, IsSyodan, IsSeiyaku and
    ''' IsUridome follow the same rule.
    ''' </summary>
    Public Property IsGuide() As Boolean
        Get
            Return _IsGuide
        End Get
        Set(ByVal value As Boolean)
            _IsGuide = value
        End Set
    End Property

    ''' <summary>帯状況送信日</summary>
    ''' <remarks></remarks>
    Private _ObiDate As String
    ''' <summary>
    ''' Send dates are kept as the raw column text, not parsed; an empty string means not sent, and
    ''' GetCustInfo treats any other value as sent.
    ''' </summary>
    Public Property ObiDate() As String
        Get
            Return _ObiDate
        End Get
        Set(ByVal value As String)
            _ObiDate = value
        End Set
    End Property
    ''' <summary>現地状況送信日</summary>
    ''' <remarks></remarks>
    Private _GenshiDate As String
    Public Property GenshiDate() As String
        Get
            Return _GenshiDate
        End Get
        Set(ByVal value As String)
            _GenshiDate = value
        End Set
    End Property
    ''' <summary>図面送信日</summary>
    ''' <remarks></remarks>
    Private _ZumenDate As String
    Public Property ZumenDate() As String
        Get
            Return _ZumenDate
        End Get
        Set(ByVal value As String)
            _ZumenDate = value
        End Set
    End Property
    ''' <summary>間取り図面送信日</summary>
    ''' <remarks></remarks>
    Private _MadoriDate As String
    Public Property MadoriDate() As String
        Get
            Return _MadoriDate
        End Get
        Set(ByVal value As String)
            _MadoriDate = value
        End Set
    End Property
    ''' <summary>写真送信日</summary>
    ''' <remarks></remarks>
    Private _PhotoDate As String
    Public Property PhotoDate() As String
        Get
            Return _PhotoDate
        End Get
        Set(ByVal value As String)
            _PhotoDate = value
        End Set
    End Property
    ''' <summary>地図送信日</summary>
    ''' <remarks></remarks>
    Private _MapDate As String
    Public Property MapDate() As String
        Get
            Return _MapDate
        End Get
        Set(ByVal value As String)
            _MapDate = value
        End Set
    End Property

    ''' <summary>ＦＡＸ送信日</summary>
    ''' <remarks></remarks>
    Private _FAXDate As String
    Public Property FAXDate() As String
        Get
            Return _FAXDate
        End Get
        Set(ByVal value As String)
            _FAXDate = value
        End Set
    End Property

    ''' <summary>物件コード</summary>
    ''' <remarks></remarks>
    Private _StockCode As String
    Public Property StockCode() As String
        Get
            Return _StockCode
        End Get
        Set(ByVal value As String)
            _StockCode = value
        End Set
    End Property

    ''' <summary>商談フラグ</summary>
    ''' <remarks></remarks>
    Private _IsSyodan As Boolean
    Public Property IsSyodan() As Boolean
        Get
            Return _IsSyodan
        End Get
        Set(ByVal value As Boolean)
            _IsSyodan = value
        End Set
    End Property

    ''' <summary>成約フラグ</summary>
    ''' <remarks></remarks>
    Private _IsSeiyaku As Boolean
    Public Property IsSeiyaku() As Boolean
        Get
            Return _IsSeiyaku
        End Get
        Set(ByVal value As Boolean)
            _IsSeiyaku = value
        End Set
    End Property


    ''' <summary>売止めフラグ</summary>
    ''' <remarks></remarks>
    Private _IsUridome As Boolean
    Public Property IsUridome() As Boolean
        Get
            Return _IsUridome
        End Get
        Set(ByVal value As Boolean)
            _IsUridome = value
        End Set
    End Property
    ''' <summary>変更数</summary>
    ''' <remarks></remarks>
    Private _ChangeCount As Long
    ''' <summary>
    ''' An empty source column becomes 0 when filled; non-numeric text fails the record.
    ''' </summary>
    Public Property ChangeCount() As Long
        Get
            Return _ChangeCount
        End Get
        Set(ByVal value As Long)
            _ChangeCount = value
        End Set
    End Property
    ''' <summary>変更の有無</summary>
    ''' <remarks></remarks>
    Private _IsChangeFlag As Boolean
    Public Property IsChangeFlag() As Boolean
        Get
            Return _IsChangeFlag
        End Get
        Set(ByVal value As Boolean)
            _IsChangeFlag = value
        End Set
    End Property
    ''' <summary>小学校</summary>
    ''' <remarks></remarks>
    Private _Syougaku As String
    Public Property Syougaku() As String
        Get
            Return _Syougaku
        End Get
        Set(ByVal value As String)
            _Syougaku = value
        End Set
    End Property
    ''' <summary>中学校</summary>
    ''' <remarks></remarks>
    Private _Chuugaku As String
    Public Property Chuugaku() As String
        Get
            Return _Chuugaku
        End Get
        Set(ByVal value As String)
            _Chuugaku = value
        End Set
    End Property
    ''' <summary>JP入力日</summary>
    ''' <remarks></remarks>
    Private _JpDate As String
    Public Property JpDate() As String
        Get
            Return _JpDate
        End Get
        Set(ByVal value As String)
            _JpDate = value
        End Set
    End Property

    ''' <summary>広告チェック日</summary>
    ''' <remarks></remarks>
    Private _AdDate As String
    Public Property AdDate() As String
        Get
            Return _AdDate
        End Get
        Set(ByVal value As String)
            _AdDate = value
        End Set
    End Property

    ''' <summary>所有者名</summary>
    ''' <remarks></remarks>
    Private _OwnerName As String
    Public Property OwnerName() As String
        Get
            Return _OwnerName
        End Get
        Set(ByVal value As String)
            _OwnerName = value
        End Set
    End Property

    ''' <summary>所有者電話</summary>
    ''' <remarks></remarks>
    Private _OwnerTel As String
    Public Property OwnerTel() As String
        Get
            Return _OwnerTel
        End Get
        Set(ByVal value As String)
            _OwnerTel = value
        End Set
    End Property

    ''' <summary>基本点数</summary>
    ''' <remarks></remarks>
    Private _Point As Double
    ''' <summary>
    ''' Filled through Double.TryParse, so unparsable text leaves 0 instead of failing the record.
    ''' </summary>
    Public Property Point() As Double
        Get
            Return _Point
        End Get
        Set(ByVal value As Double)
            _Point = value
        End Set
    End Property

    ''' <summary>現地状況予想</summary>
    ''' <remarks></remarks>
    Private _GenJouYosou As String
    ''' <summary>
    ''' Filled from the GenjouYosou column of the Stock row.
    ''' </summary>
    Public Property GenJouYosou() As String
        Get
            Return _GenJouYosou
        End Get
        Set(ByVal value As String)
            _GenJouYosou = value
        End Set
    End Property

    ''' <summary>興味度</summary>
    ''' <remarks></remarks>
    Private _Interest As Single
    ''' <summary>
    ''' Single precision; filled through Single.TryParse with 0 as the fallback for empty or
    ''' unparsable text.
    ''' </summary>
    Public Property Interest() As Single
        Get
            Return _Interest
        End Get
        Set(ByVal value As Single)
            _Interest = value
        End Set
    End Property

    ''' <summary>職業</summary>
    ''' <remarks></remarks>
    Private _Employment As String
    ''' <summary>
    ''' Employment and DepartmentName come from the owner row, not the Stock row, so they can differ
    ''' between owners of the same file.
    ''' </summary>
    Public Property Employment() As String
        Get
            Return _Employment
        End Get
        Set(ByVal value As String)
            _Employment = value
        End Set
    End Property

    ''' <summary>部署名</summary>
    ''' <remarks></remarks>
    Private _DepartmentName As String
    Public Property DepartmentName() As String
        Get
            Return _DepartmentName
        End Get
        Set(ByVal value As String)
            _DepartmentName = value
        End Set
    End Property

#End Region

End Class
#End Region

#End Region

#Region "共通：メールIFパラメータ"

''' <summary>
''' 共通：メールIFパラメータ
''' </summary>
''' <remarks></remarks>
Public Class SharedMailParameter

    ''' <summary>
    ''' These lists grow with every add for the life of the process; the class has no method to
    ''' clear them, so callers can only empty them through the lists returned by GetAll and
    ''' GetMobileAll.
    ''' </summary>
    Private Shared mailInfoCollection As New List(Of MailInfo)()
    Private Shared mobileMailInfoCollection As New List(Of MailInfo)()

#Region "PC版送信情報"

    ''' <summary>
    ''' Appends without checking for duplicates or Nothing, so one MailInfo added twice is counted
    ''' twice.
    ''' </summary>
    Shared Sub AddPCSendList(ByVal mailInfo As MailInfo)
        mailInfoCollection.Add(mailInfo)
    End Sub

    ''' <summary>
    ''' Returns the shared list itself, not a copy, so changes a caller makes to it affect every
    ''' later caller and GetTotalSendCount.
    ''' </summary>
    Shared Function GetAll() As List(Of MailInfo)
        Return mailInfoCollection
    End Function

#End Region

#Region "携帯版送信情報"

    ''' <summary>
    ''' Mobile counterpart of AddPCSendList; its entries are read back through GetMobileAll.
    ''' </summary>
    Shared Sub AddMobileSendList(ByVal mailInfo As MailInfo)
        mobileMailInfoCollection.Add(mailInfo)
    End Sub

    Shared Function GetMobileAll() As List(Of MailInfo)
        Return mobileMailInfoCollection
    End Function

#End Region

#Region "シェアード情報(取得のみ)"

    ''' <summary>
    ''' 総送信数
    ''' </summary>
    ''' <returns></returns>
    Shared Function GetTotalSendCount() As Integer
        ' Sum of both channels; for example 3 PC entries and 2 mobile entries give 5.
        Return mailInfoCollection.Count() + mobileMailInfoCollection.Count()
    End Function

#End Region

#Region "件名"
    ''' <summary>件名</summary>
    ''' <remarks></remarks>
    Private Shared _Subject As String
    Shared Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(ByVal value As String)
            ' Surrounding whitespace is trimmed, so " Hello " is stored as "Hello"; assigning
            ' Nothing throws because Trim is called on it.
            _Subject = value.Trim()
        End Set
    End Property
#End Region

#Region "本文"

    ''' <summary>本文</summary>
    ''' <remarks></remarks>
    Private Shared _Body As String
    Public Shared Property Body() As String
        Get
            Return _Body
        End Get
        Set(ByVal value As String)
            ' Stored exactly as given, with no trimming, unlike Subject.
            _Body = value
        End Set
    End Property

#End Region

#Region "優先度"

    ''' <summary>優先度</summary>
    ''' <remarks></remarks>
    Private Shared _Priority As String
    Public Shared Property Priority() As String
        Get
            Return _Priority
        End Get
        Set(ByVal value As String)
            ' Kept as free text; no value is checked here.
            _Priority = value
        End Set
    End Property

#End Region

#Region "開封確認要求"
    ''' <summary>
    ''' Read-receipt request setting for the PC mail, held as text.
    ''' </summary>
    Private Shared _DispositionNotification As String
    Public Shared Property DispositionNotification() As String
        Get
            Return _DispositionNotification
        End Get
        Set(ByVal value As String)
            _DispositionNotification = value
        End Set
    End Property

#End Region

#Region "添付ファイル情報"
    ''' <summary>添付ファイル情報</summary>
    ''' <remarks></remarks>
    Private Shared _Attachements As List(Of String)
    ''' <summary>
    ''' Stores the caller's list reference, so later edits to that list show up here; it is Nothing
    ''' until assigned.
    ''' </summary>
    Public Shared Property Attachements() As List(Of String)
        Get
            Return _Attachements
        End Get
        Set(ByVal value As List(Of String))
            _Attachements = value
        End Set
    End Property
#End Region

#Region "件名(携帯用)"
    ''' <summary>件名</summary>
    ''' <remarks></remarks>
    Private Shared _Subject_Mobile As String
    Shared Property Subject_Mobile() As String
        Get
            Return _Subject_Mobile
        End Get
        Set(ByVal value As String)
            ' Trimmed like Subject, with the same failure when assigned Nothing.
            _Subject_Mobile = value.Trim()
        End Set
    End Property
#End Region

#Region "本文(携帯用)"

    ''' <summary>本文</summary>
    ''' <remarks></remarks>
    Private Shared _Body_Mobile As String
    Public Shared Property Body_Mobile() As String
        Get
            Return _Body_Mobile
        End Get
        Set(ByVal value As String)
            ' Held apart from Body, so the mobile text can differ from the PC text.
            _Body_Mobile = value
        End Set
    End Property

#End Region

#Region "優先度(携帯用)"
    ''' <summary>優先度</summary>
    ''' <remarks></remarks>
    Private Shared _Priority_Mobile As String
    Public Shared Property Priority_Mobile() As String
        Get
            Return _Priority_Mobile
        End Get
        Set(ByVal value As String)
            _Priority_Mobile = value
        End Set
    End Property
#End Region


#Region "開封確認要求(携帯用)"
    ''' <summary>
    ''' Mobile read-receipt setting, held separately from the PC one.
    ''' </summary>
    Private Shared _DispositionNotification_Mobile As String
    Public Shared Property DispositionNotification_Mobile() As String
        Get
            Return _DispositionNotification_Mobile
        End Get
        Set(ByVal value As String)
            _DispositionNotification_Mobile = value
        End Set
    End Property

#End Region


    ''' <summary>添付ファイル情報</summary>
    ''' <remarks></remarks>
    Private Shared _Attachements_Mobile As List(Of String)
    ''' <summary>
    ''' Separate from Attachements, so PC and mobile mails can carry different files; also Nothing
    ''' until set.
    ''' </summary>
    Public Shared Property Attachements_Mobile() As List(Of String)
        Get
            Return _Attachements_Mobile
        End Get
        Set(ByVal value As List(Of String))
            _Attachements_Mobile = value
        End Set
    End Property

#Region "メールアカウント"

    ''' <summary>メールアカウント情報</summary>
    ''' <remarks></remarks>
    Private Shared _mailAccountInfo As MailAccountInfo
    ''' <summary>
    ''' One mail account shared by both channels, unlike the per-channel subject, body and
    ''' attachments.
    ''' </summary>
    Public Shared Property MailAccountInfo() As MailAccountInfo
        Get
            Return _mailAccountInfo
        End Get
        Set(ByVal value As MailAccountInfo)
            _mailAccountInfo = value
        End Set
    End Property

#End Region

End Class
#End Region
