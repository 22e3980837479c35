// Stand-in for the two web services that 024_WindowsApplication1 calls, on 127.0.0.1 (SOAP 1.1):
//   /srv_mail.asmx    the maker's licence service (GetActiveYear, CheckSrvNew, ...). It can't be had
//                     and this stand-in always refuses: every call gets an empty result, which the
//                     program reads as no licence year and no activation.
//   any other path    the e-filing ITR-V status service (getITRVStatus). It answers from a PAN file,
//                     one PAN a line, read at each call: "PAN status" answers the status; a PAN with
//                     no status has filed no return; a PAN not in the file is invalid.
// Usage: AdpServices.exe <PAN file> [PAN service port] [licence port]   (024's settings: 8024, 8025)
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;

namespace AdpServices
{
    public class Services
    {
        readonly HttpListener listener = new HttpListener();
        readonly string panFile;
        /// <summary>The calls answered, "licence Op" or "pan PAN", in order.</summary>
        public readonly List<string> Calls = new List<string>();

        public Services(string panFile) { this.panFile = Path.GetFullPath(panFile); }

        public static void Main(string[] args)
        {
            Services services = new Services(args[0]);
            services.Start(args.Length > 1 ? int.Parse(args[1]) : 8024, args.Length > 2 ? int.Parse(args[2]) : 8025);
            Console.WriteLine("Licence and PAN services on 127.0.0.1, PANs from " + services.panFile);
            System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite);
        }

        public void Start(params int[] ports)
        {
            foreach (int port in ports) listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
            listener.Start();
            listener.BeginGetContext(Answer, null);
        }

        public void Stop() { listener.Close(); }

        void Answer(IAsyncResult ar)
        {
            HttpListenerContext ctx;
            try { ctx = listener.EndGetContext(ar); listener.BeginGetContext(Answer, null); }
            catch (Exception) { return; }
            string body = new StreamReader(ctx.Request.InputStream).ReadToEnd();
            string answer;
            if (ctx.Request.Url.AbsolutePath.EndsWith(".asmx", StringComparison.OrdinalIgnoreCase))
            {
                string op = Regex.Match(ctx.Request.Headers["SOAPAction"] ?? "", "tempuri.org/(\\w+)").Groups[1].Value;
                Log("licence " + op);
                answer = "<" + op + "Response xmlns=\"http://tempuri.org/\"><" + op + "Result /></" + op + "Response>";
            }
            else
            {
                string pan = Regex.Match(body, "<PAN[^>]*>([^<]*)</PAN>").Groups[1].Value;
                Log("pan " + pan);
                string status = Status(pan);
                if (status != null && status.Length > 0)
                    answer = "<getITRVStatusResponse xmlns=\"http://incometaxindiaefiling.gov.in/ditws/ITRVStatus/v_1_0\"><result>" + System.Security.SecurityElement.Escape(status) + "</result></getITRVStatusResponse>";
                else
                {
                    ctx.Response.StatusCode = 500;
                    answer = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>" + (status == null ? "Invalid PAN" : "No e-Return has been filed for this PAN and Assessment Year.") + "</faultstring></soap:Fault>";
                }
            }
            byte[] bytes = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>" + answer + "</soap:Body></soap:Envelope>");
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        /// <summary>The ITR-V status of the PAN in the PAN file, "" when it filed no return, null when it isn't there.</summary>
        string Status(string pan)
        {
            foreach (string line in File.ReadAllLines(panFile))
            {
                string[] parts = line.Trim().Split(new[] { ' ' }, 2);
                if (pan.Length > 0 && parts[0] == pan) return parts.Length > 1 ? parts[1].Trim() : "";
            }
            return null;
        }

        void Log(string call)
        {
            lock (Calls) Calls.Add(call);
            Console.WriteLine(call);
        }
    }
}
