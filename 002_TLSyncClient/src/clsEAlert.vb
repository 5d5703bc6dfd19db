''' <summary>
''' The Alert command of the sync body.
''' </summary>
Public Class clsEAlert
    Inherits clsECommandBase

    Public Sub New(ByRef pSyncHdr As clsESyncHdr, ByRef pDataRow As DataRow)
        MyBase.New(pSyncHdr, pDataRow, clsECommandBase.eCommandType.Alert)
    End Sub

    Protected Overrides Sub Initialization()
    End Sub

    Protected Overrides Sub AcceptChangesElements()
    End Sub

End Class
