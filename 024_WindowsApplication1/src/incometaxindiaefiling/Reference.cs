namespace WindowsApplication1.incometaxindiaefiling {
    using System;
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="itrvstatusPortSoap11", Namespace="http://incometaxindiaefiling.gov.in/ditws/ITRVStatus/v_1_0")]
    public partial class itrvstatusService : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback getITRVStatusOperationCompleted;
        
        private bool useDefaultCredentialsSetExplicitly;
        
        /// <remarks/>
        public itrvstatusService() {
            this.Url = global::WindowsApplication1.Properties.Settings.Default.WindowsApplication1_incometaxindiaefiling_itrvstatusService;
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        /// <remarks/>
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
        
        /// <remarks/>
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
        public event getITRVStatusCompletedEventHandler getITRVStatusCompleted;
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Bare)]
        [return: System.Xml.Serialization.XmlElementAttribute("getITRVStatusResponse", Namespace="http://incometaxindiaefiling.gov.in/ditws/ITRVStatus/v_1_0")]
        public getITRVStatusResponse getITRVStatus([System.Xml.Serialization.XmlElementAttribute(Namespace="http://incometaxindiaefiling.gov.in/ditws/ITRVStatus/v_1_0")] getITRVStatusRequest getITRVStatusRequest) {
            object[] results = this.Invoke("getITRVStatus", new object[] {
                        getITRVStatusRequest});
            return ((getITRVStatusResponse)(results[0]));
        }
        
        /// <remarks/>
        public void getITRVStatusAsync(getITRVStatusRequest getITRVStatusRequest) {
            this.getITRVStatusAsync(getITRVStatusRequest, null);
        }
        
        /// <remarks/>
        public void getITRVStatusAsync(getITRVStatusRequest getITRVStatusRequest, object userState) {
            if ((this.getITRVStatusOperationCompleted == null)) {
                this.getITRVStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetITRVStatusOperationCompleted);
            }
            this.InvokeAsync("getITRVStatus", new object[] {
                        getITRVStatusRequest}, this.getITRVStatusOperationCompleted, userState);
        }
        
        private void OngetITRVStatusOperationCompleted(object arg) {
            if ((this.getITRVStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getITRVStatusCompleted(this, new getITRVStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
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
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://incometaxindiaefiling.gov.in/ditws/ITRVStatus/v_1_0")]
    public partial class getITRVStatusRequest {
        
        private string pANField;
        
        private string assessmentYearField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string PAN {
            get {
                return this.pANField;
            }
            set {
                this.pANField = value;
            }
        }
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string AssessmentYear {
            get {
                return this.assessmentYearField;
            }
            set {
                this.assessmentYearField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.7.3062.0")]
    [System.SerializableAttribute()]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Xml.Serialization.XmlTypeAttribute(AnonymousType=true, Namespace="http://incometaxindiaefiling.gov.in/ditws/ITRVStatus/v_1_0")]
    public partial class getITRVStatusResponse {
        
        private string resultField;
        
        /// <remarks/>
        [System.Xml.Serialization.XmlElementAttribute(Form=System.Xml.Schema.XmlSchemaForm.Unqualified)]
        public string result {
            get {
                return this.resultField;
            }
            set {
                this.resultField = value;
            }
        }
    }
    
    /// <remarks/>
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.7.3062.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    public partial class getITRVStatusCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;
        
        internal getITRVStatusCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }
        
        /// <remarks/>
        public getITRVStatusResponse Result {
            get {
                this.RaiseExceptionIfNecessary();
                return ((getITRVStatusResponse)(this.results[0]));
            }
        }
    }
}
