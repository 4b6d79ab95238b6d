''' <summary>メールアカウント情報</summary>
''' <remarks>SharedMailParameterが保持するのみ</remarks>
Public Class MailAccountInfo

End Class
