''' <summary>
''' What a sync run reports to its caller: the connection state and log entries. frmMain and the
''' service implement it.
''' </summary>
Public Interface ifProtocoll

    Enum eConnect
        unknown = 0
        online
        Client
        Server
    End Enum

    Sub Set_ConnectIcon(ByVal pConn As eConnect)

    Sub AddLog(ByVal pMessage As String, ByVal pDetails As String, ByVal pType As clsLog.MsgType)

End Interface
