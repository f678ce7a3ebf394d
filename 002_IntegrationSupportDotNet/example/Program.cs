/*
 * Runs each IntegrationSupportClass feature once and prints the results. It covers WhoAmI into
 * fixed byte buffers, both AES string pairs as encrypt-then-decrypt round trips, and the
 * inactivity timeout setup, all on one instance that is disposed before the last message.
 */
using System;
using System.Text;
using IntegrationSupportDotNet;

namespace Example
{
    internal static class Program
    {
        /// <summary>
        /// Decodes the UTF-8 bytes before the first zero byte. A buffer without one makes IndexOf
        /// return -1, and GetString then throws.
        /// </summary>
        private static string Text(byte[] buffer)
        {
            return Encoding.UTF8.GetString(buffer, 0, Array.IndexOf(buffer, (byte)0));
        }

        private static void Main()
        {
            using (var support = new IntegrationSupportClass())
            {
                byte[] account = new byte[256], userName = new byte[256];
                Console.WriteLine("WhoAmI: {0} (account \"{1}\", user \"{2}\")", support.WhoAmI(account, userName, 256), Text(account), Text(userName));

                string message = "Borehole BH-1, N = 23", password = "secret";
                byte[] encrypted = new byte[1024], decrypted = new byte[1024];
                support.AesEncryptString(message, password, encrypted);
                // Decryption takes the encrypted bytes back as text, cut at their first zero byte.
                support.AesDecryptString(Text(encrypted), password, decrypted);
                Console.WriteLine("AesEncryptString: {0}\nAesDecryptString: {1}", Text(encrypted), Text(decrypted));

                support.AesBase64EncryptString(message, password, encrypted);
                support.AesBase64DecryptString(Text(encrypted), password, decrypted);
                Console.WriteLine("AesBase64EncryptString: {0}\nAesBase64DecryptString: {1}", Text(encrypted), Text(decrypted));

                // The value is set before the timeout is enabled, and the message below reports it
                // as seconds.
                support.setInactivity(600);
                support.EnableInactivityTimeout(true);
                Console.WriteLine("Inactivity timeout set to 600 s and enabled");
            }
            Console.WriteLine("Disposed");
        }
    }
}
