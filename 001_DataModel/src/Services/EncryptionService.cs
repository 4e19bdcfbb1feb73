/*
 * Encrypts and decrypts text with AES, producing and accepting Base64. CreateAes derives the key
 * from the secret and always uses the fixed IV field, so Decrypt needs the same secret that
 * Encrypt was given.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace DataModel.Services
{
    public class EncryptionService
    {
        private static readonly byte[] Iv =
        [
            0x38, 0x19, 0x25, 0x63, 0x2F, 0x04, 0x03, 0x58, 0x1F, 0x08, 0x58, 0x39, 0xEE, 0x9F, 0x15, 0x99
        ];
        
        public string Encrypt(string text, string secret)
        {
            using var aes = this.CreateAes(secret);

            var encryptor = aes.CreateEncryptor(aes.Key, aes.IV);
            using var memoryStream = new MemoryStream();

            // The writer and crypto stream are disposed before ToArray so the final padded block
            // is flushed. ToArray still works after the crypto stream has closed the MemoryStream.
            using (var crypto = new CryptoStream(memoryStream, encryptor, CryptoStreamMode.Write))
            using (var writer = new StreamWriter(crypto))
            {
                writer.Write(text);
            }
            
            var result = Convert.ToBase64String(memoryStream.ToArray());
            
            return result;
        }

        public string Decrypt(string encrypted, string secret)
        {
            using var aes = this.CreateAes(secret);

            var decryptor = aes.CreateDecryptor(aes.Key, aes.IV);
            using var memoryStream = new MemoryStream(Convert.FromBase64String(encrypted));
            using var crypto = new CryptoStream(memoryStream, decryptor, CryptoStreamMode.Read);
            using var reader = new StreamReader(crypto);
            return reader.ReadToEnd();
        }

        /// <summary>
        /// Aes.Create defaults to CBC mode with PKCS7 padding. The returned object is disposed by
        /// the caller, while the hash object is disposed here.
        /// </summary>
        private Aes CreateAes(string secret)
        {
            var aes = Aes.Create();
            using (var sha = SHA256.Create())
            {
                // Use SHA256 hash to ensure 32 bytes key
                aes.Key = sha.ComputeHash(Encoding.UTF8.GetBytes(secret));
                aes.IV = Iv;
                return aes;
            }
        }
    }
}
