''' <summary>
''' Target or Source of the header: LocURI and LocName.
''' </summary>
Public Class clsELocation
    Inherits clsElementBase

    ''' <summary>
    ''' A detached row passes through the empty Initialization, so no column is preset here.
    ''' </summary>
    Public Sub New(ByVal pSyncHdr As clsESyncHdr, ByVal pDataRow As DataRow)
        MyBase.New(pSyncHdr, pDataRow)
    End Sub

    Protected Overrides Sub Initialization()
    End Sub

    Protected Overrides Sub AcceptChangesElements()
    End Sub

    ''' <summary>
    ''' Both properties read through NVL_Empty with an empty string as the fallback and write
    ''' straight into the wrapped row's column of the same name.
    ''' </summary>
    Public Property LocURI() As String
        Get
            Return NVL_Empty(Me.Item("LocURI"), "")
        End Get
        Set(ByVal pValue As String)
            Me.Item("LocURI") = pValue
        End Set
    End Property

    Public Property LocName() As String
        Get
            Return NVL_Empty(Me.Item("LocName"), "")
        End Get
        Set(ByVal pValue As String)
            Me.Item("LocName") = pValue
        End Set
    End Property

End Class
