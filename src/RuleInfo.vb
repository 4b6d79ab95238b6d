''' <summary>ルール情報</summary>
''' <remarks></remarks>
Public Class RuleInfo

#Region "プロパティ"

    ''' <summary>ルールNo</summary>
    ''' <remarks></remarks>
    Private _RuleNo As Long
    ''' <summary>
    ''' Key used by GetCondition; in the tests rule 2 is found by number and an unknown number gives
    ''' an empty list.
    ''' </summary>
    Public Property RuleNo() As Long
        Get
            Return _RuleNo
        End Get
        Set(ByVal value As Long)
            _RuleNo = value
        End Set
    End Property

    ''' <summary>ルール名</summary>
    ''' <remarks></remarks>
    Private _RuleName As String
    Public Property RuleName() As String
        Get
            Return _RuleName
        End Get
        Set(ByVal value As String)
            _RuleName = value
        End Set
    End Property

    ''' <summary>種別</summary>
    ''' <remarks></remarks>
    Private _Classification As Long
    ''' <summary>
    ''' Read as a number from the rule master, for example 2 for the first rule in the tests.
    ''' </summary>
    Public Property Classification() As Long
        Get
            Return _Classification
        End Get
        Set(ByVal value As Long)
            _Classification = value
        End Set
    End Property

    ''' <summary>指定時間</summary>
    ''' <remarks></remarks>
    Private _SpecificationTime As String
    ''' <summary>
    ''' Kept as text, such as 10:00 in the tests.
    ''' </summary>
    Public Property SpecificationTime() As String
        Get
            Return _SpecificationTime
        End Get
        Set(ByVal value As String)
            _SpecificationTime = value
        End Set
    End Property

    ''' <summary>メモ</summary>
    ''' <remarks></remarks>
    Private _Memo As String
    Public Property Memo() As String
        Get
            Return _Memo
        End Get
        Set(ByVal value As String)
            _Memo = value
        End Set
    End Property

    ''' <summary>対象SQL</summary>
    ''' <remarks></remarks>
    Private _ObjectSql As String
    ''' <summary>
    ''' A complete SELECT over the customer master; ObjectSqlExec runs it and turns each returned
    ''' row into a CustInfo.
    ''' </summary>
    Public Property ObjectSql() As String
        Get
            Return _ObjectSql
        End Get
        Set(ByVal value As String)
            _ObjectSql = value
        End Set
    End Property

    ''' <summary>固定条件</summary>
    ''' <remarks></remarks>
    Private _FixedConditions As String
    ''' <summary>
    ''' Comma-separated kinds such as 帯,図面; GetFixedCondition("図面") returns the rule whose list
    ''' contains that kind and skips one holding only 写真.
    ''' </summary>
    Public Property FixedConditions() As String
        Get
            Return _FixedConditions
        End Get
        Set(ByVal value As String)
            _FixedConditions = value
        End Set
    End Property

    ''' <summary>アクションNo</summary>
    ''' <remarks></remarks>
    Private _ActionNo As Long
    ''' <summary>
    ''' Number of the action the rule leads to, carried as a Long like ScheduleInfo.ActionNo.
    ''' </summary>
    Public Property ActionNo() As Long
        Get
            Return _ActionNo
        End Get
        Set(ByVal value As Long)
            _ActionNo = value
        End Set
    End Property

#End Region

End Class
