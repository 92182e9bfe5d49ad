/*
 * Encrypts strings with DES and makes the result cookie-safe, then undoes both steps on the way
 * back. Each call rebuilds the 8-byte key from the first eight characters of stringKey and uses
 * one fixed IV, so equal input always gives equal output. Every failure, including a stringKey
 * shorter than eight characters, returns string.Empty instead of throwing.
 */
using System;
using System.Text;
using System.IO;
using System.Security.Cryptography;
using System.Web;

    /// <summary>
    /// Encrypts and decrypts text
    /// </summary>
    public class clsCryptography
    {
        #region Variables
        /// <summary>
        /// Overwritten on every call before use.
        /// </summary>
        static byte[] key = new byte[0];
        static byte[] IV = new byte[] { 38, 55, 206, 48, 28, 64, 20, 16 };
        static string stringKey = "CRYPTO_KEY_PLACEHOLDER";
        #endregion

        #region Encryption
        public static string Encrypt(string text)
        {
            try
            {
                key = System.Text.Encoding.UTF8.GetBytes(stringKey.Substring(0, 8));
                DESCryptoServiceProvider des = new DESCryptoServiceProvider();
                byte[] inputByteArray = Encoding.UTF8.GetBytes(text);
                MemoryStream ms = new MemoryStream();
                CryptoStream cs = new CryptoStream(ms, des.CreateEncryptor(key, IV), CryptoStreamMode.Write);
                cs.Write(inputByteArray, 0, inputByteArray.Length);
                // Writes the PKCS7 padding, which rounds up to a multiple of 8 bytes: 5 UTF-8
                // bytes become 8 cipher bytes and 12 Base64 characters.
                cs.FlushFinalBlock();
                return HttpUtility.UrlEncode(Convert.ToBase64String(ms.ToArray()));
            }
            catch
            {
                return string.Empty;
            }
        }
        #endregion

        #region Decryption
        public static string Decrypt(string text)
        {
            try
            {

                // UrlDecode turns any '+' into a space. Base64 never contains spaces, so the
                // Replace restores them when the value arrives already decoded.
                text = HttpUtility.UrlDecode(text);
                text = text.Replace(" ", "+");

                key = System.Text.Encoding.UTF8.GetBytes(stringKey.Substring(0, 8));
                DESCryptoServiceProvider des = new DESCryptoServiceProvider();
                byte[] inputByteArray = Convert.FromBase64String(text);
                MemoryStream ms = new MemoryStream();
                // FlushFinalBlock removes the padding and throws on a wrong key or damaged input,
                // which the catch turns into string.Empty.
                CryptoStream cs = new CryptoStream(ms, des.CreateDecryptor(key, IV), CryptoStreamMode.Write);
                cs.Write(inputByteArray, 0, inputByteArray.Length);
                cs.FlushFinalBlock();

                Encoding encoding = Encoding.UTF8;
              
                
                return encoding.GetString(ms.ToArray());
            }
            catch
            {
                return string.Empty;
            }
        }
        #endregion
    }
