namespace WindowsApplication1.brasatia {
    using System.Web.Services;
    using System.Diagnostics;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="Service1Soap", Namespace="http://tempuri.org/")]
    public partial class Service1 : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback GetPendingSMSOperationCompleted;
        
        private System.Threading.SendOrPostCallback newGetPendingSMSOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateSMSCreditOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportDateWiseOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportDateWise1OperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportMobileNumberwiseOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportMobileNumberwise1OperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportTextwiseOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportTextwise1OperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportNameWiseOperationCompleted;
        
        private System.Threading.SendOrPostCallback getReportNameWise1OperationCompleted;
        
        private System.Threading.SendOrPostCallback IsValidUserOperationCompleted;
        
        private System.Threading.SendOrPostCallback IsValidUserDVATOperationCompleted;
        
        private System.Threading.SendOrPostCallback NewIsValidUserOperationCompleted;
        
        private System.Threading.SendOrPostCallback getEventCalanderOperationCompleted;
        
        private System.Threading.SendOrPostCallback getEventMasterOperationCompleted;

        private AuthHeader authHeaderValueField;

        private System.Threading.SendOrPostCallback ActivateSMSServiceDealerOperationCompleted;
        
        private System.Threading.SendOrPostCallback test11OperationCompleted;
        
        private System.Threading.SendOrPostCallback setDNDSMSServiceOperationCompleted;
        
        private System.Threading.SendOrPostCallback removeDNDSMSServiceOperationCompleted;
        
        private System.Threading.SendOrPostCallback getAllDNDActivatedCompanyOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckLastRegistrationOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckCDKeyOperationCompleted;
        
        private System.Threading.SendOrPostCallback testSMSOperationCompleted;
        
        private System.Threading.SendOrPostCallback getDomainDetailOperationCompleted;
        
        private System.Threading.SendOrPostCallback getManOperationCompleted;
        
        private System.Threading.SendOrPostCallback getManNewOperationCompleted;
        
        private System.Threading.SendOrPostCallback getSMSSenderNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback setSMSSenderNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteSMSSenderNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback getPayrollActivationDateOperationCompleted;
        
        private System.Threading.SendOrPostCallback getPayrollActiveModuleOperationCompleted;
        
        private System.Threading.SendOrPostCallback getHeaderByIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback getCustomerIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback VerifyADPOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetGSTReturnDueDateOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetActiveYearOperationCompleted;
        
        private System.Threading.SendOrPostCallback ChangeCDKeyGSTOperationCompleted;
        
        private System.Threading.SendOrPostCallback CalculateTaxOperationCompleted;
        
        private System.Threading.SendOrPostCallback CalculateTaxoldOperationCompleted;
        
        private System.Threading.SendOrPostCallback HelloWorldOperationCompleted;
        
        private System.Threading.SendOrPostCallback getActivationDateOperationCompleted;
        
        private System.Threading.SendOrPostCallback UploadBannerOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetBannerOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPublicIPOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetMaildomaindetailOperationCompleted;
        
        private System.Threading.SendOrPostCallback CdkeyBlockOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPublicPortOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdatePublicIPOperationCompleted;
        
        private System.Threading.SendOrPostCallback CHKSTOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetOGOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckCDKeyGSTOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendMailwithAttachmentOperationCompleted;
        
        private System.Threading.SendOrPostCallback BindPatchProductMasterOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendMailOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateSetupDownloadRequestOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveDetailExtOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveDetailOperationCompleted;
        
        private System.Threading.SendOrPostCallback LogTdsDetailOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckDOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateSetupDownloadRequestOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckRequestOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetSrvDateOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetnewsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetHashOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckLicPeriodOperationCompleted;
        
        private System.Threading.SendOrPostCallback AllowedAppCoreOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckModuleOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckSrvNewOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckvalidityForTDNew1OperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckvalidityForTDNewOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckvalidityForTDOperationCompleted;
        
        private System.Threading.SendOrPostCallback updatevalidityForTDOperationCompleted;
        
        private System.Threading.SendOrPostCallback updatevalidityForTDStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckvalidityOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckSrvOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckSrvGenOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetMsgDetailNewOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetMsgDetailOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetVerDetailOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPayDetailOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetPayDetailWebOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetSig_ByteOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetSigOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetSigFromByteOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCusIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActivateSapb1LicOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckSapb1LicOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckSapb1DSCStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActivateFinSysLicOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckFinSysDSCStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback CheckFinSysLicOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetServerOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendAllMailOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendAllMail_WithTableOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddAllMailsOperationCompleted;
        
        private System.Threading.SendOrPostCallback getClientOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertbVATFeedBackOperationCompleted;
        
        private System.Threading.SendOrPostCallback InsertDemoFeedbackOperationCompleted;
        
        private System.Threading.SendOrPostCallback getBalanceSMSOperationCompleted;
        
        private System.Threading.SendOrPostCallback newgetBalanceSMSOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendBulkSMSWithoutDeleteOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendBulkSMSWithoutDeletenewOperationCompleted;
        
        private System.Threading.SendOrPostCallback ActivateSenderIDOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendBulkSMSOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendPendingSMSNewOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendPendingSMSOperationCompleted;
        
        private bool useDefaultCredentialsSetExplicitly;

        public Service1() {
            this.Url = global::WindowsApplication1.Properties.Settings.Default.DefaultDetector_brasatia_Service1;
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public AuthHeader AuthHeaderValue {
            get {
                return this.authHeaderValueField;
            }
            set {
                this.authHeaderValueField = value;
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
        
        public event GetPendingSMSCompletedEventHandler GetPendingSMSCompleted;
        
        public event newGetPendingSMSCompletedEventHandler newGetPendingSMSCompleted;
        
        public event UpdateSMSCreditCompletedEventHandler UpdateSMSCreditCompleted;
        
        public event getReportDateWiseCompletedEventHandler getReportDateWiseCompleted;
        
        public event getReportDateWise1CompletedEventHandler getReportDateWise1Completed;
        
        public event getReportMobileNumberwiseCompletedEventHandler getReportMobileNumberwiseCompleted;
        
        public event getReportMobileNumberwise1CompletedEventHandler getReportMobileNumberwise1Completed;
        
        public event getReportTextwiseCompletedEventHandler getReportTextwiseCompleted;
        
        public event getReportTextwise1CompletedEventHandler getReportTextwise1Completed;
        
        public event getReportNameWiseCompletedEventHandler getReportNameWiseCompleted;
        
        public event getReportNameWise1CompletedEventHandler getReportNameWise1Completed;
        
        public event IsValidUserCompletedEventHandler IsValidUserCompleted;
        
        public event IsValidUserDVATCompletedEventHandler IsValidUserDVATCompleted;
        
        public event NewIsValidUserCompletedEventHandler NewIsValidUserCompleted;
        
        public event getEventCalanderCompletedEventHandler getEventCalanderCompleted;
        
        public event getEventMasterCompletedEventHandler getEventMasterCompleted;

        public event ActivateSMSServiceDealerCompletedEventHandler ActivateSMSServiceDealerCompleted;
        
        public event test11CompletedEventHandler test11Completed;
        
        public event setDNDSMSServiceCompletedEventHandler setDNDSMSServiceCompleted;
        
        public event removeDNDSMSServiceCompletedEventHandler removeDNDSMSServiceCompleted;
        
        public event getAllDNDActivatedCompanyCompletedEventHandler getAllDNDActivatedCompanyCompleted;
        
        public event CheckLastRegistrationCompletedEventHandler CheckLastRegistrationCompleted;
        
        public event CheckCDKeyCompletedEventHandler CheckCDKeyCompleted;
        
        public event testSMSCompletedEventHandler testSMSCompleted;
        
        public event getDomainDetailCompletedEventHandler getDomainDetailCompleted;
        
        public event getManCompletedEventHandler getManCompleted;
        
        public event getManNewCompletedEventHandler getManNewCompleted;
        
        public event getSMSSenderNameCompletedEventHandler getSMSSenderNameCompleted;
        
        public event setSMSSenderNameCompletedEventHandler setSMSSenderNameCompleted;
        
        public event DeleteSMSSenderNameCompletedEventHandler DeleteSMSSenderNameCompleted;
        
        public event getPayrollActivationDateCompletedEventHandler getPayrollActivationDateCompleted;
        
        public event getPayrollActiveModuleCompletedEventHandler getPayrollActiveModuleCompleted;
        
        public event getHeaderByIDCompletedEventHandler getHeaderByIDCompleted;
        
        public event getCustomerIDCompletedEventHandler getCustomerIDCompleted;
        
        public event VerifyADPCompletedEventHandler VerifyADPCompleted;
        
        public event GetGSTReturnDueDateCompletedEventHandler GetGSTReturnDueDateCompleted;
        
        public event GetActiveYearCompletedEventHandler GetActiveYearCompleted;
        
        public event ChangeCDKeyGSTCompletedEventHandler ChangeCDKeyGSTCompleted;
        
        public event CalculateTaxCompletedEventHandler CalculateTaxCompleted;
        
        public event CalculateTaxoldCompletedEventHandler CalculateTaxoldCompleted;
        
        public event HelloWorldCompletedEventHandler HelloWorldCompleted;
        
        public event getActivationDateCompletedEventHandler getActivationDateCompleted;
        
        public event UploadBannerCompletedEventHandler UploadBannerCompleted;
        
        public event GetBannerCompletedEventHandler GetBannerCompleted;
        
        public event GetPublicIPCompletedEventHandler GetPublicIPCompleted;
        
        public event GetMaildomaindetailCompletedEventHandler GetMaildomaindetailCompleted;
        
        public event CdkeyBlockCompletedEventHandler CdkeyBlockCompleted;
        
        public event GetPublicPortCompletedEventHandler GetPublicPortCompleted;
        
        public event UpdatePublicIPCompletedEventHandler UpdatePublicIPCompleted;
        
        public event CHKSTCompletedEventHandler CHKSTCompleted;
        
        public event GetOGCompletedEventHandler GetOGCompleted;
        
        public event CheckCDKeyGSTCompletedEventHandler CheckCDKeyGSTCompleted;
        
        public event SendMailwithAttachmentCompletedEventHandler SendMailwithAttachmentCompleted;
        
        public event BindPatchProductMasterCompletedEventHandler BindPatchProductMasterCompleted;
        
        public event SendMailCompletedEventHandler SendMailCompleted;
        
        public event UpdateSetupDownloadRequestCompletedEventHandler UpdateSetupDownloadRequestCompleted;
        
        public event SaveDetailExtCompletedEventHandler SaveDetailExtCompleted;
        
        public event SaveDetailCompletedEventHandler SaveDetailCompleted;
        
        public event LogTdsDetailCompletedEventHandler LogTdsDetailCompleted;
        
        public event CheckDCompletedEventHandler CheckDCompleted;
        
        public event CreateSetupDownloadRequestCompletedEventHandler CreateSetupDownloadRequestCompleted;
        
        public event CheckRequestCompletedEventHandler CheckRequestCompleted;
        
        public event GetSrvDateCompletedEventHandler GetSrvDateCompleted;
        
        public event GetnewsCompletedEventHandler GetnewsCompleted;
        
        public event GetHashCompletedEventHandler GetHashCompleted;
        
        public event CheckLicPeriodCompletedEventHandler CheckLicPeriodCompleted;
        
        public event AllowedAppCoreCompletedEventHandler AllowedAppCoreCompleted;
        
        public event CheckModuleCompletedEventHandler CheckModuleCompleted;
        
        public event CheckSrvNewCompletedEventHandler CheckSrvNewCompleted;
        
        public event CheckvalidityForTDNew1CompletedEventHandler CheckvalidityForTDNew1Completed;
        
        public event CheckvalidityForTDNewCompletedEventHandler CheckvalidityForTDNewCompleted;
        
        public event CheckvalidityForTDCompletedEventHandler CheckvalidityForTDCompleted;
        
        public event updatevalidityForTDCompletedEventHandler updatevalidityForTDCompleted;
        
        public event updatevalidityForTDStatusCompletedEventHandler updatevalidityForTDStatusCompleted;
        
        public event CheckvalidityCompletedEventHandler CheckvalidityCompleted;
        
        public event CheckSrvCompletedEventHandler CheckSrvCompleted;
        
        public event CheckSrvGenCompletedEventHandler CheckSrvGenCompleted;
        
        public event GetMsgDetailNewCompletedEventHandler GetMsgDetailNewCompleted;
        
        public event GetMsgDetailCompletedEventHandler GetMsgDetailCompleted;
        
        public event GetVerDetailCompletedEventHandler GetVerDetailCompleted;
        
        public event GetPayDetailCompletedEventHandler GetPayDetailCompleted;
        
        public event GetPayDetailWebCompletedEventHandler GetPayDetailWebCompleted;
        
        public event GetSig_ByteCompletedEventHandler GetSig_ByteCompleted;
        
        public event GetSigCompletedEventHandler GetSigCompleted;
        
        public event GetSigFromByteCompletedEventHandler GetSigFromByteCompleted;
        
        public event GetCusIDCompletedEventHandler GetCusIDCompleted;
        
        public event ActivateSapb1LicCompletedEventHandler ActivateSapb1LicCompleted;
        
        public event CheckSapb1LicCompletedEventHandler CheckSapb1LicCompleted;
        
        public event CheckSapb1DSCStatusCompletedEventHandler CheckSapb1DSCStatusCompleted;
        
        public event ActivateFinSysLicCompletedEventHandler ActivateFinSysLicCompleted;
        
        public event CheckFinSysDSCStatusCompletedEventHandler CheckFinSysDSCStatusCompleted;
        
        public event CheckFinSysLicCompletedEventHandler CheckFinSysLicCompleted;
        
        public event GetServerCompletedEventHandler GetServerCompleted;
        
        public event SendAllMailCompletedEventHandler SendAllMailCompleted;
        
        public event SendAllMail_WithTableCompletedEventHandler SendAllMail_WithTableCompleted;
        
        public event AddAllMailsCompletedEventHandler AddAllMailsCompleted;
        
        public event getClientCompletedEventHandler getClientCompleted;
        
        public event InsertbVATFeedBackCompletedEventHandler InsertbVATFeedBackCompleted;
        
        public event InsertDemoFeedbackCompletedEventHandler InsertDemoFeedbackCompleted;
        
        public event getBalanceSMSCompletedEventHandler getBalanceSMSCompleted;
        
        public event newgetBalanceSMSCompletedEventHandler newgetBalanceSMSCompleted;
        
        public event SendBulkSMSWithoutDeleteCompletedEventHandler SendBulkSMSWithoutDeleteCompleted;
        
        public event SendBulkSMSWithoutDeletenewCompletedEventHandler SendBulkSMSWithoutDeletenewCompleted;
        
        public event ActivateSenderIDCompletedEventHandler ActivateSenderIDCompleted;
        
        public event SendBulkSMSCompletedEventHandler SendBulkSMSCompleted;
        
        public event SendPendingSMSNewCompletedEventHandler SendPendingSMSNewCompleted;
        
        public event SendPendingSMSCompletedEventHandler SendPendingSMSCompleted;
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetPendingSMS", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public short GetPendingSMS(decimal CompanyID) {
            object[] results = this.Invoke("GetPendingSMS", new object[] {
                        CompanyID});
            return ((short)(results[0]));
        }
        
        public void GetPendingSMSAsync(decimal CompanyID) {
            this.GetPendingSMSAsync(CompanyID, null);
        }
        
        public void GetPendingSMSAsync(decimal CompanyID, object userState) {
            if ((this.GetPendingSMSOperationCompleted == null)) {
                this.GetPendingSMSOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetPendingSMSOperationCompleted);
            }
            this.InvokeAsync("GetPendingSMS", new object[] {
                        CompanyID}, this.GetPendingSMSOperationCompleted, userState);
        }
        
        private void OnGetPendingSMSOperationCompleted(object arg) {
            if ((this.GetPendingSMSCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetPendingSMSCompleted(this, new GetPendingSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newGetPendingSMS", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public short newGetPendingSMS(decimal CompanyID, short place) {
            object[] results = this.Invoke("newGetPendingSMS", new object[] {
                        CompanyID,
                        place});
            return ((short)(results[0]));
        }
        
        public void newGetPendingSMSAsync(decimal CompanyID, short place) {
            this.newGetPendingSMSAsync(CompanyID, place, null);
        }
        
        public void newGetPendingSMSAsync(decimal CompanyID, short place, object userState) {
            if ((this.newGetPendingSMSOperationCompleted == null)) {
                this.newGetPendingSMSOperationCompleted = new System.Threading.SendOrPostCallback(this.OnnewGetPendingSMSOperationCompleted);
            }
            this.InvokeAsync("newGetPendingSMS", new object[] {
                        CompanyID,
                        place}, this.newGetPendingSMSOperationCompleted, userState);
        }
        
        private void OnnewGetPendingSMSOperationCompleted(object arg) {
            if ((this.newGetPendingSMSCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.newGetPendingSMSCompleted(this, new newGetPendingSMSCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/UpdateSMSCredit", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateSMSCredit(short CompanyID, double CreditedValue, string CreditedBy) {
            object[] results = this.Invoke("UpdateSMSCredit", new object[] {
                        CompanyID,
                        CreditedValue,
                        CreditedBy});
            return ((bool)(results[0]));
        }
        
        public void UpdateSMSCreditAsync(short CompanyID, double CreditedValue, string CreditedBy) {
            this.UpdateSMSCreditAsync(CompanyID, CreditedValue, CreditedBy, null);
        }
        
        public void UpdateSMSCreditAsync(short CompanyID, double CreditedValue, string CreditedBy, object userState) {
            if ((this.UpdateSMSCreditOperationCompleted == null)) {
                this.UpdateSMSCreditOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateSMSCreditOperationCompleted);
            }
            this.InvokeAsync("UpdateSMSCredit", new object[] {
                        CompanyID,
                        CreditedValue,
                        CreditedBy}, this.UpdateSMSCreditOperationCompleted, userState);
        }
        
        private void OnUpdateSMSCreditOperationCompleted(object arg) {
            if ((this.UpdateSMSCreditCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateSMSCreditCompleted(this, new UpdateSMSCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportDateWise", RequestElementName="newgetReportDateWise", RequestNamespace="http://tempuri.org/", ResponseElementName="newgetReportDateWiseResponse", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("newgetReportDateWiseResult")]
        public string getReportDateWise(double CompanyID, double Fromdate, double Todate, short Place) {
            object[] results = this.Invoke("getReportDateWise", new object[] {
                        CompanyID,
                        Fromdate,
                        Todate,
                        Place});
            return ((string)(results[0]));
        }
        
        public void getReportDateWiseAsync(double CompanyID, double Fromdate, double Todate, short Place) {
            this.getReportDateWiseAsync(CompanyID, Fromdate, Todate, Place, null);
        }
        
        public void getReportDateWiseAsync(double CompanyID, double Fromdate, double Todate, short Place, object userState) {
            if ((this.getReportDateWiseOperationCompleted == null)) {
                this.getReportDateWiseOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportDateWiseOperationCompleted);
            }
            this.InvokeAsync("getReportDateWise", new object[] {
                        CompanyID,
                        Fromdate,
                        Todate,
                        Place}, this.getReportDateWiseOperationCompleted, userState);
        }
        
        private void OngetReportDateWiseOperationCompleted(object arg) {
            if ((this.getReportDateWiseCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportDateWiseCompleted(this, new getReportDateWiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.WebMethodAttribute(MessageName="getReportDateWise1")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/getReportDateWise", RequestElementName="getReportDateWise", RequestNamespace="http://tempuri.org/", ResponseElementName="getReportDateWiseResponse", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("getReportDateWiseResult")]
        public string getReportDateWise(double CompanyID, double Fromdate, double Todate) {
            object[] results = this.Invoke("getReportDateWise1", new object[] {
                        CompanyID,
                        Fromdate,
                        Todate});
            return ((string)(results[0]));
        }
        
        public void getReportDateWise1Async(double CompanyID, double Fromdate, double Todate) {
            this.getReportDateWise1Async(CompanyID, Fromdate, Todate, null);
        }
        
        public void getReportDateWise1Async(double CompanyID, double Fromdate, double Todate, object userState) {
            if ((this.getReportDateWise1OperationCompleted == null)) {
                this.getReportDateWise1OperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportDateWise1OperationCompleted);
            }
            this.InvokeAsync("getReportDateWise1", new object[] {
                        CompanyID,
                        Fromdate,
                        Todate}, this.getReportDateWise1OperationCompleted, userState);
        }
        
        private void OngetReportDateWise1OperationCompleted(object arg) {
            if ((this.getReportDateWise1Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportDateWise1Completed(this, new getReportDateWise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/newgetReportMobileNumberwise", RequestElementName="newgetReportMobileNumberwise", RequestNamespace="http://tempuri.org/", ResponseElementName="newgetReportMobileNumberwiseResponse", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("newgetReportMobileNumberwiseResult")]
        public string getReportMobileNumberwise(double CompanyID, string MobileNumber, short Place) {
            object[] results = this.Invoke("getReportMobileNumberwise", new object[] {
                        CompanyID,
                        MobileNumber,
                        Place});
            return ((string)(results[0]));
        }
        
        public void getReportMobileNumberwiseAsync(double CompanyID, string MobileNumber, short Place) {
            this.getReportMobileNumberwiseAsync(CompanyID, MobileNumber, Place, null);
        }
        
        public void getReportMobileNumberwiseAsync(double CompanyID, string MobileNumber, short Place, object userState) {
            if ((this.getReportMobileNumberwiseOperationCompleted == null)) {
                this.getReportMobileNumberwiseOperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportMobileNumberwiseOperationCompleted);
            }
            this.InvokeAsync("getReportMobileNumberwise", new object[] {
                        CompanyID,
                        MobileNumber,
                        Place}, this.getReportMobileNumberwiseOperationCompleted, userState);
        }
        
        private void OngetReportMobileNumberwiseOperationCompleted(object arg) {
            if ((this.getReportMobileNumberwiseCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportMobileNumberwiseCompleted(this, new getReportMobileNumberwiseCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.WebMethodAttribute(MessageName="getReportMobileNumberwise1")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/oldgetReportMobileNumberwise", RequestElementName="oldgetReportMobileNumberwise", RequestNamespace="http://tempuri.org/", ResponseElementName="oldgetReportMobileNumberwiseResponse", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        [return: System.Xml.Serialization.XmlElementAttribute("oldgetReportMobileNumberwiseResult")]
        public string getReportMobileNumberwise(double CompanyID, string MobileNumber) {
            object[] results = this.Invoke("getReportMobileNumberwise1", new object[] {
                        CompanyID,
                        MobileNumber});
            return ((string)(results[0]));
        }
        
        public void getReportMobileNumberwise1Async(double CompanyID, string MobileNumber) {
            this.getReportMobileNumberwise1Async(CompanyID, MobileNumber, null);
        }
        
        public void getReportMobileNumberwise1Async(double CompanyID, string MobileNumber, object userState) {
            if ((this.getReportMobileNumberwise1OperationCompleted == null)) {
                this.getReportMobileNumberwise1OperationCompleted = new System.Threading.SendOrPostCallback(this.OngetReportMobileNumberwise1OperationCompleted);
            }
            this.InvokeAsync("getReportMobileNumberwise1", new object[] {
                        CompanyID,
                        MobileNumber}, this.getReportMobileNumberwise1OperationCompleted, userState);
        }
        
        private void OngetReportMobileNumberwise1OperationCompleted(object arg) {
            if ((this.getReportMobileNumberwise1Completed != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.getReportMobileNumberwise1Completed(this, new getReportMobileNumberwise1CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
