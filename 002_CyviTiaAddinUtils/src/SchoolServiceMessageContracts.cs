//------------------------------------------------------------------------------
// Message contracts of the SchoolServiceSoap WCF client (WebService_Service.cs,
// SchoolServiceSoapClient.cs): the Request/Response wrappers, the request bodies that
// Reference.cs and UserIsLicencedRequestBody.cs do not hold, and the response bodies.
//------------------------------------------------------------------------------

namespace CyviTia.AddinUtils {
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class GetLicenceStatusAndSendEnvironmentDetailsRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetLicenceStatusAndSendEnvironmentDetails", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsRequestBody Body;
        
        public GetLicenceStatusAndSendEnvironmentDetailsRequest() {
        }
        
        public GetLicenceStatusAndSendEnvironmentDetailsRequest(CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class GetLicenceStatusAndSendEnvironmentDetailsResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="GetLicenceStatusAndSendEnvironmentDetailsResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsResponseBody Body;
        
        public GetLicenceStatusAndSendEnvironmentDetailsResponse() {
        }
        
        public GetLicenceStatusAndSendEnvironmentDetailsResponse(CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class UserIsLicencedWithVersionNumberRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="UserIsLicencedWithVersionNumber", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.UserIsLicencedWithVersionNumberRequestBody Body;
        
        public UserIsLicencedWithVersionNumberRequest() {
        }
        
        public UserIsLicencedWithVersionNumberRequest(CyviTia.AddinUtils.UserIsLicencedWithVersionNumberRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class UserIsLicencedWithVersionNumberResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="UserIsLicencedWithVersionNumberResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.UserIsLicencedWithVersionNumberResponseBody Body;
        
        public UserIsLicencedWithVersionNumberResponse() {
        }
        
        public UserIsLicencedWithVersionNumberResponse(CyviTia.AddinUtils.UserIsLicencedWithVersionNumberResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class LogActionRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="LogAction", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.LogActionRequestBody Body;
        
        public LogActionRequest() {
        }
        
        public LogActionRequest(CyviTia.AddinUtils.LogActionRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class LogActionResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="LogActionResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.LogActionResponseBody Body;
        
        public LogActionResponse() {
        }
        
        public LogActionResponse(CyviTia.AddinUtils.LogActionResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class LogActionBatchRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="LogActionBatch", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.LogActionBatchRequestBody Body;
        
        public LogActionBatchRequest() {
        }
        
        public LogActionBatchRequest(CyviTia.AddinUtils.LogActionBatchRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class LogActionBatchResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="LogActionBatchResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.LogActionBatchResponseBody Body;
        
        public LogActionBatchResponse() {
        }
        
        public LogActionBatchResponse(CyviTia.AddinUtils.LogActionBatchResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class SendACalLicenceToRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="SendACalLicenceTo", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.SendACalLicenceToRequestBody Body;
        
        public SendACalLicenceToRequest() {
        }
        
        public SendACalLicenceToRequest(CyviTia.AddinUtils.SendACalLicenceToRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class SendACalLicenceToResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="SendACalLicenceToResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.SendACalLicenceToResponseBody Body;
        
        public SendACalLicenceToResponse() {
        }
        
        public SendACalLicenceToResponse(CyviTia.AddinUtils.SendACalLicenceToResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class AddNewACalLicenceRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="AddNewACalLicence", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.AddNewACalLicenceRequestBody Body;
        
        public AddNewACalLicenceRequest() {
        }
        
        public AddNewACalLicenceRequest(CyviTia.AddinUtils.AddNewACalLicenceRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class AddNewACalLicenceResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="AddNewACalLicenceResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.AddNewACalLicenceResponseBody Body;
        
        public AddNewACalLicenceResponse() {
        }
        
        public AddNewACalLicenceResponse(CyviTia.AddinUtils.AddNewACalLicenceResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class SendEmailToMideroRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="SendEmailToMidero", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.SendEmailToMideroRequestBody Body;
        
        public SendEmailToMideroRequest() {
        }
        
        public SendEmailToMideroRequest(CyviTia.AddinUtils.SendEmailToMideroRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class SendEmailToMideroResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="SendEmailToMideroResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.SendEmailToMideroResponseBody Body;
        
        public SendEmailToMideroResponse() {
        }
        
        public SendEmailToMideroResponse(CyviTia.AddinUtils.SendEmailToMideroResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class CheckRegistrationForBatchRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="CheckRegistrationForBatch", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.CheckRegistrationForBatchRequestBody Body;
        
        public CheckRegistrationForBatchRequest() {
        }
        
        public CheckRegistrationForBatchRequest(CyviTia.AddinUtils.CheckRegistrationForBatchRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class CheckRegistrationForBatchResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="CheckRegistrationForBatchResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.CheckRegistrationForBatchResponseBody Body;
        
        public CheckRegistrationForBatchResponse() {
        }
        
        public CheckRegistrationForBatchResponse(CyviTia.AddinUtils.CheckRegistrationForBatchResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class ConnectionStringRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="ConnectionString", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.ConnectionStringRequestBody Body;
        
        public ConnectionStringRequest() {
        }
        
        public ConnectionStringRequest(CyviTia.AddinUtils.ConnectionStringRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class ConnectionStringResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="ConnectionStringResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.ConnectionStringResponseBody Body;
        
        public ConnectionStringResponse() {
        }
        
        public ConnectionStringResponse(CyviTia.AddinUtils.ConnectionStringResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class UserIsLicencedRequest {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="UserIsLicenced", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.UserIsLicencedRequestBody Body;
        
        public UserIsLicencedRequest() {
        }
        
        public UserIsLicencedRequest(CyviTia.AddinUtils.UserIsLicencedRequestBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.ServiceModel.MessageContractAttribute(IsWrapped=false)]
    public partial class UserIsLicencedResponse {
        
        [System.ServiceModel.MessageBodyMemberAttribute(Name="UserIsLicencedResponse", Namespace="http://www.cyvitia.net", Order=0)]
        public CyviTia.AddinUtils.UserIsLicencedResponseBody Body;
        
        public UserIsLicencedResponse() {
        }
        
        public UserIsLicencedResponse(CyviTia.AddinUtils.UserIsLicencedResponseBody Body) {
            this.Body = Body;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class LogActionBatchRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string submission;
        
        public LogActionBatchRequestBody() {
        }
        
        public LogActionBatchRequestBody(string submission) {
            this.submission = submission;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class AddNewACalLicenceRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string schoolName;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=1)]
        public int licencedUsers;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=2)]
        public System.DateTime startDate;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string strDomain;
        
        public AddNewACalLicenceRequestBody() {
        }
        
        public AddNewACalLicenceRequestBody(string schoolName, int licencedUsers, System.DateTime startDate, string strDomain) {
            this.schoolName = schoolName;
            this.licencedUsers = licencedUsers;
            this.startDate = startDate;
            this.strDomain = strDomain;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class SendEmailToMideroRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string title;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string body;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string userAddress;
        
        public SendEmailToMideroRequestBody() {
        }
        
        public SendEmailToMideroRequestBody(string title, string body, string userAddress) {
            this.title = title;
            this.body = body;
            this.userAddress = userAddress;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class CheckRegistrationForBatchRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string emailAddresses;
        
        public CheckRegistrationForBatchRequestBody() {
        }
        
        public CheckRegistrationForBatchRequestBody(string emailAddresses) {
            this.emailAddresses = emailAddresses;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class ConnectionStringRequestBody {
        
        public ConnectionStringRequestBody() {
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class GetLicenceStatusAndSendEnvironmentDetailsResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string GetLicenceStatusAndSendEnvironmentDetailsResult;
        
        public GetLicenceStatusAndSendEnvironmentDetailsResponseBody() {
        }
        
        public GetLicenceStatusAndSendEnvironmentDetailsResponseBody(string GetLicenceStatusAndSendEnvironmentDetailsResult) {
            this.GetLicenceStatusAndSendEnvironmentDetailsResult = GetLicenceStatusAndSendEnvironmentDetailsResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class UserIsLicencedWithVersionNumberResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string UserIsLicencedWithVersionNumberResult;
        
        public UserIsLicencedWithVersionNumberResponseBody() {
        }
        
        public UserIsLicencedWithVersionNumberResponseBody(string UserIsLicencedWithVersionNumberResult) {
            this.UserIsLicencedWithVersionNumberResult = UserIsLicencedWithVersionNumberResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class LogActionResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=0)]
        public bool LogActionResult;
        
        public LogActionResponseBody() {
        }
        
        public LogActionResponseBody(bool LogActionResult) {
            this.LogActionResult = LogActionResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class LogActionBatchResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string LogActionBatchResult;
        
        public LogActionBatchResponseBody() {
        }
        
        public LogActionBatchResponseBody(string LogActionBatchResult) {
            this.LogActionBatchResult = LogActionBatchResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class SendACalLicenceToResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string SendACalLicenceToResult;
        
        public SendACalLicenceToResponseBody() {
        }
        
        public SendACalLicenceToResponseBody(string SendACalLicenceToResult) {
            this.SendACalLicenceToResult = SendACalLicenceToResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class AddNewACalLicenceResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=0)]
        public int AddNewACalLicenceResult;
        
        public AddNewACalLicenceResponseBody() {
        }
        
        public AddNewACalLicenceResponseBody(int AddNewACalLicenceResult) {
            this.AddNewACalLicenceResult = AddNewACalLicenceResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class SendEmailToMideroResponseBody {
        
        public SendEmailToMideroResponseBody() {
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class CheckRegistrationForBatchResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string CheckRegistrationForBatchResult;
        
        public CheckRegistrationForBatchResponseBody() {
        }
        
        public CheckRegistrationForBatchResponseBody(string CheckRegistrationForBatchResult) {
            this.CheckRegistrationForBatchResult = CheckRegistrationForBatchResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class ConnectionStringResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string ConnectionStringResult;
        
        public ConnectionStringResponseBody() {
        }
        
        public ConnectionStringResponseBody(string ConnectionStringResult) {
            this.ConnectionStringResult = ConnectionStringResult;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public partial class UserIsLicencedResponseBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string UserIsLicencedResult;
        
        public UserIsLicencedResponseBody() {
        }
        
        public UserIsLicencedResponseBody(string UserIsLicencedResult) {
            this.UserIsLicencedResult = UserIsLicencedResult;
        }
    }
}
