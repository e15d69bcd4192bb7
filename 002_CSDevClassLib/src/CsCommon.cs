/*
 * Encrypts a string through a native library: its UTF-16 bytes go to the native Encrypt, and the
 * buffer it returns is copied out, freed with CleanUp and read as ASCII.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace CSDevClassLib
{
    public class CsCommon
    {
        [DllImport("HxCertUtility.dll", EntryPoint = "Encrypt")]
        public static extern int Encrypt(byte[] data, int dataLen, ref IntPtr encryptedBase64);

        [DllImport("HxCertUtility.dll", EntryPoint = "CleanUp")]
        public static extern void CleanUp(IntPtr encryptedBase64);

        public static string EncryptStringHxCS(string srcText)
        {
            string srcStr = srcText;
            byte[] unicodeBytes = Encoding.Unicode.GetBytes(srcStr);
            IntPtr iPtr = new IntPtr();

            // Encrypt sets iPtr to a native buffer and returns the byte count used for the copy.
            int encryptedLen = Encrypt(unicodeBytes, unicodeBytes.Length, ref iPtr);
            byte[] encryptedBytes = new byte[encryptedLen];

            Marshal.Copy(iPtr, encryptedBytes, 0, encryptedLen);
            // CleanUp runs only after Marshal.Copy, because the buffer must stay valid while it is
            // read.
            CleanUp(iPtr);

            return Encoding.ASCII.GetString(encryptedBytes);
        }
    }
}
