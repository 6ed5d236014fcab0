// Stand-in for Windows' CNG AES-GCM (bcrypt.dll), which jose-jwt calls on .NET Framework for
// JweEncryption.A128GCM and which Mono lacks: the same cipher from BouncyCastle. The host registers
// it with jose-jwt once at start-up: JoseGcm.Register().
using System.Linq;
using Jose;
using Org.BouncyCastle.Crypto;
using Org.BouncyCastle.Crypto.Engines;
using Org.BouncyCastle.Crypto.Modes;
using Org.BouncyCastle.Crypto.Parameters;
using Org.BouncyCastle.Security;

namespace MonoAesGcm
{
    public class JoseGcm : IJweAlgorithm
    {
        public static void Register()
        {
            JWT.DefaultSettings.RegisterJwe(JweEncryption.A128GCM, new JoseGcm());
        }

        public int KeySize => 128;

        public byte[][] Encrypt(byte[] aad, byte[] plainText, byte[] cek)
        {
            var iv = SecureRandom.GetNextBytes(new SecureRandom(), 12);
            var output = Run(true, cek, iv, aad, plainText);
            return new[] { iv, output.Take(plainText.Length).ToArray(), output.Skip(plainText.Length).ToArray() };
        }

        public byte[] Decrypt(byte[] aad, byte[] cek, byte[] iv, byte[] cipherText, byte[] authTag)
        {
            try { return Run(false, cek, iv, aad, cipherText.Concat(authTag).ToArray()); }
            catch (InvalidCipherTextException e) { throw new Jose.EncryptionException("Unable to decrypt content or authentication tag do not match.", e); }
        }

        static byte[] Run(bool encrypt, byte[] key, byte[] iv, byte[] aad, byte[] input)
        {
            var gcm = new GcmBlockCipher(new AesEngine());
            gcm.Init(encrypt, new AeadParameters(new KeyParameter(key), 128, iv, aad));
            var output = new byte[gcm.GetOutputSize(input.Length)];
            gcm.DoFinal(output, gcm.ProcessBytes(input, 0, input.Length, output, 0));
            return output;
        }
    }
}
