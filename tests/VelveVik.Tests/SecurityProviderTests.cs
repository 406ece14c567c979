/*
 * Exercises FTSecurityProvider: zipping with and without a password, the error codes of UnZip,
 * string and file encryption, and LogOn per product title. Each test works in fresh temporary
 * directories from NewDir. The LogOn test resets a private static flag by reflection and points
 * XDG_CONFIG_HOME at a temporary folder, restoring it afterwards.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using VelveVik.SecurityEdition;
using Xunit;

namespace VelveVik.Tests
{
    public class SecurityProviderTests
    {
        /// <summary>
        /// Creates a uniquely named empty directory under the temp path; callers delete it.
        /// </summary>
        static string NewDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            Directory.CreateDirectory(dir);
            return dir;
        }

        [Fact]
        public void ZipThenUnZipTwoFilesWithTheirPassword()
        {
            string dir = NewDir(), a = Path.Combine(dir, "a.txt"), b = Path.Combine(dir, "b.log"), zipFile = Path.Combine(dir, "z.zip");
            File.WriteAllText(a, "alpha");
            File.WriteAllText(b, "beta");
            var zip = new FTSecurityProvider();
            List<string> names = null;
            // Pairs of zip and unzip passwords: first none, then the same one; the second round
            // rewrites the same archive.
            foreach (string[] pwd in new[] { new[] { "", "" }, new[] { "pw", "pw" } })
            {
                string outDir = NewDir();
                // The nonexistent path among the inputs is expected to be skipped without an
                // error, so only two entries go in.
                Assert.Equal(eErrors.NO_ERROR, zip.Zip(zipFile, new List<string> { a, Path.Combine(dir, "missing"), b }, pwd[0], eEncryptionLevel.sLevel_256));
                names = null;
                // names is filled with the extracted entry names, in the order they were given to
                // Zip.
                Assert.Equal(eErrors.err_OK, zip.UnZip(zipFile, outDir, ref names, pwd[1]));
                Assert.Equal(new[] { "a.txt", "b.log" }, names);
                Assert.Equal("alpha", File.ReadAllText(Path.Combine(outDir, "a.txt")));
                Assert.Equal("beta", File.ReadAllText(Path.Combine(outDir, "b.log")));
                Directory.Delete(outDir, true);
            }
            // The archive of the last round has a password: neither a wrong one nor none extracts it.
            Assert.Equal(eErrors.errCantUnZipFile, zip.UnZip(zipFile, dir, ref names, "wrong"));
            Assert.Equal(eErrors.errCantUnZipFile, zip.UnZip(zipFile, dir, ref names, ""));
            // The target directory does not exist here; the password is also empty, so the
            // expected code shows the directory check comes before the password check.
            Assert.Equal(eErrors.errNoTargetDir, zip.UnZip(zipFile, Path.Combine(dir, "none"), ref names, ""));
            Assert.Equal(eErrors.errNoZipFile, zip.UnZip(Path.Combine(dir, "none.zip"), dir, ref names, ""));
            Directory.Delete(dir, true);
        }

        [Fact]
        public void EncryptAndDecryptStringsAndFiles()
        {
            // EncryptionKey is per instance, so a provider with another key must not get the plain
            // text back.
            var provider = new FTSecurityProvider { EncryptionKey = "key" };
            string cipher = provider.EncryptString("folder password");
            Assert.NotEqual("folder password", cipher);
            Assert.Equal("folder password", provider.DecryptString(cipher));
            Assert.NotEqual("folder password", new FTSecurityProvider { EncryptionKey = "other" }.DecryptString(cipher));

            string dir = NewDir(), plain = Path.Combine(dir, "a.zip"), enc = Path.Combine(dir, "a.enc"), dec = Path.Combine(dir, "b.zip");
            File.WriteAllText(plain, "storage file");
            // The last argument asks for the source to be removed once done, which the next check
            // confirms.
            Assert.Equal(eErrors.NO_ERROR, provider.EncryptFile(plain, enc, "pw", true));
            Assert.False(File.Exists(plain));
            // A failed decrypt must keep the encrypted file even though removal was asked for.
            Assert.Equal(eErrors.err_DecryptFailed, provider.DecryptFile(enc, dec, "wrong", true));
            Assert.True(File.Exists(enc));
            Assert.Equal(eErrors.err_OK, provider.DecryptFile(enc, dec, "pw", true));
            Assert.Equal("storage file", File.ReadAllText(dec));
            Assert.False(File.Exists(enc));
            Assert.Equal(eErrors.errFileNotFound, provider.DecryptFile(enc, dec, "pw", true));
            // dec exists at this point, so the only cause left for failure is the empty password.
            Assert.Equal(eErrors.errNoPasswordSet, provider.EncryptFile(dec, enc, "", false));
            Directory.Delete(dir, true);
        }

        [Fact]
        public void LogOnTakesEachTitleOnceAndTheSecurityEditionStaysNotActivated()
        {
            // Under Mono the application data folder, where the licensing stand-in keeps its trial dates, follows XDG_CONFIG_HOME.
            string appData = NewDir(), old = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", appData);
            // bLogged is static, so a logon by any instance blocks all later ones; it is reset
            // before each title.
            FieldInfo logged = typeof(FTSecurityProvider).GetField("bLogged", BindingFlags.NonPublic | BindingFlags.Static);
            try
            {
                foreach (string title in new[] { "ShareO", "ShareCalendar", "ShareContacts" })
                {
                    logged.SetValue(null, false);
                    var provider = new FTSecurityProvider();
                    Assert.Equal(eErrors.AllOK, provider.LogOn(title, "English", "me@example.org"));
                    Assert.True(File.Exists(Path.Combine(appData, "JaldaRel.Licensing", title + "Se.start")));
                    Assert.Equal(eErrors.AlreadyLogged, new FTSecurityProvider().LogOn(title, "English", "me@example.org"));
                    // The security edition is expected to report Expired both right after logon
                    // and after a refresh.
                    Assert.Equal(eActivationState.Expired, provider.ActivationState);
                    Assert.Equal(eActivationState.Expired, provider.RefreshActivation());
                }
                logged.SetValue(null, false);
                // A near miss of a known title is refused with the title error, even with the flag
                // reset.
                Assert.Equal(eErrors.errWrongProductTilte, new FTSecurityProvider().LogOn("ShareContact", "English", ""));
            }
            finally
            {
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", old);
                Directory.Delete(appData, true);
            }
        }
    }
}
