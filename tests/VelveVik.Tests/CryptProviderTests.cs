/*
 * Checks that the static FTCryptProvider, keyed by its static Password, round-trips a non-ASCII
 * string and a text file. It also checks that decrypting with another password either throws
 * CryptographicException or gives different text.
 */
using System;
using System.IO;
using JaldaRel.Utils.Encryption;
using Xunit;

namespace VelveVik.Tests
{
    public class CryptProviderTests
    {
        [Fact]
        public void StringAndFileRoundTripAndWrongPasswordFails()
        {
            FTCryptProvider.Password = "secret";
            string cipher = FTCryptProvider.EncryptString("Ünïcode text");
            Assert.NotEqual("Ünïcode text", cipher);
            Assert.Equal("Ünïcode text", FTCryptProvider.DecryptString(cipher));

            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            Directory.CreateDirectory(dir);
            string plain = Path.Combine(dir, "a.txt"), enc = Path.Combine(dir, "a.cry"), dec = Path.Combine(dir, "b.txt");
            File.WriteAllText(plain, new string('x', 1000) + "end");
            FTCryptProvider.EncryptFile(plain, enc);
            Assert.NotEqual(File.ReadAllBytes(plain), File.ReadAllBytes(enc));
            FTCryptProvider.DecryptFile(enc, dec);
            Assert.Equal(File.ReadAllText(plain), File.ReadAllText(dec));

            // Password is static and shared, so changing it here also changes what every later
            // call in this process uses.
            FTCryptProvider.Password = "other";
            string wrong;
            // Both outcomes pass: an exception is mapped to null, which also differs from the
            // original text.
            try { wrong = FTCryptProvider.DecryptString(cipher); }
            catch (System.Security.Cryptography.CryptographicException) { wrong = null; }
            Assert.NotEqual("Ünïcode text", wrong);
            Directory.Delete(dir, true);
        }
    }
}
