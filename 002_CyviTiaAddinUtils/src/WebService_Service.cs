namespace CyviTia.AddinUtils {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ServiceModel.ServiceContractAttribute(Namespace="http://www.cyvitia.example", ConfigurationName="CyviTia.SchoolServiceSoap")]
    public interface SchoolServiceSoap {
        
        // CODEGEN: Generating message contract since the operation has multiple return values.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/GetLicenceStatusAndSendEnvironmentDetails", ReplyAction="*")]
        CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsResponse GetLicenceStatusAndSendEnvironmentDetails(CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/GetLicenceStatusAndSendEnvironmentDetails", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsResponse> GetLicenceStatusAndSendEnvironmentDetailsAsync(CyviTia.AddinUtils.GetLicenceStatusAndSendEnvironmentDetailsRequest request);
        
        // CODEGEN: Generating message contract since the operation has multiple return values.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/UserIsLicencedWithVersionNumber", ReplyAction="*")]
        CyviTia.AddinUtils.UserIsLicencedWithVersionNumberResponse UserIsLicencedWithVersionNumber(CyviTia.AddinUtils.UserIsLicencedWithVersionNumberRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/UserIsLicencedWithVersionNumber", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.UserIsLicencedWithVersionNumberResponse> UserIsLicencedWithVersionNumberAsync(CyviTia.AddinUtils.UserIsLicencedWithVersionNumberRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (LogActionRequest) of message LogActionRequest does not match the default value (LogAction)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/LogAction", ReplyAction="*")]
        CyviTia.AddinUtils.LogActionResponse LogAction(CyviTia.AddinUtils.LogActionRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/LogAction", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.LogActionResponse> LogActionAsync(CyviTia.AddinUtils.LogActionRequest request);
        
        // CODEGEN: Generating message contract since the operation has multiple return values.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/LogActionBatch", ReplyAction="*")]
        CyviTia.AddinUtils.LogActionBatchResponse LogActionBatch(CyviTia.AddinUtils.LogActionBatchRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/LogActionBatch", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.LogActionBatchResponse> LogActionBatchAsync(CyviTia.AddinUtils.LogActionBatchRequest request);
        
        // CODEGEN: Generating message contract since the operation has multiple return values.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/SendACalLicenceTo", ReplyAction="*")]
        CyviTia.AddinUtils.SendACalLicenceToResponse SendACalLicenceTo(CyviTia.AddinUtils.SendACalLicenceToRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/SendACalLicenceTo", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.SendACalLicenceToResponse> SendACalLicenceToAsync(CyviTia.AddinUtils.SendACalLicenceToRequest request);
        
        // CODEGEN: Generating message contract since the operation has multiple return values.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/AddNewACalLicence", ReplyAction="*")]
        CyviTia.AddinUtils.AddNewACalLicenceResponse AddNewACalLicence(CyviTia.AddinUtils.AddNewACalLicenceRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/AddNewACalLicence", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.AddNewACalLicenceResponse> AddNewACalLicenceAsync(CyviTia.AddinUtils.AddNewACalLicenceRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (SendEmailToMideroRequest) of message SendEmailToMideroRequest does not match the default value (SendEmailToMidero)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/SendEmailToMidero", ReplyAction="*")]
        CyviTia.AddinUtils.SendEmailToMideroResponse SendEmailToMidero(CyviTia.AddinUtils.SendEmailToMideroRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/SendEmailToMidero", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.SendEmailToMideroResponse> SendEmailToMideroAsync(CyviTia.AddinUtils.SendEmailToMideroRequest request);
        
        // CODEGEN: Generating message contract since the operation has multiple return values.
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/CheckRegistrationForBatch", ReplyAction="*")]
        CyviTia.AddinUtils.CheckRegistrationForBatchResponse CheckRegistrationForBatch(CyviTia.AddinUtils.CheckRegistrationForBatchRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/CheckRegistrationForBatch", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.CheckRegistrationForBatchResponse> CheckRegistrationForBatchAsync(CyviTia.AddinUtils.CheckRegistrationForBatchRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (ConnectionStringRequest) of message ConnectionStringRequest does not match the default value (ConnectionString)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/ConnectionString", ReplyAction="*")]
        CyviTia.AddinUtils.ConnectionStringResponse ConnectionString(CyviTia.AddinUtils.ConnectionStringRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/ConnectionString", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.ConnectionStringResponse> ConnectionStringAsync(CyviTia.AddinUtils.ConnectionStringRequest request);
        
        // CODEGEN: Generating message contract since the wrapper name (UserIsLicencedRequest) of message UserIsLicencedRequest does not match the default value (UserIsLicenced)
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/UserIsLicenced", ReplyAction="*")]
        CyviTia.AddinUtils.UserIsLicencedResponse UserIsLicenced(CyviTia.AddinUtils.UserIsLicencedRequest request);
        
        [System.ServiceModel.OperationContractAttribute(Action="http://www.cyvitia.example/UserIsLicenced", ReplyAction="*")]
        System.Threading.Tasks.Task<CyviTia.AddinUtils.UserIsLicencedResponse> UserIsLicencedAsync(CyviTia.AddinUtils.UserIsLicencedRequest request);
    }
}

namespace CyviTia.AddinUtils.PP1Service {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void CurrentVersionCompletedEventHandler(object sender, CurrentVersionCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void PP1LicenceStatusWithVersionNumberCompletedEventHandler(object sender, PP1LicenceStatusWithVersionNumberCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void RecordUsageDataCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void RemoveUserLicenceCompletedEventHandler(object sender, RemoveUserLicenceCompletedEventArgs e);
}

namespace CyviTia.AddinUtils.SchoolService {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void AddNewACalLicenceCompletedEventHandler(object sender, AddNewACalLicenceCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void CheckRegistrationForBatchCompletedEventHandler(object sender, CheckRegistrationForBatchCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void ConnectionStringCompletedEventHandler(object sender, ConnectionStringCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void GetLicenceStatusAndSendEnvironmentDetailsCompletedEventHandler(object sender, GetLicenceStatusAndSendEnvironmentDetailsCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void LogActionBatchCompletedEventHandler(object sender, LogActionBatchCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void LogActionCompletedEventHandler(object sender, LogActionCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void SendACalLicenceToCompletedEventHandler(object sender, SendACalLicenceToCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void SendEmailToMideroCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void UserIsLicencedCompletedEventHandler(object sender, UserIsLicencedCompletedEventArgs e);
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    public delegate void UserIsLicencedWithVersionNumberCompletedEventHandler(object sender, UserIsLicencedWithVersionNumberCompletedEventArgs e);
}
