namespace PatchDownloader.com.lansavia.www
{
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;


    public partial class Service1 : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public event getPayrollActivationDateCompletedEventHandler getPayrollActivationDateCompleted {
            // Explicit add/remove accessors keep this event's handlers in the field hg, so firing
            // the notice means invoking hg directly; hg is null until the first handler is added
            // and again after the last is removed.
            add { hg += value; }
            // Removing a handler that was never added leaves hg unchanged, and a handler added
            // twice runs twice until it is removed twice.
            remove { hg -= value; }
        }

        /// <remarks/>
        public event getPayrollActiveModuleCompletedEventHandler getPayrollActiveModuleCompleted {
            // Each event has its own backing field; pointing two events at one field would deliver
            // one call's completion to both sets of subscribers.
            add { hh += value; }
            remove { hh -= value; }
        }

        /// <remarks/>
        public event getHeaderByIDCompletedEventHandler getHeaderByIDCompleted {
            add { hi += value; }
            remove { hi -= value; }
        }

        /// <remarks/>
        public event getCustomerIDCompletedEventHandler getCustomerIDCompleted {
            add { hj += value; }
            remove { hj -= value; }
        }

        /// <remarks/>
        public event VerifyADPCompletedEventHandler VerifyADPCompleted {
            // Delegate += and -= on a field are not atomic, so subscribing from several threads at
            // once can lose a handler.
            add { hk += value; }
            remove { hk -= value; }
        }

        /// <remarks/>
        public event GetGSTReturnDueDateCompletedEventHandler GetGSTReturnDueDateCompleted {
            add { hl += value; }
            remove { hl -= value; }
        }

        /// <remarks/>
        public event GetActiveYearCompletedEventHandler GetActiveYearCompleted {
            add { hm += value; }
            remove { hm -= value; }
        }

        /// <remarks/>
        public event ChangeCDKeyGSTCompletedEventHandler ChangeCDKeyGSTCompleted {
            add { hn += value; }
            remove { hn -= value; }
        }

        /// <remarks/>
        public event CalculateTaxCompletedEventHandler CalculateTaxCompleted {
            add { ho += value; }
            remove { ho -= value; }
        }

        /// <remarks/>
        public event HelloWorldCompletedEventHandler HelloWorldCompleted {
            add { hp += value; }
            remove { hp -= value; }
        }

        /// <remarks/>
        public event CHKSTCompletedEventHandler CHKSTCompleted {
            add { hq += value; }
            remove { hq -= value; }
        }

        /// <remarks/>
        public event GetOGCompletedEventHandler GetOGCompleted {
            add { hr += value; }
            remove { hr -= value; }
        }

        /// <remarks/>
        public event CheckCDKeyGSTCompletedEventHandler CheckCDKeyGSTCompleted {
            // CheckCDKeyGSTCompleted keeps its handlers in hs, apart from ChangeCDKeyGSTCompleted
            // in hn, so the two licence-key calls report separately.
            add { hs += value; }
            remove { hs -= value; }
        }

        /// <remarks/>
        public event SendMailwithAttachmentCompletedEventHandler SendMailwithAttachmentCompleted {
            add { ht += value; }
            remove { ht -= value; }
        }

        /// <remarks/>
        public event BindPatchProductMasterCompletedEventHandler BindPatchProductMasterCompleted {
            add { hu += value; }
            remove { hu -= value; }
        }

        /// <remarks/>
        public event SendMailCompletedEventHandler SendMailCompleted {
            add { hv += value; }
            remove { hv -= value; }
        }

        /// <remarks/>
        public event UpdateSetupDownloadRequestCompletedEventHandler UpdateSetupDownloadRequestCompleted {
            // UpdateSetupDownloadRequestCompleted uses hw and CreateSetupDownloadRequestCompleted
            // uses ia, keeping the two download-request notices apart.
            add { hw += value; }
            remove { hw -= value; }
        }

        /// <remarks/>
        public event SaveDetailExtCompletedEventHandler SaveDetailExtCompleted {
            add { hx += value; }
            remove { hx -= value; }
        }

        /// <remarks/>
        public event SaveDetailCompletedEventHandler SaveDetailCompleted {
            add { hy += value; }
            remove { hy -= value; }
        }

        /// <remarks/>
        public event CheckDCompletedEventHandler CheckDCompleted {
            add { hz += value; }
            remove { hz -= value; }
        }

        /// <remarks/>
        public event CreateSetupDownloadRequestCompletedEventHandler CreateSetupDownloadRequestCompleted {
            add { ia += value; }
            remove { ia -= value; }
        }

        /// <remarks/>
        public event CheckRequestCompletedEventHandler CheckRequestCompleted {
            add { ib += value; }
            remove { ib -= value; }
        }

        /// <remarks/>
        public event GetSrvDateCompletedEventHandler GetSrvDateCompleted {
            // Handlers stored in ic run only for GetSrvDate completions, never for any other call
            // on this client.
            add { ic += value; }
            remove { ic -= value; }
        }

        /// <remarks/>
        public event CheckLicPeriodCompletedEventHandler CheckLicPeriodCompleted {
            add { id += value; }
            remove { id -= value; }
        }

        /// <remarks/>
        public event CheckModuleCompletedEventHandler CheckModuleCompleted {
            // The backing fields run in order from hg to ie, one per event; a new event needs a
            // fresh field that no other accessor pair uses.
            add { ie += value; }
            remove { ie -= value; }
        }
    }
}
