''' <summary>
''' ログ出力
''' </summary>
Public Class Logger

    ''' <summary>メッセージ種別</summary>
    Public Enum MessageType
        Err
    End Enum

    ''' <summary>
    ''' SendMail.logに一行追記する
    ''' </summary>
    ''' <param name="message">メッセージ</param>
    ''' <param name="type">種別</param>
    ''' <param name="ex">例外</param>
    Public Shared Sub LogWrite(ByVal message As String, ByVal type As MessageType, ByVal ex As Exception)
        ' The log file sits under BaseDirectory, so moving BaseDirectory also moves where log
        ' lines go.
        Dim logPath As String = Path.Combine(SystemProperty.BaseDirectory, SystemDefine.SEND_MAIL_LOG)
        ' Writes one tab-separated line of timestamp, type name, message and the exception's full
        ' type name; ex is dereferenced, so it must not be Nothing.
        File.AppendAllText(logPath, Format(Now, "yyyy/MM/dd HH:mm:ss") & vbTab & type.ToString() & vbTab & _
                           message & vbTab & ex.GetType().FullName & vbCrLf)
    End Sub

End Class
