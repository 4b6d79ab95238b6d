''' <summary>スケジュール情報</summary>
''' <remarks></remarks>
Public Class ScheduleInfo

#Region "プロパティ"

    ''' <summary>顧客番号</summary>
    ''' <remarks></remarks>
    Private _CustNo As Long
    ''' <summary>
    ''' Together with RuleNo and ScheduledDay this is what CheckSchedule matches on; in the tests
    ''' customer 1 with rule 7 is found on 2026/12/20 but not on 2026/12/21.
    ''' </summary>
    Public Property CustNo() As Long
        Get
            Return _CustNo
        End Get
        Set(ByVal value As Long)
            _CustNo = value
        End Set
    End Property

    ''' <summary>ルールNo</summary>
    ''' <remarks></remarks>
    Private _RuleNo As Long
    Public Property RuleNo() As Long
        Get
            Return _RuleNo
        End Get
        Set(ByVal value As Long)
            _RuleNo = value
        End Set
    End Property

    ''' <summary>スケジュールNo</summary>
    ''' <remarks></remarks>
    Private _ScheduleNo As Integer
    ''' <summary>
    ''' Assigned by the caller; GetMaxScheduleNo gives the next number for a customer, 1 when none
    ''' exist and 2 after one is inserted.
    ''' </summary>
    Public Property ScheduleNo() As Integer
        Get
            Return _ScheduleNo
        End Get
        Set(ByVal value As Integer)
            _ScheduleNo = value
        End Set
    End Property

    ''' <summary>スケジュール名</summary>
    ''' <remarks></remarks>
    Private _ScheduleName As String
    Public Property ScheduleName() As String
        Get
            Return _ScheduleName
        End Get
        Set(ByVal value As String)
            _ScheduleName = value
        End Set
    End Property

    ''' <summary>予定日</summary>
    ''' <remarks></remarks>
    Private _ScheduledDay As String
    ''' <summary>
    ''' Stored as text in yyyy/MM/dd form and compared as text by CheckSchedule.
    ''' </summary>
    Public Property ScheduledDay() As String
        Get
            Return _ScheduledDay
        End Get
        Set(ByVal value As String)
            _ScheduledDay = value
        End Set
    End Property

    ''' <summary>対応日</summary>
    ''' <remarks></remarks>
    Private _CorrespondenceDay As String
    ''' <summary>
    ''' The field the tests change through UpdateSchedule, which rewrites the row chosen by a WHERE
    ''' condition string such as 顧客番号 = 1 AND ルールNo = 7.
    ''' </summary>
    Public Property CorrespondenceDay() As String
        Get
            Return _CorrespondenceDay
        End Get
        Set(ByVal value As String)
            _CorrespondenceDay = value
        End Set
    End Property

    ''' <summary>指定時間</summary>
    ''' <remarks></remarks>
    Private _SpecificationTime As String
    Public Property SpecificationTime() As String
        Get
            Return _SpecificationTime
        End Get
        Set(ByVal value As String)
            _SpecificationTime = value
        End Set
    End Property

    ''' <summary>アクションNo</summary>
    ''' <remarks></remarks>
    Private _ActionNo As Long
    ''' <summary>
    ''' Copied from the rule that produced the schedule; the tests use 3 for both.
    ''' </summary>
    Public Property ActionNo() As Long
        Get
            Return _ActionNo
        End Get
        Set(ByVal value As Long)
            _ActionNo = value
        End Set
    End Property

    ''' <summary>メモ</summary>
    ''' <remarks></remarks>
    Private _Memo As String
    ''' <summary>
    ''' Free text, not used in any lookup the tests show.
    ''' </summary>
    Public Property Memo() As String
        Get
            Return _Memo
        End Get
        Set(ByVal value As String)
            _Memo = value
        End Set
    End Property

    ''' <summary>送信物件番号</summary>
    ''' <remarks></remarks>
    Private _ContentsTransmittingHousing As String
    Public Property ContentsTransmittingHousing() As String
        Get
            Return _ContentsTransmittingHousing
        End Get
        Set(ByVal value As String)
            _ContentsTransmittingHousing = value
        End Set
    End Property

#End Region

End Class
