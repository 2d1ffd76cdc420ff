namespace CyviTia.AddinUtils {
    using System.Runtime.Serialization;
    using System;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public class GetLicenceStatusAndSendEnvironmentDetailsRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string userEmail;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string productCode;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string productVersionNumber;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string olVersion;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string winVersion;
        
        public GetLicenceStatusAndSendEnvironmentDetailsRequestBody() {
        }
        
        public GetLicenceStatusAndSendEnvironmentDetailsRequestBody(string userEmail, string productCode, string productVersionNumber, string olVersion, string winVersion) {
            this.userEmail = userEmail;
            this.productCode = productCode;
            this.productVersionNumber = productVersionNumber;
            this.olVersion = olVersion;
            this.winVersion = winVersion;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public class UserIsLicencedWithVersionNumberRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string userEmail;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string iPDomain;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string userDomain;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string productCode;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=4)]
        public string productVersionNumber;
        
        public UserIsLicencedWithVersionNumberRequestBody() {
        }
        
        public UserIsLicencedWithVersionNumberRequestBody(string userEmail, string iPDomain, string userDomain, string productCode, string productVersionNumber) {
            this.userEmail = userEmail;
            this.iPDomain = iPDomain;
            this.userDomain = userDomain;
            this.productCode = productCode;
            this.productVersionNumber = productVersionNumber;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public class LogActionRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string userEmail;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=1)]
        public int actionID;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=2)]
        public int number;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string notes;
        
        [System.Runtime.Serialization.DataMemberAttribute(Order=4)]
        public System.DateTime date;
        
        public LogActionRequestBody() {
        }
        
        public LogActionRequestBody(string userEmail, int actionID, int number, string notes, System.DateTime date) {
            this.userEmail = userEmail;
            this.actionID = actionID;
            this.number = number;
            this.notes = notes;
            this.date = date;
        }
    }
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public class SendACalLicenceToRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string UserEmailAddress;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string SchoolName;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string password;
        
        public SendACalLicenceToRequestBody() {
        }
        
        public SendACalLicenceToRequestBody(string UserEmailAddress, string SchoolName, string password) {
            this.UserEmailAddress = UserEmailAddress;
            this.SchoolName = SchoolName;
            this.password = password;
        }
    }
}
