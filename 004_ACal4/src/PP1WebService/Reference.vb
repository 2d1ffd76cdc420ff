' Holds the data shapes for calls to a remote web service: an Options record that the XML
' serializer fills from a reply, and one completed-event argument class for each asynchronous
' operation. When an asynchronous call finishes, its raw reply values arrive as an object array,
' together with any error, a cancellation flag and the caller's state token, and the matching
' event-args object keeps them. Reading Result first rethrows a recorded error or cancellation,
' and only then converts the first reply value to the operation's declared type. Option Strict Off
' lets those conversions from Object be late-bound instead of being checked at compile time.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization


Namespace PP1WebService
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.9032.0"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://tempuri.org/")>  _
    Partial Public Class Options
        Inherits Object
        
        ''' <summary>
        ''' The XML serializer matches elements to the public property names below by default, so
        ''' renaming a property changes which reply element fills it. If the reply omits an element,
        ''' the serializer leaves the field at its default, and this string stays Nothing.
        ''' </summary>
        Private companyNameField As String
        
        ''' <summary>
        ''' This Integer field and the ones after it default to 0 when the reply omits their
        ''' element. No range is checked anywhere in this class, so any value the service sends is
        ''' stored as is.
        ''' </summary>
        Private recordsSavedField As Integer
        
        Private blockPrintOnArrivalField As Integer
        
        Private blockExplanationOnPrintOutsField As Integer
        
        Private collectPageCountDataField As Integer
        
        Private interceptPrintCommandsforAllUsersField As Integer
        
        Private centralDiscardPointDBField As Integer
        
        Private allPrintersDoubleSidedField As Integer
        
        '''<remarks/>
        Public Property CompanyName() As String
            Get
                Return Me.companyNameField
            End Get
            Set
                ' Setters assign whatever value arrives, including Nothing for the string, with no
                ' validation. The serializer writes through these same setters while it reads a
                ' reply.
                Me.companyNameField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RecordsSaved() As Integer
            Get
                Return Me.recordsSavedField
            End Get
            Set
                Me.recordsSavedField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BlockPrintOnArrival() As Integer
            Get
                Return Me.blockPrintOnArrivalField
            End Get
            Set
                Me.blockPrintOnArrivalField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property BlockExplanationOnPrintOuts() As Integer
            Get
                Return Me.blockExplanationOnPrintOutsField
            End Get
            Set
                Me.blockExplanationOnPrintOutsField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CollectPageCountData() As Integer
            Get
                Return Me.collectPageCountDataField
            End Get
            Set
                Me.collectPageCountDataField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property InterceptPrintCommandsforAllUsers() As Integer
            Get
                Return Me.interceptPrintCommandsforAllUsersField
            End Get
            Set
                Me.interceptPrintCommandsforAllUsersField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property CentralDiscardPointDB() As Integer
            Get
                Return Me.centralDiscardPointDBField
            End Get
            Set
                Me.centralDiscardPointDBField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AllPrintersDoubleSided() As Integer
            Get
                Return Me.allPrintersDoubleSidedField
            End Get
            Set
                Me.allPrintersDoubleSidedField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PP1LicenceStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw reply values, in the order the service returned them. Result reads only index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Because the constructor is Friend, only code in this assembly can create the object. The
        ''' base class keeps the error, the cancellation flag and the state token.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Stores the caller's array reference itself, so later changes to that array would
            ' show through Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Throws before results is touched. A recorded error is rethrown wrapped in a
                ' TargetInvocationException, and a cancelled call raises an
                ' InvalidOperationException, so index 0 is read only for a successful call.
                Me.RaiseExceptionIfNecessary
                ' A Nothing reply value converts to a Nothing string. An empty array fails here
                ' with an index error, and a Nothing array fails with a null-reference error.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PP1LicenceStatusWithVersionNumberCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Nothing is cached. Each read of Result repeats the error check and the
                ' conversion on results(0).
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class PP1LicenceStatusWithVersionNumberOldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' When exception is Nothing and cancelled is False, the call counts as successful,
            ' which is the only case that lets Result reach results(0).
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class RemoveUserLicenceCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                ' Because conversion is late-bound, a value at index 0 that is not a string still
                ' converts. For example, a boxed Integer 5 becomes "5" instead of failing at
                ' compile time.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class CurrentVersionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The userState passed in stays readable through the base class's UserState even when
            ' the call failed, so a handler can match the failure to its request without touching
            ' Result.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SendACalLicenceToCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SubmitPrintRecordsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Integer
            Get
                Me.RaiseExceptionIfNecessary
                ' Unlike the string results, a Nothing value converts to 0 here, so a missing
                ' reply cannot be told apart from a real 0. Under late binding, a string value
                ' such as "12" converts to 12, while non-numeric text raises an
                ' InvalidCastException.
                Return CType(Me.results(0),Integer)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SubmitPrintRecordsAndReturnOptionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Options
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the Options instance the serializer built, not a copy. Changes made
                ' through it are seen by every other reader of this same event-args object.
                Return CType(Me.results(0),Options)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class SubmitDetailsAndGetCompanyOptionsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As Options
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing reply value comes back as Nothing, so callers must check it before
                ' reading CompanyName or the flags. A value of any other type raises an
                ' InvalidCastException.
                Return CType(Me.results(0),Options)
            End Get
        End Property
    End Class
End Namespace
