Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace SchoolWebService
    
    ''' <summary>
    ''' Client proxy for the school licensing SOAP service. Every operation comes as a blocking
    ''' call, a pair of async overloads, a private completion handler and a public Completed event.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="SchoolServiceSoap", [Namespace]:="http://www.cyvitia.net")>  _
    Public Class SchoolService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One completion delegate per operation. It is created on the first async call and reused,
        ''' so repeated calls do not allocate a new one.
        ''' </summary>
        Private GetLicenceStatusAndSendEnvironmentDetailsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Holds the callback for UserIsLicencedWithVersionNumber. It stays Nothing until
        ''' UserIsLicencedWithVersionNumberAsync first runs, and then points at
        ''' OnUserIsLicencedWithVersionNumberOperationCompleted for the life of the proxy.
        ''' </summary>
        Private UserIsLicencedWithVersionNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs LogActionAsync with the same lazy assignment, so a proxy that only makes blocking
        ''' LogAction calls never sets it.
        ''' </summary>
        Private LogActionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs LogActionBatchAsync and is handed to InvokeAsync on every call after the first
        ''' assignment.
        ''' </summary>
        Private LogActionBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs SendACalLicenceToAsync, and its target is the private
        ''' OnSendACalLicenceToOperationCompleted handler.
        ''' </summary>
        Private SendACalLicenceToOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs AddNewACalLicenceAsync. The delegate is bound to this instance, so completions
        ''' from one proxy never raise events on another.
        ''' </summary>
        Private AddNewACalLicenceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs SendEmailToMideroAsync, whose handler raises a plain AsyncCompletedEventArgs
        ''' because the operation returns nothing.
        ''' </summary>
        Private SendEmailToMideroOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs CheckRegistrationForBatchAsync and follows the same create-once pattern as the
        ''' other callbacks.
        ''' </summary>
        Private CheckRegistrationForBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs ConnectionStringAsync, the only async call here that sends an empty argument
        ''' array.
        ''' </summary>
        Private ConnectionStringOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Backs UserIsLicencedAsync. Like the others it is never reset, so the check in the async
        ''' overload allocates only on the first call.
        ''' </summary>
        Private UserIsLicencedOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials reflects a deliberate choice. The Url setter reads
        ''' it before clearing the default credentials that were set automatically for a local
        ''' address.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Sets the endpoint first and decides on credentials afterwards, because the local-address
        ''' test needs the address just loaded.
        ''' </summary>
        Public Sub New()
            ' Runs the base constructor before any property below is touched, so the inherited Url
            ' and credential settings exist when they are assigned.
            MyBase.New
            ' The endpoint comes from application settings. Changing the setting redirects every
            ' call made through this proxy.
            Me.Url = My.MySettings.Default.ACal4d_SchoolWebService_SchoolService
            ' Default credentials are switched on automatically only for a localhost endpoint on
            ' port 1024 or above. The flag stays false so the Url setter can undo this if the
            ' proxy is later pointed elsewhere.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This assignment goes through the shadowed UseDefaultCredentials setter, which
                ' also sets useDefaultCredentialsSetExplicitly to True as a side effect.
                Me.UseDefaultCredentials = true
                ' Must follow the line above, because it undoes the flag that the setter just
                ' raised so the automatic choice stays revocable. If the two lines were swapped,
                ' the flag would stay True and credentials would remain on after a later move to a
                ' non-local address.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any other endpoint the credential setting is treated as fixed, so later Url
                ' changes never touch it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows hides the base property rather than overriding it. The credential check below
        ''' therefore runs only when Url is set through a SchoolService reference. Code that holds
        ''' the proxy as SoapHttpClientProtocol writes the base Url directly and skips the check.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                ' Reads the base value unchanged; the property adds behaviour only on assignment.
                Return MyBase.Url
            End Get
            Set
                ' All three tests must hold. Example: the proxy was built for localhost on port
                ' 8080, so credentials were switched on and the flag is False. Setting a non-local
                ' address passes all three tests and credentials are cleared. Moving to localhost
                ' on port 5000 fails the third test, so credentials are kept. If value cannot be
                ' parsed as a URI, the test throws here and the old address stays in place.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Nothing in this
                    ' setter turns credentials back on, so a later return to a local address
                    ' leaves them off.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned after the check, because the check needs the previous address.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Also declared Shadows, so the flag is recorded only when the property is set through a
        ''' SchoolService reference.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                ' Plain pass-through of the base value; the flag plays no part in reading.
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                ' The base value is written before the flag is raised. The constructor depends on
                ' this setter raising the flag, which is why it clears the flag afterwards for the
                ' automatic case.
                MyBase.UseDefaultCredentials = value
                ' Any explicit assignment, including False, stops the Url setter from changing
                ' credentials later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Completed events are raised only for the async overloads. Error, Cancelled and UserState
        ''' on the event args must be checked before reading a result.
        ''' </summary>
        Public Event GetLicenceStatusAndSendEnvironmentDetailsCompleted As GetLicenceStatusAndSendEnvironmentDetailsCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnUserIsLicencedWithVersionNumberOperationCompleted once a call started by
        ''' either UserIsLicencedWithVersionNumberAsync overload finishes.
        ''' </summary>
        Public Event UserIsLicencedWithVersionNumberCompleted As UserIsLicencedWithVersionNumberCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnLogActionOperationCompleted after a LogActionAsync call ends, whether it
        ''' succeeded, failed or was cancelled.
        ''' </summary>
        Public Event LogActionCompleted As LogActionCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnLogActionBatchOperationCompleted for calls started through
        ''' LogActionBatchAsync.
        ''' </summary>
        Public Event LogActionBatchCompleted As LogActionBatchCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnSendACalLicenceToOperationCompleted for calls started through
        ''' SendACalLicenceToAsync.
        ''' </summary>
        Public Event SendACalLicenceToCompleted As SendACalLicenceToCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnAddNewACalLicenceOperationCompleted for calls started through
        ''' AddNewACalLicenceAsync.
        ''' </summary>
        Public Event AddNewACalLicenceCompleted As AddNewACalLicenceCompletedEventHandler
        
        ''' <summary>
        ''' Raised with a plain AsyncCompletedEventArgs instance, since SendEmailToMidero has no
        ''' result to carry.
        ''' </summary>
        Public Event SendEmailToMideroCompleted As SendEmailToMideroCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnCheckRegistrationForBatchOperationCompleted for calls started through
        ''' CheckRegistrationForBatchAsync.
        ''' </summary>
        Public Event CheckRegistrationForBatchCompleted As CheckRegistrationForBatchCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnConnectionStringOperationCompleted for calls started through
        ''' ConnectionStringAsync.
        ''' </summary>
        Public Event ConnectionStringCompleted As ConnectionStringCompletedEventHandler
        
        ''' <summary>
        ''' Raised by OnUserIsLicencedOperationCompleted. It is separate from
        ''' UserIsLicencedWithVersionNumberCompleted, so handlers for one never see completions of
        ''' the other.
        ''' </summary>
        Public Event UserIsLicencedCompleted As UserIsLicencedCompletedEventHandler
        
        ''' <summary>
        ''' The Wrapped, Literal binding turns each parameter name into an XML element name in the
        ''' request. Renaming a parameter changes the message the service receives, even though
        ''' Visual Basic callers still compile.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/GetLicenceStatusAndSendEnvironmentDetails", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetLicenceStatusAndSendEnvironmentDetails(ByVal userEmail As String, ByVal productCode As String, ByVal productVersionNumber As String, ByVal olVersion As String, ByVal winVersion As String) As String
            ' Invoke finds the operation's metadata by the method name and serializes the array in
            ' order. The array must follow the signature's parameter order. Renaming this method
            ' without changing the string breaks the call.
            Dim results() As Object = Me.Invoke("GetLicenceStatusAndSendEnvironmentDetails", New Object() {userEmail, productCode, productVersionNumber, olVersion, winVersion})
            ' The return value is the first entry in results. A SOAP fault raises SoapException
            ' and a transport failure raises WebException; neither is caught here.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Shorter overload for callers that do not need to tell calls apart; it adds nothing but a
        ''' Nothing userState.
        ''' </summary>
        Public Overloads Sub GetLicenceStatusAndSendEnvironmentDetailsAsync(ByVal userEmail As String, ByVal productCode As String, ByVal productVersionNumber As String, ByVal olVersion As String, ByVal winVersion As String)
            ' The Completed event for this call reports Nothing as its UserState, so a handler
            ' cannot match it to a specific request by state.
            Me.GetLicenceStatusAndSendEnvironmentDetailsAsync(userEmail, productCode, productVersionNumber, olVersion, winVersion, Nothing)
        End Sub
        
        ''' <summary>
        ''' Returns as soon as the request is started. The result arrives only through
        ''' GetLicenceStatusAndSendEnvironmentDetailsCompleted.
        ''' </summary>
        Public Overloads Sub GetLicenceStatusAndSendEnvironmentDetailsAsync(ByVal userEmail As String, ByVal productCode As String, ByVal productVersionNumber As String, ByVal olVersion As String, ByVal winVersion As String, ByVal userState As Object)
            ' The completion callback runs through the SynchronizationContext captured when the
            ' call starts. A call started on a UI thread therefore reports back on that thread.
            If (Me.GetLicenceStatusAndSendEnvironmentDetailsOperationCompleted Is Nothing) Then
                ' AddressOf binds the private handler to this instance. InvokeAsync later calls it
                ' with the InvokeCompletedEventArgs as its single Object argument.
                Me.GetLicenceStatusAndSendEnvironmentDetailsOperationCompleted = AddressOf Me.OnGetLicenceStatusAndSendEnvironmentDetailsOperationCompleted
            End If
            ' A userState that is still tied to an unfinished call is rejected with an
            ' ArgumentException. Overlapping calls need distinct state objects if they are to be
            ' told apart or cancelled.
            Me.InvokeAsync("GetLicenceStatusAndSendEnvironmentDetails", New Object() {userEmail, productCode, productVersionNumber, olVersion, winVersion}, Me.GetLicenceStatusAndSendEnvironmentDetailsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Takes Object because SendOrPostCallback passes its state as Object. The value is the
        ''' InvokeCompletedEventArgs that InvokeAsync produced.
        ''' </summary>
        Private Sub OnGetLicenceStatusAndSendEnvironmentDetailsOperationCompleted(ByVal arg As Object)
            ' With no handler attached, the outcome is discarded, including any error. A failed
            ' async call then goes unnoticed.
            If (Not (Me.GetLicenceStatusAndSendEnvironmentDetailsCompletedEvent) Is Nothing) Then
                ' The cast holds because this private handler is reached only through the callback
                ' given to InvokeAsync; any other argument type would throw InvalidCastException.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error and Cancelled are passed on unchanged. On failure Error is set
                ' and the event is still raised.
                RaiseEvent GetLicenceStatusAndSendEnvironmentDetailsCompleted(Me, New GetLicenceStatusAndSendEnvironmentDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The first string is the SOAPAction value, and the namespace settings qualify the request
        ''' and response wrapper elements. Both must match the service's own description for the
        ''' request to be recognised.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/UserIsLicencedWithVersionNumber", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UserIsLicencedWithVersionNumber(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal productVersionNumber As String) As String
            ' Five values go in signature order. iPDomain and userDomain are both strings, so
            ' swapping them here would still compile but send each value under the other's
            ' element.
            Dim results() As Object = Me.Invoke("UserIsLicencedWithVersionNumber", New Object() {userEmail, iPDomain, userDomain, productCode, productVersionNumber})
            ' If the first entry is Nothing, CType returns Nothing, so callers should handle a
            ' null string as well as returned text.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with a Nothing userState, as the other shorter overloads do.
        ''' </summary>
        Public Overloads Sub UserIsLicencedWithVersionNumberAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal productVersionNumber As String)
            ' Reuses the six-argument overload, so the callback set-up lives in one place.
            Me.UserIsLicencedWithVersionNumberAsync(userEmail, iPDomain, userDomain, productCode, productVersionNumber, Nothing)
        End Sub
        
        ''' <summary>
        ''' Same pattern as GetLicenceStatusAndSendEnvironmentDetailsAsync. The argument array must
        ''' match the blocking call's array exactly.
        ''' </summary>
        Public Overloads Sub UserIsLicencedWithVersionNumberAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal productVersionNumber As String, ByVal userState As Object)
            ' The Nothing test runs on every call, but only the first finds the field empty.
            If (Me.UserIsLicencedWithVersionNumberOperationCompleted Is Nothing) Then
                ' Binds OnUserIsLicencedWithVersionNumberOperationCompleted, which raises
                ' UserIsLicencedWithVersionNumberCompleted.
                Me.UserIsLicencedWithVersionNumberOperationCompleted = AddressOf Me.OnUserIsLicencedWithVersionNumberOperationCompleted
            End If
            ' The operation name string selects the same SOAP metadata that the blocking method
            ' carries, so it must stay equal to that method's name.
            Me.InvokeAsync("UserIsLicencedWithVersionNumber", New Object() {userEmail, iPDomain, userDomain, productCode, productVersionNumber}, Me.UserIsLicencedWithVersionNumberOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Mirrors the handler for GetLicenceStatusAndSendEnvironmentDetails; only the event and
        ''' the event args type differ.
        ''' </summary>
        Private Sub OnUserIsLicencedWithVersionNumberOperationCompleted(ByVal arg As Object)
            ' Visual Basic exposes the hidden backing field
            ' UserIsLicencedWithVersionNumberCompletedEvent for the declared event. It is Nothing
            ' while no handler is attached.
            If (Not (Me.UserIsLicencedWithVersionNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The args receive the whole Results array together with Error, Cancelled and
                ' UserState.
                RaiseEvent UserIsLicencedWithVersionNumberCompleted(Me, New UserIsLicencedWithVersionNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same binding settings as the other operations; only the SOAPAction string and the method
        ''' differ.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/LogAction", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogAction(ByVal userEmail As String, ByVal actionID As Integer, ByVal number As Integer, ByVal notes As String, ByVal [date] As Date) As Boolean
            ' Integer and Date values are boxed into the array. The brackets around date only let
            ' the keyword serve as a parameter name, and the element sent is still named date.
            Dim results() As Object = Me.Invoke("LogAction", New Object() {userEmail, actionID, number, notes, [date]})
            ' CType of Nothing to Boolean gives False, so an absent result reads the same as a
            ' False reply.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub LogActionAsync(ByVal userEmail As String, ByVal actionID As Integer, ByVal number As Integer, ByVal notes As String, ByVal [date] As Date)
            Me.LogActionAsync(userEmail, actionID, number, notes, [date], Nothing)
        End Sub
        
        ''' <summary>
        ''' Same argument order as LogAction: userEmail, actionID, number, notes, then date.
        ''' </summary>
        Public Overloads Sub LogActionAsync(ByVal userEmail As String, ByVal actionID As Integer, ByVal number As Integer, ByVal notes As String, ByVal [date] As Date, ByVal userState As Object)
            If (Me.LogActionOperationCompleted Is Nothing) Then
                Me.LogActionOperationCompleted = AddressOf Me.OnLogActionOperationCompleted
            End If
            ' The array here must list the values in the same order as in the blocking LogAction
            ' call.
            Me.InvokeAsync("LogAction", New Object() {userEmail, actionID, number, notes, [date]}, Me.LogActionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LogActionCompleted with LogActionCompletedEventArgs built from the invoke
        ''' results.
        ''' </summary>
        Private Sub OnLogActionOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogActionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogActionCompleted(Me, New LogActionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SOAPAction for LogActionBatch, which like the others uses the service namespace for both
        ''' request and response.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/LogActionBatch", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LogActionBatch(ByVal submission As String) As String
            ' A single-element argument array for the one submission parameter. Its layout is
            ' agreed between caller and service, and nothing here checks it.
            Dim results() As Object = Me.Invoke("LogActionBatch", New Object() {submission})
            ' Returns the service's reply text; CType leaves a Nothing entry as Nothing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub LogActionBatchAsync(ByVal submission As String)
            Me.LogActionBatchAsync(submission, Nothing)
        End Sub
        
        Public Overloads Sub LogActionBatchAsync(ByVal submission As String, ByVal userState As Object)
            If (Me.LogActionBatchOperationCompleted Is Nothing) Then
                Me.LogActionBatchOperationCompleted = AddressOf Me.OnLogActionBatchOperationCompleted
            End If
            Me.InvokeAsync("LogActionBatch", New Object() {submission}, Me.LogActionBatchOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises LogActionBatchCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnLogActionBatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.LogActionBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LogActionBatchCompleted(Me, New LogActionBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' With the Wrapped, Literal style, element names copy these parameter names including
        ''' case. UserEmailAddress and SchoolName therefore go out capitalised, while password does
        ''' not.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/SendACalLicenceTo", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendACalLicenceTo(ByVal UserEmailAddress As String, ByVal SchoolName As String, ByVal password As String) As String
            ' Three values in the order UserEmailAddress, SchoolName, password.
            Dim results() As Object = Me.Invoke("SendACalLicenceTo", New Object() {UserEmailAddress, SchoolName, password})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SendACalLicenceToAsync(ByVal UserEmailAddress As String, ByVal SchoolName As String, ByVal password As String)
            Me.SendACalLicenceToAsync(UserEmailAddress, SchoolName, password, Nothing)
        End Sub
        
        Public Overloads Sub SendACalLicenceToAsync(ByVal UserEmailAddress As String, ByVal SchoolName As String, ByVal password As String, ByVal userState As Object)
            If (Me.SendACalLicenceToOperationCompleted Is Nothing) Then
                Me.SendACalLicenceToOperationCompleted = AddressOf Me.OnSendACalLicenceToOperationCompleted
            End If
            ' Same three values in the same order as the blocking SendACalLicenceTo.
            Me.InvokeAsync("SendACalLicenceTo", New Object() {UserEmailAddress, SchoolName, password}, Me.SendACalLicenceToOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises SendACalLicenceToCompleted with the results, error, cancel flag and state.
        ''' </summary>
        Private Sub OnSendACalLicenceToOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendACalLicenceToCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendACalLicenceToCompleted(Me, New SendACalLicenceToCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SOAPAction for AddNewACalLicence, whose reply is read as an Integer.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/AddNewACalLicence", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AddNewACalLicence(ByVal schoolName As String, ByVal licencedUsers As Integer, ByVal startDate As Date, ByVal strDomain As String) As Integer
            ' Sends schoolName, licencedUsers, startDate and strDomain in that order, with
            ' licencedUsers and startDate boxed as Integer and Date.
            Dim results() As Object = Me.Invoke("AddNewACalLicence", New Object() {schoolName, licencedUsers, startDate, strDomain})
            ' CType of Nothing to Integer gives 0, so a missing result cannot be told apart from a
            ' real 0.
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub AddNewACalLicenceAsync(ByVal schoolName As String, ByVal licencedUsers As Integer, ByVal startDate As Date, ByVal strDomain As String)
            Me.AddNewACalLicenceAsync(schoolName, licencedUsers, startDate, strDomain, Nothing)
        End Sub
        
        Public Overloads Sub AddNewACalLicenceAsync(ByVal schoolName As String, ByVal licencedUsers As Integer, ByVal startDate As Date, ByVal strDomain As String, ByVal userState As Object)
            If (Me.AddNewACalLicenceOperationCompleted Is Nothing) Then
                Me.AddNewACalLicenceOperationCompleted = AddressOf Me.OnAddNewACalLicenceOperationCompleted
            End If
            ' Same four values in the same order as the blocking AddNewACalLicence.
            Me.InvokeAsync("AddNewACalLicence", New Object() {schoolName, licencedUsers, startDate, strDomain}, Me.AddNewACalLicenceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises AddNewACalLicenceCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnAddNewACalLicenceOperationCompleted(ByVal arg As Object)
            If (Not (Me.AddNewACalLicenceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AddNewACalLicenceCompleted(Me, New AddNewACalLicenceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The attribute sets no OneWay option, so the blocking call waits for the service's
        ''' response even though it returns no value.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/SendEmailToMidero", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Sub SendEmailToMidero(ByVal title As String, ByVal body As String, ByVal userAddress As String)
            ' The result array is discarded, but faults still arrive as exceptions from Invoke.
            Me.Invoke("SendEmailToMidero", New Object() {title, body, userAddress})
        End Sub
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub SendEmailToMideroAsync(ByVal title As String, ByVal body As String, ByVal userAddress As String)
            Me.SendEmailToMideroAsync(title, body, userAddress, Nothing)
        End Sub
        
        Public Overloads Sub SendEmailToMideroAsync(ByVal title As String, ByVal body As String, ByVal userAddress As String, ByVal userState As Object)
            If (Me.SendEmailToMideroOperationCompleted Is Nothing) Then
                Me.SendEmailToMideroOperationCompleted = AddressOf Me.OnSendEmailToMideroOperationCompleted
            End If
            ' Same three values as the blocking call: title, body, userAddress.
            Me.InvokeAsync("SendEmailToMidero", New Object() {title, body, userAddress}, Me.SendEmailToMideroOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' The only completion handler here that does not build an operation-specific args type.
        ''' </summary>
        Private Sub OnSendEmailToMideroOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendEmailToMideroCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' With no return value, plain AsyncCompletedEventArgs are used and
                ' invokeArgs.Results is not passed on.
                RaiseEvent SendEmailToMideroCompleted(Me, New System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SOAPAction for CheckRegistrationForBatch.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/CheckRegistrationForBatch", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CheckRegistrationForBatch(ByVal emailAddresses As String) As String
            ' All addresses travel in the single emailAddresses string. How they are separated is
            ' agreed with the service and is not enforced here.
            Dim results() As Object = Me.Invoke("CheckRegistrationForBatch", New Object() {emailAddresses})
            ' Returns the reply string as is, without parsing it.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub CheckRegistrationForBatchAsync(ByVal emailAddresses As String)
            Me.CheckRegistrationForBatchAsync(emailAddresses, Nothing)
        End Sub
        
        Public Overloads Sub CheckRegistrationForBatchAsync(ByVal emailAddresses As String, ByVal userState As Object)
            If (Me.CheckRegistrationForBatchOperationCompleted Is Nothing) Then
                Me.CheckRegistrationForBatchOperationCompleted = AddressOf Me.OnCheckRegistrationForBatchOperationCompleted
            End If
            ' Sends the one string exactly as given.
            Me.InvokeAsync("CheckRegistrationForBatch", New Object() {emailAddresses}, Me.CheckRegistrationForBatchOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CheckRegistrationForBatchCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCheckRegistrationForBatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.CheckRegistrationForBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CheckRegistrationForBatchCompleted(Me, New CheckRegistrationForBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The operation takes no arguments but still uses the Wrapped style, so the request body
        ''' carries an empty ConnectionString element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/ConnectionString", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ConnectionString() As String
            ' An empty array: this operation takes no parameters, and the request still needs an
            ' argument array.
            Dim results() As Object = Me.Invoke("ConnectionString", New Object(-1) {})
            ' The reply is returned as a string without parsing.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub ConnectionStringAsync()
            Me.ConnectionStringAsync(Nothing)
        End Sub
        
        Public Overloads Sub ConnectionStringAsync(ByVal userState As Object)
            ' Only the first async call finds the field empty and creates the delegate.
            If (Me.ConnectionStringOperationCompleted Is Nothing) Then
                Me.ConnectionStringOperationCompleted = AddressOf Me.OnConnectionStringOperationCompleted
            End If
            ' Same empty argument array as the blocking call.
            Me.InvokeAsync("ConnectionString", New Object(-1) {}, Me.ConnectionStringOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ConnectionStringCompleted with ConnectionStringCompletedEventArgs when a handler
        ''' is attached.
        ''' </summary>
        Private Sub OnConnectionStringOperationCompleted(ByVal arg As Object)
            If (Not (Me.ConnectionStringCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ConnectionStringCompleted(Me, New ConnectionStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' SOAPAction for UserIsLicenced, a separate operation from
        ''' UserIsLicencedWithVersionNumber.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.cyvitia.net/UserIsLicenced", RequestNamespace:="http://www.cyvitia.net", ResponseNamespace:="http://www.cyvitia.net", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UserIsLicenced(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String) As String
            ' Sends the same first four values as UserIsLicencedWithVersionNumber, without the
            ' version number.
            Dim results() As Object = Me.Invoke("UserIsLicenced", New Object() {userEmail, iPDomain, userDomain, productCode})
            ' A Nothing entry comes back as Nothing, as in the other string-returning calls.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Forwards with Nothing as userState.
        ''' </summary>
        Public Overloads Sub UserIsLicencedAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String)
            Me.UserIsLicencedAsync(userEmail, iPDomain, userDomain, productCode, Nothing)
        End Sub
        
        Public Overloads Sub UserIsLicencedAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal userState As Object)
            If (Me.UserIsLicencedOperationCompleted Is Nothing) Then
                Me.UserIsLicencedOperationCompleted = AddressOf Me.OnUserIsLicencedOperationCompleted
            End If
            ' Same four values in the same order as the blocking UserIsLicenced.
            Me.InvokeAsync("UserIsLicenced", New Object() {userEmail, iPDomain, userDomain, productCode}, Me.UserIsLicencedOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises UserIsLicencedCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnUserIsLicencedOperationCompleted(ByVal arg As Object)
            If (Not (Me.UserIsLicencedCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UserIsLicencedCompleted(Me, New UserIsLicencedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Cancels the pending call started with this userState. The matching Completed event then
        ''' has Cancelled set if it is raised. Calls started without a userState pass Nothing and
        ''' cannot be singled out here.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Only calls started through an Async overload with this same userState object are
            ' affected. Blocking calls cannot be reached through this method.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Tests only the parsed host and port: it returns True when the host equals localhost,
        ''' ignoring case, and the port is 1024 or more. Both the constructor and the Url setter
        ''' depend on its answer.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal serviceUrl As String) As Boolean
            ' A missing address is never treated as local.
            If ((serviceUrl Is Nothing)  _
                        OrElse (serviceUrl Is String.Empty)) Then
                ' In the constructor, this False sends control to the branch that marks the
                ' credential choice as fixed.
                Return false
            End If
            ' Throws UriFormatException for a relative or malformed address. This can happen from
            ' the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(serviceUrl)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                ' Reached when both tests pass, for example localhost on port 8080.
                Return true
            End If
            ' Reached for any other host, and for localhost on a port below 1024.
            Return false
        End Function
    End Class
    
End Namespace
