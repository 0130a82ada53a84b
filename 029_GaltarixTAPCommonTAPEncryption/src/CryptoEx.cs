/*
 * Specializes Crypto to use AES by setting the inherited cryptoService and initializationVector
 * after the base constructor has run.
 */
using System.Security.Cryptography;


namespace Galtarix.TAPCommon.TAPEncryption
{
    public class CryptoEx : Crypto
    {
        public CryptoEx() : base()
        {
            cryptoService = new AesCryptoServiceProvider();
            // Sixteen bytes, matching the 128-bit AES block size the vector must have.
            initializationVector = new byte[] { 0, 0xa2, 0xb4, 0x5b, 0xa6, 0xd5, 0xb8, 0x89, 0x67, 0x8f, 0x45, 0x6c, 0xa8, 0xc1, 0xaf, 0x48 };
        }
    }
}
