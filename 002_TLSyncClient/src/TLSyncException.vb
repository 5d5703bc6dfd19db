''' <summary>
''' Exception type the client raises for its own failures, carrying a message and, optionally, the
''' exception that caused it.
''' </summary>
Public Class TLSyncException : Inherits Exception

#Region "Constructors"

    Public Sub New(pMessage As String)
        MyBase.New(pMessage)
    End Sub

    Public Sub New(pMessage As String, pInnerException As Exception)
        MyBase.New(pMessage, pInnerException)
    End Sub
#End Region
End Class
