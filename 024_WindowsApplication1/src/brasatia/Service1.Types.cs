/*
 * Extends the Service1 SOAP proxy with two synchronous calls, CheckSrvNew and GetActiveYear, and
 * declares the authentication header and the types used for asynchronous completions. Each call
 * sends one string through the proxy's Invoke under its operation name, with the AuthHeaderValue
 * member attached as a SOAP header, and casts the first returned element to string. The typed
 * completion args keep the whole result array and hand out element 0 through Result only after the
 * base class has checked for an error or cancellation. The other handler types take plain
 * AsyncCompletedEventArgs and carry no result.
 */
namespace WindowsApplication1.brasatia {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    public partial class Service1 {

        /// <summary>Online activation: the encrypted "cdkey@regid" gives back the encrypted
        /// "key-serial@registration" of an activated licence, or a refusal.</summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/CheckSrvNew", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string CheckSrvNew(string str) {
            // The one argument travels in a one-element array, matching the Wrapped parameter
            // style declared above, and the string names the operation to call.
            object[] results = this.Invoke("CheckSrvNew", new object[] {
                        str});
            // Element 0 is the operation's return value; the cast throws InvalidCastException if
            // it is not a string, and a null element comes back as null.
            return ((string)(results[0]));
        }

        /// <summary>The financial year that an activated key is licensed for.</summary>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/GetActiveYear", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetActiveYear(string str) {
            // Same path as CheckSrvNew with its own SOAP action; whatever the AuthHeaderValue
            // member holds at call time is sent with both calls.
            object[] results = this.Invoke("GetActiveYear", new object[] {
                        str});
            return ((string)(results[0]));
        }

        /// <summary>
        /// True only for a non-empty URL whose host is localhost in any letter case on port 1024 or
        /// higher: a localhost URL on port 8080 gives true, the same host on default port 80 gives
        /// false, and null or empty gives false.
        /// </summary>
        private bool IsLocalFileSystemWebService(string url) {
            if (((url == null) 
                        || (url == string.Empty))) {
                return false;
            }
            // Only null and empty are screened out above, so a relative or malformed string makes
            // this constructor throw UriFormatException.
            System.Uri wsUri = new System.Uri(url);
            // The host is compared as a name, so a numeric loopback address returns false.
            if (((wsUri.Port >= 1024) 
                        && (string.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) == 0))) {
                return true;
            }
            return false;
        }
    }

    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://tempuri.org/", IsNullable=false)]
    public partial class AuthHeader : System.Web.Services.Protocols.SoapHeader {

        /// <summary>
        /// Backing field for UserName; the property stores and returns it with no check, so null or
        /// empty goes into the header unchanged.
        /// </summary>
        private string userNameField;

        /// <summary>
        /// Backing field for Password, handled the same way as UserName.
        /// </summary>
        private string passwordField;

        /// <remarks/>
        public string UserName {
            get {
                return this.userNameField;
            }
            set {
                this.userNameField = value;
            }
        }

        /// <remarks/>
        public string Password {
            get {
                return this.passwordField;
            }
            set {
                this.passwordField = value;
            }
        }
    }

    /// <summary>
    /// Handler type for the GetPendingSMS completion; it takes the typed args below, so a handler
    /// reads the operation's value through Result.
    /// </summary>
    public delegate void GetPendingSMSCompletedEventHandler(object sender, GetPendingSMSCompletedEventArgs e);

    public partial class GetPendingSMSCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Holds the whole result array of the call, of which only element 0 is exposed.
        /// </summary>
        private object[] results;

        /// <summary>
        /// Internal, so only this assembly creates these args; the exception and cancelled flag go
        /// to the base class, which Result consults before reading.
        /// </summary>
        internal GetPendingSMSCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            // The array reference is kept as given, so the args and the code that built them share
            // one array.
            this.results = results;
        }

        public object Result {
            get {
                // Throws InvalidOperationException when the call was cancelled and
                // TargetInvocationException wrapping Error when it failed, so handlers should
                // check Cancelled and Error before reading Result.
                this.RaiseExceptionIfNecessary();
                // Returned as object, so the handler casts it to the operation's return type; an
                // empty array would throw IndexOutOfRangeException here.
                return this.results[0];
            }
        }
    }

    /// <summary>
    /// Each operation with a result has its own delegate and args pair of the same shape; because
    /// the delegate types differ, a handler for one operation cannot be attached to another's
    /// completion.
    /// </summary>
    public delegate void newGetPendingSMSCompletedEventHandler(object sender, newGetPendingSMSCompletedEventArgs e);

    public partial class newGetPendingSMSCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// As in the GetPendingSMS args, the full array is stored and Result exposes only element
        /// 0.
        /// </summary>
        private object[] results;

        internal newGetPendingSMSCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public object Result {
            get {
                this.RaiseExceptionIfNecessary();
                return this.results[0];
            }
        }
    }

    /// <summary>
    /// Handler type for the UpdateSMSCredit completion, with typed args whose Result gives the
    /// operation's value once the error check passes.
    /// </summary>
    public delegate void UpdateSMSCreditCompletedEventHandler(object sender, UpdateSMSCreditCompletedEventArgs e);

    public partial class UpdateSMSCreditCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateSMSCreditCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public object Result {
            get {
                this.RaiseExceptionIfNecessary();
                return this.results[0];
            }
        }
    }

    /// <summary>
    /// getReportDateWise and getReportDateWise1 are separate operations, each with its own handler
    /// and args type, so a handler written for one cannot serve the other.
    /// </summary>
    public delegate void getReportDateWiseCompletedEventHandler(object sender, getReportDateWiseCompletedEventArgs e);

    public partial class getReportDateWiseCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal getReportDateWiseCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public object Result {
            get {
                this.RaiseExceptionIfNecessary();
                return this.results[0];
            }
        }
    }

    public delegate void getReportDateWise1CompletedEventHandler(object sender, getReportDateWise1CompletedEventArgs e);

    public partial class getReportDateWise1CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal getReportDateWise1CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public object Result {
            get {
                this.RaiseExceptionIfNecessary();
                return this.results[0];
            }
        }
    }

    /// <summary>
    /// The mobile-number report pair follows the same shape: one value in element 0 behind the
    /// error and cancellation check.
    /// </summary>
    public delegate void getReportMobileNumberwiseCompletedEventHandler(object sender, getReportMobileNumberwiseCompletedEventArgs e);

    public partial class getReportMobileNumberwiseCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal getReportMobileNumberwiseCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public object Result {
            get {
                this.RaiseExceptionIfNecessary();
                return this.results[0];
            }
        }
    }

    /// <summary>
    /// Like its unnumbered twin, this args type exposes its value only through Result.
    /// </summary>
    public delegate void getReportMobileNumberwise1CompletedEventHandler(object sender, getReportMobileNumberwise1CompletedEventArgs e);

    public partial class getReportMobileNumberwise1CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal getReportMobileNumberwise1CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : 
                base(exception, cancelled, userState) {
            this.results = results;
        }

        public object Result {
            get {
                this.RaiseExceptionIfNecessary();
                return this.results[0];
            }
        }
    }

    /// <summary>
    /// From here to the end every handler type takes plain AsyncCompletedEventArgs, which holds
    /// only Error, Cancelled and UserState, so these completions report how a call ended but give
    /// no return value.
    /// </summary>
    public delegate void getReportTextwiseCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getReportTextwise1CompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getReportNameWiseCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getReportNameWise1CompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The user validation operations each get their own handler type although all of these share
    /// one signature, so handlers stay tied to one operation by type.
    /// </summary>
    public delegate void IsValidUserCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void IsValidUserDVATCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void NewIsValidUserCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getEventCalanderCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getEventMasterCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ActivateSMSServiceDealerCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void test11CompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void setDNDSMSServiceCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void removeDNDSMSServiceCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getAllDNDActivatedCompanyCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckLastRegistrationCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckCDKeyCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void testSMSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getDomainDetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getManCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getManNewCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getSMSSenderNameCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void setSMSSenderNameCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void DeleteSMSSenderNameCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The payroll activation date and active module completions likewise carry no value; a handler
    /// can only see whether the call succeeded.
    /// </summary>
    public delegate void getPayrollActivationDateCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getPayrollActiveModuleCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getHeaderByIDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getCustomerIDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void VerifyADPCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetGSTReturnDueDateCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// GetActiveYear's completion args expose no year; the synchronous GetActiveYear above returns
    /// it as a string.
    /// </summary>
    public delegate void GetActiveYearCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ChangeCDKeyGSTCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CalculateTaxCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// CalculateTaxold is a separate operation from CalculateTax and has its own handler type, so
    /// the two completions cannot share a delegate instance type.
    /// </summary>
    public delegate void CalculateTaxoldCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void HelloWorldCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getActivationDateCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void UploadBannerCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetBannerCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetPublicIPCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetMaildomaindetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CdkeyBlockCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetPublicPortCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void UpdatePublicIPCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CHKSTCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetOGCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckCDKeyGSTCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendMailwithAttachmentCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void BindPatchProductMasterCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendMailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void UpdateSetupDownloadRequestCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SaveDetailExtCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SaveDetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void LogTdsDetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CreateSetupDownloadRequestCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckRequestCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetSrvDateCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetnewsCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetHashCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckLicPeriodCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AllowedAppCoreCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckModuleCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// CheckSrvNew's completion args likewise carry no reply; the synchronous CheckSrvNew above
    /// returns it.
    /// </summary>
    public delegate void CheckSrvNewCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckvalidityForTDNew1CompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckvalidityForTDNewCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckvalidityForTDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void updatevalidityForTDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void updatevalidityForTDStatusCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckvalidityCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckSrvCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckSrvGenCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetMsgDetailNewCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetMsgDetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetVerDetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetPayDetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetPayDetailWebCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetSigCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetSigFromByteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetCusIDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ActivateSapb1LicCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The license and status checks for each product line have separate handler types, and none of
    /// them passes back the checked result.
    /// </summary>
    public delegate void CheckSapb1LicCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckSapb1DSCStatusCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ActivateFinSysLicCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckFinSysDSCStatusCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckFinSysLicCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetServerCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendAllMailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void AddAllMailsCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getClientCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void InsertbVATFeedBackCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void InsertDemoFeedbackCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getBalanceSMSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void newgetBalanceSMSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendBulkSMSWithoutDeleteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendBulkSMSWithoutDeletenewCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ActivateSenderIDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendBulkSMSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendPendingSMSNewCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendPendingSMSCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetSig_ByteCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Last of the handler types; like every one since getReportTextwise, it passes only the
    /// outcome of the call and the caller's UserState.
    /// </summary>
    public delegate void SendAllMail_WithTableCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

}
