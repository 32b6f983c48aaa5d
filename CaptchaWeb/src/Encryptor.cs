/*
 * Encrypts a string to Base64 text and decrypts it back with AES, using the SHA-256 hash of the
 * UTF-8 password bytes followed by the salt as the key. That hash is 32 bytes, so the key is
 * AES-256. Encrypt and Decrypt both build their Aes through CreateAes, so both calls need the same
 * password and salt. The random IV is written in front of the ciphertext and read back from there,
 * so it never travels separately.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace CaptchaDotNet2.Security.Cryptography
{
    /// <summary>
    /// AES with a key derived from a password and a salt (SHA-256 of both); the result is Base64
    /// text with the IV in front. The captcha answer travels to the image drawer only in this form.
    /// </summary>
    public static class Encryptor
    {
        public static string Encrypt(string text, string password, byte[] salt)
        {
            using (var aes = CreateAes(password, salt))
            {
                // A fresh IV on each call makes the same text encrypt to different output each
                // time.
                aes.GenerateIV();
                using (var output = new MemoryStream())
                {
                    output.Write(aes.IV, 0, aes.IV.Length);
                    // The CryptoStream is disposed before output.ToArray because disposing writes
                    // the final padded block. Reading inside the using would drop that block.
                    using (var crypto = new CryptoStream(output, aes.CreateEncryptor(), CryptoStreamMode.Write))
                    {
                        var data = Encoding.UTF8.GetBytes(text);
                        crypto.Write(data, 0, data.Length);
                    }
                    return Convert.ToBase64String(output.ToArray());
                }
            }
        }

        public static string Decrypt(string encrypted, string password, byte[] salt)
        {
            var data = Convert.FromBase64String(encrypted);
            using (var aes = CreateAes(password, salt))
            {
                // With AES's 128-bit block this is 16 bytes: bytes 0 to 15 are the IV and the
                // ciphertext starts at offset 16.
                var iv = new byte[aes.BlockSize / 8];
                Array.Copy(data, iv, iv.Length);
                aes.IV = iv;
                using (var input = new MemoryStream(data, iv.Length, data.Length - iv.Length))
                using (var crypto = new CryptoStream(input, aes.CreateDecryptor(), CryptoStreamMode.Read))
                using (var reader = new StreamReader(crypto, Encoding.UTF8))
                    return reader.ReadToEnd();
            }
        }

        static Aes CreateAes(string password, byte[] salt)
        {
            var aes = Aes.Create();
            var material = new MemoryStream();
            var passwordBytes = Encoding.UTF8.GetBytes(password);
            material.Write(passwordBytes, 0, passwordBytes.Length);
            material.Write(salt, 0, salt.Length);
            using (var sha = SHA256.Create())
                aes.Key = sha.ComputeHash(material.ToArray());
            return aes;
        }
    }
}
