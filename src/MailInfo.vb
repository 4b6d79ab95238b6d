''' <summary>メール情報</summary>
''' <remarks>SharedMailParameterが保持するのみ</remarks>
Public Class MailInfo

End Class
