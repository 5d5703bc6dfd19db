''' <summary>
''' Plain record for one log line, defaulting to empty strings, the time of creation and type
''' Information.
''' </summary>
Public Class clsLogEntry
    Public Source As String = ""
    Public LogDate As DateTime = Now()
    Public Message As String = ""
    Public Details As String = ""
    Public Type As clsLog.MsgType = clsLog.MsgType.Information
    Sub New()

    End Sub

    Sub New(pSource As String, pDateTime As DateTime, pMessage As String, pDetails As String, pType As clsLog.MsgType)
        Me.New()

        Source = pSource
        LogDate = pDateTime
        Message = pMessage
        Details = pDetails
        Type = pType
    End Sub
End Class
