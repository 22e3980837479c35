// Stand-in for the maker's WebControlCS.SignPDF signing classes: a visible PDF signature on one
// page, handed on to iTextSharp.LGPLv2.Core. "TOKEN" takes the first certificate with a private
// key from the current user's certificate store (where a USB token's certificate appears); the
// token device itself is not rebuilt. Cert reads a PFX file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using iTextSharp.text;
using iTextSharp.text.pdf;
using iTextSharp.text.pdf.security;

namespace WebControlCS.SignPDF
{
    public class SignDoc
    {
        public class StampLocation
        {
            public float Webllx;
            public float Weblly;
            // Width and height of the stamp (the form's "Sig.Width" and "Sig.Height").
            public float Weburx;
            public float Webury;
            public int WebpageNo;
        }

        X509Certificate2 certificate;
        string reason = "", location = "", contact = "";
        StampLocation stamp;

        public void SetParameter(string certSource, string pfxPath, string pfxPassword, string reason, string location, string contact, StampLocation stamp)
        {
            certificate = certSource == "TOKEN" ? TokenCertificate() : new X509Certificate2(pfxPath, pfxPassword);
            this.reason = reason;
            this.location = location;
            this.contact = contact;
            this.stamp = stamp;
        }

        public StampLocation SetStampLocation { set { stamp = value; } }

        /// <summary>Signs the stamp's page of source into dest; a non-empty password protects dest with it. Returns dest.</summary>
        public string Sign(string source, string dest, string password)
        {
            Signer.SignPage(source, dest, certificate, stamp.WebpageNo,
                new Rectangle(stamp.Webllx, stamp.Weblly, stamp.Webllx + stamp.Weburx, stamp.Weblly + stamp.Webury),
                reason, location, contact, password, null);
            return dest;
        }

        static X509Certificate2 TokenCertificate()
        {
            X509Store store = new X509Store(StoreName.My, StoreLocation.CurrentUser);
            store.Open(OpenFlags.ReadOnly);
            try
            {
                // Any certificate with a private key qualifies, so when the store holds several,
                // the first one enumerated is used, whatever its issuer or expiry.
                X509Certificate2 cert = store.Certificates.Cast<X509Certificate2>().FirstOrDefault(c => c.HasPrivateKey);
                if (cert == null)
                    throw new InvalidOperationException("No e-Token certificate found.");
                return cert;
            }
            finally
            {
                store.Close();
            }
        }
    }

    public class Cert
    {
        public X509Certificate2 Certificate;

        // No time-stamp server is used here; the last three arguments are kept for the callers.
        public Cert(string path, string password, string tsaUrl, string tsaLogin, string tsaPassword)
        {
            Certificate = new X509Certificate2(path, password, X509KeyStorageFlags.Exportable);
        }
    }

    public class PDFEncryption
    {
        public string UserPwd = "";
        public string OwnerPwd = "";
    }

    public class MetaData
    {
        public string Author, Title, Subject, Creator, Producer;
    }

    public class PDFSignatureAP
    {
        /// <summary>
        /// CustomText and Multi are never read in this stub: no custom text is drawn in the stamp,
        /// and signing one page or several is chosen only by calling Sign or SignMulti.
        /// </summary>
        public string SigReason = "", WebSigContact = "", WebSigLocation = "", CustomText = "";
        public bool Visible = true, Multi;
        public int Page = 1;
        public float SigX, SigY, SigW, SigH;
        internal List<int> Pages = new List<int>();

        public void AddPage(int page) { Pages.Add(page); }
    }

    public class PDFSigner
    {
        readonly string source, dest;
        readonly Cert cert;
        readonly MetaData meta;

        public PDFSigner(string source, string dest, Cert cert, MetaData meta)
        {
            this.source = source;
            this.dest = dest;
            this.cert = cert;
            this.meta = meta;
        }

        public void Sign(PDFSignatureAP ap, bool encrypt, PDFEncryption enc)
        {
            SignPages(new[] { ap.Page }, ap, encrypt, enc);
        }

        public void SignMulti(PDFSignatureAP ap, bool encrypt, PDFEncryption enc)
        {
            SignPages(ap.Pages, ap, encrypt, enc);
        }

        void SignPages(IEnumerable<int> pages, PDFSignatureAP ap, bool encrypt, PDFEncryption enc)
        {
            string password = encrypt ? enc.UserPwd : "";
            string current = source;
            foreach (int page in pages)
            {
                string next = dest + "." + page + ".tmp";
                Signer.SignPage(current, next, cert.Certificate, page,
                    ap.Visible ? new Rectangle(ap.SigX, ap.SigY, ap.SigX + ap.SigW, ap.SigY + ap.SigH) : null,
                    ap.SigReason, ap.WebSigLocation, ap.WebSigContact, password, meta);
                if (current != source) File.Delete(current);
                current = next;
            }
            File.Copy(current, dest, true);
            if (current != source) File.Delete(current);
        }
    }

    static class Signer
    {
        /// <summary>
        /// One detached SHA-256 signature on page. An already protected source is opened with the
        /// password and signed in append mode; otherwise a password protects the new file.
        /// </summary>
        internal static void SignPage(string source, string dest, X509Certificate2 cert, int page, Rectangle rect,
            string reason, string location, string contact, string password, MetaData meta)
        {
            PdfReader reader = password.Length > 0 ? new PdfReader(source, Encoding.ASCII.GetBytes(password)) : new PdfReader(source);
            bool append = reader.IsEncrypted() || HasSignature(reader);
            using (FileStream os = new FileStream(dest, FileMode.Create))
            {
                PdfStamper stamper = PdfStamper.CreateSignature(reader, os, '\0', null, append);
                if (!append && password.Length > 0)
                    stamper.SetEncryption(true, password, password, PdfWriter.ALLOW_PRINTING);
                if (!append && meta != null)
                {
                    var info = new System.util.NullValueDictionary<string, string>();
                    info["Author"] = meta.Author; info["Title"] = meta.Title; info["Subject"] = meta.Subject;
                    info["Creator"] = meta.Creator; info["Producer"] = meta.Producer;
                    stamper.MoreInfo = info;
                }
                PdfSignatureAppearance sap = stamper.SignatureAppearance;
                sap.Reason = reason;
                sap.Location = location;
                sap.Contact = contact;
                sap.SignDate = DateTime.Now;
                if (rect != null)
                    sap.SetVisibleSignature(rect, Math.Min(Math.Max(page, 1), reader.NumberOfPages), null);
                var chain = new[] { new Org.BouncyCastle.X509.X509CertificateParser().ReadCertificate(cert.RawData) };
                // No time stamp, CRL or OCSP data is added, and the chain holds only the signer's
                // own certificate, without its issuers.
                MakeSignature.SignDetached(sap, new X509Certificate2Signature(cert, DigestAlgorithms.Sha256), chain, null, null, null, 0, CryptoStandard.Cms);
            }
            reader.Close();
        }

        static bool HasSignature(PdfReader reader)
        {
            return reader.AcroFields.GetSignatureNames().Count > 0;
        }
    }
}
