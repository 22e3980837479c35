/*
 * SOAP client for the patch service, built on SoapHttpClientProtocol. The constructor takes the
 * endpoint from the PatchServiceUrl app setting. BindPatchProductMaster posts one request, carries
 * AuthHeaderValue as a SOAP header and returns the DataSet in the reply. AuthHeader defines that
 * header's UserName and Password elements. The handler fields and the delegate types at the end
 * give each named operation a completion callback type of the sender and AsyncCompletedEventArgs
 * form.
 */
namespace PatchDownloader.com.lansavia.www
{
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    [System.Web.Services.WebServiceBindingAttribute(Name="Service1Soap", Namespace="http://tempuri.org/")]
    public partial class Service1 : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <summary>
        /// Each of these fields holds handlers of one of the completion delegate types declared at
        /// the end of the namespace, matched by name.
        /// </summary>
        private getPayrollActivationDateCompletedEventHandler getPayrollActivationDateCompletedHandlers;

        private getPayrollActiveModuleCompletedEventHandler getPayrollActiveModuleCompletedHandlers;

        private getHeaderByIDCompletedEventHandler getHeaderByIDCompletedHandlers;

        private getCustomerIDCompletedEventHandler getCustomerIDCompletedHandlers;

        private VerifyADPCompletedEventHandler verifyADPCompletedHandlers;

        private GetGSTReturnDueDateCompletedEventHandler getGSTReturnDueDateCompletedHandlers;

        private GetActiveYearCompletedEventHandler getActiveYearCompletedHandlers;

        private ChangeCDKeyGSTCompletedEventHandler changeCDKeyGSTCompletedHandlers;

        private CalculateTaxCompletedEventHandler calculateTaxCompletedHandlers;

        private HelloWorldCompletedEventHandler helloWorldCompletedHandlers;

        private CHKSTCompletedEventHandler chkstCompletedHandlers;

        private GetOGCompletedEventHandler getOGCompletedHandlers;

        private CheckCDKeyGSTCompletedEventHandler checkCDKeyGSTCompletedHandlers;

        private SendMailwithAttachmentCompletedEventHandler sendMailwithAttachmentCompletedHandlers;

        private BindPatchProductMasterCompletedEventHandler bindPatchProductMasterCompletedHandlers;

        private SendMailCompletedEventHandler sendMailCompletedHandlers;

        private UpdateSetupDownloadRequestCompletedEventHandler updateSetupDownloadRequestCompletedHandlers;

        private SaveDetailExtCompletedEventHandler saveDetailExtCompletedHandlers;

        private SaveDetailCompletedEventHandler saveDetailCompletedHandlers;

        private CheckDCompletedEventHandler checkDCompletedHandlers;

        private CreateSetupDownloadRequestCompletedEventHandler createSetupDownloadRequestCompletedHandlers;

        private CheckRequestCompletedEventHandler checkRequestCompletedHandlers;

        private GetSrvDateCompletedEventHandler getSrvDateCompletedHandlers;

        private CheckLicPeriodCompletedEventHandler checkLicPeriodCompletedHandlers;

        private CheckModuleCompletedEventHandler checkModuleCompletedHandlers;

        /// <summary>
        /// Backing store of the header sent with each call marked SoapHeader("AuthHeaderValue"). It
        /// stays null until a caller sets it, and the same object goes out on every call until it
        /// is replaced.
        /// </summary>
        private AuthHeader authHeaderValueField;

        public Service1() {
            // The address comes from the application config, so the endpoint can change through
            // the config file alone, without a rebuild.
            this.Url = System.Configuration.ConfigurationManager.AppSettings["PatchServiceUrl"];
        }

        /// <summary>
        /// The SoapHeader attribute on BindPatchProductMaster names this property by string, so the
        /// property and that string must be renamed together.
        /// </summary>
        public AuthHeader AuthHeaderValue {
            get {
                return this.authHeaderValueField;
            }
            set {
                this.authHeaderValueField = value;
            }
        }

        /// <remarks/>
        [System.Web.Services.Protocols.SoapHeaderAttribute("AuthHeaderValue")]
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://tempuri.org/BindPatchProductMaster", RequestNamespace="http://tempuri.org/", ResponseNamespace="http://tempuri.org/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet BindPatchProductMaster() {
            // Invoke serializes the call under the SOAP action and namespaces given in the
            // attribute above. The empty array matches an operation that takes no parameters. The
            // call blocks until the reply arrives; a SOAP fault is raised as an exception.
            object[] results = this.Invoke("BindPatchProductMaster", new object[0]);
            // The first result is the operation's return value, deserialized into a DataSet
            // together with its schema.
            return ((System.Data.DataSet)(results[0]));
        }
    }

    /// <remarks/>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://tempuri.org/")]
    [System.Xml.Serialization.XmlRootAttribute(Namespace="http://tempuri.org/", IsNullable=false)]
    public partial class AuthHeader : System.Web.Services.Protocols.SoapHeader {

        /// <summary>
        /// These are serialized as the UserName and Password child elements of the header, named
        /// after the properties, so renaming a property changes what the service receives.
        /// </summary>
        private string userNameField;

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
    /// Completion callback types, one per operation name, all of the sender and
    /// AsyncCompletedEventArgs form, whose Error and Cancelled tell how a call ended.
    /// </summary>
    public delegate void getPayrollActivationDateCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getPayrollActiveModuleCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getHeaderByIDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void getCustomerIDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void VerifyADPCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetGSTReturnDueDateCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetActiveYearCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void ChangeCDKeyGSTCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CalculateTaxCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void HelloWorldCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CHKSTCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetOGCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckCDKeyGSTCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendMailwithAttachmentCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// The callback type matching BindPatchProductMaster; the
    /// bindPatchProductMasterCompletedHandlers field stores handlers of this type.
    /// </summary>
    public delegate void BindPatchProductMasterCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SendMailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void UpdateSetupDownloadRequestCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SaveDetailExtCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void SaveDetailCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckDCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CreateSetupDownloadRequestCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckRequestCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void GetSrvDateCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckLicPeriodCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public delegate void CheckModuleCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

}
