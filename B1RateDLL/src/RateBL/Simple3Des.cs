/*
 * Encrypts and decrypts text with Triple DES, deriving both key and IV from one key string, so
 * Decrypt with the same string reverses Encrypt. Ciphertext is carried as Base64.
 */
using System;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace RateBL
{
    // Triple DES with key and IV derived from a key string; Base64 text, so a result sits in a CSV field.
    public static class Simple3Des
    {
        private static TripleDES Create(string key)
        {
            byte[] hash;
            using (var sha = SHA256.Create())
                hash = sha.ComputeHash(Encoding.UTF8.GetBytes(key));
            var des = TripleDES.Create();
            // SHA-256 gives 32 bytes: the first 24 form the 192-bit key and the last 8 form the
            // IV, matching the 8-byte DES block.
            des.Key = hash.Take(24).ToArray();
            des.IV = hash.Skip(24).ToArray();
            return des;
        }

        public static string Encrypt(string text, string key)
        {
            using (var des = Create(key))
            using (var encryptor = des.CreateEncryptor())
            {
                byte[] plain = Encoding.UTF8.GetBytes(text);
                return Convert.ToBase64String(encryptor.TransformFinalBlock(plain, 0, plain.Length));
            }
        }

        public static string Decrypt(string text, string key)
        {
            using (var des = Create(key))
            using (var decryptor = des.CreateDecryptor())
            {
                // Text that is not Base64 throws FormatException here, and a wrong key usually
                // fails on padding in TransformFinalBlock.
                byte[] cipher = Convert.FromBase64String(text);
                return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(cipher, 0, cipher.Length));
            }
        }
    }
}
