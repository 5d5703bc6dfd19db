' Wraps a remote SOAP service as a typed client. Each operation has a blocking method and a pair
' of Async methods. The blocking method packs its arguments into an object array for Invoke and
' casts the first returned element to the declared type. The Async pair hands the same array to
' InvokeAsync and later raises a matching Completed event. TestLogin, SyncRequest,
' SyncRequestWithDate and SyncReply also send the object held in clsSvcAuthHeaderValue as a SOAP
' header, so that value must be in place before those calls for it to go with them. The Url and
' UseDefaultCredentials properties share a flag that decides whether a change of address may
' switch default credentials off again.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace wsTLSync
'''<remarks/>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.6.1586.0"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="svc_tlsyncSoap", [Namespace]:="http://tempuri.org/wsTLSync/Service1")>  _
Public Class svc_tlsync
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    ''' <summary>
    ''' Each OperationCompleted field caches the callback handed to InvokeAsync for its operation.
    ''' The callback is created on the first asynchronous call of that operation and reused for
    ''' every later one.
    ''' </summary>
    Private GetSessionCodeOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ReadMandantNrOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' Backing store for clsSvcAuthHeaderValue. The SoapHeader attributes on TestLogin,
    ''' SyncRequest, SyncRequestWithDate and SyncReply name that property, so whatever object it
    ''' holds when one of those calls is made is serialized into that request's header.
    ''' </summary>
    Private clsSvcAuthHeaderValueField As clsSvcAuthHeader
    
    Private TestLoginOperationCompleted As System.Threading.SendOrPostCallback
    
    Private SyncRequestOperationCompleted As System.Threading.SendOrPostCallback
    
    Private SyncRequestWithDateOperationCompleted As System.Threading.SendOrPostCallback
    
    Private SyncReplyOperationCompleted As System.Threading.SendOrPostCallback
    
    Private TestSyncRequestOperationCompleted As System.Threading.SendOrPostCallback
    
    Private LastSessionIdOperationCompleted As System.Threading.SendOrPostCallback
    
    Private MandantURIOperationCompleted As System.Threading.SendOrPostCallback
    
    ''' <summary>
    ''' True when later Url changes must leave UseDefaultCredentials alone. Any caller assignment of
    ''' UseDefaultCredentials sets it, and so does the constructor for a non-local address. It is
    ''' false only after the constructor itself turned default credentials on for a local address.
    ''' </summary>
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    '''<remarks/>
    Public Sub New(ByVal pUrl As String)
        MyBase.New
        ' Assigned through the shadowed Url property rather than MyBase.Url, so the same
        ' credential check runs as for any later change of address.
        Me.Url = pUrl
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            ' Setting this through the shadowed property raises useDefaultCredentialsSetExplicitly
            ' as a side effect. The following line must therefore come after it and lower the flag
            ' again; swapping the two would leave the flag true and keep default credentials on
            ' whatever the later address.
            Me.UseDefaultCredentials = true
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            ' For a non-local address the flag is raised, so Url changes never touch
            ' UseDefaultCredentials and it stays at the base class default unless a caller sets
            ' it.
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    Public Property clsSvcAuthHeaderValue() As clsSvcAuthHeader
        Get
            Return Me.clsSvcAuthHeaderValueField
        End Get
        Set
            ' Only the four operations carrying the SoapHeader attribute read this value; the
            ' other five ignore it.
            Me.clsSvcAuthHeaderValueField = value
        End Set
    End Property
    
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            ' Default credentials are switched off only when all three conditions hold: the
            ' current address is local, the constructor rather than a caller enabled them, and the
            ' new value is not local. Moving from localhost on port 8080 to another host name
            ' turns them off, while moving to localhost on port 9000 keeps them. AndAlso
            ' short-circuits, so the new value is parsed only when the first two conditions pass.
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                MyBase.UseDefaultCredentials = false
            End If
            ' The base address is replaced after the check, so the check compares the old address
            ' with the incoming one.
            MyBase.Url = value
        End Set
    End Property
    
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            ' Any assignment here, even of the current value, marks the setting as the caller's
            ' own, so later Url changes no longer reset it.
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    '''<remarks/>
    Public Event GetSessionCodeCompleted As GetSessionCodeCompletedEventHandler
    
    '''<remarks/>
    Public Event ReadMandantNrCompleted As ReadMandantNrCompletedEventHandler
    
    '''<remarks/>
    Public Event TestLoginCompleted As TestLoginCompletedEventHandler
    
    '''<remarks/>
    Public Event SyncRequestCompleted As SyncRequestCompletedEventHandler
    
    '''<remarks/>
    Public Event SyncRequestWithDateCompleted As SyncRequestWithDateCompletedEventHandler
    
    '''<remarks/>
    Public Event SyncReplyCompleted As SyncReplyCompletedEventHandler
    
    '''<remarks/>
    Public Event TestSyncRequestCompleted As TestSyncRequestCompletedEventHandler
    
    '''<remarks/>
    Public Event LastSessionIdCompleted As LastSessionIdCompletedEventHandler
    
    '''<remarks/>
    Public Event MandantURICompleted As MandantURICompletedEventHandler
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/GetSessionCode", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function GetSessionCode() As Integer()
        ' Invoke uses this method's SoapDocumentMethod attribute to build a wrapped literal
        ' request with no parameters. It returns the deserialized response parts, and element 0
        ' holds the Integer array result.
        Dim results() As Object = Me.Invoke("GetSessionCode", New Object(-1) {})
        Return CType(results(0),Integer())
    End Function
    
    '''<remarks/>
    Public Overloads Sub GetSessionCodeAsync()
        ' Overload with no user state. Callers that need to tell concurrent calls apart, or to
        ' cancel one through CancelAsync, pass their own object to the overload below.
        Me.GetSessionCodeAsync(Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub GetSessionCodeAsync(ByVal userState As Object)
        ' The callback is bound once and kept in the field for every later call of this operation.
        If (Me.GetSessionCodeOperationCompleted Is Nothing) Then
            Me.GetSessionCodeOperationCompleted = AddressOf Me.OnGetSessionCodeOperationCompleted
        End If
        ' InvokeAsync returns at once. When the exchange ends, the callback is posted through the
        ' synchronization context captured at this call, so the Completed event is raised there,
        ' for example on a form's UI thread.
        Me.InvokeAsync("GetSessionCode", New Object(-1) {}, Me.GetSessionCodeOperationCompleted, userState)
    End Sub
    
    Private Sub OnGetSessionCodeOperationCompleted(ByVal arg As Object)
        ' GetSessionCodeCompletedEvent is the hidden delegate field Visual Basic creates for the
        ' event. Checking it skips building event arguments when nobody listens; in that case the
        ' result, including any error, is dropped.
        If (Not (Me.GetSessionCodeCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are passed unchanged into the
            ' operation-specific argument object, with this client as sender.
            RaiseEvent GetSessionCodeCompleted(Me, New GetSessionCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/ReadMandantNr", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ReadMandantNr(ByVal pSystemName As String) As Long
        ' The string becomes the wrapped request's only parameter, and the first response part is
        ' converted to Long with CType.
        Dim results() As Object = Me.Invoke("ReadMandantNr", New Object() {pSystemName})
        Return CType(results(0),Long)
    End Function
    
    '''<remarks/>
    Public Overloads Sub ReadMandantNrAsync(ByVal pSystemName As String)
        Me.ReadMandantNrAsync(pSystemName, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub ReadMandantNrAsync(ByVal pSystemName As String, ByVal userState As Object)
        If (Me.ReadMandantNrOperationCompleted Is Nothing) Then
            Me.ReadMandantNrOperationCompleted = AddressOf Me.OnReadMandantNrOperationCompleted
        End If
        ' Same pattern as GetSessionCodeAsync, with pSystemName carried in the argument array; the
        ' outcome reaches ReadMandantNrCompleted handlers.
        Me.InvokeAsync("ReadMandantNr", New Object() {pSystemName}, Me.ReadMandantNrOperationCompleted, userState)
    End Sub
    
    Private Sub OnReadMandantNrOperationCompleted(ByVal arg As Object)
        If (Not (Me.ReadMandantNrCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ReadMandantNrCompleted(Me, New ReadMandantNrCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapHeaderAttribute("clsSvcAuthHeaderValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/TestLogin", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function TestLogin(ByVal pSessionPrefix As String, ByVal pSyncTarget As String) As String
        ' Unlike the two operations above, this request carries the clsSvcAuthHeaderValue header.
        ' The parameters are written as child elements named after them, in the order
        ' pSessionPrefix, pSyncTarget.
        Dim results() As Object = Me.Invoke("TestLogin", New Object() {pSessionPrefix, pSyncTarget})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub TestLoginAsync(ByVal pSessionPrefix As String, ByVal pSyncTarget As String)
        Me.TestLoginAsync(pSessionPrefix, pSyncTarget, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub TestLoginAsync(ByVal pSessionPrefix As String, ByVal pSyncTarget As String, ByVal userState As Object)
        If (Me.TestLoginOperationCompleted Is Nothing) Then
            Me.TestLoginOperationCompleted = AddressOf Me.OnTestLoginOperationCompleted
        End If
        ' One cached callback serves every pending TestLogin call, so concurrent calls are told
        ' apart only by userState.
        Me.InvokeAsync("TestLogin", New Object() {pSessionPrefix, pSyncTarget}, Me.TestLoginOperationCompleted, userState)
    End Sub
    
    Private Sub OnTestLoginOperationCompleted(ByVal arg As Object)
        If (Not (Me.TestLoginCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent TestLoginCompleted(Me, New TestLoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapHeaderAttribute("clsSvcAuthHeaderValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/SyncRequest", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function SyncRequest(ByVal pSessionPrefix As String, ByVal pSyncTarget As String) As String
        ' Same parameters and header as TestLogin but a distinct SOAP action, so the service can
        ' treat the two requests differently.
        Dim results() As Object = Me.Invoke("SyncRequest", New Object() {pSessionPrefix, pSyncTarget})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub SyncRequestAsync(ByVal pSessionPrefix As String, ByVal pSyncTarget As String)
        Me.SyncRequestAsync(pSessionPrefix, pSyncTarget, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub SyncRequestAsync(ByVal pSessionPrefix As String, ByVal pSyncTarget As String, ByVal userState As Object)
        If (Me.SyncRequestOperationCompleted Is Nothing) Then
            Me.SyncRequestOperationCompleted = AddressOf Me.OnSyncRequestOperationCompleted
        End If
        Me.InvokeAsync("SyncRequest", New Object() {pSessionPrefix, pSyncTarget}, Me.SyncRequestOperationCompleted, userState)
    End Sub
    
    Private Sub OnSyncRequestOperationCompleted(ByVal arg As Object)
        If (Not (Me.SyncRequestCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent SyncRequestCompleted(Me, New SyncRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapHeaderAttribute("clsSvcAuthHeaderValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/SyncRequestWithDate", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function SyncRequestWithDate(ByVal pSessionPrefix As String, ByVal pSyncTarget As String, ByVal pSyncStart As Object, ByVal pTerminStart As Object) As String
        ' pSyncStart and pTerminStart are typed Object, so the serializer writes each value with
        ' its runtime type marked in the message. A value of a type the serializer cannot map
        ' makes the call fail.
        Dim results() As Object = Me.Invoke("SyncRequestWithDate", New Object() {pSessionPrefix, pSyncTarget, pSyncStart, pTerminStart})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub SyncRequestWithDateAsync(ByVal pSessionPrefix As String, ByVal pSyncTarget As String, ByVal pSyncStart As Object, ByVal pTerminStart As Object)
        Me.SyncRequestWithDateAsync(pSessionPrefix, pSyncTarget, pSyncStart, pTerminStart, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub SyncRequestWithDateAsync(ByVal pSessionPrefix As String, ByVal pSyncTarget As String, ByVal pSyncStart As Object, ByVal pTerminStart As Object, ByVal userState As Object)
        If (Me.SyncRequestWithDateOperationCompleted Is Nothing) Then
            Me.SyncRequestWithDateOperationCompleted = AddressOf Me.OnSyncRequestWithDateOperationCompleted
        End If
        ' All four arguments go into the array in declaration order, and the header is attached
        ' from clsSvcAuthHeaderValue just as for the blocking call.
        Me.InvokeAsync("SyncRequestWithDate", New Object() {pSessionPrefix, pSyncTarget, pSyncStart, pTerminStart}, Me.SyncRequestWithDateOperationCompleted, userState)
    End Sub
    
    Private Sub OnSyncRequestWithDateOperationCompleted(ByVal arg As Object)
        If (Not (Me.SyncRequestWithDateCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent SyncRequestWithDateCompleted(Me, New SyncRequestWithDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapHeaderAttribute("clsSvcAuthHeaderValue"),  _
     System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/SyncReply", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function SyncReply(ByVal pXMLString As String, ByVal pSyncTarget As String) As String
        ' pXMLString is sent as an ordinary string element, so the serializer escapes its markup
        ' instead of embedding it as XML.
        Dim results() As Object = Me.Invoke("SyncReply", New Object() {pXMLString, pSyncTarget})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub SyncReplyAsync(ByVal pXMLString As String, ByVal pSyncTarget As String)
        Me.SyncReplyAsync(pXMLString, pSyncTarget, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub SyncReplyAsync(ByVal pXMLString As String, ByVal pSyncTarget As String, ByVal userState As Object)
        If (Me.SyncReplyOperationCompleted Is Nothing) Then
            Me.SyncReplyOperationCompleted = AddressOf Me.OnSyncReplyOperationCompleted
        End If
        ' The completed callback raises SyncReplyCompleted only if a handler is attached when the
        ' reply arrives.
        Me.InvokeAsync("SyncReply", New Object() {pXMLString, pSyncTarget}, Me.SyncReplyOperationCompleted, userState)
    End Sub
    
    Private Sub OnSyncReplyOperationCompleted(ByVal arg As Object)
        If (Not (Me.SyncReplyCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent SyncReplyCompleted(Me, New SyncReplyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/TestSyncRequest", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function TestSyncRequest(ByVal pStartDate As Date) As String
        ' Takes a Date, which cannot be Nothing, and sends no authentication header.
        Dim results() As Object = Me.Invoke("TestSyncRequest", New Object() {pStartDate})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub TestSyncRequestAsync(ByVal pStartDate As Date)
        Me.TestSyncRequestAsync(pStartDate, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub TestSyncRequestAsync(ByVal pStartDate As Date, ByVal userState As Object)
        If (Me.TestSyncRequestOperationCompleted Is Nothing) Then
            Me.TestSyncRequestOperationCompleted = AddressOf Me.OnTestSyncRequestOperationCompleted
        End If
        ' The Date is boxed into the argument array, as value-type parameters must be for
        ' InvokeAsync.
        Me.InvokeAsync("TestSyncRequest", New Object() {pStartDate}, Me.TestSyncRequestOperationCompleted, userState)
    End Sub
    
    Private Sub OnTestSyncRequestOperationCompleted(ByVal arg As Object)
        If (Not (Me.TestSyncRequestCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent TestSyncRequestCompleted(Me, New TestSyncRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/LastSessionId", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function LastSessionId(ByVal pMandantNr As Long, ByVal pSyncTarget As String) As String
        ' pMandantNr is a Long, the same type ReadMandantNr returns; no header is attached to this
        ' request.
        Dim results() As Object = Me.Invoke("LastSessionId", New Object() {pMandantNr, pSyncTarget})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub LastSessionIdAsync(ByVal pMandantNr As Long, ByVal pSyncTarget As String)
        Me.LastSessionIdAsync(pMandantNr, pSyncTarget, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub LastSessionIdAsync(ByVal pMandantNr As Long, ByVal pSyncTarget As String, ByVal userState As Object)
        If (Me.LastSessionIdOperationCompleted Is Nothing) Then
            Me.LastSessionIdOperationCompleted = AddressOf Me.OnLastSessionIdOperationCompleted
        End If
        ' The Long is boxed into the argument array ahead of pSyncTarget, matching the blocking
        ' call's element order.
        Me.InvokeAsync("LastSessionId", New Object() {pMandantNr, pSyncTarget}, Me.LastSessionIdOperationCompleted, userState)
    End Sub
    
    Private Sub OnLastSessionIdOperationCompleted(ByVal arg As Object)
        If (Not (Me.LastSessionIdCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent LastSessionIdCompleted(Me, New LastSessionIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/wsTLSync/Service1/MandantURI", RequestNamespace:="http://tempuri.org/wsTLSync/Service1", ResponseNamespace:="http://tempuri.org/wsTLSync/Service1", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function MandantURI(ByVal pMandantNr As Long, ByVal pSyncTarget As String) As String
        ' Same argument shape as LastSessionId under a different SOAP action; the first response
        ' part is cast to String.
        Dim results() As Object = Me.Invoke("MandantURI", New Object() {pMandantNr, pSyncTarget})
        Return CType(results(0),String)
    End Function
    
    '''<remarks/>
    Public Overloads Sub MandantURIAsync(ByVal pMandantNr As Long, ByVal pSyncTarget As String)
        Me.MandantURIAsync(pMandantNr, pSyncTarget, Nothing)
    End Sub
    
    '''<remarks/>
    Public Overloads Sub MandantURIAsync(ByVal pMandantNr As Long, ByVal pSyncTarget As String, ByVal userState As Object)
        If (Me.MandantURIOperationCompleted Is Nothing) Then
            Me.MandantURIOperationCompleted = AddressOf Me.OnMandantURIOperationCompleted
        End If
        Me.InvokeAsync("MandantURI", New Object() {pMandantNr, pSyncTarget}, Me.MandantURIOperationCompleted, userState)
    End Sub
    
    Private Sub OnMandantURIOperationCompleted(ByVal arg As Object)
        If (Not (Me.MandantURICompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' As with the other operations, handlers receive this client as sender and the
            ' caller's userState unchanged.
            RaiseEvent MandantURICompleted(Me, New MandantURICompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    '''<remarks/>
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        ' Forwards to the base class, which cancels the pending asynchronous call that was started
        ' with the same userState object.
        MyBase.CancelAsync(userState)
    End Sub
    
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        ' A missing address is reported as not local without being parsed.
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        ' New System.Uri throws for text it cannot parse as an absolute URI, and the exception
        ' reaches the constructor or the Url setter that asked.
        Dim wsUri As System.Uri = New System.Uri(url)
        ' Port is the explicit port or the scheme default. Localhost with no port (80 for http) is
        ' therefore not treated as local, while localhost on 8080 is. The host comparison ignores
        ' case, and a numeric loopback address does not match the name.
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        Return false
    End Function
End Class

End Namespace
