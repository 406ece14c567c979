/*
 * Wraps three services in one class: license state from the JaldaRel CLorlaRel wrapper, zip
 * packaging through Ionic.Zip, and file and string encryption through the static FTCryptProvider.
 * LogOn must run first. It stores the title, language and customer ID and builds the license
 * object, which ActivationState and the Show methods read and which RefreshActivation rebuilds
 * from those stored values. Zip, UnZip, EncryptFile and DecryptFile report expected failures as
 * eErrors codes and rethrow other exceptions. String encryption uses the EncryptionKey property,
 * while the file methods take a password per call; both set the same static provider password
 * right before each operation.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using JaldaRel.Licensing.Wrapper;
using Ionic.Zip;
using System.IO;

namespace VelveVik.SecurityEdition
{
    /// <summary>
    /// The alias members eActivationState_Valid and acSuperImposed share the value 1 with
    /// Activated, so they compare equal to it.
    /// </summary>
    public enum eActivationState
    {
        Activated = 1,
        Trial = 2,
        Expired = -100,
        eActivationState_Valid = Activated, acSuperImposed = Activated
    }

    /// <summary>
    /// NONE and sLevel_Default are both 0. In Zip, only sLevel_128, sLevel_192 and sLevel_256
    /// select an algorithm; any other level leaves the library's own encryption setting in place.
    /// </summary>
    public enum eEncryptionLevel
    {
        sLevel_Default = 0,
        sLevel_128 = 1,
        sLevel_192 = 2,
        sLevel_256 = 3,
        sLevel_Unknown = 0xff,
        NONE = sLevel_Default
    }

    /// <summary>
    /// Success codes are zero or positive and failures are negative. err_DecryptFailed equals
    /// errWrongPassword, which DecryptFile returns for every decryption failure.
    /// </summary>
    public enum eErrors
    {
        AllOK = 0,
        AlreadyLogged = 1,
        errNoItemsFoundToZip = -1,
        errWrongProductTilte = -2,
        errTrialExpired = -3,
        errNoZipFile = -4,
        errCantUnZipFile = -5,
        errNoTargetDir = -6,
        errFileNotFound = -7,
        errNoPasswordSet = -8,
        errCantEncryptFile = -9,
        errCantDecryptFile = -10,
        errWrongPassword = -11,
        errError = -255,
        NO_ERROR = AllOK, err_OK = AllOK, err_DecryptFailed = errWrongPassword
    };

    public class FTSecurityProvider
    {
        #region Public Property

        /// <summary>
        /// Maps the license wrapper's GetRest result: 0 gives Activated, a positive value gives
        /// Trial, and a negative value gives Expired. Before LogOn or RefreshActivation has built
        /// the wrapper, it reports Expired.
        /// </summary>
        public eActivationState ActivationState
        {
            get
            {
                if (this.lorlaRel != null)
                {
                    if (this.lorlaRel.GetRest() == 0)
                    {
                        return eActivationState.Activated;
                    }

                    else if (this.lorlaRel.GetRest() > 0)
                    {
                        return eActivationState.Trial;
                    }

                    else
                        return eActivationState.Expired;
                }

                return eActivationState.Expired;

            }
        }

        //Password used for string encryption.
        public string EncryptionKey
        {
            get
            {
                return this._pwd;
            }
            set
            {
                this._pwd = value;
            }
        }

        /// <summary>
        /// Write-only. The stored value takes effect only when RefreshActivation next builds the
        /// license object; LogOn replaces it with its own argument.
        /// </summary>
        public string CustIDString
        {
            set
            {
                this._custID = value;
            }
        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Returns AlreadyLogged on any call after the first in the process, across all instances,
        /// because the flag is static. Returns errWrongProductTilte for titles other than the three
        /// accepted ones. Otherwise it initialises licensing and returns AllOK.
        /// </summary>
        public eErrors LogOn(string Title, string Language, string CustIDString)
        {
            try
            {
                try
                {
                    if (FTSecurityProvider.bLogged)
                    {
                        return eErrors.AlreadyLogged;
                    }

                    else
                    {
                        // The flag is set before the title check, so a first call with a rejected
                        // title still blocks every later LogOn.
                        FTSecurityProvider.bLogged = true;
                    }

                    // A null Title throws here. The empty catch below swallows that exception, so
                    // initialisation goes on with a null title.
                    if (Title.CompareTo("ShareO") != 0 && Title.CompareTo("ShareCalendar") != 0 && Title.CompareTo("ShareContacts") != 0)
                    {
                        return eErrors.errWrongProductTilte;
                    }
                }
                catch
                {
                }

                this._title = Title;
                this._lang = Language;
                this._custID = CustIDString;

                this.lorlaRel = new CLorlaRel();
                CLorlaRelInitParams pr = new CLorlaRelInitParams();

                // InitParams fills pr with defaults taken from this assembly's path. The
                // assignments after it then override those defaults, and InitNET must come last so
                // it sees the final values.
                this.lorlaRel.InitParams(ref pr, System.Reflection.Assembly.GetExecutingAssembly().Location.ToString());
                // Each product name gets the suffix "Se"; for example, Title "ShareO" becomes
                // "ShareOSe".
                pr.strFileDescription = this._title + "Se";
                pr.strInternalName = this._title + "Se";
                pr.strProductName = this._title + "Se";
                pr.strProductShortName = this._title + "Se";
                pr.eLicMode = eLicMode.eEntireTrial;
                pr.nTrialPeriod = 0;
                pr.bQuet = true;
                pr.bCheckDomain = true;
                pr.strLanguage = this._lang;
                pr.strCustIDString = this._custID;

                this.lorlaRel.InitNET(ref pr);

                return eErrors.AllOK;
            }

            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// When sPassword is set, entries are written with it using the requested EncryptionLevel
        /// (192 is written as 256). Paths that do not exist are skipped without error.
        /// </summary>
        public eErrors Zip(string sZipPath, List<string> FileList, string sPassword, eEncryptionLevel EncryptionLevel)
        {
            try
            {

                using (ZipFile zip = new ZipFile())
                {
                    if (!String.IsNullOrEmpty(sPassword))
                    {
                        zip.Password = sPassword;
                        // The switch maps sLevel_192 to AES-256 because that case falls through to
                        // the 256 branch.
                        switch (EncryptionLevel)
                        {
                            case eEncryptionLevel.sLevel_128:
                                zip.Encryption = EncryptionAlgorithm.WinZipAes128;
                                break;
                            case eEncryptionLevel.sLevel_192:
                            case eEncryptionLevel.sLevel_256:
                                zip.Encryption = EncryptionAlgorithm.WinZipAes256;
                                break;
                        }
                    }

                    foreach (string fpath in FileList)
                    {
                        if (File.Exists(fpath))
                        {
                            // An empty directory path stores each file at the archive root under
                            // its bare file name, so any folder structure is lost.
                            zip.AddFile(fpath, "");
                        }

                        else
                        {
                            continue;
                        }
                    }

                    zip.Save(sZipPath);

                    // Success is judged only by whether a file exists at sZipPath after Save.
                    if (File.Exists(sZipPath))
                    {
                        return eErrors.AllOK;
                    }

                    else
                    {
                        return eErrors.errNoItemsFoundToZip;
                    }
                }
            }

            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// FilesList is appended to, not cleared; a null list is replaced with a new one. When
        /// sPassword is set, the entries are extracted with it.
        /// </summary>
        public eErrors UnZip(string sZipPath, string sTargetDir, ref List<string> FilesList, string sPassword)
        {
            try
            {
                // The checks run in order: the archive must exist, then the target folder. No file
                // is read until both pass.
                if (!File.Exists(sZipPath))
                {
                    return eErrors.errNoZipFile;
                }

                if (!Directory.Exists(sTargetDir))
                {
                    return eErrors.errNoTargetDir;
                }

                using (ZipFile zip = ZipFile.Read(sZipPath))
                {
                    if (zip.Entries.Count == 0)
                    {
                        return eErrors.errNoItemsFoundToZip;
                    }

                    // The names are collected before extraction, so FilesList is filled even when
                    // extraction then fails with errCantUnZipFile.
                    if (FilesList == null)
                    {
                        FilesList = new List<string>();
                    }
                    //Retrieve actual file name without path
                    string sTmp;
                    string[] slist;
                    foreach (ZipEntry en in zip.Entries)
                    {
                        sTmp = "";
                        // Keeps the last path segment. For example, "docs/a/report.txt" splits to
                        // ["docs","a","report.txt"] and adds "report.txt". A folder entry "docs/"
                        // splits to ["docs"] because empty parts are removed, so "docs" is added.
                        if (en.FileName.Contains("/"))
                        {
                            slist = en.FileName.Split(new string[] { "/" }, StringSplitOptions.RemoveEmptyEntries);
                            sTmp = slist[slist.Length - 1];
                        }

                        else
                        {
                            sTmp = en.FileName;
                        }

                        FilesList.Add(sTmp);
                    }

                    try
                    {
                        if (!String.IsNullOrEmpty(sPassword))
                        {
                            zip.Password = sPassword;
                        }
                        // Flattening puts every file directly in sTargetDir, which matches the
                        // bare names collected above. Existing files are overwritten without
                        // prompting.
                        zip.FlattenFoldersOnExtract = true;
                        zip.ExtractAll(sTargetDir, ExtractExistingFileAction.OverwriteSilently);
                    }
                    catch
                    {
                        // Any extraction exception, including one from a wrong password, becomes
                        // this single code.
                        return eErrors.errCantUnZipFile;
                    }

                    return eErrors.AllOK;
                }
            }

            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// A null sPassword throws on the Length check, and that exception is rethrown to the
        /// caller instead of returning a code.
        /// </summary>
        public eErrors EncryptFile(string sPath, string sEncryptedFile, string sPassword, bool bDeleteOriginalFile)
        {
            try
            {
                if (!File.Exists(sPath))
                {
                    return eErrors.errFileNotFound;
                }

                if (sPassword.Length == 0)
                {
                    return eErrors.errNoPasswordSet;
                }

                // The password lives on a static provider shared by every caller, so it is set
                // immediately before each operation.
                JaldaRel.Utils.Encryption.FTCryptProvider.Password = sPassword;

                try
                {
                    JaldaRel.Utils.Encryption.FTCryptProvider.EncryptFile(sPath, sEncryptedFile);
                }
                catch
                {
                    return eErrors.errCantEncryptFile;
                }

                // The original is deleted only after EncryptFile returns without throwing.
                if (bDeleteOriginalFile)
                {
                    File.Delete(sPath);
                }

                return eErrors.AllOK;
            }

            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Mirrors EncryptFile. Any exception from the provider's DecryptFile is reported as
        /// errWrongPassword, whatever its cause.
        /// </summary>
        public eErrors DecryptFile(string sPath, string sDecryptFile, string sPassword, bool bDeleteEncryptedFile)
        {
            try
            {
                if (!File.Exists(sPath))
                {
                    return eErrors.errFileNotFound;
                }

                if (sPassword.Length == 0)
                {
                    return eErrors.errNoPasswordSet;
                }

                JaldaRel.Utils.Encryption.FTCryptProvider.Password = sPassword;

                try
                {
                    JaldaRel.Utils.Encryption.FTCryptProvider.DecryptFile(sPath, sDecryptFile);
                }
                catch
                {
                    return eErrors.errWrongPassword;
                }

                // The encrypted source is removed only after a successful decryption.
                if (bDeleteEncryptedFile)
                {
                    File.Delete(sPath);
                }

                return eErrors.AllOK;
            }

            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Uses the key from EncryptionKey. Any exception, including one from null text, returns an
        /// empty string, so an empty result can mean either empty input or failure.
        /// </summary>
        public string EncryptString(string text)
        {
            try
            {
                if (text.Length == 0)
                {
                    return "";
                }

                JaldaRel.Utils.Encryption.FTCryptProvider.Password = this._pwd;
                return JaldaRel.Utils.Encryption.FTCryptProvider.EncryptString(text);
            }

            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Same contract as EncryptString. Input that cannot be decrypted with the current
        /// EncryptionKey yields an empty string instead of an exception.
        /// </summary>
        public string DecryptString(string text)
        {
            try
            {
                if (text.Length == 0)
                {
                    return "";
                }

                JaldaRel.Utils.Encryption.FTCryptProvider.Password = this._pwd;
                return JaldaRel.Utils.Encryption.FTCryptProvider.DecryptString(text);
            }

            catch
            {
                return "";
            }

        }

        /// <summary>
        /// These three Show methods need the license object from LogOn or RefreshActivation; before
        /// that, lorlaRel is null.
        /// </summary>
        public long ShowActivate()
        {
            return this.lorlaRel.Activate();
        }

        public long ShowAbout()
        {
            return this.lorlaRel.ShowAbout();
        }

        public long ShowExpired()
        {
            return this.lorlaRel.ShowTrialOver();
        }

        /// <summary>
        /// Rebuilds the license object with the same parameters as LogOn, using the stored title,
        /// language and customer ID, then reads the new state. It does not check or set the logon
        /// flag. Any exception during the rebuild is reported as Expired.
        /// </summary>
        public eActivationState RefreshActivation()
        {
            try
            {
                CLorlaRelInitParams pr = new CLorlaRelInitParams();
                this.lorlaRel = new CLorlaRel();
                this.lorlaRel.InitParams(ref pr, System.Reflection.Assembly.GetExecutingAssembly().Location.ToString());
                pr.strFileDescription = this._title + "Se";
                pr.strInternalName = this._title + "Se";
                pr.strProductName = this._title + "Se";
                pr.strProductShortName = this._title + "Se";
                pr.eLicMode = eLicMode.eEntireTrial;
                pr.nTrialPeriod = 0;
                pr.bQuet = true;
                pr.bCheckDomain = true;
                pr.strLanguage = this._lang;
                pr.strCustIDString = this._custID;

                this.lorlaRel.InitNET(ref pr);
                return this.ActivationState;

            }

            catch
            {
                return eActivationState.Expired;
            }
        }

        #endregion

        #region Private fields

        /// <summary>
        /// Read by EncryptString and DecryptString through the EncryptionKey property.
        /// </summary>
        private string _pwd;
        private string _custID;
        private string _lang;
        private string _title;
        /// <summary>
        /// Static, so it is shared by all instances in the process, and nothing shown here resets
        /// it to false.
        /// </summary>
        private static bool bLogged = false;

        /// <summary>
        /// Replaced with a new instance on every LogOn or RefreshActivation.
        /// </summary>
        private CLorlaRel lorlaRel;

        #endregion

    }
}
