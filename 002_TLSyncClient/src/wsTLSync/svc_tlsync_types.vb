Imports System.ComponentModel
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsTLSync

'''<summary>
''' The authentication header of TestLogin, SyncRequest, SyncRequestWithDate and SyncReply.
'''</summary>
<XmlType([Namespace]:="http://tempuri.org/wsTLSync/Service1"), _
 XmlRoot([Namespace]:="http://tempuri.org/wsTLSync/Service1", IsNullable:=False)> _
Public Class clsSvcAuthHeader
    Inherits SoapHeader

    ''' <summary>
    ''' These are public fields rather than properties, and XmlSerializer writes each one as a child
    ''' element of the header, in the namespace given on the class.
    ''' </summary>
    Public MandantNr As Long

    Public Login As String

    Public Code As Integer

    Public Password As String
End Class

'''<summary>
''' The result of an asynchronous call: the return value is the first element of the results.
'''</summary>
Public Class svc_tlsyncCompletedEventArgs(Of T)
    Inherits AsyncCompletedEventArgs

    ''' <summary>
    ''' Holds the result array delivered with the completed call; only its first element is ever
    ''' read, by Result.
    ''' </summary>
    Private results() As Object

    ''' <summary>
    ''' Friend, so only code in this assembly builds these arguments; exception, cancelled and
    ''' userState are handed directly to AsyncCompletedEventArgs.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(exception, cancelled, userState)
        Me.results = results
    End Sub

    Public ReadOnly Property Result() As T
        Get
            ' Throws before any cast when the call was cancelled or failed, so handlers must check
            ' Error and Cancelled before reading Result, or be ready to catch.
            Me.RaiseExceptionIfNecessary()
            ' The return value is element 0; an empty array fails with an index error, and an
            ' element of another type fails the cast, e.g. a String here when T is Long.
            Return CType(Me.results(0), T)
        End Get
    End Property
End Class

''' <summary>
''' Each handler delegate is paired with the arguments class after it, whose base type fixes T to
''' what the matching web method returns.
''' </summary>
Public Delegate Sub GetSessionCodeCompletedEventHandler(ByVal sender As Object, ByVal e As GetSessionCodeCompletedEventArgs)

Public Class GetSessionCodeCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of Integer())

    ''' <summary>
    ''' Passes everything to the generic base; Result then yields the Integer array held in element
    ''' 0.
    ''' </summary>
    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

Public Delegate Sub ReadMandantNrCompletedEventHandler(ByVal sender As Object, ByVal e As ReadMandantNrCompletedEventArgs)

''' <summary>
''' T is Long; if element 0 is Nothing, CType yields 0 rather than throwing.
''' </summary>
Public Class ReadMandantNrCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of Long)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

Public Delegate Sub TestLoginCompletedEventHandler(ByVal sender As Object, ByVal e As TestLoginCompletedEventArgs)

''' <summary>
''' TestLogin returns a String, so a Nothing element reaches the handler as Nothing, not as an empty
''' string.
''' </summary>
Public Class TestLoginCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of String)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

Public Delegate Sub SyncRequestCompletedEventHandler(ByVal sender As Object, ByVal e As SyncRequestCompletedEventArgs)

Public Class SyncRequestCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of String)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

Public Delegate Sub SyncRequestWithDateCompletedEventHandler(ByVal sender As Object, ByVal e As SyncRequestWithDateCompletedEventArgs)

''' <summary>
''' This has the same String result type as SyncRequest; only the delegate and class name
''' distinguish the completion of the date variant.
''' </summary>
Public Class SyncRequestWithDateCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of String)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

Public Delegate Sub SyncReplyCompletedEventHandler(ByVal sender As Object, ByVal e As SyncReplyCompletedEventArgs)

Public Class SyncReplyCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of String)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

''' <summary>
''' Same pattern as the others: the handler receives its own arguments class, whose Result is the
''' String in element 0.
''' </summary>
Public Delegate Sub TestSyncRequestCompletedEventHandler(ByVal sender As Object, ByVal e As TestSyncRequestCompletedEventArgs)

Public Class TestSyncRequestCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of String)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

Public Delegate Sub LastSessionIdCompletedEventHandler(ByVal sender As Object, ByVal e As LastSessionIdCompletedEventArgs)

Public Class LastSessionIdCompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of String)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

Public Delegate Sub MandantURICompletedEventHandler(ByVal sender As Object, ByVal e As MandantURICompletedEventArgs)

''' <summary>
''' Same String result; as with every class here, reading Result rethrows the call's error first.
''' </summary>
Public Class MandantURICompletedEventArgs
    Inherits svc_tlsyncCompletedEventArgs(Of String)

    Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
        MyBase.New(results, exception, cancelled, userState)
    End Sub
End Class

End Namespace
