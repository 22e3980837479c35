/*
 * Opens a PKCS#12 file with its password and keeps the private key and certificate chain of its
 * first key entry, so another class can sign with them.
 */
using System.IO;
using System.Linq;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Pkcs;
using Org.BouncyCastle.X509;

namespace PFXSigner
{
    /// <summary>The private key and certificate chain of a PFX (PKCS#12) file.</summary>
    public class Cert
    {
        public AsymmetricKeyParameter Akp { get; private set; }
        public X509Certificate[] Chain { get; private set; }

        public Cert(string pfxPath, string password)
        {
            using (FileStream fs = File.OpenRead(pfxPath))
            {
                Pkcs12Store store = new Pkcs12StoreBuilder().Build();
                store.Load(fs, password.ToCharArray());
                // First throws InvalidOperationException when the store holds no key entry. When
                // there are several, the first alias the store yields is used.
                string alias = store.Aliases.Cast<string>().First(a => store.IsKeyEntry(a));
                Akp = store.GetKey(alias).Key;
                Chain = store.GetCertificateChain(alias).Select(c => c.Certificate).ToArray();
            }
        }
    }
}
