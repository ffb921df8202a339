Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace RegistrationWebService
    
    ''' <summary>
    ''' Client for the registration SOAP service. Each operation appears as a blocking method plus a
    ''' pair of Async methods that report through a Completed event. The binding name and namespace
    ''' must match the service description, because every request and response element is qualified
    ''' with that namespace. DebuggerStepThrough makes the debugger step over these members.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4084.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://licensing.example/Registration")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One SendOrPostCallback per operation. It stays Nothing until the matching Async method
        ''' first runs.
        ''' </summary>
        Private isAuthenticatedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Set on the first isAuthenticated2Async call to a delegate for
        ''' OnisAuthenticated2OperationCompleted. It is reused for every later call of that
        ''' operation, and nothing here resets it.
        ''' </summary>
        Private isAuthenticated2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs getLicenseCountAsync only. Each operation keeps its own field, so one operation's
        ''' completion never runs another operation's handler.
        ''' </summary>
        Private getLicenseCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getLicenseCount2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Paired with getLicenseInfoAsync, whose completion carries the DataSet reply inside
        ''' Results.
        ''' </summary>
        Private getLicenseInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Used by addUserAsync. Its handler raises an event with no result in it, because addUser
        ''' returns nothing.
        ''' </summary>
        Private addUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private addUser2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private removeUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private removeUser2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Used by getRegisteredUserCountAsync, one of the operations that return an Integer.
        ''' </summary>
        Private getRegisteredUserCountOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getRegisteredUserCount2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getDemoVersionStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getDemoVersionStatus2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Used by getExpiryDateAsync, whose reply is a Date.
        ''' </summary>
        Private getExpiryDateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getExpiryDate2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMajorVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMajorVersion2OperationCompleted As System.Threading.SendOrPostCallback
        
        Private getMinorVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' The last of the per-operation fields. A new operation would need its own field, Async
        ''' overloads, handler and event in the same pattern.
        ''' </summary>
        Private getMinorVersion2OperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' This is true once a caller has assigned UseDefaultCredentials, or when the starting
        ''' address was not local. While it is false, the Url setter may switch default credentials
        ''' back off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Construction takes the endpoint from application settings. That address alone decides
        ''' whether default Windows credentials start on, and whether a later Url change may switch
        ''' them off again.
        ''' </summary>
        Public Sub New()
            ' The base constructor runs first, so the property setters below start from the base
            ' class's own defaults for Url and UseDefaultCredentials.
            MyBase.New
            ' The endpoint text comes from the WelnoZa_RegistrationWebService_Service1 setting.
            ' The assignment goes through the shadowing Url setter, not straight to MyBase, so the
            ' credential check in that setter runs here too.
            Me.Url = My.MySettings.Default.WelnoZa_RegistrationWebService_Service1
            ' Default Windows credentials are switched on only for a local address. The flag is
            ' left false, so the switch counts as automatic and a later move to a remote address
            ' can undo it.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' Assigning through the shadowing UseDefaultCredentials property also sets
                ' useDefaultCredentialsSetExplicitly to True. The next line exists to undo that.
                Me.UseDefaultCredentials = true
                ' This must come after the assignment above. If the two lines were swapped, the
                ' flag would end True, and a later move to a remote Url would keep default
                ' credentials on. Example: a setting with host localhost and port 8080 leaves
                ' credentials True and the flag False.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote starting address the flag is set true, so the Url setter never
                ' changes credentials afterwards. UseDefaultCredentials keeps whatever value the
                ' base class starts with.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows, not Overrides, so this check runs only when Url is reached through a Service1
        ''' reference. Code holding the object as SoapHttpClientProtocol sets the base property
        ''' directly and skips the credential reset.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads straight from the base class. Reading Url never touches the credential
                ' flag.
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold: the old base address is local, the caller never set
                ' credentials, and the new address is not local. Example: moving from localhost on
                ' port 8080 to a remote host on port 80 turns credentials off. Moving back to
                ' localhost on 8080 does not turn them on again, because this setter only ever
                ' clears them.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes MyBase directly, not Me.UseDefaultCredentials, so
                    ' useDefaultCredentialsSetExplicitly stays false. Going through the shadowing
                    ' setter would mark the reset as the caller's own choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The new address is stored only after the check. The check reads MyBase.Url as
                ' the old address, so storing first would compare the new value with itself and
                ' the reset could never happen.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows for the same reason as Url. Assigning through a base-class reference changes the
        ''' value but does not set useDefaultCredentialsSetExplicitly.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Returns the base value, however it was last set: here, by the constructor, by
                ' the Url setter's reset, or through a base-class reference.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag. The constructor relies on this order
                ' when it clears the flag straight afterwards.
                MyBase.UseDefaultCredentials = value
                ' Any assignment counts as the caller's choice, even one that repeats the current
                ' value. After that, no change of Url resets the credential setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised only for calls started through isAuthenticatedAsync, and only while a handler is
        ''' attached.
        ''' </summary>
        Public Event isAuthenticatedCompleted As isAuthenticatedCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnisAuthenticated2OperationCompleted, separately from
        ''' isAuthenticatedCompleted. A handler on one event never hears about calls made to the
        ''' other operation.
        ''' </summary>
        Public Event isAuthenticated2Completed As isAuthenticated2CompletedEventHandler
        
        ''' <summary>
        ''' Its args are built from the finished getLicenseCount call's Results, Error, Cancelled
        ''' and UserState, passed through without inspection.
        ''' </summary>
        Public Event getLicenseCountCompleted As getLicenseCountCompletedEventHandler
        
        Public Event getLicenseCount2Completed As getLicenseCount2CompletedEventHandler
        
        Public Event getLicenseInfoCompleted As getLicenseInfoCompletedEventHandler
        
        ''' <summary>
        ''' Raised with a plain AsyncCompletedEventArgs, with no result. The same is true of
        ''' addUser2Completed, removeUserCompleted and removeUser2Completed.
        ''' </summary>
        Public Event addUserCompleted As addUserCompletedEventHandler
        
        Public Event addUser2Completed As addUser2CompletedEventHandler
        
        Public Event removeUserCompleted As removeUserCompletedEventHandler
        
        Public Event removeUser2Completed As removeUser2CompletedEventHandler
        
        Public Event getRegisteredUserCountCompleted As getRegisteredUserCountCompletedEventHandler
        
        Public Event getRegisteredUserCount2Completed As getRegisteredUserCount2CompletedEventHandler
        
        Public Event getDemoVersionStatusCompleted As getDemoVersionStatusCompletedEventHandler
        
        Public Event getDemoVersionStatus2Completed As getDemoVersionStatus2CompletedEventHandler
        
        ''' <summary>
        ''' Fires only for getExpiryDateAsync calls. It is independent of getExpiryDate2Completed,
        ''' even though both report a Date.
        ''' </summary>
        Public Event getExpiryDateCompleted As getExpiryDateCompletedEventHandler
        
        Public Event getExpiryDate2Completed As getExpiryDate2CompletedEventHandler
        
        Public Event getMajorVersionCompleted As getMajorVersionCompletedEventHandler
        
        Public Event getMajorVersion2Completed As getMajorVersion2CompletedEventHandler
        
        Public Event getMinorVersionCompleted As getMinorVersionCompletedEventHandler
        
        ''' <summary>
        ''' A handler attached after a call has finished does not receive that call's event. The
        ''' completion handler checks for subscribers only at the moment it runs.
        ''' </summary>
        Public Event getMinorVersion2Completed As getMinorVersion2CompletedEventHandler
        
        ''' <summary>
        ''' The SOAP action and both namespaces here must match the service description exactly.
        ''' Wrapped style places sn inside an element named after the operation, and Literal use
        ''' writes it without encoding type attributes.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/isAuthenticated", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isAuthenticated(ByVal sn As String) As Boolean
            ' This blocks the calling thread until the reply arrives. A SOAP fault is raised as
            ' SoapException and a network failure as WebException. Called from the wizard's UI
            ' thread, it freezes the form for the whole round trip. The argument array must follow
            ' this method's parameter order.
            Dim results() As Object = Me.Invoke("isAuthenticated", New Object() {sn})
            ' The single return value is the first element of results.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Starts the call with Nothing as userState, so the Completed event reports UserState as
        ''' Nothing.
        ''' </summary>
        Public Overloads Sub isAuthenticatedAsync(ByVal sn As String)
            ' Every call started through this overload reaches the shared handler with the same
            ' Nothing userState, so such calls cannot be told apart from each other.
            Me.isAuthenticatedAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback delegate is created on the first call and reused afterwards. Overlapping
        ''' calls to this operation therefore share one handler and can be told apart only by
        ''' userState. InvokeAsync returns at once. Completion is posted through the synchronization
        ''' context current at the call, which is the UI thread when the call starts from a Windows
        ''' Forms event.
        ''' </summary>
        Public Overloads Sub isAuthenticatedAsync(ByVal sn As String, ByVal userState As Object)
            ' The delegate is built only once per instance. It always targets
            ' OnisAuthenticatedOperationCompleted, so reusing it changes nothing about where
            ' results go.
            If (Me.isAuthenticatedOperationCompleted Is Nothing) Then
                ' AddressOf binds to this instance, so completions are raised on the same Service1
                ' that started the call.
                Me.isAuthenticatedOperationCompleted = AddressOf Me.OnisAuthenticatedOperationCompleted
            End If
            ' userState comes back unchanged in the event args, and CancelAsync uses it to pick
            ' out this call.
            Me.InvokeAsync("isAuthenticated", New Object() {sn}, Me.isAuthenticatedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs as the SendOrPostCallback given to InvokeAsync, once the call has finished, failed
        ''' or been cancelled. arg is typed Object only because that delegate's signature requires
        ''' it.
        ''' </summary>
        Private Sub OnisAuthenticatedOperationCompleted(ByVal arg As Object)
            ' isAuthenticatedCompletedEvent is the hidden delegate field that VB declares for the
            ' event. With no subscriber nothing is raised, and the call's result or error goes
            ' nowhere.
            If (Not (Me.isAuthenticatedCompletedEvent) Is Nothing) Then
                ' arg is the InvokeCompletedEventArgs built by InvokeAsync for this operation.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error and Cancelled are passed on as received. A handler must check
                ' Error and Cancelled before reading the result, because a failed or cancelled
                ' call carries no reply.
                RaiseEvent isAuthenticatedCompleted(Me, New isAuthenticatedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The "2" operations add product as a second element after sn. The service tells them
        ''' apart from the single-argument forms by SOAP action and method name, not by argument
        ''' count.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/isAuthenticated2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function isAuthenticated2(ByVal sn As String, ByVal product As String) As Boolean
            ' The same blocking round trip as isAuthenticated, with product sent after sn.
            ' Failures arrive as exceptions, so a False return is the service's answer, not a
            ' failure.
            Dim results() As Object = Me.Invoke("isAuthenticated2", New Object() {sn, product})
            ' The reply array holds only the return value, because the operation has no ByRef
            ' parameters.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Shorthand for the three-argument overload, with Nothing as userState.
        ''' </summary>
        Public Overloads Sub isAuthenticated2Async(ByVal sn As String, ByVal product As String)
            Me.isAuthenticated2Async(sn, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' The same lazy delegate setup as isAuthenticatedAsync. This overload returns before the
        ''' reply arrives.
        ''' </summary>
        Public Overloads Sub isAuthenticated2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.isAuthenticated2OperationCompleted Is Nothing) Then
                Me.isAuthenticated2OperationCompleted = AddressOf Me.OnisAuthenticated2OperationCompleted
            End If
            ' product follows sn in the array, matching the parameter order of isAuthenticated2.
            Me.InvokeAsync("isAuthenticated2", New Object() {sn, product}, Me.isAuthenticated2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Guards on isAuthenticated2CompletedEvent, the hidden field behind the
        ''' isAuthenticated2Completed event. With no handler attached, the outcome of the call is
        ''' dropped.
        ''' </summary>
        Private Sub OnisAuthenticated2OperationCompleted(ByVal arg As Object)
            If (Not (Me.isAuthenticated2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Error and Cancelled are forwarded so that a handler can tell a finished call
                ' from a failed or cancelled one before it reads any result.
                RaiseEvent isAuthenticated2Completed(Me, New isAuthenticated2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The operation name given to Invoke must equal this function's name, because Invoke finds
        ''' the method and this attribute by that name. Renaming one without the other breaks the
        ''' call at run time.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getLicenseCount", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenseCount(ByVal sn As String) As Integer
            ' No check is made on sn before sending. Empty or Nothing values go to the service as
            ' they are.
            Dim results() As Object = Me.Invoke("getLicenseCount", New Object() {sn})
            ' The Integer is passed on as the serializer read it. No range check is made, so any
            ' value the service returns, zero or negative included, reaches the caller.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' A call started here has no userState of its own that could later be handed to
        ''' CancelAsync.
        ''' </summary>
        Public Overloads Sub getLicenseCountAsync(ByVal sn As String)
            Me.getLicenseCountAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' Every reply of this operation lands in the same handler. Callers that need to match
        ''' replies to requests should pass a distinct userState for each call.
        ''' </summary>
        Public Overloads Sub getLicenseCountAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getLicenseCountOperationCompleted Is Nothing) Then
                Me.getLicenseCountOperationCompleted = AddressOf Me.OngetLicenseCountOperationCompleted
            End If
            ' The array {sn} must line up with the parameters of getLicenseCount, because
            ' InvokeAsync serializes it using that method's signature.
            Me.InvokeAsync("getLicenseCount", New Object() {sn}, Me.getLicenseCountOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Builds getLicenseCountCompletedEventArgs from the finished call and raises the event
        ''' only when a handler is attached.
        ''' </summary>
        Private Sub OngetLicenseCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenseCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLicenseCountCompleted(Me, New getLicenseCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getLicenseCount2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenseCount2(ByVal sn As String, ByVal product As String) As Integer
            ' Sends sn and then product. getLicenseCount is the one-argument form, for callers
            ' with no product value.
            Dim results() As Object = Me.Invoke("getLicenseCount2", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getLicenseCount2Async(ByVal sn As String, ByVal product As String)
            Me.getLicenseCount2Async(sn, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' This overload does the real work. The two-argument overload only supplies Nothing as
        ''' userState.
        ''' </summary>
        Public Overloads Sub getLicenseCount2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getLicenseCount2OperationCompleted Is Nothing) Then
                Me.getLicenseCount2OperationCompleted = AddressOf Me.OngetLicenseCount2OperationCompleted
            End If
            Me.InvokeAsync("getLicenseCount2", New Object() {sn, product}, Me.getLicenseCount2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Mirrors OngetLicenseCountOperationCompleted for the two-argument operation, with its own
        ''' event and its own args type.
        ''' </summary>
        Private Sub OngetLicenseCount2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenseCount2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLicenseCount2Completed(Me, New getLicenseCount2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply is deserialized into a DataSet. Its tables and columns are whatever the
        ''' service sends; nothing on this side checks them.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getLicenseInfo", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getLicenseInfo(ByVal sn As String) As DataSet
            ' Only sn is sent. The service alone decides which tables the returned DataSet holds.
            Dim results() As Object = Me.Invoke("getLicenseInfo", New Object() {sn})
            ' CType here is a reference conversion, so whatever object the serializer produced for
            ' the reply, Nothing included, is returned unchanged.
            Return CType(results(0),DataSet)
        End Function
        
        Public Overloads Sub getLicenseInfoAsync(ByVal sn As String)
            Me.getLicenseInfoAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' On completion this raises getLicenseInfoCompleted, whose result is the DataSet reply.
        ''' </summary>
        Public Overloads Sub getLicenseInfoAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getLicenseInfoOperationCompleted Is Nothing) Then
                Me.getLicenseInfoOperationCompleted = AddressOf Me.OngetLicenseInfoOperationCompleted
            End If
            Me.InvokeAsync("getLicenseInfo", New Object() {sn}, Me.getLicenseInfoOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The reply DataSet travels inside Results to the event args. Nothing here reads its
        ''' tables.
        ''' </summary>
        Private Sub OngetLicenseInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.getLicenseInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getLicenseInfoCompleted(Me, New getLicenseInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' addUser returns nothing. Success shows only as the absence of an exception from Invoke.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/addUser", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub addUser(ByVal sn As String, ByVal username As String)
            ' The returned array is ignored because the operation has no return value.
            Me.Invoke("addUser", New Object() {sn, username})
        End Sub
        
        ''' <summary>
        ''' Starts addUser without waiting. Success or failure becomes known only when
        ''' addUserCompleted reports Error.
        ''' </summary>
        Public Overloads Sub addUserAsync(ByVal sn As String, ByVal username As String)
            Me.addUserAsync(sn, username, Nothing)
        End Sub
        
        ''' <summary>
        ''' The array order sn, username must match the parameter order of addUser.
        ''' </summary>
        Public Overloads Sub addUserAsync(ByVal sn As String, ByVal username As String, ByVal userState As Object)
            If (Me.addUserOperationCompleted Is Nothing) Then
                Me.addUserOperationCompleted = AddressOf Me.OnaddUserOperationCompleted
            End If
            Me.InvokeAsync("addUser", New Object() {sn, username}, Me.addUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Handles addUserAsync completions. Only Error, Cancelled and UserState are read from
        ''' invokeArgs, because a Sub has no return value to carry in Results.
        ''' </summary>
        Private Sub OnaddUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.addUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' There is no result to carry, so the plain AsyncCompletedEventArgs is raised with
                ' only Error, Cancelled and UserState. A handler learns of failure only from
                ' Error.
                RaiseEvent addUserCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/addUser2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub addUser2(ByVal sn As String, ByVal username As String, ByVal product As String)
            ' The argument order sn, username, product must match the parameter order of addUser2.
            Me.Invoke("addUser2", New Object() {sn, username, product})
        End Sub
        
        ''' <summary>
        ''' Shorthand that passes Nothing as userState to addUser2Async.
        ''' </summary>
        Public Overloads Sub addUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String)
            Me.addUser2Async(sn, username, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate field is separate from addUser's, so the two operations report through
        ''' different events.
        ''' </summary>
        Public Overloads Sub addUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String, ByVal userState As Object)
            If (Me.addUser2OperationCompleted Is Nothing) Then
                Me.addUser2OperationCompleted = AddressOf Me.OnaddUser2OperationCompleted
            End If
            Me.InvokeAsync("addUser2", New Object() {sn, username, product}, Me.addUser2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The same shape as OnaddUserOperationCompleted, but it raises addUser2Completed.
        ''' </summary>
        Private Sub OnaddUser2OperationCompleted(ByVal arg As Object)
            If (Not (Me.addUser2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent addUser2Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' removeUser posts to its own SOAP action, separate from addUser, although both send the
        ''' same two strings.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/removeUser", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub removeUser(ByVal sn As String, ByVal username As String)
            ' This mirrors addUser, and any failure is likewise raised as an exception from
            ' Invoke.
            Me.Invoke("removeUser", New Object() {sn, username})
        End Sub
        
        ''' <summary>
        ''' Starts removeUser in the background with Nothing as userState.
        ''' </summary>
        Public Overloads Sub removeUserAsync(ByVal sn As String, ByVal username As String)
            Me.removeUserAsync(sn, username, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns at once. The outcome is reported only through removeUserCompleted.
        ''' </summary>
        Public Overloads Sub removeUserAsync(ByVal sn As String, ByVal username As String, ByVal userState As Object)
            If (Me.removeUserOperationCompleted Is Nothing) Then
                Me.removeUserOperationCompleted = AddressOf Me.OnremoveUserOperationCompleted
            End If
            Me.InvokeAsync("removeUser", New Object() {sn, username}, Me.removeUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises removeUserCompleted with no result: only the error, the cancel flag and
        ''' userState.
        ''' </summary>
        Private Sub OnremoveUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.removeUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent removeUserCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends three strings in the order sn, username, product, as addUser2 does.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/removeUser2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub removeUser2(ByVal sn As String, ByVal username As String, ByVal product As String)
            ' The returned array is not used, because removeUser2 has no return value.
            Me.Invoke("removeUser2", New Object() {sn, username, product})
        End Sub
        
        Public Overloads Sub removeUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String)
            Me.removeUser2Async(sn, username, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses removeUser2OperationCompleted, which is created on the first call.
        ''' </summary>
        Public Overloads Sub removeUser2Async(ByVal sn As String, ByVal username As String, ByVal product As String, ByVal userState As Object)
            If (Me.removeUser2OperationCompleted Is Nothing) Then
                Me.removeUser2OperationCompleted = AddressOf Me.OnremoveUser2OperationCompleted
            End If
            Me.InvokeAsync("removeUser2", New Object() {sn, username, product}, Me.removeUser2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises removeUser2Completed with AsyncCompletedEventArgs, like the other user-changing
        ''' operations.
        ''' </summary>
        Private Sub OnremoveUser2OperationCompleted(ByVal arg As Object)
            If (Not (Me.removeUser2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent removeUser2Completed(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The same request shape as getLicenseCount but a separate SOAP action. Neither count is
        ''' derived from the other in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getRegisteredUserCount", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRegisteredUserCount(ByVal sn As String) As Integer
            ' sn is the only argument. The count is whatever the service reports.
            Dim results() As Object = Me.Invoke("getRegisteredUserCount", New Object() {sn})
            ' The Integer conversion of the first reply element is returned without any check.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getRegisteredUserCountAsync(ByVal sn As String)
            Me.getRegisteredUserCountAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' Distinct userState values let a caller tell overlapping count requests apart in
        ''' getRegisteredUserCountCompleted.
        ''' </summary>
        Public Overloads Sub getRegisteredUserCountAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getRegisteredUserCountOperationCompleted Is Nothing) Then
                Me.getRegisteredUserCountOperationCompleted = AddressOf Me.OngetRegisteredUserCountOperationCompleted
            End If
            Me.InvokeAsync("getRegisteredUserCount", New Object() {sn}, Me.getRegisteredUserCountOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises getRegisteredUserCountCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OngetRegisteredUserCountOperationCompleted(ByVal arg As Object)
            If (Not (Me.getRegisteredUserCountCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getRegisteredUserCountCompleted(Me, New getRegisteredUserCountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The product-scoped counterpart of getRegisteredUserCount.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getRegisteredUserCount2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getRegisteredUserCount2(ByVal sn As String, ByVal product As String) As Integer
            Dim results() As Object = Me.Invoke("getRegisteredUserCount2", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getRegisteredUserCount2Async(ByVal sn As String, ByVal product As String)
            Me.getRegisteredUserCount2Async(sn, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' Serializes sn and then product, matching getRegisteredUserCount2.
        ''' </summary>
        Public Overloads Sub getRegisteredUserCount2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getRegisteredUserCount2OperationCompleted Is Nothing) Then
                Me.getRegisteredUserCount2OperationCompleted = AddressOf Me.OngetRegisteredUserCount2OperationCompleted
            End If
            Me.InvokeAsync("getRegisteredUserCount2", New Object() {sn, product}, Me.getRegisteredUserCount2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetRegisteredUserCount2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getRegisteredUserCount2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getRegisteredUserCount2Completed(Me, New getRegisteredUserCount2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' A SOAP fault surfaces as an exception, not as a False reply. False therefore comes only
        ''' from the service's own answer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getDemoVersionStatus", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getDemoVersionStatus(ByVal sn As String) As Boolean
            ' One argument, sn, as in the other single-argument operations.
            Dim results() As Object = Me.Invoke("getDemoVersionStatus", New Object() {sn})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub getDemoVersionStatusAsync(ByVal sn As String)
            Me.getDemoVersionStatusAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is reported through getDemoVersionStatusCompleted, on the synchronization
        ''' context that was current when this method was called.
        ''' </summary>
        Public Overloads Sub getDemoVersionStatusAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getDemoVersionStatusOperationCompleted Is Nothing) Then
                Me.getDemoVersionStatusOperationCompleted = AddressOf Me.OngetDemoVersionStatusOperationCompleted
            End If
            Me.InvokeAsync("getDemoVersionStatus", New Object() {sn}, Me.getDemoVersionStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Follows the same pattern as the other handlers for operations that return a Boolean.
        ''' </summary>
        Private Sub OngetDemoVersionStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.getDemoVersionStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getDemoVersionStatusCompleted(Me, New getDemoVersionStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The product-scoped form of getDemoVersionStatus.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getDemoVersionStatus2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getDemoVersionStatus2(ByVal sn As String, ByVal product As String) As Boolean
            Dim results() As Object = Me.Invoke("getDemoVersionStatus2", New Object() {sn, product})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub getDemoVersionStatus2Async(ByVal sn As String, ByVal product As String)
            Me.getDemoVersionStatus2Async(sn, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' Pairs with OngetDemoVersionStatus2OperationCompleted through its own delegate field.
        ''' </summary>
        Public Overloads Sub getDemoVersionStatus2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getDemoVersionStatus2OperationCompleted Is Nothing) Then
                Me.getDemoVersionStatus2OperationCompleted = AddressOf Me.OngetDemoVersionStatus2OperationCompleted
            End If
            Me.InvokeAsync("getDemoVersionStatus2", New Object() {sn, product}, Me.getDemoVersionStatus2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetDemoVersionStatus2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getDemoVersionStatus2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getDemoVersionStatus2Completed(Me, New getDemoVersionStatus2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The response value is read as a Date by the XML serializer, and then cast.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getExpiryDate", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getExpiryDate(ByVal sn As String) As Date
            ' No time zone conversion happens here. The Date is returned as the serializer built
            ' it.
            Dim results() As Object = Me.Invoke("getExpiryDate", New Object() {sn})
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub getExpiryDateAsync(ByVal sn As String)
            Me.getExpiryDateAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts getExpiryDate with the caller's userState. The Date arrives in
        ''' getExpiryDateCompleted.
        ''' </summary>
        Public Overloads Sub getExpiryDateAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getExpiryDateOperationCompleted Is Nothing) Then
                Me.getExpiryDateOperationCompleted = AddressOf Me.OngetExpiryDateOperationCompleted
            End If
            Me.InvokeAsync("getExpiryDate", New Object() {sn}, Me.getExpiryDateOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Passes the finished call's Results, Error, Cancelled and UserState to
        ''' getExpiryDateCompletedEventArgs.
        ''' </summary>
        Private Sub OngetExpiryDateOperationCompleted(ByVal arg As Object)
            If (Not (Me.getExpiryDateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getExpiryDateCompleted(Me, New getExpiryDateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getExpiryDate2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getExpiryDate2(ByVal sn As String, ByVal product As String) As Date
            ' The same Date handling as getExpiryDate, with product added as the second argument.
            Dim results() As Object = Me.Invoke("getExpiryDate2", New Object() {sn, product})
            Return CType(results(0),Date)
        End Function
        
        Public Overloads Sub getExpiryDate2Async(ByVal sn As String, ByVal product As String)
            Me.getExpiryDate2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getExpiryDate2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getExpiryDate2OperationCompleted Is Nothing) Then
                Me.getExpiryDate2OperationCompleted = AddressOf Me.OngetExpiryDate2OperationCompleted
            End If
            ' The array order sn, product matches getExpiryDate2.
            Me.InvokeAsync("getExpiryDate2", New Object() {sn, product}, Me.getExpiryDate2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetExpiryDate2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getExpiryDate2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getExpiryDate2Completed(Me, New getExpiryDate2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMajorVersion", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMajorVersion(ByVal sn As String) As Integer
            ' Major and minor versions come from separate calls. A caller that combines them makes
            ' two round trips, and the two values may be read at different moments.
            Dim results() As Object = Me.Invoke("getMajorVersion", New Object() {sn})
            ' The Integer is passed on without any check.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMajorVersionAsync(ByVal sn As String)
            Me.getMajorVersionAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' The Async form of getMajorVersion. Its result arrives through getMajorVersionCompleted.
        ''' </summary>
        Public Overloads Sub getMajorVersionAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getMajorVersionOperationCompleted Is Nothing) Then
                Me.getMajorVersionOperationCompleted = AddressOf Me.OngetMajorVersionOperationCompleted
            End If
            Me.InvokeAsync("getMajorVersion", New Object() {sn}, Me.getMajorVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetMajorVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMajorVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getMajorVersionCompleted(Me, New getMajorVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMajorVersion2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMajorVersion2(ByVal sn As String, ByVal product As String) As Integer
            ' The product-scoped form of getMajorVersion.
            Dim results() As Object = Me.Invoke("getMajorVersion2", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMajorVersion2Async(ByVal sn As String, ByVal product As String)
            Me.getMajorVersion2Async(sn, product, Nothing)
        End Sub
        
        Public Overloads Sub getMajorVersion2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getMajorVersion2OperationCompleted Is Nothing) Then
                Me.getMajorVersion2OperationCompleted = AddressOf Me.OngetMajorVersion2OperationCompleted
            End If
            Me.InvokeAsync("getMajorVersion2", New Object() {sn, product}, Me.getMajorVersion2OperationCompleted, userState)
        End Sub
        
        Private Sub OngetMajorVersion2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getMajorVersion2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getMajorVersion2Completed(Me, New getMajorVersion2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMinorVersion", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMinorVersion(ByVal sn As String) As Integer
            ' The counterpart of getMajorVersion. Each round trip returns one number.
            Dim results() As Object = Me.Invoke("getMinorVersion", New Object() {sn})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMinorVersionAsync(ByVal sn As String)
            Me.getMinorVersionAsync(sn, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion goes to getMinorVersionCompleted, separate from getMajorVersionCompleted, so
        ''' a caller that needs both numbers must wait for two events.
        ''' </summary>
        Public Overloads Sub getMinorVersionAsync(ByVal sn As String, ByVal userState As Object)
            If (Me.getMinorVersionOperationCompleted Is Nothing) Then
                Me.getMinorVersionOperationCompleted = AddressOf Me.OngetMinorVersionOperationCompleted
            End If
            Me.InvokeAsync("getMinorVersion", New Object() {sn}, Me.getMinorVersionOperationCompleted, userState)
        End Sub
        
        Private Sub OngetMinorVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.getMinorVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getMinorVersionCompleted(Me, New getMinorVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://licensing.example/Registration/getMinorVersion2", RequestNamespace:="http://licensing.example/Registration", ResponseNamespace:="http://licensing.example/Registration", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function getMinorVersion2(ByVal sn As String, ByVal product As String) As Integer
            ' The last of the product-scoped operations. It sends sn and then product.
            Dim results() As Object = Me.Invoke("getMinorVersion2", New Object() {sn, product})
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub getMinorVersion2Async(ByVal sn As String, ByVal product As String)
            Me.getMinorVersion2Async(sn, product, Nothing)
        End Sub
        
        ''' <summary>
        ''' The same lazy delegate setup as every other Async overload in this class.
        ''' </summary>
        Public Overloads Sub getMinorVersion2Async(ByVal sn As String, ByVal product As String, ByVal userState As Object)
            If (Me.getMinorVersion2OperationCompleted Is Nothing) Then
                Me.getMinorVersion2OperationCompleted = AddressOf Me.OngetMinorVersion2OperationCompleted
            End If
            Me.InvokeAsync("getMinorVersion2", New Object() {sn, product}, Me.getMinorVersion2OperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The last completion handler. It applies the same subscriber check and pass-through as
        ''' the others.
        ''' </summary>
        Private Sub OngetMinorVersion2OperationCompleted(ByVal arg As Object)
            If (Not (Me.getMinorVersion2CompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent getMinorVersion2Completed(Me, New getMinorVersion2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' This forwards to the base class to cancel the pending call that was started with the
        ''' same userState. It is Shadows, so calling through a base-class reference reaches the
        ''' same base method.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' To be cancelled this way, a call must have been started through an overload that
            ' takes userState. The shorter overloads always pass Nothing.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Returns True only for an absolute address whose host is localhost, in any letter case,
        ''' and whose port is 1024 or higher. Every other address counts as remote.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Nothing returns false here, before System.Uri is built.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                ' With the base address still unset, this False makes the Url setter's first test
                ' fail, so an assignment made then never resets credentials.
                Return false
            End If
            ' System.Uri throws UriFormatException for relative or malformed text. Nothing here
            ' catches it, so both the constructor and the Url setter pass that exception to their
            ' caller.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' When no port is written, Port is the scheme default: 80 for http, 443 for https.
            ' Both are below 1024 and fail this test.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Example: host localhost on port 8080 gives Port 8080, and the host equals
                ' "localHost" when case is ignored, so the result is True.
                Return true
            End If
            ' Example: localhost with no port written has Port 80. An address written as a numeric
            ' loopback host has different host text. Both reach this line and count as remote.
            Return false
        End Function
    End Class
    
End Namespace
