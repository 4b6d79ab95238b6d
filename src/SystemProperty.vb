''' <summary>
''' 実行時の設定
''' </summary>
Public Class SystemProperty

    ''' <summary>テーブル名の後に付ける番号</summary>
    Private Shared _SelectNumber As String = String.Empty
    ''' <summary>
    ''' Empty by default; when set it is appended to table names, so "2" makes DBPro use 送信済みリスト2 or
    ''' 顧客マスタ2.
    ''' </summary>
    Public Shared Property SelectNumber() As String
        Get
            Return _SelectNumber
        End Get
        Set(ByVal value As String)
            _SelectNumber = value
        End Set
    End Property

    ''' <summary>SystemDefineの名前を結合する基準フォルダ</summary>
    Private Shared _BaseDirectory As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Taken from the current directory when the type is initialized; TestBase points it at a
    ''' temporary folder and restores it.
    ''' </summary>
    Public Shared Property BaseDirectory() As String
        Get
            Return _BaseDirectory
        End Get
        Set(ByVal value As String)
            _BaseDirectory = value
        End Set
    End Property

End Class
