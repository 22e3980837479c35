/*
 * Signs PDF files with a visible signature box, using either an RSA certificate from the current
 * user's Windows store whose key sits on a hardware device or a certificate and key loaded from a
 * PFX file. LoadCertificate builds the picker list, and its serial numbers are what SignPDF
 * searches the store by. Both public entry points can first save a password-encrypted copy of the
 * input. They then either sign one page in a single pass or walk the document page by page through
 * numbered temp files under tempgen, where each signature is appended to the previous file. The
 * outcome comes back in a Response, and log lines are written only when genrpt.txt exists in the
 * base directory.
 */
using System;
using Org.BouncyCastle.X509;
using Org.BouncyCastle.Ocsp;
using Org.BouncyCastle.Asn1.X509;
using WebPDFDoc.text.pdf;
using WebPDFDoc.text.pdf.security;
using WebPDFDoc.text;
using System.IO;
using System.Data;
using System.Text;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Utilities.Collections;
using Org.BouncyCastle.Utilities;
using Org.BouncyCastle.Cms;
using System.Security.AccessControl;
using System.Security.Cryptography.X509Certificates;
using System.Security.Cryptography;
using Org.BouncyCastle.X509.Store;
using Org.BouncyCastle.Utilities.Encoders;
using Microsoft.Win32;

namespace eSign
{
    public static class Sign
    {
        /// <summary>
        /// Base directory of the running application; every temp and log path is built by string
        /// concatenation onto it. Folders such as tempgen are appended with no separator, while
        /// logs is appended with a leading backslash.
        /// </summary>
        public static string appFileStore = AppDomain.CurrentDomain.BaseDirectory;
        public static int IsBusy = 0;
        /// <summary>
        /// Holds the PFX certificate from the most recent SignPDFByPFX call that loaded one
        /// successfully; each such call overwrites it, and it is shared by all callers.
        /// </summary>
        public static PFXSigner.Cert myCert;
        /// <summary>
        /// Logging is switched on only by the presence of genrpt.txt in the base directory. When it
        /// is there, each message is appended with a timestamp to a file under logs named by the
        /// current date as yyyyMMdd, so there is one file per day, and the logs folder is created
        /// on first use.
        /// </summary>
        private static void Logs(string msg)
        {
            if (File.Exists(appFileStore + "\\genrpt.txt"))
            {
                if (!Directory.Exists(appFileStore + "\\logs"))
                {
                    Directory.CreateDirectory(appFileStore + "\\logs");
                }
                File.AppendAllText(appFileStore + "\\logs\\" + DateTime.Now.ToString("yyyyMMdd") + ".txt", DateTime.Now.ToString() + " ---- " + msg + Environment.NewLine);
            }
        }

         /// <summary>
         /// Copies the PIN character by character into a SecureString so it can be passed to
         /// CspParameters as the key-container password; a null PIN throws here.
         /// </summary>
         private static System.Security.SecureString GetSecurePin(string PinCode)
        {
            System.Security.SecureString pwd = new System.Security.SecureString();
            foreach(char c in PinCode.ToCharArray())
            {
                pwd.AppendChar(c);
            }
            return pwd;
        }

        /// <summary>
        /// Signs one page of input into output with a Windows-store certificate, using its private
        /// key through X509Certificate2Signature with SHA-256. The BouncyCastle chain holds only
        /// the signer's own certificate, parsed from its raw bytes. Any exception is caught, its
        /// message returned in error and logged, and false returned; true means every step through
        /// closing the files completed. The numbered Logs markers show how far a failed run got.
        /// </summary>
        private static bool SignWithThisCert(System.Security.Cryptography.X509Certificates.X509Certificate2 cert,string input,string output,float llx,float lly,float urx,float ury,int page,string Reason,string Location,out string error,bool chkSignTick = true,string Password="")
        {
            error = "";
            bool success = false;
            try
            {
                Logs("Start SWTC");
                Logs("Has Private" + cert.HasPrivateKey.ToString());
                var Parser = new Org.BouncyCastle.X509.X509CertificateParser();
                var chain = new[] { Parser.ReadCertificate(cert.RawData) };
                Logs("Start SWTC1");
                IExternalSignature pks = new X509Certificate2Signature(cert, "SHA-256");
                Logs("Start SWTC2");
                PdfReader reader;
                // A non-blank Password means input is the encrypted copy made by the caller, so it
                // is opened with that password encoded as ASCII bytes, where characters outside
                // ASCII become '?'.
                if (Password.Trim().Length>0)
                {
                    reader = new PdfReader(input, new ASCIIEncoding().GetBytes(Password));
                }
                else
                    reader = new PdfReader(input);
                Logs("Start SWTC3");
                // OpenOrCreate writes over an existing file in place without truncating it, which
                // is why the single-pass branch of SignPDF deletes its temp file before signing
                // into it.
                var sign = new FileStream(output, FileMode.OpenOrCreate);
                Logs("Start SWTC4");
                // '\0' keeps the input's PDF version, null keeps the working copy in memory
                // instead of a temp file, and true appends the signature as an incremental update,
                // so signatures added by earlier passes of the page loop are carried forward in
                // the chained files.
                var stamper = PdfStamper.CreateSignature(reader, sign, '\0', null, true);
                Logs("Start SWTC5");
                var appearance = stamper.SignatureAppearance;
                
                Logs("Start SWTC6");
                // The rectangle is in PDF user-space units on the 1-based page; for example
                // 36,36,236,96 gives a box 200 wide and 60 high. The null field name leaves naming
                // the signature field to the library.
                appearance.SetVisibleSignature(new WebPDFDoc.text.Rectangle(llx,lly,urx,ury), page, null);
                Logs("Start SWTC7");
                appearance.SignDate = DateTime.Now;
                // chkSignTick maps inversely onto Acro6Layers: true switches it off, false
                // switches it on.
                if (chkSignTick == true)
                {
                    appearance.Acro6Layers = false;
                }
                else
                {
                    appearance.Acro6Layers = true;
                }
               
                // Reason and Location are assigned only when non-blank, so empty values leave the
                // appearance's defaults untouched.
                if (Reason.Trim().Length > 0)
                {
                    appearance.Reason = Reason;
                    
                }
                if (Location.Trim().Length > 0)
                {
                    
                    appearance.Location = Location;
                    
                }
                Logs("Start SWTC8");
                // DESCRIPTION renders only the text description in the visible box, with no image
                // or name graphic.
                appearance.SignatureRenderingMode = WebPDFDoc.text.pdf.PdfSignatureAppearance.RenderingMode.DESCRIPTION;

                Logs("Start SWTC9");
                // No CRLs, OCSP client or timestamp authority are passed, and an estimated size of
                // 0 leaves the reserved signature space to the library; CMS produces a detached
                // CMS signature rather than CAdES.
                MakeSignature.SignDetached(appearance, pks, chain, null, null,null, 0, CryptoStandard.CMS);

                stamper.Close();
                stamper.Dispose();
                reader.Close();
                reader.Dispose();
                reader = null;
                sign.Close();
                sign.Dispose();
                sign = null;
                
                Parser = null;
                chain = null;

                appearance = null;
                pks = null;
                Logs("Start SWTC10");
                success = true;
                Logs("Complete SWTC");
            }
            catch (Exception ex)
            {
                error = ex.Message;
                Logs("SWTC Exception in SWTC" + ex.Message);
            }
            return success;
        }
        /// <summary>
        /// PFX counterpart of SignWithThisCert: it signs with cert.Akp through PrivateKeySignature
        /// with SHA-256 and embeds cert.Chain, both taken from the loaded PFXSigner.Cert. Unlike
        /// the store variant, it always assigns Reason and Location, even when they are blank, and
        /// leaves the rendering mode at the library default. Exceptions are reported the same way,
        /// through error and a false result.
        /// </summary>
        private static bool SignWithThisCertPFX(PFXSigner.Cert cert, string input, string output,
        float llx, float lly, float urx, float ury,
        int page, string Reason, string Location, out string error, bool chkSignTick = true, string Password = "")
        {
            error = "";
            bool success = false;
            try
            {
                PdfReader reader;
                if (Password.Trim().Length > 0)
                {
                    reader = new PdfReader(input, new ASCIIEncoding().GetBytes(Password));
                }
                else
                    reader = new PdfReader(input);
                Logs("Start SWTC3");
                FileStream sign = new FileStream(output, FileMode.OpenOrCreate);
                Logs("Start SWTC4");
                PdfStamper stamper = PdfStamper.CreateSignature(reader, sign, '\0', null, true);
                IExternalSignature pks = new WebPDFDoc.text.pdf.security.PrivateKeySignature(cert.Akp, "SHA-256");
                PdfSignatureAppearance appearance = stamper.SignatureAppearance;

                appearance.SignDate = DateTime.Now;
                appearance.Reason = Reason;
                appearance.Location = Location;
                if (chkSignTick == true)
                {
                    appearance.Acro6Layers = false;
                }
                else
                {
                    appearance.Acro6Layers = true;
                }
                appearance.SetVisibleSignature(new WebPDFDoc.text.Rectangle(llx, lly, urx, ury), page, null);
                MakeSignature.SignDetached(appearance, pks, cert.Chain, null, null, null, 0, CryptoStandard.CMS);
                // success is set as soon as SignDetached returns, before the stamper and reader
                // are closed.
                success = true;
                stamper.Close();
                reader.Close();
                reader = null;
                appearance = null;
            

            }
            catch (Exception ex)
            {
                error = ex.Message;
                Logs("SWTC Exception in SWTC" + ex.Message);
            }
            return success;
        }

       
        /// <summary>
        /// Builds the certificate picker list. The first row is "--Select--" with Srno "-1",
        /// followed by one row per certificate in the current user's personal store whose RSA key
        /// is on a hardware device. Fname holds the simple subject name, and Srno holds the serial
        /// number that SignPDF later searches by.
        /// </summary>
        public static DataTable LoadCertificate()
        {
            X509Store store = new X509Store(StoreName.My, StoreLocation.CurrentUser);
            // OpenExistingOnly opens the store read-only and fails, rather than creating the
            // store, when it does not exist.
            store.Open(OpenFlags.OpenExistingOnly);
            X509Certificate2Collection collection = store.Certificates;
            DataTable dt = new DataTable();
            dt.Columns.Add("Srno", typeof(System.String));
            dt.Columns.Add("Fname", typeof(System.String));
            DataRow dr = dt.NewRow();
            dr["Fname"] = "--Select--";
            dr["Srno"] = "-1";
            dt.Rows.Add(dr);
            foreach (var cert in collection)
            {
                if (cert.HasPrivateKey)
                {
                    // The cast throws for keys that are not CSP-backed RSA keys, and the parser
                    // throws for certificate data it rejects; the empty catch drops such
                    // certificates from the list instead of failing the whole load.
                    try
                    {
                        RSACryptoServiceProvider r = (RSACryptoServiceProvider)cert.PrivateKey;
                        // Only keys that the CSP reports as held on a hardware device are listed;
                        // software keys in the same store are skipped.
                        if (r.CspKeyContainerInfo.HardwareDevice)
                        {
                            var Parser = new Org.BouncyCastle.X509.X509CertificateParser();
                            var chain = new[] { Parser.ReadCertificate(cert.RawData) };

                            string Fname = cert.GetNameInfo(X509NameType.SimpleName, false);
                            DataRow dr1 = dt.NewRow();
                            dr1["Fname"] = Fname;
                            dr1["Srno"] = cert.SerialNumber;
                            dt.Rows.Add(dr1);
                        }

                    }
                    catch { }
                }
            }
            store.Close();

            return dt;
        }
        /// <summary>
        /// Signs filePath with the store certificate whose serial number is SrNo and writes the
        /// result to OutFilePath, or back over the input when OutFilePath is blank. SignLocation
        /// must be four comma-separated integers "llx,lly,urx,ury". The steps run in order:
        /// optional encryption, certificate lookup, PIN check, one of three page strategies chosen
        /// by SignOn, then the response and temp cleanup.
        /// </summary>
        public static Response SignPDF(string filePath,string OutFilePath,string SignLocation, 
            string SignOn, string SrNo,string Reason, string Location, string PIN,string ExcludePageNo,
            bool chkSignTick = true, string Password = "")
        {
            if (OutFilePath.Trim().Length == 0)
                OutFilePath = filePath;
            // With a password, the input is first re-saved into tempPwdLockedPdf, encrypted with
            // Password as both user and owner password and with printing allowed. From here on
            // filePath points at that copy, and every reader opens it with the same password.
            if (Password.Trim().Length > 0)
            {
                try
                {
                    if (!Directory.Exists(appFileStore + "tempPwdLockedPdf"))
                    {
                        Directory.CreateDirectory(appFileStore + "tempPwdLockedPdf");
                    }
                }
                catch { }
                string FP = appFileStore + "tempPwdLockedPdf\\" + Path.GetFileName(filePath);
                var reader = new PdfReader(filePath);
                
                var output = new FileStream(FP, FileMode.Create, FileAccess.Write);
                PdfEncryptor.Encrypt(reader, output, true, Password, Password, PdfWriter.ALLOW_PRINTING);
                reader.Close(); output.Close(); GC.Collect();
                filePath = FP;

            }
            Response res = new Response();
            X509Store store = new X509Store(StoreName.My, StoreLocation.CurrentUser);
            store.Open(OpenFlags.MaxAllowed);
            Logs("2");
            // Searches by the serial number taken from LoadCertificate's Srno column; validOnly
            // false means expired or untrusted certificates still match. If several certificates
            // match, the first one enumerated is used.
            X509Certificate2Collection collection = store.Certificates.Find(X509FindType.FindBySerialNumber, SrNo, false);
            Logs("3Cnt :" + collection.Count.ToString());
            X509Certificate2 cert = null;
            if (collection.Count == 0)
            {
                res.Error_Detail = "Can not find Authorized Signatory.";
                res.OutputFile = "";
                res.Result = false;
                return res;
            }
            if (collection.Count > 0)
            {
                X509Certificate2Enumerator enumerator = collection.GetEnumerator();
                enumerator.MoveNext();
                cert = enumerator.Current;
            }
            Logs("4");
            Logs("PW::****");
            System.Security.SecureString PIN1 = GetSecurePin(PIN);
            Logs("4.1");
            // The cast requires a CSP-backed RSA key; any other key type throws here, outside any
            // catch, so the exception leaves SignPDF.
            RSACryptoServiceProvider r = (RSACryptoServiceProvider)cert.PrivateKey;
            Logs("5");
            // Reopens the same key container by provider type, provider name and container name,
            // with the PIN supplied as its password.
            CspParameters kparams = new CspParameters(r.CspKeyContainerInfo.ProviderType, r.CspKeyContainerInfo.ProviderName, r.CspKeyContainerInfo.KeyContainerName, new CryptoKeySecurity(), PIN1);
            // Constructing the provider is the PIN check: any exception while opening the
            // container with that PIN ends the call with "Incorrect PIN." and no file is written.
            try
            {
                Logs("6");
                RSACryptoServiceProvider r1 = new RSACryptoServiceProvider(kparams);
                Logs("7");
            }
            catch (Exception)
            {
                res.Error_Detail = "Incorrect PIN.";
                res.OutputFile = "";
                res.Result = false;
                return res;
            }
            Logs("8");
            int SignedPage = -1;
            try
            {
                if(!Directory.Exists(appFileStore + "tempgen"))
                {
                    Directory.CreateDirectory(appFileStore + "tempgen");
                }
            }
            catch { }
            bool IsSigned = false;
            string Err ="";
            // SignOn "2" signs only page 1 and "3" only the last page, each in a single pass into
            // tempgen under the input's file name; ExcludePageNo is not consulted on this path.
            if (SignOn == "2" || SignOn == "3")
            {
                PdfReader reader;
                if (Password.Trim().Length > 0)
                {
                    reader = new PdfReader(filePath, new ASCIIEncoding().GetBytes(Password));
                }
                else
                    reader = new PdfReader(filePath);
                int n = reader.NumberOfPages;
                reader.Close();
                reader.Dispose();
                reader = null;

                string tempFile = appFileStore + "tempgen\\" + Path.GetFileName(filePath);
                if (File.Exists(tempFile))
                {
                    File.Delete(tempFile);
                }
                // Each SignLocation part goes through Convert.ToInt32, so a part that is missing
                // or not an integer throws out of SignPDF. The target page is 1 for "2" and the
                // page count n for "3".
                IsSigned = SignWithThisCert(cert, filePath, tempFile, Convert.ToInt32(SignLocation.Split(',')[0]), Convert.ToInt32(SignLocation.Split(',')[1]), Convert.ToInt32(SignLocation.Split(',')[2]), Convert.ToInt32(SignLocation.Split(',')[3]), SignOn == "2" ? 1 : n, Reason, Location, out Err,chkSignTick,Password);
                // On success, the signed file also replaces filePath, which is the caller's
                // original input when no password was given and the encrypted copy otherwise. The
                // copy to OutFilePath runs whether or not signing succeeded.
                if (IsSigned)
                    File.Copy(tempFile, filePath, true);
                File.Copy(tempFile, OutFilePath, true);
 
            }
            else if (SignOn.StartsWith("Custom"))
            {
                // Custom mode signs exactly the pages listed after "Custom" and passes all others
                // through, ignoring ExcludePageNo. It works on a chain of temp files named base
                // plus an index: base0 is the input copy, and step k (0-based) turns base{k} into
                // base{k+1}, either by signing page k+1 or by a plain copy, then deletes base{k}.
                // With "Custom1,3" on 4 pages: base1 gets page 1 signed, base2 is a copy, base3
                // adds page 3's signature, base4 is a copy and becomes the output.
                string tempFolder = appFileStore + "tempgen";
                File.Copy(filePath, tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + "0" + Path.GetExtension(filePath), true);
                PdfReader documentReader;
                if (Password.Trim().Length > 0)
                {
                    documentReader = new PdfReader(filePath, new ASCIIEncoding().GetBytes(Password));
                }
                else
                    documentReader = new PdfReader(filePath);
                int totalPages = documentReader.NumberOfPages;
                documentReader.Close();
                documentReader.Dispose();
                documentReader = null;
                // Strips the six-character "Custom" prefix. Blank entries, such as those left by a
                // trailing comma, are ignored below, but a non-numeric entry throws in
                // Convert.ToInt32.
                SignOn = SignOn.Substring(6);
                string[] onPages = SignOn.Split(',');
                for (int pageSign = 0; pageSign < totalPages; pageSign++)
                {
                    bool isSign = false;


                    for (int i = 0; i < onPages.Length; i++)
                    {
                        if (onPages[i].Trim().Length > 0 && Convert.ToInt32(onPages[i]) == pageSign + 1)
                        {
                            isSign = true;
                            break;
                        }
                    }
                    // Unlisted pages are still copied forward, so the file chain stays contiguous
                    // and SignedPage always names the newest file.
                    if (isSign == false)
                    {
                        SignedPage = pageSign + 1;
                        File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath));
                        File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                        
                    }
                    else
                    {
                        IsSigned = SignWithThisCert(cert, tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath), Convert.ToInt32(SignLocation.Split(',')[0]), Convert.ToInt32(SignLocation.Split(',')[1]), Convert.ToInt32(SignLocation.Split(',')[2]), Convert.ToInt32(SignLocation.Split(',')[3]), pageSign + 1, Reason, Location, out Err, chkSignTick, Password);
                        File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                        SignedPage = pageSign + 1;
                        // The loop stops at the first failed signature. IsSigned reflects only the
                        // last signing call, so a failure, or a list naming no existing page,
                        // leaves Result false and OutputFile empty.
                        if (IsSigned == false)
                        {
                            break;
                        }
                    }
                }
                // SignedPage now names the last file in the chain, which carries every signature
                // appended so far.
                File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (SignedPage).ToString() + Path.GetExtension(filePath), OutFilePath, true);
            }
            else
            {
                // Default mode walks every page through the same numbered file chain as Custom
                // mode, signing pages that are neither excluded by ExcludePageNo nor skipped by
                // the SignOn rule below.
                string tempFolder = appFileStore + "tempgen";
                File.Copy(filePath, tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + "0" + Path.GetExtension(filePath), true);

                PdfReader documentReader;

                if (Password.Trim().Length > 0)
                {
                    documentReader = new PdfReader(filePath, new ASCIIEncoding().GetBytes(Password));
                }
                else
                    documentReader = new PdfReader(filePath);
                int totalPages = documentReader.NumberOfPages;
                documentReader.Close();
                documentReader.Dispose();
                documentReader = null;
                store.Close();
                for (int pageSign = 0; pageSign < totalPages; pageSign++)
                {
                    // In this loop, isSign true means the page is copied forward unsigned; a page
                    // listed in ExcludePageNo sets it first. Blank entries are ignored, and a
                    // non-numeric entry throws.
                    string[] ExcludePage = ExcludePageNo.Split(',');
                    bool isSign = false;
                    for (int i = 0; i < ExcludePage.Length; i++)
                    {
                        if (ExcludePage[i].Trim().Length>0 &&  Convert.ToInt32(ExcludePage[i]) == pageSign + 1)
                        {
                            isSign = true;
                            break;
                        }
                    }
                    if (isSign)
                    {
                        SignedPage = pageSign + 1;
                        File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath));
                        File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                    }
                    else
                    {
                        // SignOn chooses which of the remaining pages are skipped: "4" skips odd
                        // page numbers so only even pages are signed, "5" signs only odd pages,
                        // "6" signs only the first and last, and a value matching none of these
                        // signs every non-excluded page. For example, 5 pages with SignOn "4" and
                        // ExcludePageNo "4" sign page 2 alone.
                        if (SignOn == "2")
                        {
                            if (pageSign != 0)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "3")
                        {
                            if (pageSign + 1 != totalPages)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "4")
                        {
                            // Adding 1 turns the 0-based index into the page number, so index 0
                            // (page 1) leaves remainder 1 and is skipped.
                            if (((Convert.ToDecimal(pageSign) + 1) % 2) != 0)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "5")
                        {
                            if (((Convert.ToDecimal(pageSign) + 1) % 2) == 0)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "6")
                        {
                            if (pageSign != 0 && pageSign + 1 != totalPages)
                            {
                                isSign = true;
                            }
                        }
                        // Signs page k+1 from base{k} into base{k+1}, then removes base{k}. As in
                        // Custom mode, IsSigned holds only the latest call's outcome, and a run
                        // where every page is skipped returns Result false.
                        if (isSign == false)
                        {
                            IsSigned = SignWithThisCert(cert, tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath), Convert.ToInt32(SignLocation.Split(',')[0]), Convert.ToInt32(SignLocation.Split(',')[1]), Convert.ToInt32(SignLocation.Split(',')[2]), Convert.ToInt32(SignLocation.Split(',')[3]), pageSign + 1, Reason, Location, out Err, chkSignTick, Password);
                            File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                            SignedPage = pageSign + 1;
                            if (IsSigned == false)
                            {
                                break;
                            }
                        }
                        else
                        {
                            SignedPage = pageSign + 1;
                            File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath));
                            File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                        }
                    }
                }
                // Copies the chain's final file, which carries all appended signatures, to
                // OutFilePath, overwriting any existing file.
                File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (SignedPage).ToString() + Path.GetExtension(filePath), OutFilePath, true);
            }
           
            
            

            // Err is the message from the last signing call and is empty when it succeeded;
            // OutputFile is filled only when IsSigned is true.
            res.Error_Detail = Err;
            res.OutputFile = IsSigned == true ? OutFilePath : "";
            res.Result = IsSigned;
            cert = null;
            // Each cleanup step swallows its own errors, so a leftover temp file never changes the
            // response already built.
            try
            {
                File.Delete(appFileStore + "temp\\" + filePath);
            }
            catch
            {

            }
            try
            {
                // Removes the last numbered chain file. When SignedPage is still -1, as after the
                // single-pass branch, the name is built from filePath instead.
                File.Delete(appFileStore + "tempgen\\" + (SignedPage == -1 ? filePath : Path.GetFileNameWithoutExtension(filePath) + SignedPage.ToString() + Path.GetExtension(filePath)));
                }
            catch
            {

            }
            try
            {
                // Removes the folder of encrypted copies whether or not this call used a password.
                Directory.Delete(appFileStore + "tempPwdLockedPdf", true);
            }
            catch
            {
            }
            return res;
        }

        /// <summary>
        /// PFX counterpart of SignPDF: it loads the certificate and key from PFXPath with PIN
        /// instead of searching the Windows store, then follows the same encryption, single-pass
        /// and file-chain steps using SignWithThisCertPFX. It has no Custom branch, so a "Custom…"
        /// SignOn reaches the page loop, matches none of the SignOn rules, and every non-excluded
        /// page is signed.
        /// </summary>
        public static Response SignPDFByPFX(string filePath, string OutFilePath, string SignLocation,
            string SignOn, string PFXPath, string Reason, string Location, string PIN, string ExcludePageNo,
            bool chkSignTick = true, string Password="")
        {
            if (OutFilePath.Trim().Length == 0)
                OutFilePath = filePath;
           
            Response res = new Response();
            if (Password.Trim().Length > 0)
            {
                try
                {
                    if (!Directory.Exists(appFileStore + "tempPwdLockedPdf"))
                    {
                        Directory.CreateDirectory(appFileStore + "tempPwdLockedPdf");
                    }
                }
                catch { }
                string FP = appFileStore + "tempPwdLockedPdf\\" + Path.GetFileName(filePath);
                var reader = new PdfReader(filePath);

                var output = new FileStream(FP, FileMode.Create, FileAccess.Write);
                PdfEncryptor.Encrypt(reader, output, true, Password, Password, PdfWriter.ALLOW_PRINTING);
                reader.Close(); output.Close(); GC.Collect();
                filePath = FP;
            }
            PFXSigner.Cert myCert2;
            try
            {
                // Any exception while loading the PFX ends the call with "Error : " followed by
                // the exception message, and no file is written.
                myCert2 = new PFXSigner.Cert(PFXPath, PIN);
            }
            catch (Exception x)
            {
                res.Error_Detail = "Error : " + x.Message.ToString();
                res.OutputFile = "";
                res.Result = false;
                return res;
            }
            // Stores the loaded certificate in the shared static myCert, replacing whatever an
            // earlier call stored.
            myCert = myCert2;
            Logs("8");
            int SignedPage = -1;
            try
            {
                if (!Directory.Exists(appFileStore + "tempgen"))
                {
                    Directory.CreateDirectory(appFileStore + "tempgen");
                }
            }
            catch { }
            bool IsSigned = false;
            string Err = "";
            // As in SignPDF, "2" signs page 1 and "3" the last page in one pass, and on success
            // the signed file also replaces filePath.
            if (SignOn == "2" || SignOn == "3")
            {
                PdfReader reader;
                if (Password.Trim().Length > 0)
                {
                    reader = new PdfReader(filePath, new ASCIIEncoding().GetBytes(Password));
                }
                else
                    reader = new PdfReader(filePath);
                int n = reader.NumberOfPages;
                reader.Close();
                reader.Dispose();
                reader = null;
                string tempFile = appFileStore + "tempgen\\" + Path.GetFileName(filePath);
                if (File.Exists(tempFile))
                {
                    // Needed because the signer opens its output with OpenOrCreate, which would
                    // write over a leftover file without truncating it.
                    File.Delete(tempFile);
                }

                IsSigned = SignWithThisCertPFX(myCert2, filePath, tempFile, Convert.ToInt32(SignLocation.Split(',')[0]), Convert.ToInt32(SignLocation.Split(',')[1]), Convert.ToInt32(SignLocation.Split(',')[2]), Convert.ToInt32(SignLocation.Split(',')[3]), SignOn == "2" ? 1 : n, Reason, Location, out Err, chkSignTick, Password);
                if (IsSigned)
                    File.Copy(tempFile, filePath, true);
                File.Copy(tempFile, OutFilePath, true);
            }
            else
            {
                string tempFolder = appFileStore + "tempgen";
                File.Copy(filePath, tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + "0" + Path.GetExtension(filePath), true);
                PdfReader documentReader;
                if (Password.Trim().Length > 0)
                {
                    documentReader = new PdfReader(filePath, new ASCIIEncoding().GetBytes(Password));
                }
                else
                    documentReader = new PdfReader(filePath);
                int totalPages = documentReader.NumberOfPages;
                documentReader.Close();
                documentReader.Dispose();
                documentReader = null;
                
                // Same chain as SignPDF's default branch: base{k} becomes base{k+1} by signing or
                // by copying, and isSign true means the page is carried forward unsigned.
                for (int pageSign = 0; pageSign < totalPages; pageSign++)
                {
                    string[] ExcludePage = ExcludePageNo.Split(',');
                    bool isSign = false;
                    for (int i = 0; i < ExcludePage.Length; i++)
                    {
                        if (ExcludePage[i].Trim().Length > 0 && Convert.ToInt32(ExcludePage[i]) == pageSign + 1)
                        {
                            isSign = true;
                            break;
                        }
                    }
                    if (isSign)
                    {
                        SignedPage = pageSign + 1;
                        File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath));
                        File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                    }
                    else
                    {
                        if (SignOn == "2")
                        {
                            if (pageSign != 0)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "3")
                        {
                            if (pageSign + 1 != totalPages)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "4")
                        {
                            if (((Convert.ToDecimal(pageSign) + 1) % 2) != 0)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "5")
                        {
                            if (((Convert.ToDecimal(pageSign) + 1) % 2) == 0)
                            {
                                isSign = true;
                            }
                        }
                        else if (SignOn == "6")
                        {
                            if (pageSign != 0 && pageSign + 1 != totalPages)
                            {
                                isSign = true;
                            }
                        }
                        // Stops at the first failed signature; IsSigned, and with it Result,
                        // reflects only the last signing call.
                        if (isSign == false)
                        {
                            IsSigned = SignWithThisCertPFX(myCert2, tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath), Convert.ToInt32(SignLocation.Split(',')[0]), Convert.ToInt32(SignLocation.Split(',')[1]), Convert.ToInt32(SignLocation.Split(',')[2]), Convert.ToInt32(SignLocation.Split(',')[3]), pageSign + 1, Reason, Location, out Err, chkSignTick, Password);
                            File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                            SignedPage = pageSign + 1;
                            if (IsSigned == false)
                            {
                                break;
                            }
                        }
                        else
                        {
                            SignedPage = pageSign + 1;
                            File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath), tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (pageSign + 1).ToString() + Path.GetExtension(filePath));
                            File.Delete(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + pageSign.ToString() + Path.GetExtension(filePath));
                        }
                    }
                }
                // Copies the newest chain file, holding every appended signature, to OutFilePath.
                File.Copy(tempFolder + "\\" + Path.GetFileNameWithoutExtension(filePath) + (SignedPage).ToString() + Path.GetExtension(filePath), OutFilePath, true);
            }

            // Only a successful last signature fills OutputFile; Err carries that call's message.
            res.Error_Detail = Err;
            res.OutputFile = IsSigned == true ? OutFilePath : "";
            res.Result = IsSigned;
            try
            {
                File.Delete(appFileStore + "temp\\" + filePath);
            }
            catch
            {

            }
            try
            {
                // Removes the last chain file, or a path built from filePath when the single-pass
                // branch left SignedPage at -1; errors are ignored.
                File.Delete(appFileStore + "tempgen\\" + (SignedPage == -1 ? filePath : Path.GetFileNameWithoutExtension(filePath) + SignedPage.ToString() + Path.GetExtension(filePath)));
            }
            catch
            {

            }
            try
            {
                Directory.Delete(appFileStore + "tempPwdLockedPdf", true);
            }
            catch
            {
            }
            return res;
        }

    }
}
