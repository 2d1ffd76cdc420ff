namespace CyviTia.AddinUtils {
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    public class SchoolServiceSoapClient : System.ServiceModel.ClientBase<SchoolServiceSoap>, SchoolServiceSoap {
        
        public SchoolServiceSoapClient() {
        }
        
        public SchoolServiceSoapClient(string endpointConfigurationName) : 
                base(endpointConfigurationName) {
        }
        
        public SchoolServiceSoapClient(string endpointConfigurationName, string remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public SchoolServiceSoapClient(string endpointConfigurationName, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(endpointConfigurationName, remoteAddress) {
        }
        
        public SchoolServiceSoapClient(System.ServiceModel.Channels.Binding binding, System.ServiceModel.EndpointAddress remoteAddress) : 
                base(binding, remoteAddress) {
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        GetLicenceStatusAndSendEnvironmentDetailsResponse SchoolServiceSoap.GetLicenceStatusAndSendEnvironmentDetails(GetLicenceStatusAndSendEnvironmentDetailsRequest request) {
            return base.Channel.GetLicenceStatusAndSendEnvironmentDetails(request);
        }
        
        public string GetLicenceStatusAndSendEnvironmentDetails(string userEmail, string productCode, string productVersionNumber, string olVersion, string winVersion) {
            GetLicenceStatusAndSendEnvironmentDetailsRequest inValue = new GetLicenceStatusAndSendEnvironmentDetailsRequest();
            inValue.Body = new GetLicenceStatusAndSendEnvironmentDetailsRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.productCode = productCode;
            inValue.Body.productVersionNumber = productVersionNumber;
            inValue.Body.olVersion = olVersion;
            inValue.Body.winVersion = winVersion;
            GetLicenceStatusAndSendEnvironmentDetailsResponse retVal = ((SchoolServiceSoap)(this)).GetLicenceStatusAndSendEnvironmentDetails(inValue);
            return retVal.Body.GetLicenceStatusAndSendEnvironmentDetailsResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<GetLicenceStatusAndSendEnvironmentDetailsResponse> SchoolServiceSoap.GetLicenceStatusAndSendEnvironmentDetailsAsync(GetLicenceStatusAndSendEnvironmentDetailsRequest request) {
            return base.Channel.GetLicenceStatusAndSendEnvironmentDetailsAsync(request);
        }
        
        public System.Threading.Tasks.Task<GetLicenceStatusAndSendEnvironmentDetailsResponse> GetLicenceStatusAndSendEnvironmentDetailsAsync(string userEmail, string productCode, string productVersionNumber, string olVersion, string winVersion) {
            GetLicenceStatusAndSendEnvironmentDetailsRequest inValue = new GetLicenceStatusAndSendEnvironmentDetailsRequest();
            inValue.Body = new GetLicenceStatusAndSendEnvironmentDetailsRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.productCode = productCode;
            inValue.Body.productVersionNumber = productVersionNumber;
            inValue.Body.olVersion = olVersion;
            inValue.Body.winVersion = winVersion;
            return ((SchoolServiceSoap)(this)).GetLicenceStatusAndSendEnvironmentDetailsAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UserIsLicencedWithVersionNumberResponse SchoolServiceSoap.UserIsLicencedWithVersionNumber(UserIsLicencedWithVersionNumberRequest request) {
            return base.Channel.UserIsLicencedWithVersionNumber(request);
        }
        
        public string UserIsLicencedWithVersionNumber(string userEmail, string iPDomain, string userDomain, string productCode, string productVersionNumber) {
            UserIsLicencedWithVersionNumberRequest inValue = new UserIsLicencedWithVersionNumberRequest();
            inValue.Body = new UserIsLicencedWithVersionNumberRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.iPDomain = iPDomain;
            inValue.Body.userDomain = userDomain;
            inValue.Body.productCode = productCode;
            inValue.Body.productVersionNumber = productVersionNumber;
            UserIsLicencedWithVersionNumberResponse retVal = ((SchoolServiceSoap)(this)).UserIsLicencedWithVersionNumber(inValue);
            return retVal.Body.UserIsLicencedWithVersionNumberResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<UserIsLicencedWithVersionNumberResponse> SchoolServiceSoap.UserIsLicencedWithVersionNumberAsync(UserIsLicencedWithVersionNumberRequest request) {
            return base.Channel.UserIsLicencedWithVersionNumberAsync(request);
        }
        
        public System.Threading.Tasks.Task<UserIsLicencedWithVersionNumberResponse> UserIsLicencedWithVersionNumberAsync(string userEmail, string iPDomain, string userDomain, string productCode, string productVersionNumber) {
            UserIsLicencedWithVersionNumberRequest inValue = new UserIsLicencedWithVersionNumberRequest();
            inValue.Body = new UserIsLicencedWithVersionNumberRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.iPDomain = iPDomain;
            inValue.Body.userDomain = userDomain;
            inValue.Body.productCode = productCode;
            inValue.Body.productVersionNumber = productVersionNumber;
            return ((SchoolServiceSoap)(this)).UserIsLicencedWithVersionNumberAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        LogActionResponse SchoolServiceSoap.LogAction(LogActionRequest request) {
            return base.Channel.LogAction(request);
        }
        
        public bool LogAction(string userEmail, int actionID, int number, string notes, System.DateTime date) {
            LogActionRequest inValue = new LogActionRequest();
            inValue.Body = new LogActionRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.actionID = actionID;
            inValue.Body.number = number;
            inValue.Body.notes = notes;
            inValue.Body.date = date;
            LogActionResponse retVal = ((SchoolServiceSoap)(this)).LogAction(inValue);
            return retVal.Body.LogActionResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<LogActionResponse> SchoolServiceSoap.LogActionAsync(LogActionRequest request) {
            return base.Channel.LogActionAsync(request);
        }
        
        public System.Threading.Tasks.Task<LogActionResponse> LogActionAsync(string userEmail, int actionID, int number, string notes, System.DateTime date) {
            LogActionRequest inValue = new LogActionRequest();
            inValue.Body = new LogActionRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.actionID = actionID;
            inValue.Body.number = number;
            inValue.Body.notes = notes;
            inValue.Body.date = date;
            return ((SchoolServiceSoap)(this)).LogActionAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        LogActionBatchResponse SchoolServiceSoap.LogActionBatch(LogActionBatchRequest request) {
            return base.Channel.LogActionBatch(request);
        }
        
        public string LogActionBatch(string submission) {
            LogActionBatchRequest inValue = new LogActionBatchRequest();
            inValue.Body = new LogActionBatchRequestBody();
            inValue.Body.submission = submission;
            LogActionBatchResponse retVal = ((SchoolServiceSoap)(this)).LogActionBatch(inValue);
            return retVal.Body.LogActionBatchResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<LogActionBatchResponse> SchoolServiceSoap.LogActionBatchAsync(LogActionBatchRequest request) {
            return base.Channel.LogActionBatchAsync(request);
        }
        
        public System.Threading.Tasks.Task<LogActionBatchResponse> LogActionBatchAsync(string submission) {
            LogActionBatchRequest inValue = new LogActionBatchRequest();
            inValue.Body = new LogActionBatchRequestBody();
            inValue.Body.submission = submission;
            return ((SchoolServiceSoap)(this)).LogActionBatchAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        SendACalLicenceToResponse SchoolServiceSoap.SendACalLicenceTo(SendACalLicenceToRequest request) {
            return base.Channel.SendACalLicenceTo(request);
        }
        
        public string SendACalLicenceTo(string UserEmailAddress, string SchoolName, string password) {
            SendACalLicenceToRequest inValue = new SendACalLicenceToRequest();
            inValue.Body = new SendACalLicenceToRequestBody();
            inValue.Body.UserEmailAddress = UserEmailAddress;
            inValue.Body.SchoolName = SchoolName;
            inValue.Body.password = password;
            SendACalLicenceToResponse retVal = ((SchoolServiceSoap)(this)).SendACalLicenceTo(inValue);
            return retVal.Body.SendACalLicenceToResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<SendACalLicenceToResponse> SchoolServiceSoap.SendACalLicenceToAsync(SendACalLicenceToRequest request) {
            return base.Channel.SendACalLicenceToAsync(request);
        }
        
        public System.Threading.Tasks.Task<SendACalLicenceToResponse> SendACalLicenceToAsync(string UserEmailAddress, string SchoolName, string password) {
            SendACalLicenceToRequest inValue = new SendACalLicenceToRequest();
            inValue.Body = new SendACalLicenceToRequestBody();
            inValue.Body.UserEmailAddress = UserEmailAddress;
            inValue.Body.SchoolName = SchoolName;
            inValue.Body.password = password;
            return ((SchoolServiceSoap)(this)).SendACalLicenceToAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        AddNewACalLicenceResponse SchoolServiceSoap.AddNewACalLicence(AddNewACalLicenceRequest request) {
            return base.Channel.AddNewACalLicence(request);
        }
        
        public int AddNewACalLicence(string schoolName, int licencedUsers, System.DateTime startDate, string strDomain) {
            AddNewACalLicenceRequest inValue = new AddNewACalLicenceRequest();
            inValue.Body = new AddNewACalLicenceRequestBody();
            inValue.Body.schoolName = schoolName;
            inValue.Body.licencedUsers = licencedUsers;
            inValue.Body.startDate = startDate;
            inValue.Body.strDomain = strDomain;
            AddNewACalLicenceResponse retVal = ((SchoolServiceSoap)(this)).AddNewACalLicence(inValue);
            return retVal.Body.AddNewACalLicenceResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<AddNewACalLicenceResponse> SchoolServiceSoap.AddNewACalLicenceAsync(AddNewACalLicenceRequest request) {
            return base.Channel.AddNewACalLicenceAsync(request);
        }
        
        public System.Threading.Tasks.Task<AddNewACalLicenceResponse> AddNewACalLicenceAsync(string schoolName, int licencedUsers, System.DateTime startDate, string strDomain) {
            AddNewACalLicenceRequest inValue = new AddNewACalLicenceRequest();
            inValue.Body = new AddNewACalLicenceRequestBody();
            inValue.Body.schoolName = schoolName;
            inValue.Body.licencedUsers = licencedUsers;
            inValue.Body.startDate = startDate;
            inValue.Body.strDomain = strDomain;
            return ((SchoolServiceSoap)(this)).AddNewACalLicenceAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        SendEmailToMideroResponse SchoolServiceSoap.SendEmailToMidero(SendEmailToMideroRequest request) {
            return base.Channel.SendEmailToMidero(request);
        }
        
        public void SendEmailToMidero(string title, string body, string userAddress) {
            SendEmailToMideroRequest inValue = new SendEmailToMideroRequest();
            inValue.Body = new SendEmailToMideroRequestBody();
            inValue.Body.title = title;
            inValue.Body.body = body;
            inValue.Body.userAddress = userAddress;
            ((SchoolServiceSoap)(this)).SendEmailToMidero(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<SendEmailToMideroResponse> SchoolServiceSoap.SendEmailToMideroAsync(SendEmailToMideroRequest request) {
            return base.Channel.SendEmailToMideroAsync(request);
        }
        
        public System.Threading.Tasks.Task<SendEmailToMideroResponse> SendEmailToMideroAsync(string title, string body, string userAddress) {
            SendEmailToMideroRequest inValue = new SendEmailToMideroRequest();
            inValue.Body = new SendEmailToMideroRequestBody();
            inValue.Body.title = title;
            inValue.Body.body = body;
            inValue.Body.userAddress = userAddress;
            return ((SchoolServiceSoap)(this)).SendEmailToMideroAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        CheckRegistrationForBatchResponse SchoolServiceSoap.CheckRegistrationForBatch(CheckRegistrationForBatchRequest request) {
            return base.Channel.CheckRegistrationForBatch(request);
        }
        
        public string CheckRegistrationForBatch(string emailAddresses) {
            CheckRegistrationForBatchRequest inValue = new CheckRegistrationForBatchRequest();
            inValue.Body = new CheckRegistrationForBatchRequestBody();
            inValue.Body.emailAddresses = emailAddresses;
            CheckRegistrationForBatchResponse retVal = ((SchoolServiceSoap)(this)).CheckRegistrationForBatch(inValue);
            return retVal.Body.CheckRegistrationForBatchResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<CheckRegistrationForBatchResponse> SchoolServiceSoap.CheckRegistrationForBatchAsync(CheckRegistrationForBatchRequest request) {
            return base.Channel.CheckRegistrationForBatchAsync(request);
        }
        
        public System.Threading.Tasks.Task<CheckRegistrationForBatchResponse> CheckRegistrationForBatchAsync(string emailAddresses) {
            CheckRegistrationForBatchRequest inValue = new CheckRegistrationForBatchRequest();
            inValue.Body = new CheckRegistrationForBatchRequestBody();
            inValue.Body.emailAddresses = emailAddresses;
            return ((SchoolServiceSoap)(this)).CheckRegistrationForBatchAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        ConnectionStringResponse SchoolServiceSoap.ConnectionString(ConnectionStringRequest request) {
            return base.Channel.ConnectionString(request);
        }
        
        public string ConnectionString() {
            ConnectionStringRequest inValue = new ConnectionStringRequest();
            inValue.Body = new ConnectionStringRequestBody();
            ConnectionStringResponse retVal = ((SchoolServiceSoap)(this)).ConnectionString(inValue);
            return retVal.Body.ConnectionStringResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<ConnectionStringResponse> SchoolServiceSoap.ConnectionStringAsync(ConnectionStringRequest request) {
            return base.Channel.ConnectionStringAsync(request);
        }
        
        public System.Threading.Tasks.Task<ConnectionStringResponse> ConnectionStringAsync() {
            ConnectionStringRequest inValue = new ConnectionStringRequest();
            inValue.Body = new ConnectionStringRequestBody();
            return ((SchoolServiceSoap)(this)).ConnectionStringAsync(inValue);
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        UserIsLicencedResponse SchoolServiceSoap.UserIsLicenced(UserIsLicencedRequest request) {
            return base.Channel.UserIsLicenced(request);
        }
        
        public string UserIsLicenced(string userEmail, string iPDomain, string userDomain, string productCode) {
            UserIsLicencedRequest inValue = new UserIsLicencedRequest();
            inValue.Body = new UserIsLicencedRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.iPDomain = iPDomain;
            inValue.Body.userDomain = userDomain;
            inValue.Body.productCode = productCode;
            UserIsLicencedResponse retVal = ((SchoolServiceSoap)(this)).UserIsLicenced(inValue);
            return retVal.Body.UserIsLicencedResult;
        }
        
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
        System.Threading.Tasks.Task<UserIsLicencedResponse> SchoolServiceSoap.UserIsLicencedAsync(UserIsLicencedRequest request) {
            return base.Channel.UserIsLicencedAsync(request);
        }
        
        public System.Threading.Tasks.Task<UserIsLicencedResponse> UserIsLicencedAsync(string userEmail, string iPDomain, string userDomain, string productCode) {
            UserIsLicencedRequest inValue = new UserIsLicencedRequest();
            inValue.Body = new UserIsLicencedRequestBody();
            inValue.Body.userEmail = userEmail;
            inValue.Body.iPDomain = iPDomain;
            inValue.Body.userDomain = userDomain;
            inValue.Body.productCode = productCode;
            return ((SchoolServiceSoap)(this)).UserIsLicencedAsync(inValue);
        }
    }
}
