using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Threading;

namespace WindowsApplication1Tests
{
    /// <summary>Local stand-ins on 127.0.0.1: the licence service, which always refuses, and the
    /// ITR-V (PAN) status service, which knows the PANs in ValidPans.</summary>
    public class StandIns : IDisposable
    {
        private readonly HttpListener listener = new HttpListener();
        public readonly List<string> Calls = new List<string>();
        public readonly HashSet<string> ValidPans = new HashSet<string>();
        public readonly string Root;

        public StandIns()
        {
            for (int port = new Random().Next(20000, 40000); ; port++)
                try { Root = "http://127.0.0.1:" + port + "/"; listener.Prefixes.Clear(); listener.Prefixes.Add(Root); listener.Start(); break; }
                catch (HttpListenerException) { }
            new Thread(Serve) { IsBackground = true }.Start();
        }

        private void Serve()
        {
            while (true)
            {
                HttpListenerContext ctx;
                try { ctx = listener.GetContext(); } catch { return; }
                string body = new StreamReader(ctx.Request.InputStream).ReadToEnd();
                string answer;
                if (ctx.Request.Url.AbsolutePath.EndsWith(".asmx"))
                {
                    string op = Regex.Match(ctx.Request.Headers["SOAPAction"] ?? "", "tempuri.org/(\\w+)").Groups[1].Value;
                    lock (Calls) Calls.Add("licence " + op);
                    answer = "<" + op + "Response xmlns=\"http://tempuri.org/\"><" + op + "Result>REFUSED</" + op + "Result></" + op + "Response>";
                }
                else
                {
                    string pan = Regex.Match(body, "<PAN[^>]*>([^<]*)</PAN>").Groups[1].Value;
                    lock (Calls) Calls.Add("pan " + pan);
                    if (ValidPans.Contains(pan))
                    {
                        answer = "<getITRVStatusResponse xmlns=\"http://incometaxindiaefiling.gov.in/ditws/ITRVStatus/v_1_0\"><result>ITR-V Received</result></getITRVStatusResponse>";
                    }
                    else
                    {
                        ctx.Response.StatusCode = 500;
                        answer = "<soap:Fault><faultcode>soap:Client</faultcode><faultstring>Invalid PAN</faultstring></soap:Fault>";
                    }
                }
                byte[] bytes = Encoding.UTF8.GetBytes("<?xml version=\"1.0\" encoding=\"utf-8\"?><soap:Envelope xmlns:soap=\"http://schemas.xmlsoap.org/soap/envelope/\"><soap:Body>" + answer + "</soap:Body></soap:Envelope>");
                ctx.Response.ContentType = "text/xml; charset=utf-8";
                ctx.Response.ContentLength64 = bytes.Length;
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
                ctx.Response.Close();
            }
        }

        public void Dispose()
        {
            listener.Close();
        }
    }
}
