''' <summary>
''' A command of the sync body (Status, Alert): its type and its CmdID, the key of
''' clsESyncBody.CommandList.
''' </summary>
Public MustInherit Class clsECommandBase
    Inherits clsElementBase

    ''' <summary>
    ''' Each subclass passes its own type (clsEAlert passes Alert), and it cannot change afterwards.
    ''' </summary>
    Public Enum eCommandType
        Status
        Alert
    End Enum

    Private _CommandType As eCommandType

    Public Sub New(ByRef pSyncHdr As clsESyncHdr, ByRef pDataRow As DataRow, ByVal pCommandType As eCommandType)
        MyBase.New(pSyncHdr, pDataRow)
        Me._CommandType = pCommandType
    End Sub

    ''' <summary>
    ''' CmdID is set after the base constructor, so a new row has already gone through
    ''' Initialization and the given id overwrites any CmdID it set.
    ''' </summary>
    Public Sub New(ByRef pSyncHdr As clsESyncHdr, ByRef pDataRow As DataRow, ByVal pCmdId As Long, ByVal pCommandType As eCommandType)
        Me.New(pSyncHdr, pDataRow, pCommandType)
        Me.CmdID = pCmdId
    End Sub

    Public ReadOnly Property CommandType() As eCommandType
        Get
            Return Me._CommandType
        End Get
    End Property

    Public Property CmdID() As Long
        Get
            ' Read through NVL_Empty with 0 as the fallback.
            Return NVL_Empty(Me.Item("CmdID"), 0)
        End Get
        Set(ByVal pValue As Long)
            Me.Item("CmdID") = pValue
        End Set
    End Property

End Class
