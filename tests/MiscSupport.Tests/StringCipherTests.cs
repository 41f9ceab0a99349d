/*
 * Checks that StringCipher.Encrypt and Decrypt invert each other, and that Decrypt still reads a
 * fixed ciphertext made earlier with a known pass phrase.
 */
using System;
using MiscSupport;
using Xunit;

namespace MiscSupport.Tests
{
    public class StringCipherTests
    {
        [Fact]
        public void EncryptThenDecrypt_GivesBackTheText()
        {
            // Long input with a non-ASCII character, so the round trip covers more than short
            // plain text.
            string plain = new string('x', 5000) + " Meter 0042 é";
            string cipher = StringCipher.Encrypt(plain, "pass one");
            Assert.NotEqual(plain, cipher);
            Assert.Equal(plain, StringCipher.Decrypt(cipher, "pass one"));
        }

        [Fact]
        public void Decrypt_ReadsWhatTheVbStringCipherWrote()
        {
            // Produced once by 004_BRIRORO/src/StringCipher.vb Encrypt with the same pass phrase.
            const string fromVb = "Xu9zoTAWWxRXI7cFzM8vmy4iEUhmpJLqHgYm9/CoXzHmA5WTwulHe6pWGyqOnRqX";
            // This fixed ciphertext must keep decrypting, so any change to key derivation or
            // output format makes this fail.
            Assert.Equal("Meter 0042 read 2026-12-14; total 118.25 kWh", StringCipher.Decrypt(fromVb, "lanvito test phrase"));
        }
    }
}
