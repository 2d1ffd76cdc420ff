' Wraps a remote SOAP endpoint for licence status checks, licence removal, version lookup, licence
' delivery and submission of print records or details. Each operation gets a blocking call and an
' event-based asynchronous pair. Every blocking method passes its arguments to the inherited
' Invoke and casts the first element of the returned object array to its declared type. Each
' asynchronous pair funnels into one overload that caches a completion delegate, starts
' InvokeAsync, and later raises the matching Completed event from that delegate. The constructor
' reads the endpoint address from application settings. The shadowed Url and UseDefaultCredentials
' properties share one flag, so default credentials that were switched on for a localhost service
' on a high port are switched off again when the address moves elsewhere.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PP1WebService
    
    ''' <summary>
    ''' Client proxy for the PP1ServiceSoap binding. The DebuggerStepThrough attribute makes the
    ''' debugger step over these members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PP1ServiceSoap", [Namespace]:="http://tempuri.org/")>  _
    Public Class PP1Service
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for PP1LicenceStatusAsync. It stays Nothing until the first
        ''' asynchronous call, which creates it, and every later call reuses that one delegate
        ''' instance.
        ''' </summary>
        Private PP1LicenceStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for PP1LicenceStatusWithVersionNumberAsync, created on first
        ''' use in the same way.
        ''' </summary>
        Private PP1LicenceStatusWithVersionNumberOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for PP1LicenceStatusWithVersionNumberOldAsync, created on
        ''' first use.
        ''' </summary>
        Private PP1LicenceStatusWithVersionNumberOldOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for RemoveUserLicenceAsync, created on first use.
        ''' </summary>
        Private RemoveUserLicenceOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for CurrentVersionAsync, created on first use.
        ''' </summary>
        Private CurrentVersionOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for SendACalLicenceToAsync, created on first use.
        ''' </summary>
        Private SendACalLicenceToOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for SubmitPrintRecordsAsync, created on first use.
        ''' </summary>
        Private SubmitPrintRecordsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for SubmitPrintRecordsAndReturnOptionsAsync, created on first
        ''' use.
        ''' </summary>
        Private SubmitPrintRecordsAndReturnOptionsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Cached completion callback for SubmitDetailsAndGetCompanyOptionsAsync, created on first
        ''' use.
        ''' </summary>
        Private SubmitDetailsAndGetCompanyOptionsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once a caller assigns UseDefaultCredentials through this class, or when the
        ''' constructor finds a non-local address. While it is False, the Url setter may turn
        ''' default credentials off on its own.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning Me.Url rather than MyBase.Url sends the settings value through the
            ' shadowed setter, so the credential rule there also applies to this first assignment.
            Me.Url = My.MySettings.Default.ACal4d_PP1WebService_PP1Service
            ' Example: a localhost address on port 8080 passes the local check, so the process's
            ' default credentials are sent with each request.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must follow the assignment above. The shadowed UseDefaultCredentials setter
                ' has just set the flag to True, and resetting it to False marks the credentials
                ' as automatic, which lets the Url setter withdraw them later.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' A non-local address leaves credentials at the base default and marks them as
                ' decided, so later Url changes never alter them.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Hides the base Url so that moving away from a local address can also drop credentials
        ''' that were enabled automatically.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions are needed: the current address is local, nobody chose
                ' credentials explicitly, and the new address is not local. Example: constructed
                ' with a localhost port 8080 address and then set to a remote host, default
                ' credentials go from True to False; set instead to a localhost port 5000 address,
                ' they stay True.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly so the flag stays False. Going through
                    ' Me.UseDefaultCredentials would record the change as an explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The old address has to be tested before it is overwritten, which is why the
                ' assignment comes last.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Any assignment through this property, True or False, counts as an explicit choice and
        ''' stops the Url setter from overriding it.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Raised once per PP1LicenceStatusAsync call that completes while a handler is attached.
        ''' It carries the results array, any error, the cancelled flag and the caller's userState.
        ''' </summary>
        Public Event PP1LicenceStatusCompleted As PP1LicenceStatusCompletedEventHandler
        
        ''' <summary>
        ''' Raised for PP1LicenceStatusWithVersionNumberAsync completions, with the same payload.
        ''' </summary>
        Public Event PP1LicenceStatusWithVersionNumberCompleted As PP1LicenceStatusWithVersionNumberCompletedEventHandler
        
        ''' <summary>
        ''' Raised for PP1LicenceStatusWithVersionNumberOldAsync completions.
        ''' </summary>
        Public Event PP1LicenceStatusWithVersionNumberOldCompleted As PP1LicenceStatusWithVersionNumberOldCompletedEventHandler
        
        ''' <summary>
        ''' Raised for RemoveUserLicenceAsync completions.
        ''' </summary>
        Public Event RemoveUserLicenceCompleted As RemoveUserLicenceCompletedEventHandler
        
        ''' <summary>
        ''' Raised for CurrentVersionAsync completions.
        ''' </summary>
        Public Event CurrentVersionCompleted As CurrentVersionCompletedEventHandler
        
        ''' <summary>
        ''' Raised for SendACalLicenceToAsync completions.
        ''' </summary>
        Public Event SendACalLicenceToCompleted As SendACalLicenceToCompletedEventHandler
        
        ''' <summary>
        ''' Raised for SubmitPrintRecordsAsync completions.
        ''' </summary>
        Public Event SubmitPrintRecordsCompleted As SubmitPrintRecordsCompletedEventHandler
        
        ''' <summary>
        ''' Raised for SubmitPrintRecordsAndReturnOptionsAsync completions.
        ''' </summary>
        Public Event SubmitPrintRecordsAndReturnOptionsCompleted As SubmitPrintRecordsAndReturnOptionsCompletedEventHandler
        
        ''' <summary>
        ''' Raised for SubmitDetailsAndGetCompanyOptionsAsync completions.
        ''' </summary>
        Public Event SubmitDetailsAndGetCompanyOptionsCompleted As SubmitDetailsAndGetCompanyOptionsCompletedEventHandler
        
        ''' <summary>
        ''' Maps the call to a document/literal wrapped SOAP operation, so the arguments become
        ''' child elements of a wrapper element named after the operation. The string passed to
        ''' Invoke must equal this method's name, because Invoke looks up the method's metadata by
        ''' that name.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PP1LicenceStatus", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PP1LicenceStatus(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String) As String
            ' Blocks until the reply arrives. A SOAP fault or transport failure surfaces as an
            ' exception from Invoke, not as a return value. The object array must list the
            ' arguments in parameter order.
            Dim results() As Object = Me.Invoke("PP1LicenceStatus", New Object() {userEmail, iPDomain, userDomain, productCode})
            ' Element zero of the results array holds the operation's return value; later elements
            ' would hold any out parameters.
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so calls started this way cannot be told apart by userState
        ''' in the completion event.
        ''' </summary>
        Public Overloads Sub PP1LicenceStatusAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String)
            Me.PP1LicenceStatusAsync(userEmail, iPDomain, userDomain, productCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily creates the cached delegate, then starts the request without blocking; the
        ''' outcome arrives through OnPP1LicenceStatusOperationCompleted.
        ''' </summary>
        Public Overloads Sub PP1LicenceStatusAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal userState As Object)
            If (Me.PP1LicenceStatusOperationCompleted Is Nothing) Then
                Me.PP1LicenceStatusOperationCompleted = AddressOf Me.OnPP1LicenceStatusOperationCompleted
            End If
            ' InvokeAsync captures the current synchronisation context, so the callback runs
            ' there, which is the UI thread when the call starts from one.
            Me.InvokeAsync("PP1LicenceStatus", New Object() {userEmail, iPDomain, userDomain, productCode}, Me.PP1LicenceStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the InvokeCompletedEventArgs posted by InvokeAsync. When no handler is
        ''' attached, the outcome, including any error, is discarded.
        ''' </summary>
        Private Sub OnPP1LicenceStatusOperationCompleted(ByVal arg As Object)
            ' PP1LicenceStatusCompletedEvent is the backing field that Visual Basic creates for
            ' the event. Checking it skips building event args that nobody would read.
            If (Not (Me.PP1LicenceStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PP1LicenceStatusCompleted(Me, New PP1LicenceStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern as PP1LicenceStatus with an extra versionNumber argument appended last in
        ''' the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PP1LicenceStatusWithVersionNumber", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PP1LicenceStatusWithVersionNumber(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal versionNumber As String) As String
            ' Blocking call; the five arguments must stay in this order to line up with the
            ' parameters.
            Dim results() As Object = Me.Invoke("PP1LicenceStatusWithVersionNumber", New Object() {userEmail, iPDomain, userDomain, productCode, versionNumber})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub PP1LicenceStatusWithVersionNumberAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal versionNumber As String)
            Me.PP1LicenceStatusWithVersionNumberAsync(userEmail, iPDomain, userDomain, productCode, versionNumber, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the request; the completion arrives through
        ''' OnPP1LicenceStatusWithVersionNumberOperationCompleted.
        ''' </summary>
        Public Overloads Sub PP1LicenceStatusWithVersionNumberAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal versionNumber As String, ByVal userState As Object)
            If (Me.PP1LicenceStatusWithVersionNumberOperationCompleted Is Nothing) Then
                Me.PP1LicenceStatusWithVersionNumberOperationCompleted = AddressOf Me.OnPP1LicenceStatusWithVersionNumberOperationCompleted
            End If
            Me.InvokeAsync("PP1LicenceStatusWithVersionNumber", New Object() {userEmail, iPDomain, userDomain, productCode, versionNumber}, Me.PP1LicenceStatusWithVersionNumberOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to PP1LicenceStatusWithVersionNumberCompleted only when a
        ''' handler is attached.
        ''' </summary>
        Private Sub OnPP1LicenceStatusWithVersionNumberOperationCompleted(ByVal arg As Object)
            If (Not (Me.PP1LicenceStatusWithVersionNumberCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PP1LicenceStatusWithVersionNumberCompleted(Me, New PP1LicenceStatusWithVersionNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes exactly the same parameters as PP1LicenceStatusWithVersionNumber. Only the
        ''' operation name and SOAP action differ, so the two are told apart purely by the action
        ''' string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PP1LicenceStatusWithVersionNumberOld", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function PP1LicenceStatusWithVersionNumberOld(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal versionNumber As String) As String
            Dim results() As Object = Me.Invoke("PP1LicenceStatusWithVersionNumberOld", New Object() {userEmail, iPDomain, userDomain, productCode, versionNumber})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub PP1LicenceStatusWithVersionNumberOldAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal versionNumber As String)
            Me.PP1LicenceStatusWithVersionNumberOldAsync(userEmail, iPDomain, userDomain, productCode, versionNumber, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the request under the Old operation name.
        ''' </summary>
        Public Overloads Sub PP1LicenceStatusWithVersionNumberOldAsync(ByVal userEmail As String, ByVal iPDomain As String, ByVal userDomain As String, ByVal productCode As String, ByVal versionNumber As String, ByVal userState As Object)
            If (Me.PP1LicenceStatusWithVersionNumberOldOperationCompleted Is Nothing) Then
                Me.PP1LicenceStatusWithVersionNumberOldOperationCompleted = AddressOf Me.OnPP1LicenceStatusWithVersionNumberOldOperationCompleted
            End If
            Me.InvokeAsync("PP1LicenceStatusWithVersionNumberOld", New Object() {userEmail, iPDomain, userDomain, productCode, versionNumber}, Me.PP1LicenceStatusWithVersionNumberOldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to PP1LicenceStatusWithVersionNumberOldCompleted only when a
        ''' handler is attached.
        ''' </summary>
        Private Sub OnPP1LicenceStatusWithVersionNumberOldOperationCompleted(ByVal arg As Object)
            If (Not (Me.PP1LicenceStatusWithVersionNumberOldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PP1LicenceStatusWithVersionNumberOldCompleted(Me, New PP1LicenceStatusWithVersionNumberOldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Two-argument operation; the reply is read as a string in the same way as the status
        ''' calls.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/RemoveUserLicence", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RemoveUserLicence(ByVal userEmail As String, ByVal productCode As String) As String
            Dim results() As Object = Me.Invoke("RemoveUserLicence", New Object() {userEmail, productCode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub RemoveUserLicenceAsync(ByVal userEmail As String, ByVal productCode As String)
            Me.RemoveUserLicenceAsync(userEmail, productCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the request for RemoveUserLicence.
        ''' </summary>
        Public Overloads Sub RemoveUserLicenceAsync(ByVal userEmail As String, ByVal productCode As String, ByVal userState As Object)
            If (Me.RemoveUserLicenceOperationCompleted Is Nothing) Then
                Me.RemoveUserLicenceOperationCompleted = AddressOf Me.OnRemoveUserLicenceOperationCompleted
            End If
            Me.InvokeAsync("RemoveUserLicence", New Object() {userEmail, productCode}, Me.RemoveUserLicenceOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to RemoveUserLicenceCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnRemoveUserLicenceOperationCompleted(ByVal arg As Object)
            If (Not (Me.RemoveUserLicenceCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RemoveUserLicenceCompleted(Me, New RemoveUserLicenceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The parameter name ProductCode is capitalised here, unlike the other operations, and it
        ''' becomes the element name in the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CurrentVersion", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CurrentVersion(ByVal ProductCode As String) As String
            Dim results() As Object = Me.Invoke("CurrentVersion", New Object() {ProductCode})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub CurrentVersionAsync(ByVal ProductCode As String)
            Me.CurrentVersionAsync(ProductCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the CurrentVersion request.
        ''' </summary>
        Public Overloads Sub CurrentVersionAsync(ByVal ProductCode As String, ByVal userState As Object)
            If (Me.CurrentVersionOperationCompleted Is Nothing) Then
                Me.CurrentVersionOperationCompleted = AddressOf Me.OnCurrentVersionOperationCompleted
            End If
            Me.InvokeAsync("CurrentVersion", New Object() {ProductCode}, Me.CurrentVersionOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to CurrentVersionCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCurrentVersionOperationCompleted(ByVal arg As Object)
            If (Not (Me.CurrentVersionCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CurrentVersionCompleted(Me, New CurrentVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends the email address, school name and password as plain string elements of the
        ''' request body.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SendACalLicenceTo", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SendACalLicenceTo(ByVal UserEmailAddress As String, ByVal SchoolName As String, ByVal password As String) As String
            Dim results() As Object = Me.Invoke("SendACalLicenceTo", New Object() {UserEmailAddress, SchoolName, password})
            Return CType(results(0),String)
        End Function
        
        Public Overloads Sub SendACalLicenceToAsync(ByVal UserEmailAddress As String, ByVal SchoolName As String, ByVal password As String)
            Me.SendACalLicenceToAsync(UserEmailAddress, SchoolName, password, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the SendACalLicenceTo request with the three
        ''' arguments in order.
        ''' </summary>
        Public Overloads Sub SendACalLicenceToAsync(ByVal UserEmailAddress As String, ByVal SchoolName As String, ByVal password As String, ByVal userState As Object)
            If (Me.SendACalLicenceToOperationCompleted Is Nothing) Then
                Me.SendACalLicenceToOperationCompleted = AddressOf Me.OnSendACalLicenceToOperationCompleted
            End If
            Me.InvokeAsync("SendACalLicenceTo", New Object() {UserEmailAddress, SchoolName, password}, Me.SendACalLicenceToOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to SendACalLicenceToCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnSendACalLicenceToOperationCompleted(ByVal arg As Object)
            If (Not (Me.SendACalLicenceToCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SendACalLicenceToCompleted(Me, New SendACalLicenceToCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply element is deserialised as an integer rather than a string.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SubmitPrintRecords", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SubmitPrintRecords(ByVal recordsSubmitted As String) As Integer
            Dim results() As Object = Me.Invoke("SubmitPrintRecords", New Object() {recordsSubmitted})
            ' Under Visual Basic conversion rules, a Nothing result converts to 0 here instead of
            ' raising an error.
            Return CType(results(0),Integer)
        End Function
        
        Public Overloads Sub SubmitPrintRecordsAsync(ByVal recordsSubmitted As String)
            Me.SubmitPrintRecordsAsync(recordsSubmitted, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the SubmitPrintRecords request.
        ''' </summary>
        Public Overloads Sub SubmitPrintRecordsAsync(ByVal recordsSubmitted As String, ByVal userState As Object)
            If (Me.SubmitPrintRecordsOperationCompleted Is Nothing) Then
                Me.SubmitPrintRecordsOperationCompleted = AddressOf Me.OnSubmitPrintRecordsOperationCompleted
            End If
            Me.InvokeAsync("SubmitPrintRecords", New Object() {recordsSubmitted}, Me.SubmitPrintRecordsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to SubmitPrintRecordsCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnSubmitPrintRecordsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SubmitPrintRecordsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SubmitPrintRecordsCompleted(Me, New SubmitPrintRecordsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same input as SubmitPrintRecords, but the reply is deserialised into an Options object.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SubmitPrintRecordsAndReturnOptions", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SubmitPrintRecordsAndReturnOptions(ByVal recordsSubmitted As String) As Options
            Dim results() As Object = Me.Invoke("SubmitPrintRecordsAndReturnOptions", New Object() {recordsSubmitted})
            ' The cast relies on the serializer having built an Options instance from the reply.
            Return CType(results(0),Options)
        End Function
        
        Public Overloads Sub SubmitPrintRecordsAndReturnOptionsAsync(ByVal recordsSubmitted As String)
            Me.SubmitPrintRecordsAndReturnOptionsAsync(recordsSubmitted, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the SubmitPrintRecordsAndReturnOptions
        ''' request.
        ''' </summary>
        Public Overloads Sub SubmitPrintRecordsAndReturnOptionsAsync(ByVal recordsSubmitted As String, ByVal userState As Object)
            If (Me.SubmitPrintRecordsAndReturnOptionsOperationCompleted Is Nothing) Then
                Me.SubmitPrintRecordsAndReturnOptionsOperationCompleted = AddressOf Me.OnSubmitPrintRecordsAndReturnOptionsOperationCompleted
            End If
            Me.InvokeAsync("SubmitPrintRecordsAndReturnOptions", New Object() {recordsSubmitted}, Me.SubmitPrintRecordsAndReturnOptionsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to SubmitPrintRecordsAndReturnOptionsCompleted only when a
        ''' handler is attached.
        ''' </summary>
        Private Sub OnSubmitPrintRecordsAndReturnOptionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SubmitPrintRecordsAndReturnOptionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SubmitPrintRecordsAndReturnOptionsCompleted(Me, New SubmitPrintRecordsAndReturnOptionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The two integer identifiers and two version strings travel as separate request elements,
        ''' and the reply comes back as Options.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/SubmitDetailsAndGetCompanyOptions", RequestNamespace:="http://tempuri.org/", ResponseNamespace:="http://tempuri.org/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SubmitDetailsAndGetCompanyOptions(ByVal companyID As Integer, ByVal userID As Integer, ByVal outlookVersion As String, ByVal pp1Version As String) As Options
            ' The integers are boxed into the object array; their order must match the parameter
            ' list.
            Dim results() As Object = Me.Invoke("SubmitDetailsAndGetCompanyOptions", New Object() {companyID, userID, outlookVersion, pp1Version})
            Return CType(results(0),Options)
        End Function
        
        Public Overloads Sub SubmitDetailsAndGetCompanyOptionsAsync(ByVal companyID As Integer, ByVal userID As Integer, ByVal outlookVersion As String, ByVal pp1Version As String)
            Me.SubmitDetailsAndGetCompanyOptionsAsync(companyID, userID, outlookVersion, pp1Version, Nothing)
        End Sub
        
        ''' <summary>
        ''' Caches the delegate on first use and starts the SubmitDetailsAndGetCompanyOptions
        ''' request.
        ''' </summary>
        Public Overloads Sub SubmitDetailsAndGetCompanyOptionsAsync(ByVal companyID As Integer, ByVal userID As Integer, ByVal outlookVersion As String, ByVal pp1Version As String, ByVal userState As Object)
            If (Me.SubmitDetailsAndGetCompanyOptionsOperationCompleted Is Nothing) Then
                Me.SubmitDetailsAndGetCompanyOptionsOperationCompleted = AddressOf Me.OnSubmitDetailsAndGetCompanyOptionsOperationCompleted
            End If
            Me.InvokeAsync("SubmitDetailsAndGetCompanyOptions", New Object() {companyID, userID, outlookVersion, pp1Version}, Me.SubmitDetailsAndGetCompanyOptionsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to SubmitDetailsAndGetCompanyOptionsCompleted only when a
        ''' handler is attached.
        ''' </summary>
        Private Sub OnSubmitDetailsAndGetCompanyOptionsOperationCompleted(ByVal arg As Object)
            If (Not (Me.SubmitDetailsAndGetCompanyOptionsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SubmitDetailsAndGetCompanyOptionsCompleted(Me, New SubmitDetailsAndGetCompanyOptionsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the base class, which finds the pending call by the userState it was started
        ''' with. To cancel a particular call, start it with a distinct userState object.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Treats an address as a local service only when its host is localhost, compared without
        ''' regard to case, and its port is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address counts as not local, so an empty setting leaves the credential
            ' choice unchanged.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Constructing the Uri throws for a relative or malformed address, so such a setting
            ' makes the constructor or the Url setter fail.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Example: localhost on port 8080 returns True; localhost on the default HTTP port 80
            ' returns False, as does any other host on any port.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
