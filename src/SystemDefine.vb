''' <summary>
''' Holds the fixed names the program uses for its databases, lock file, mail folders, XML send and
''' result lists, and log file. The paths are relative, for example both database sources sit under
''' B_db, so they resolve against whatever base folder a caller combines them with.
''' </summary>
Public Class SystemDefine

#Region "ファイル・ディレクトリ関連定数"
    ''' <summary>前機能DBパスワード</summary>
    Public Const DATABASE_PASSWORD As String = "<DATABASE_PASSWORD>"

    ''' <summary>前機能DBデータソース</summary>
    Public Const PROGRE_DATASOURCE As String = "B_db\B8ProDB.mdb"

    ''' <summary>メールDBデータソース</summary>
    Public Const MAIL_DATASOURCE As String = "B_db\B8ProMailDB.mdb"

    ''' <summary>ロックファイル</summary>
    Public Const LOCK_FILE As String = "eachsenderlock"

    ''' <summary>メール保存ディレクトリ</summary>
    Public Const MAIL_DIR As String = "B_mail"

    ''' <summary>送信済みフォルダ</summary>
    Public Const SEND_MAIL_DIR As String = "送信済フォルダ"

    ''' <summary>未送信フォルダ</summary>
    Public Const NON_SEND_DIR As String = "未送信フォルダ"

    ''' <summary>PCメール送信リスト</summary>
    Public Const PC_SEND_FILE As String = "PCSendMailList.xml"

    ''' <summary>携帯メール送信リスト</summary>
    Public Const MOBILE_SEND_FILE As String = "MobileSendMailList.xml"

    ''' <summary>メール送信結果リスト</summary>
    Public Const SEND_RESULT_FILE As String = "SendResultList.xml"
    ''' <summary>メールログ</summary>
    Public Const SEND_MAIL_LOG As String = "SendMail.log"
#End Region

End Class
