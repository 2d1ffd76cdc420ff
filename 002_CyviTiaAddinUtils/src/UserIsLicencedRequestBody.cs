namespace CyviTia.AddinUtils {
    using System.Runtime.Serialization;
    
    
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")]
    [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)]
    [System.Runtime.Serialization.DataContractAttribute(Namespace="http://www.cyvitia.net")]
    public class UserIsLicencedRequestBody {
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=0)]
        public string userEmail;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=1)]
        public string iPDomain;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=2)]
        public string userDomain;
        
        [System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue=false, Order=3)]
        public string productCode;
        
        public UserIsLicencedRequestBody() {
        }
        
        public UserIsLicencedRequestBody(string userEmail, string iPDomain, string userDomain, string productCode) {
            this.userEmail = userEmail;
            this.iPDomain = iPDomain;
            this.userDomain = userDomain;
            this.productCode = productCode;
        }
    }
}
