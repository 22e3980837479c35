/*
 * Turns strings into Base64 DES ciphertext and back, using a caller-supplied key; Encrypt's output
 * decrypts with the same key.
 */
using System;
using System.Text;
using System.IO;
using System.Security.Cryptography;

namespace WindowsApplication1    
{
    public class EncriptDecript
    {
        public static string Decrypt(string cryptedString, string key)
        {           
            // These ASCII bytes serve as both DES key and IV, so the key must encode to 8 bytes.
            byte[] webendscbytes = Encoding.ASCII.GetBytes(key);

            // Null or empty input returns a single space instead of ciphertext.
            if (string.IsNullOrEmpty(cryptedString))
            {
                return " ";
            }

            using (DESCryptoServiceProvider key1 = new DESCryptoServiceProvider())
            using (ICryptoTransform transform1 = key1.CreateDecryptor(webendscbytes, webendscbytes))
            using (MemoryStream stream1 = new MemoryStream(Convert.FromBase64String(cryptedString)))
            using (CryptoStream stream2 = new CryptoStream(stream1, transform1, CryptoStreamMode.Read))
            using (StreamReader reader1 = new StreamReader(stream2))
            {
                return reader1.ReadToEnd();
            }
        }

        public static string Encrypt(string originalString, string key)
        {
            byte[] webendscbytes = Encoding.ASCII.GetBytes(key);

            if (string.IsNullOrEmpty(originalString))
            {
               return " ";
            }

            using (DESCryptoServiceProvider key1 = new DESCryptoServiceProvider())
            using (ICryptoTransform transform1 = key1.CreateEncryptor(webendscbytes, webendscbytes))
            using (MemoryStream stream1 = new MemoryStream())
            using (CryptoStream stream2 = new CryptoStream(stream1, transform1, CryptoStreamMode.Write))
            using (StreamWriter writer1 = new StreamWriter(stream2))
            {
                writer1.Write(originalString);
                writer1.Flush();
                // FlushFinalBlock pads and writes the last block, so the writer is flushed first
                // to push all text bytes into the cipher.
                stream2.FlushFinalBlock();
                writer1.Flush();
                // GetBuffer may exceed the written data, so only Length bytes are encoded.
                return Convert.ToBase64String(stream1.GetBuffer(), 0, (int)stream1.Length);
            }
        }
    }
}
