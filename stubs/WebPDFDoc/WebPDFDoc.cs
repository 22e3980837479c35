// Stand-in for WebPDFDoc, a renamed copy of an old PDF library that 022's eSign.Sign names.
// Only the members that eSign.Sign calls; the PDF work is handed on to iTextSharp.LGPLv2.Core,
// the key work to BouncyCastle.
using System;
using System.Collections.Generic;
using System.IO;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Security;
using Org.BouncyCastle.X509;
using IText = iTextSharp.text.pdf;

namespace WebPDFDoc.text
{
    public class Rectangle : iTextSharp.text.Rectangle
    {
        public Rectangle(float llx, float lly, float urx, float ury) : base(llx, lly, urx, ury) { }
    }
}

namespace WebPDFDoc.text.pdf
{
    public class PdfReader : IText.PdfReader
    {
        public PdfReader(string filename) : base(filename) { }
        public PdfReader(string filename, byte[] ownerPassword) : base(filename, ownerPassword) { }
    }

    public static class PdfWriter
    {
        public const int ALLOW_PRINTING = IText.PdfWriter.ALLOW_PRINTING;
    }

    public static class PdfEncryptor
    {
        public static void Encrypt(PdfReader reader, Stream os, bool strength, string userPassword, string ownerPassword, int permissions)
        {
            IText.PdfEncryptor.Encrypt(reader, os, strength, userPassword, ownerPassword, permissions);
        }
    }

    public class PdfStamper : IDisposable
    {
        internal IText.PdfStamper Inner;
        PdfSignatureAppearance appearance;

        public static PdfStamper CreateSignature(PdfReader reader, Stream os, char pdfVersion, string tempFile, bool append)
        {
            return new PdfStamper { Inner = IText.PdfStamper.CreateSignature(reader, os, pdfVersion, tempFile, append) };
        }

        public PdfSignatureAppearance SignatureAppearance
        {
            get { return appearance ?? (appearance = new PdfSignatureAppearance(Inner.SignatureAppearance)); }
        }

        // A signed stamper is closed by MakeSignature; closing it again is a no-op here.
        public void Close()
        {
            if (!Inner.SignatureAppearance.IsPreClosed()) Inner.Close();
        }

        /// <summary>
        /// Dispose does nothing in this stub, unlike iTextSharp's PdfStamper, whose Dispose closes
        /// the stamper, so output is written only when Close is called.
        /// </summary>
        public void Dispose() { }
    }

    public class PdfSignatureAppearance
    {
        public enum RenderingMode { DESCRIPTION }

        internal IText.PdfSignatureAppearance Inner;

        internal PdfSignatureAppearance(IText.PdfSignatureAppearance inner) { Inner = inner; }

        public void SetVisibleSignature(WebPDFDoc.text.Rectangle pageRect, int page, string fieldName)
        {
            Inner.SetVisibleSignature(pageRect, page, fieldName);
        }

        public DateTime SignDate { get { return Inner.SignDate; } set { Inner.SignDate = value; } }
        public bool Acro6Layers { get { return Inner.Acro6Layers; } set { Inner.Acro6Layers = value; } }
        public string Reason { get { return Inner.Reason; } set { Inner.Reason = value; } }
        public string Location { get { return Inner.Location; } set { Inner.Location = value; } }

        public RenderingMode SignatureRenderingMode
        {
            get { return RenderingMode.DESCRIPTION; }
            // This stub ignores the value that is set and always renders the description only, and
            // its getter always reports DESCRIPTION; iTextSharp's appearance keeps whichever of
            // its rendering modes is set.
            set { Inner.Render = IText.PdfSignatureAppearance.SignatureRender.Description; }
        }
    }
}


namespace WebPDFDoc.text.pdf.security
{
    public enum CryptoStandard { CMS }

    public interface IExternalSignature : IText.security.IExternalSignature { }

    /// <summary>Signs with the private key of a store certificate (the library's own signer).</summary>
    public class X509Certificate2Signature : IText.security.X509Certificate2Signature, IExternalSignature
    {
        public X509Certificate2Signature(System.Security.Cryptography.X509Certificates.X509Certificate2 certificate, string hashAlgorithm)
            : base(certificate, hashAlgorithm) { }
    }

    /// <summary>Signs with a BouncyCastle private key, e.g. one read from a PFX file.</summary>
    public class PrivateKeySignature : IExternalSignature
    {
        readonly ICipherParameters pk;
        readonly string hashAlgorithm;
        readonly string encryptionAlgorithm;

        public PrivateKeySignature(ICipherParameters pk, string hashAlgorithm)
        {
            this.pk = pk;
            this.hashAlgorithm = IText.security.DigestAlgorithms.GetDigest(IText.security.DigestAlgorithms.GetAllowedDigests(hashAlgorithm));
            encryptionAlgorithm = pk is Org.BouncyCastle.Crypto.Parameters.ECKeyParameters ? "ECDSA" : pk is Org.BouncyCastle.Crypto.Parameters.DsaKeyParameters ? "DSA" : "RSA";
        }

        public byte[] Sign(byte[] message)
        {
            ISigner signer = SignerUtilities.GetSigner(hashAlgorithm + "with" + encryptionAlgorithm);
            signer.Init(true, pk);
            signer.BlockUpdate(message, 0, message.Length);
            return signer.GenerateSignature();
        }

        public string GetHashAlgorithm() { return hashAlgorithm; }

        public string GetEncryptionAlgorithm() { return encryptionAlgorithm; }
    }

    public static class MakeSignature
    {
        public static void SignDetached(PdfSignatureAppearance sap, IExternalSignature externalSignature, ICollection<X509Certificate> chain,
            ICollection<IText.security.ICrlClient> crlList, IText.IOcspClient ocspClient, IText.ITsaClient tsaClient, int estimatedSize, CryptoStandard sigtype)
        {
            // The sigtype argument is ignored and CMS is always used; iTextSharp's CryptoStandard
            // also offers CAdES.
            IText.security.MakeSignature.SignDetached(sap.Inner, externalSignature, chain, crlList, ocspClient, tsaClient, estimatedSize,
                IText.security.CryptoStandard.Cms);
        }
    }
}
