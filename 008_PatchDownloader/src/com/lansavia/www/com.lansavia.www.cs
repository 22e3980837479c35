namespace PatchDownloader.com.lansavia.www
{
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;


    public partial class Service1 : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public event getPayrollActivationDateCompletedEventHandler getPayrollActivationDateCompleted {
            // Explicit add/remove accessors keep this event's handlers in the field
            // getPayrollActivationDateCompletedHandlers, so firing the notice means invoking that
            // field directly; it is null until the first handler is added and again after the last
            // is removed.
            add { getPayrollActivationDateCompletedHandlers += value; }
            // Removing a handler that was never added leaves the field unchanged, and a handler
            // added twice runs twice until it is removed twice.
            remove { getPayrollActivationDateCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event getPayrollActiveModuleCompletedEventHandler getPayrollActiveModuleCompleted {
            // Each event has its own backing field; pointing two events at one field would deliver
            // one call's completion to both sets of subscribers.
            add { getPayrollActiveModuleCompletedHandlers += value; }
            remove { getPayrollActiveModuleCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event getHeaderByIDCompletedEventHandler getHeaderByIDCompleted {
            add { getHeaderByIDCompletedHandlers += value; }
            remove { getHeaderByIDCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event getCustomerIDCompletedEventHandler getCustomerIDCompleted {
            add { getCustomerIDCompletedHandlers += value; }
            remove { getCustomerIDCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event VerifyADPCompletedEventHandler VerifyADPCompleted {
            // Delegate += and -= on a field are not atomic, so subscribing from several threads at
            // once can lose a handler.
            add { verifyADPCompletedHandlers += value; }
            remove { verifyADPCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event GetGSTReturnDueDateCompletedEventHandler GetGSTReturnDueDateCompleted {
            add { getGSTReturnDueDateCompletedHandlers += value; }
            remove { getGSTReturnDueDateCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event GetActiveYearCompletedEventHandler GetActiveYearCompleted {
            add { getActiveYearCompletedHandlers += value; }
            remove { getActiveYearCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event ChangeCDKeyGSTCompletedEventHandler ChangeCDKeyGSTCompleted {
            add { changeCDKeyGSTCompletedHandlers += value; }
            remove { changeCDKeyGSTCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CalculateTaxCompletedEventHandler CalculateTaxCompleted {
            add { calculateTaxCompletedHandlers += value; }
            remove { calculateTaxCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event HelloWorldCompletedEventHandler HelloWorldCompleted {
            add { helloWorldCompletedHandlers += value; }
            remove { helloWorldCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CHKSTCompletedEventHandler CHKSTCompleted {
            add { chkstCompletedHandlers += value; }
            remove { chkstCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event GetOGCompletedEventHandler GetOGCompleted {
            add { getOGCompletedHandlers += value; }
            remove { getOGCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CheckCDKeyGSTCompletedEventHandler CheckCDKeyGSTCompleted {
            // CheckCDKeyGSTCompleted keeps its handlers in checkCDKeyGSTCompletedHandlers, apart
            // from ChangeCDKeyGSTCompleted in changeCDKeyGSTCompletedHandlers, so the two
            // licence-key calls report separately.
            add { checkCDKeyGSTCompletedHandlers += value; }
            remove { checkCDKeyGSTCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event SendMailwithAttachmentCompletedEventHandler SendMailwithAttachmentCompleted {
            add { sendMailwithAttachmentCompletedHandlers += value; }
            remove { sendMailwithAttachmentCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event BindPatchProductMasterCompletedEventHandler BindPatchProductMasterCompleted {
            add { bindPatchProductMasterCompletedHandlers += value; }
            remove { bindPatchProductMasterCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event SendMailCompletedEventHandler SendMailCompleted {
            add { sendMailCompletedHandlers += value; }
            remove { sendMailCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event UpdateSetupDownloadRequestCompletedEventHandler UpdateSetupDownloadRequestCompleted {
            // UpdateSetupDownloadRequestCompleted uses updateSetupDownloadRequestCompletedHandlers
            // and CreateSetupDownloadRequestCompleted uses
            // createSetupDownloadRequestCompletedHandlers, keeping the two download-request
            // notices apart.
            add { updateSetupDownloadRequestCompletedHandlers += value; }
            remove { updateSetupDownloadRequestCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event SaveDetailExtCompletedEventHandler SaveDetailExtCompleted {
            add { saveDetailExtCompletedHandlers += value; }
            remove { saveDetailExtCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event SaveDetailCompletedEventHandler SaveDetailCompleted {
            add { saveDetailCompletedHandlers += value; }
            remove { saveDetailCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CheckDCompletedEventHandler CheckDCompleted {
            add { checkDCompletedHandlers += value; }
            remove { checkDCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CreateSetupDownloadRequestCompletedEventHandler CreateSetupDownloadRequestCompleted {
            add { createSetupDownloadRequestCompletedHandlers += value; }
            remove { createSetupDownloadRequestCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CheckRequestCompletedEventHandler CheckRequestCompleted {
            add { checkRequestCompletedHandlers += value; }
            remove { checkRequestCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event GetSrvDateCompletedEventHandler GetSrvDateCompleted {
            // Handlers stored in getSrvDateCompletedHandlers run only for GetSrvDate completions,
            // never for any other call on this client.
            add { getSrvDateCompletedHandlers += value; }
            remove { getSrvDateCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CheckLicPeriodCompletedEventHandler CheckLicPeriodCompleted {
            add { checkLicPeriodCompletedHandlers += value; }
            remove { checkLicPeriodCompletedHandlers -= value; }
        }

        /// <remarks/>
        public event CheckModuleCompletedEventHandler CheckModuleCompleted {
            // The backing fields are one per event, each named after its event; a new event needs
            // a fresh field that no other accessor pair uses.
            add { checkModuleCompletedHandlers += value; }
            remove { checkModuleCompletedHandlers -= value; }
        }
    }
}
