using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;

namespace TalbeNia.Shared
{
    public class CryptoAES
    {
        private static readonly byte[] Salt = Encoding.ASCII.GetBytes("SALT_PLACEHOLDER");

        /// <summary>
        /// 1. Create In-Memory stream
        /// 2. Define Encryption algorithm; Here we use Rijndael(AES)
        /// 3. Set Secret Key and IV
        /// 4. Create CryptoStream with necessary params
        /// 5. Write bytes to CryptoStream -> encryption applied (In-memory Stream)
        /// 6. Return Encrypted bytes
        /// </summary>
        /// <param name="clearData"></param>
        /// <param name="Key"></param>
        /// <param name="IV"></param>
        /// <returns></returns>
        public static byte[] Encrypt(byte[] clearData, byte[] Key, byte[] IV)
        {
            MemoryStream memStream = new MemoryStream();

            // You can change the algorithm
            Rijndael aesAlgo = Rijndael.Create();

            // AES requires key & IV be set
            aesAlgo.Key = Key;
            aesAlgo.IV = IV;

            CryptoStream aesStream = new CryptoStream(memStream, aesAlgo.CreateEncryptor(), CryptoStreamMode.Write);
            aesStream.Write(clearData, 0, clearData.Length);
            aesStream.Close();

            byte[] encryptedData = memStream.ToArray();

            return encryptedData;
        }

        public static string Encrypt(string clearText, string Password)
        {
            byte[] bytesToBeEncrypted = Encoding.Unicode.GetBytes(clearText);

            PasswordDeriveBytes passwordDeriveBytes = new PasswordDeriveBytes(Password, Salt);

            byte[] bytesEncrypted = Encrypt(bytesToBeEncrypted, passwordDeriveBytes.GetBytes(32), passwordDeriveBytes.GetBytes(16));

            return Convert.ToBase64String(bytesEncrypted);
        }

        public static byte[] Encrypt(byte[] clearData, string Password)
        {
            PasswordDeriveBytes passwordDeriveBytes = new PasswordDeriveBytes(Password, Salt);

            return Encrypt(clearData, passwordDeriveBytes.GetBytes(32), passwordDeriveBytes.GetBytes(16));
        }
        public static void Encrypt(string fileIn, string fileOut, string Password)
        {
            FileStream fsIn = new FileStream(fileIn, FileMode.Open, FileAccess.Read);
            FileStream fsOut = new FileStream(fileOut, FileMode.Create, FileAccess.Write);

            PasswordDeriveBytes passwordDeriveBytes = new PasswordDeriveBytes(Password, Salt);

            // You can change the algorithm
            Rijndael aesAlgo = Rijndael.Create();
            aesAlgo.Key = passwordDeriveBytes.GetBytes(32);
            aesAlgo.IV = passwordDeriveBytes.GetBytes(16);

            CryptoStream cryptoStream = new CryptoStream(fsOut, aesAlgo.CreateEncryptor(), CryptoStreamMode.Write);

            int bufSize = 4096;
            byte[] buf = new byte[bufSize];
            int readed;
            do
            {
                readed = fsIn.Read(buf, 0, bufSize);
                cryptoStream.Write(buf, 0, readed);
            } while (readed != 0);

            cryptoStream.Close();
            fsIn.Close();

        }

        /// <summary>
        /// 1. Create In-Memory stream
        /// 2. Define Decryption algorithm; Here we use Rijndael(AES)
        /// 3. Set Secret Key and IV
        /// 4. Create CryptoStream with necessary params
        /// 5. Write encrypted bytes to CryptoStream -> decrypton applied (In-memory Stream)
        /// 6. Return Decrypted bytes
        /// </summary>
        /// <param name="cipherData"></param>
        /// <param name="Key"></param>
        /// <param name="IV"></param>
        /// <returns></returns>

        public static byte[] Decrypt(byte[] cipherData, byte[] Key, byte[] IV)
        {
            MemoryStream memStream = new MemoryStream();

            // You can change the algorithm
            Rijndael aesAlgo = Rijndael.Create();
            aesAlgo.Key = Key;
            aesAlgo.IV = IV;

            CryptoStream aesStream = new CryptoStream(memStream, aesAlgo.CreateDecryptor(), CryptoStreamMode.Write);
            aesStream.Write(cipherData, 0, cipherData.Length);
            aesStream.Close();
            byte[] encryptedData = memStream.ToArray();
            return encryptedData;
        }
        public static string Decrypt(string cipherText, string Password)
        {
            // First we need to turn the input string into a byte array.
            byte[] bytesToBeDecrypted = Convert.FromBase64String(cipherText);

            PasswordDeriveBytes passwordDeriveBytes = new PasswordDeriveBytes(Password, Salt);

            // Decrypt the bytes to a string.
            byte[] bytesDecrypted = Decrypt(bytesToBeDecrypted, passwordDeriveBytes.GetBytes(32), passwordDeriveBytes.GetBytes(16));

            return Encoding.Unicode.GetString(bytesDecrypted);
        }

        public static byte[] Decrypt(byte[] cipherData, string Password)
        {
            PasswordDeriveBytes passwordDeriveBytes = new PasswordDeriveBytes(Password, Salt);

            return Decrypt(cipherData, passwordDeriveBytes.GetBytes(32), passwordDeriveBytes.GetBytes(16));
        }

        public static void Decrypt(string fileIn, string fileOut, string Password)
        {
            FileStream fsIn = new FileStream(fileIn, FileMode.Open, FileAccess.Read);
            FileStream fsOut = new FileStream(fileOut, FileMode.Create, FileAccess.Write);

            PasswordDeriveBytes passwordDeriveBytes = new PasswordDeriveBytes(Password, Salt);

            // You can change the algorithm
            Rijndael aesAlgo = Rijndael.Create();
            aesAlgo.Key = passwordDeriveBytes.GetBytes(32);
            aesAlgo.IV = passwordDeriveBytes.GetBytes(16);

            try
            {
                CryptoStream cryptoStream = new CryptoStream(fsOut, aesAlgo.CreateDecryptor(), CryptoStreamMode.Write);

                int bufSize = 4096;
                byte[] buf = new byte[bufSize];
                int readed;
                do
                {
                    readed = fsIn.Read(buf, 0, bufSize);
                    cryptoStream.Write(buf, 0, readed);
                } while (readed != 0);

                cryptoStream.Close();
            }
            finally
            {
                fsIn.Close();
                fsOut.Close();
            }

        }

    }

    public class CryptoKey
    {
        public const string TalbeNiaKey = "KEY_PLACEHOLDER";
    }

}
