/*
 * Encrypts or decrypts a string using a key and IV derived from a password. Encryption returns
 * Base64 text, and decryption returns Unicode text. One static method branches on the requested
 * direction three times: to pick the transform, to convert the input, and to decode the output.
 */
using System;
using System.IO;
using System.Security.Cryptography;
using System.Text;
using System.Runtime.CompilerServices;

namespace DraveTra.QuaviRen {
    public class CryptHelper {
        public enum CryptType {
            Encrypt,
            Decrypt
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public static string Crypt(string data, string password, CryptType cryptType) {
            string result = string.Empty;
            byte[] salt = new byte[] { 0x00, 0x01, 0x02, 0x03, 0x04, 0x05, 0x06, 0x07, 0x08, 0x09, 0x0A, 0x0B, 0x0C };
            PasswordDeriveBytes deriveBytes = new PasswordDeriveBytes(password, salt);
            Rijndael rijndael = Rijndael.Create();
            // The key is read before the IV from the same derivation stream, so both directions
            // must read them in this order to get matching values.
            rijndael.Key = deriveBytes.GetBytes(32);
            rijndael.IV = deriveBytes.GetBytes(16);
            ICryptoTransform transform = null;
            switch (cryptType) {
                case CryptType.Encrypt:
                    transform = rijndael.CreateEncryptor();
                    break;
                case CryptType.Decrypt:
                    transform = rijndael.CreateDecryptor();
                    break;
            }
            MemoryStream memoryStream = new MemoryStream();
            CryptoStream cryptoStream = new CryptoStream(memoryStream, transform, CryptoStreamMode.Write);
            byte[] inputBytes = null;
            switch (cryptType) {
                case CryptType.Encrypt:
                    inputBytes = Encoding.Unicode.GetBytes(data);
                    break;
                case CryptType.Decrypt:
                    // Input that is not valid Base64 throws here, because this line is outside the
                    // try block.
                    inputBytes = Convert.FromBase64String(data);
                    break;
            }
            // Any exception while writing or flushing is swallowed, and the method then returns an
            // empty string.
            try {
                cryptoStream.Write(inputBytes, 0, inputBytes.Length);
                // Closing the stream flushes the final padded block into memoryStream, so ToArray
                // must be called after this.
                cryptoStream.Close();
                switch (cryptType) {
                    case CryptType.Encrypt:
                        result = Convert.ToBase64String(memoryStream.ToArray());
                        break;
                    case CryptType.Decrypt:
                        result = Encoding.Unicode.GetString(memoryStream.ToArray());
                        break;
                }
            } catch { }
            return result;
        }
    }
}
