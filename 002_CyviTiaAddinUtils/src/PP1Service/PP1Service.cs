//------------------------------------------------------------------------------
// Web reference proxy of the PP1Service ASMX service, with the operations this part calls.
// The address is the application setting CyviTia_AddinUtils_PP1Service_PP1Service (Properties/Settings).
//------------------------------------------------------------------------------

namespace CyviTia.AddinUtils.PP1Service {
    
    
    /// <summary>
    /// Client of the PJ1/P4T licence and version service. The completion of each Async call is raised
    /// on the synchronisation context current when the call was made.
    /// </summary>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="PP1ServiceSoap", Namespace="http://tempuri.org/")]
    public partial class PP1Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback PP1LicenceStatusWithVersionNumberOperationCompleted;
        
        private System.Threading.SendOrPostCallback CurrentVersionOperationCompleted;
        
        private bool useDefaultCredentialsSetExplicitly;
        
        /// <remarks/>
        public PP1Service() {
            this.Url = global::CyviTia.AddinUtils.Properties.Settings.Default.CyviTia_AddinUtils_PP1Service_PP1Service;
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public new string Url {
            get {
                return base.Url;
            }
            set {
                if ((((this.IsLocalFileSystemWebService(base.Url) == true) 
                            && (this.useDefaultCredentialsSetExplicitly == false)) 
                            && (this.IsLocalFileSystemWebService(value) == false))) {
                    base.UseDefaultCredentials = false;
                }
                base.Url = value;
            }
        }
        
        public new bool UseDefaultCredentials {
            get {
                return base.UseDefaultCredentials;
            }
            set {
                base.UseDefaultCredentials = value;
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        /// <remarks/>
        public event PP1LicenceStatusWithVersionNumberCompletedEventHandler PP1LicenceStatusWithVersionNumberCompleted;
        
        /// <remarks/>
        public event CurrentVersionCompletedEventHandler CurrentVersionCompleted;
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/PP1LicenceStatusWithVersionNumber", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string PP1LicenceStatusWithVersionNumber(string userEmail, string iPDomain, string userDomain, string productCode, string versionNumber) {
            object[] results = this.Invoke("PP1LicenceStatusWithVersionNumber", new object[] {
                        userEmail, iPDomain, userDomain, productCode, versionNumber});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void PP1LicenceStatusWithVersionNumberAsync(string userEmail, string iPDomain, string userDomain, string productCode, string versionNumber) {
            this.PP1LicenceStatusWithVersionNumberAsync(userEmail, iPDomain, userDomain, productCode, versionNumber, null);
        }
        
        /// <remarks/>
        public void PP1LicenceStatusWithVersionNumberAsync(string userEmail, string iPDomain, string userDomain, string productCode, string versionNumber, object userState) {
            if ((this.PP1LicenceStatusWithVersionNumberOperationCompleted == null)) {
                this.PP1LicenceStatusWithVersionNumberOperationCompleted = new System.Threading.SendOrPostCallback(this.OnPP1LicenceStatusWithVersionNumberOperationCompleted);
            }
            this.InvokeAsync("PP1LicenceStatusWithVersionNumber", new object[] {
                        userEmail, iPDomain, userDomain, productCode, versionNumber}, this.PP1LicenceStatusWithVersionNumberOperationCompleted, userState);
        }
        
        private void OnPP1LicenceStatusWithVersionNumberOperationCompleted(object arg) {
            if ((this.PP1LicenceStatusWithVersionNumberCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.PP1LicenceStatusWithVersionNumberCompleted(this, new PP1LicenceStatusWithVersionNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CurrentVersion", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string CurrentVersion(string ProductCode) {
            object[] results = this.Invoke("CurrentVersion", new object[] {
                        ProductCode});
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void CurrentVersionAsync(string ProductCode) {
            this.CurrentVersionAsync(ProductCode, null);
        }
        
        /// <remarks/>
        public void CurrentVersionAsync(string ProductCode, object userState) {
            if ((this.CurrentVersionOperationCompleted == null)) {
                this.CurrentVersionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCurrentVersionOperationCompleted);
            }
            this.InvokeAsync("CurrentVersion", new object[] {
                        ProductCode}, this.CurrentVersionOperationCompleted, userState);
        }
        
        private void OnCurrentVersionOperationCompleted(object arg) {
            if ((this.CurrentVersionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CurrentVersionCompleted(this, new CurrentVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
        
        private bool IsLocalFileSystemWebService(string url) {
            if (((url == null) 
                        || (url == string.Empty))) {
                return false;
            }
            System.Uri wsUri = new System.Uri(url);
            if (((wsUri.Port >= 1024) 
                        && (string.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) == 0))) {
                return true;
            }
            return false;
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class CurrentVersionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal CurrentVersionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        /// <remarks/>
        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class PP1LicenceStatusWithVersionNumberCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal PP1LicenceStatusWithVersionNumberCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        /// <remarks/>
        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9032.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class RemoveUserLicenceCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        
        private object[] results;
        
        internal RemoveUserLicenceCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        /// <remarks/>
        public string Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((string)(this.results[0]));
            }
        }
    }
    
}
