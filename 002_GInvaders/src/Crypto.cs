/*
 * Encrypts and decrypts ASCII text with Triple DES in ECB mode and zero padding, and carries the
 * ciphertext as Base64. Both methods derive the same 24-byte key from a seed string through
 * MD5SUM, so decrypt3des recovers the text when it is given the seed that encrypt3des used.
 */
using System;
using System.Text;
using System.Security.Cryptography;
using System.IO;

namespace GInvaders
{
    public class Crypto
    {
        public Crypto() { }

        /// <summary>
        /// 24 byte 3DES code
        /// </summary>
        /// <param name="input"></param>
        /// <returns></returns>
        public static string encrypt3des(string input, string key_seed)
        {
            // The MD5 hash is 16 bytes, which gives 32 lowercase hex characters. The first 24 of
            // those characters, read as ASCII, become the 24-byte key.
            string key = MD5SUM(Encoding.ASCII.GetBytes(key_seed)).Substring(0, 24);

            // Leading and trailing white space is dropped before encryption, so decrypt3des never
            // returns it.
            input = input.Trim();
            ASCIIEncoding A = new ASCIIEncoding();
            TripleDES DES = TripleDES.Create();
            DES.Padding = PaddingMode.Zeros;
            DES.Mode = CipherMode.ECB;
            DES.Key = A.GetBytes(key);
            DES.GenerateIV();
            MemoryStream stmCipherText = new MemoryStream();
            CryptoStream csEncrypt = new CryptoStream(stmCipherText, DES.CreateEncryptor(), CryptoStreamMode.Write);
            // ASCIIEncoding writes any character outside ASCII as '?'. With zero padding, 10 input
            // bytes become 16 bytes of ciphertext, which is 24 Base64 characters.
            csEncrypt.Write(A.GetBytes(input), 0, A.GetByteCount(input));
            csEncrypt.FlushFinalBlock();
            
            byte[] cs = stmCipherText.ToArray();
            stmCipherText.Close();
            csEncrypt.Close();
            return System.Convert.ToBase64String(cs, 0, cs.GetLength(0)).Trim();
        }

        public static string decrypt3des(string input, string key_seed)
        {
            string key = MD5SUM(Encoding.ASCII.GetBytes(key_seed)).Substring(0, 24);

            ASCIIEncoding A = new ASCIIEncoding();
            TripleDES DES = TripleDES.Create();
            DES.Padding = PaddingMode.Zeros;
            DES.Mode = CipherMode.ECB;
            DES.Key = A.GetBytes(key);

            // Convert.FromBase64String throws a FormatException when the input is not valid
            // Base64.
            byte[] toDecrypt = System.Convert.FromBase64String(input);

            MemoryStream stmDecipherText = new MemoryStream(toDecrypt, 0, toDecrypt.Length);
            using (ICryptoTransform encryptor = DES.CreateDecryptor())
            using (CryptoStream csDecrypt = new CryptoStream(stmDecipherText, encryptor, CryptoStreamMode.Read))
            using (StreamReader reader = new StreamReader(csDecrypt))
                // The zero padding of the last block is not part of the text.
                return reader.ReadToEnd().TrimEnd('\0');
        }

        #region Private Methods

        /// <summary>
        /// Generate a MD5 code
        /// </summary>
        /// <param name="FileOrText">A string to generate MD5 from</param>
        /// <returns>32 character hexadecimal MD5</returns>
        private static string MD5SUM(byte[] FileOrText) {
            MD5CryptoServiceProvider md5=   new MD5CryptoServiceProvider();
            byte[] hash=md5.ComputeHash(FileOrText);
            // BitConverter gives pairs joined by dashes, such as "0A-FF". Removing the dashes and
            // lowercasing yields the 32-character hex string.
            return BitConverter.ToString(hash).Replace("-", "").ToLower();
        }

        #endregion
    }
}
