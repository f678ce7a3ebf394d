/*
 * Xunit tests of IntegrationSupportClass that read every output buffer through Text, so each call
 * must leave a zero byte in its buffer. They check that both AES string pairs round trip with the
 * right password and not with a wrong one, that WhoAmI clears its buffers when nobody is signed
 * in, and how the object behaves after Dispose.
 */
using System;
using System.Text;
using Xunit;

namespace IntegrationSupportDotNet.Tests
{
    public class IntegrationSupportClassTests
    {
        /// <summary>
        /// Decodes the same way as the example: only the bytes before the first zero are used, and
        /// a buffer with no zero byte makes GetString throw.
        /// </summary>
        private static string Text(byte[] buffer)
        {
            return Encoding.UTF8.GetString(buffer, 0, Array.IndexOf(buffer, (byte)0));
        }

        [Fact]
        public void AesStringPairRoundTrips()
        {
            using (var support = new IntegrationSupportClass())
            {
                byte[] encrypted = new byte[256], decrypted = new byte[256];
                support.AesEncryptString("N = 23 at 4.5 m", "secret", encrypted);
                support.AesDecryptString(Text(encrypted), "secret", decrypted);
                // The ciphertext must differ from the plaintext, not only decrypt back to it.
                Assert.NotEqual("N = 23 at 4.5 m", Text(encrypted));
                Assert.Equal("N = 23 at 4.5 m", Text(decrypted));
            }
        }

        [Fact]
        public void AesBase64StringPairRoundTripsThroughBase64Text()
        {
            using (var support = new IntegrationSupportClass())
            {
                byte[] encrypted = new byte[256], decrypted = new byte[256];
                support.AesBase64EncryptString("N = 23 at 4.5 m", "secret", encrypted);
                support.AesBase64DecryptString(Text(encrypted), "secret", decrypted);
                // FromBase64String throws FormatException on invalid Base64, so this also checks
                // that the output is well-formed Base64 text.
                Assert.NotEmpty(Convert.FromBase64String(Text(encrypted)));
                Assert.Equal("N = 23 at 4.5 m", Text(decrypted));
            }
        }

        [Fact]
        public void WrongPasswordDoesNotGiveTheTextBack()
        {
            using (var support = new IntegrationSupportClass())
            {
                byte[] encrypted = new byte[256], decrypted = new byte[256];
                support.AesBase64EncryptString("N = 23 at 4.5 m", "secret", encrypted);
                support.AesBase64DecryptString(Text(encrypted), "wrong", decrypted);
                // This only requires the output to differ, but whatever the wrong key leaves must
                // still contain a zero byte for Text to read it.
                Assert.NotEqual("N = 23 at 4.5 m", Text(decrypted));
                support.AesEncryptString("N = 23 at 4.5 m", "secret", encrypted);
                support.AesDecryptString(Text(encrypted), "wrong", decrypted);
                Assert.NotEqual("N = 23 at 4.5 m", Text(decrypted));
            }
        }

        [Fact]
        public void WhoAmIWithNobodySignedInIsFalseAndEmpty()
        {
            using (var support = new IntegrationSupportClass())
            {
                // Both buffers start with a non-zero byte, so the empty results show that WhoAmI
                // wrote a zero at their start. The length 2 matches the size of the buffers.
                byte[] account = { 65, 0 }, userName = { 66, 0 };
                Assert.False(support.WhoAmI(account, userName, 2));
                Assert.Equal("", Text(account));
                Assert.Equal("", Text(userName));
            }
        }

        [Fact]
        public void CallsAfterDisposeThrow()
        {
            var support = new IntegrationSupportClass();
            support.Dispose();
            // A second Dispose must not throw. After it, calls are pinned to fail with
            // NullReferenceException specifically.
            support.Dispose();
            Assert.Throws<NullReferenceException>(() => support.WhoAmI(new byte[8], new byte[8], 8));
            Assert.Throws<NullReferenceException>(() => support.AesEncryptString("text", "secret", new byte[64]));
        }
    }
}
