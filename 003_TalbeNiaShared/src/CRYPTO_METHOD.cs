/*
 * Picks encryption or decryption, on the PC side or server side.
 */
namespace TalbeNia.Shared
{
    public enum CRYPTO_METHOD
    { 
        PC_ENCRYPT,
        PC_DECRYPT,
        SERVER_ENCRYPT,
        SERVER_DECRYPT
    }
}
