/*
 * Encrypts and decrypts strings and files with Rijndael, using a key and IV derived from the
 * shared static Password and a fixed salt through Rfc2898DeriveBytes. Each of the four methods
 * builds its own cipher, derives key then IV from one derivation object, streams the data through
 * a CryptoStream, and clears the cipher in a finally block. Password must be set before any call,
 * and the same Password must be used to decrypt what was encrypted. Strings are handled as UTF-16
 * bytes wrapped in Base64, while files are handled as raw bytes.
 */
using System;
using System.Linq;
using System.Text;

using System.Security.Cryptography;
using System.IO;

namespace JaldaRel.Utils.Encryption
{
    public static class FTCryptProvider
    {
        #region Private Attributes
        /// <summary>
        /// Fixed salt, fed as ASCII bytes into every key derivation; changing it makes all earlier
        /// output undecryptable.
        /// </summary>
        private const string _salt = "SALT_PLACEHOLDER";
        #endregion

        #region Public Attributes
        /// <summary>
        /// Shared by every call and thread and read again at each call, so changing it between
        /// encrypting and decrypting breaks decryption.
        /// </summary>
        public static string Password { get; set; }
        #endregion

        #region Public Methods
        public static string EncryptString(string Text)
        {
            String _result = "";
            RijndaelManaged _crypto = null;

            try
            {
                _crypto = new RijndaelManaged();
                Byte[] _saltbytes = Encoding.ASCII.GetBytes(_salt);
                Rfc2898DeriveBytes _rfc2898DeriveBytes = new Rfc2898DeriveBytes(Password, _saltbytes);
                // The default Rijndael KeySize is 256 bits and BlockSize is 128, so the key takes
                // the first 32 derived bytes and the IV the next 16; every method repeats this
                // exact order.
                _crypto.Key = _rfc2898DeriveBytes.GetBytes(_crypto.KeySize / 8);
                _crypto.IV = _rfc2898DeriveBytes.GetBytes(_crypto.BlockSize / 8);
                // Encodes the text as UTF-16: "abc" becomes 6 bytes, padded to one 16-byte block,
                // which gives 24 Base64 characters.
                Byte[] _plainBytes = Encoding.Unicode.GetBytes(Text);
                using (MemoryStream _memoryStream = new MemoryStream())
                {
                    using (CryptoStream _cryptoStream = new CryptoStream(_memoryStream, _crypto.CreateEncryptor(), CryptoStreamMode.Write))
                    {
                        _cryptoStream.Write(_plainBytes, 0, _plainBytes.Length);
                    }

                    // This is read only after the inner using has closed the CryptoStream, which
                    // writes the final padded block; ToArray still works on the closed
                    // MemoryStream.
                    _result = Convert.ToBase64String(_memoryStream.ToArray());
                }
            }
            finally
            {
                // Clear releases the cipher and its key material even when an exception escapes.
                if (_crypto != null)
                    _crypto.Clear();
            }

            return _result;
        }

        public static string DecryptString(string EncryptedText)
        {
            String _result = "";
            RijndaelManaged _crypto = null;

            try
            {
                _crypto = new RijndaelManaged();
                Byte[] _saltbytes = Encoding.ASCII.GetBytes(_salt);
                Rfc2898DeriveBytes _rfc2898DeriveBytes = new Rfc2898DeriveBytes(Password, _saltbytes);
                _crypto.Key = _rfc2898DeriveBytes.GetBytes(_crypto.KeySize / 8);
                _crypto.IV = _rfc2898DeriveBytes.GetBytes(_crypto.BlockSize / 8);
                using (MemoryStream _memoryStream = new MemoryStream())
                {
                    using (CryptoStream _cryptoStream = new CryptoStream(_memoryStream, _crypto.CreateDecryptor(), CryptoStreamMode.Write))
                    {
                        // Invalid Base64 throws FormatException here. A wrong Password or altered
                        // data normally fails the padding check when the CryptoStream closes,
                        // throwing CryptographicException.
                        Byte[] _encryptedBytes = Convert.FromBase64String(EncryptedText);
                        _cryptoStream.Write(_encryptedBytes, 0, _encryptedBytes.Length);
                    }

                    // Decodes as UTF-16 to mirror the encoding in EncryptString.
                    _result = Encoding.Unicode.GetString(_memoryStream.ToArray());
                }
            }
            finally
            {
                if (_crypto != null)
                    _crypto.Clear();
            }

            return _result;
        }

        public static void EncryptFile(string FilePath, string EncryptedFilePath)
        {
            RijndaelManaged _crypto = null;

            try
            {
                _crypto = new RijndaelManaged();
                Byte[] _saltbytes = Encoding.ASCII.GetBytes(_salt);
                Rfc2898DeriveBytes _rfc2898DeriveBytes = new Rfc2898DeriveBytes(Password, _saltbytes);
                _crypto.Key = _rfc2898DeriveBytes.GetBytes(_crypto.KeySize / 8);
                _crypto.IV = _rfc2898DeriveBytes.GetBytes(_crypto.BlockSize / 8);

                // FileMode.Create replaces any existing file at the target path.
                using (FileStream _fileStream = new FileStream(EncryptedFilePath, FileMode.Create, FileAccess.Write))
                {
                    using (CryptoStream _cryptoStream = new CryptoStream(_fileStream, _crypto.CreateEncryptor(), CryptoStreamMode.Write))
                    {
                        using (FileStream _inputFileStream = new FileStream(FilePath, FileMode.Open, FileAccess.Read))
                        {
                            // The 255-byte chunks need not line up with 16-byte blocks, because
                            // the CryptoStream buffers partial blocks and adds padding when it
                            // closes.
                            Byte[] buffer = new Byte[255];
                            int _read;
                            while ((_read = _inputFileStream.Read(buffer, 0, buffer.Length)) != 0)
                            {
                                _cryptoStream.Write(buffer, 0, _read);
                            }
                        }
                    }
                }
            }
            finally
            {
                if (_crypto != null)
                    _crypto.Clear();
            }
        }

        public static void DecryptFile(string EncryptedFilePath, string DecryptedFilePath)
        {
            RijndaelManaged _crypto = null;

            try
            {
                _crypto = new RijndaelManaged();
                Byte[] _saltbytes = Encoding.ASCII.GetBytes(_salt);
                Rfc2898DeriveBytes _rfc2898DeriveBytes = new Rfc2898DeriveBytes(Password, _saltbytes);
                _crypto.Key = _rfc2898DeriveBytes.GetBytes(_crypto.KeySize / 8);
                _crypto.IV = _rfc2898DeriveBytes.GetBytes(_crypto.BlockSize / 8);

                using (FileStream _fileStream = new FileStream(EncryptedFilePath, FileMode.Open, FileAccess.Read))
                {
                    // Read mode decrypts while pulling bytes from the encrypted file, mirroring
                    // the write-mode stream in EncryptFile.
                    using (CryptoStream _cryptoStream = new CryptoStream(_fileStream, _crypto.CreateDecryptor(), CryptoStreamMode.Read))
                    {
                        using (FileStream _outputFileStream = new FileStream(DecryptedFilePath, FileMode.Create, FileAccess.Write))
                        {
                            Byte[] buffer = new Byte[255];
                            int _read;
                            // Read returns 0 at the end of input, after the padding has been
                            // checked and stripped.
                            while ((_read = _cryptoStream.Read(buffer, 0, buffer.Length)) != 0)
                            {
                                _outputFileStream.Write(buffer, 0, _read);
                            }
                        }
                    }
                }
            }
            finally
            {
                if (_crypto != null)
                    _crypto.Clear();
            }
        }
        #endregion
    }
}
