/*
 * Encrypts UTF-8 text with DES into Base64 and decrypts it back; the constructor keeps the first 8
 * key bytes, and both public methods pass them to Transform as key and IV.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace fenveNo
{
    /// <summary>
    /// DES 加密、解密文本；密钥与初始向量取 cKey 的前 8 个字节，结果为 Base64 文本。
    /// </summary>
    public class claDESCrypt
    {
        private byte[] zo_Key = new byte[8];

        public claDESCrypt(string cKey)
        {
            // Throws when cKey encodes to fewer than 8 UTF-8 bytes; any bytes past the eighth are
            // ignored.
            Array.Copy(Encoding.UTF8.GetBytes(cKey), zo_Key, 8);
        }

        public string EncryptData(string cText)
        {
            return Convert.ToBase64String(Transform(Encoding.UTF8.GetBytes(cText), true));
        }

        public string DecryptData(string cText)
        {
            return Encoding.UTF8.GetString(Transform(Convert.FromBase64String(cText), false));
        }

        private byte[] Transform(byte[] aByte, bool lEncrypt)
        {
            using (DESCryptoServiceProvider oDes = new DESCryptoServiceProvider())
            {
                ICryptoTransform oTrans = lEncrypt ? oDes.CreateEncryptor(zo_Key, zo_Key) : oDes.CreateDecryptor(zo_Key, zo_Key);
                return oTrans.TransformFinalBlock(aByte, 0, aByte.Length);
            }
        }
    }
}
