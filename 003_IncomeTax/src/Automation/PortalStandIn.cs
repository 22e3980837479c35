using System;
using System.Configuration;
using System.Net;

namespace Automation
{
    /// <summary>
    /// Points the portal addresses that this library names at a local stand-in of the portals.
    /// The setting "PortalStandIn" (appSettings of the program's .config, or a call to Use) holds
    /// the stand-in's plain address for web requests and, after a space, its TLS address for the
    /// browser, e.g. "http://127.0.0.1:8181 127.0.0.1:8443". Without the setting, the portals
    /// themselves are called.
    /// </summary>
    public static class PortalStandIn
    {
        static readonly string[] Hosts = { "eportal.incometax.gov.in", "localhost.emudhra.com:26769", "www.tdscpc.gov.in", "services.tdscpc.gov.in", "www.services.tdscpc.gov.in", "incometaxindiaefiling.gov.in", "portal.incometaxindiaefiling.gov.in", "tin.tin.nsdl.com", "onlineservices.tin.egov-nsdl.com" };
        static string WebAddress;
        static bool Registered;

        /// <summary>
        /// host:port that the browser reaches for every portal host, or null.
        /// </summary>
        public static string BrowserAddress { get; private set; }

        static PortalStandIn()
        {
            string setting = ConfigurationManager.AppSettings["PortalStandIn"];
            if (!string.IsNullOrEmpty(setting))
            {
                string[] parts = setting.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
                Use(parts[0], parts.Length > 1 ? parts[1] : null);
            }
        }

        /// <summary>
        /// Reads the setting once; called before the first request.
        /// </summary>
        public static void Load()
        {
        }

        public static void Use(string webAddress, string browserAddress)
        {
            WebAddress = webAddress.TrimEnd('/');
            BrowserAddress = browserAddress;
            if (Registered) return;
            Registered = true;
            foreach (string host in Hosts)
            {
                WebRequest.RegisterPrefix("https://" + host + "/", new Redirect());
            }
        }

        /// <summary>
        /// Chrome's rule that sends every portal host to the stand-in's TLS address.
        /// </summary>
        public static string HostResolverRules()
        {
            string rules = "";
            foreach (string host in Hosts)
            {
                rules += (rules == "" ? "" : ", ") + "MAP " + host.Split(':')[0] + " " + BrowserAddress;
            }
            return rules;
        }

        class Redirect : IWebRequestCreate
        {
            public WebRequest Create(Uri uri)
            {
                return WebRequest.CreateHttp(WebAddress + uri.PathAndQuery);
            }
        }
    }
}
