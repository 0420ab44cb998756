/*
 * Encrypts and decrypts strings with DES. Decrypt2, given the Base64 string from Encrypt2 and the
 * same key, returns the original ASCII text.
 */
using System;
using System.IO;
using System.Security;
using System.Security.Cryptography;
using System.Text;

public class CODEC
{
    public CODEC()
    {
    }

    public static string Encrypt2(string strText, string strEncrKey)
    {
        byte[] chars2;
        byte[] bTemp = { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        try
        {
            // Only the first eight characters of the key are used, as the ASCII bytes of the
            // 8-byte DES key. A key shorter than eight characters makes Substring throw.
            chars2 = ASCIIEncoding.ASCII.GetBytes(strEncrKey.Substring(0, 8));

            DESCryptoServiceProvider des = new DESCryptoServiceProvider();
            // Characters outside ASCII become '?' here, so such text does not round-trip.
            byte[] byteData = ASCIIEncoding.ASCII.GetBytes(strText);
            MemoryStream ms = new MemoryStream();

            CryptoStream cs = new CryptoStream(ms, des.CreateEncryptor(chars2, bTemp), CryptoStreamMode.Write);

            cs.Write(byteData, 0, byteData.Length);
            cs.FlushFinalBlock();

            // FlushFinalBlock writes the last padded block before the ciphertext is returned as
            // Base64, and any exception is rethrown unchanged.
            return Convert.ToBase64String(ms.ToArray());

        }

        catch (Exception)
        {
            throw;
        }
    }

    public static string Decrypt2(string strText, string sDecrKey)
    {
        byte[] chars2;
        byte[] bTemp = { 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00, 0x00 };

        byte[] byteData = new byte[strText.Length + 5 - 1 + 1];
        try
        {
            chars2 = ASCIIEncoding.ASCII.GetBytes(sDecrKey.Substring(0, 8));

            DESCryptoServiceProvider des = new DESCryptoServiceProvider();
            // strText must be valid Base64, or FromBase64String throws and the exception
            // propagates.
            byteData = Convert.FromBase64String(strText);
            MemoryStream ms = new MemoryStream();
            CryptoStream cs = new CryptoStream(ms, des.CreateDecryptor(chars2, bTemp), CryptoStreamMode.Write);

            cs.Write(byteData, 0, byteData.Length);
            cs.FlushFinalBlock();
            return ASCIIEncoding.ASCII.GetString(ms.ToArray());

        }
        catch (Exception)
        {
            throw;
        }
    }
}
