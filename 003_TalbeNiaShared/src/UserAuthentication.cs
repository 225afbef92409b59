/*
 * Reads a drive's volume serial number through kernel32 and transforms 32-bit values with fixed
 * XOR keys, one key set for the PC side and one for the server side.
 */
using System;
using System.Text;
using System.Runtime.InteropServices;

namespace TalbeNia.Shared
{
    public class UserAuthentication
    {
        //
        //  멤버 변수
        //
        static UInt32 Level1EncryptKey = 0x4A956B1F;        // PC 보안 레벨1(입력값)
        static UInt32 Level2EncryptKey = 0x345AF99C;        // PC 보안 레벨2
        static UInt32 Level3EncryptKey = 0x3A2C890B;        // PC 보안 레벨3
        static UInt32 ServerLevel1EncryptKey = 0x03834AC9;  // 서버 보안 레벨1
        static UInt32 ServerLevel2EncryptKey = 0x06AC3B12;  // 서버 보안 레벨2
        static UInt32 ServerLevel3EncryptKey = 0x0211BAF0;  // 서버 보안 레벨3
        UInt32 diskVolumeKey;

        public static UInt32 GetVolumeSerial(string strDriveLetter)
        {
            UInt32 serNum = 0;
            UInt32 maxCompLen = 0;
            StringBuilder VolLabel = new System.Text.StringBuilder(256);
            UInt32 VolFlags = 0;
            StringBuilder FSName = new System.Text.StringBuilder(256);

            // Turns a letter such as "C" into the root path "C:\" that the API expects.
            strDriveLetter += ":\\";

            try
            {
                // The API's return value is not examined; if the call fails, the serial stays at
                // its initial 0.
                long ret = DllImport.GetVolumeInformation(
                            strDriveLetter,
                            VolLabel,
                            (UInt32)VolLabel.Capacity,
                            ref serNum,
                            ref maxCompLen,
                            ref VolFlags,
                            FSName,
                            (UInt32)FSName.Capacity
                            );
            }
            catch (TypeLoadException)
            {
                // No kernel32 here: the call fails and the serial stays 0.
            }
            // Clears the top bit so the result fits in 0 to 0x7FFFFFFF; for example, 0x9234ABCD
            // becomes 0x1234ABCD.
            if ((serNum & 0x80000000) != 0) 
                serNum = (serNum) & 0x7FFFFFFF;


            return serNum;
        }
        public static UInt32 EncryptByTripleXor(UInt32 indwClientData, CRYPTO_METHOD ineCryptoMethod)
        {
            UInt32 result ;
            if (ineCryptoMethod == CRYPTO_METHOD.PC_ENCRYPT)    // PC 보안부 Encrypt
            {
                // XOR is associative and commutative, so the three keys give the same value in
                // either order and decrypt undoes encrypt: applying PC_DECRYPT to the PC_ENCRYPT
                // result of x returns x.
                result = Level3EncryptKey ^ (Level2EncryptKey ^ (Level1EncryptKey ^ indwClientData));
            }
            else if (ineCryptoMethod == CRYPTO_METHOD.PC_DECRYPT)   // PC 보안부 Decrypt
            {
                result = Level1EncryptKey ^ (Level2EncryptKey ^ (Level3EncryptKey ^ indwClientData));
            }
            else if (ineCryptoMethod == CRYPTO_METHOD.SERVER_ENCRYPT)   // Server 보안부 Encrypt
            {
                result = ServerLevel3EncryptKey ^ (ServerLevel2EncryptKey ^ (ServerLevel1EncryptKey ^ indwClientData));
            }
            else if (ineCryptoMethod == CRYPTO_METHOD.SERVER_DECRYPT)   // Server 보안부 Decrypt
            {
                result = ServerLevel1EncryptKey ^ (ServerLevel2EncryptKey ^ (ServerLevel3EncryptKey ^ indwClientData));
            }
            else
            {
                // Any other method value yields 0, which callers cannot tell apart from a real
                // result of 0.
                result = 0x00000000;    // Error
            }
            return result;
        }
    }
}
