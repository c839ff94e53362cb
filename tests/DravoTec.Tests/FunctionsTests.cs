/*
 * Pins the helpers in Functions to literal expected outputs: the DB_Crypto text cipher, the
 * Taltavio byte cipher, GetKeyWords splitting, GetBufferAsString byte formatting and GetHash. A
 * change to any of these helpers shows up here as a mismatch.
 */
using System.Collections.Generic;
using System.Linq;
using Xunit;

namespace DravoTec.Tests
{
    public class FunctionsTests
    {
        [Fact]
        public void DbCryptoReadsAndWritesWhatTheVisualBasicSideDoes()
        {
            // Written by 002's mCrypto.DB_Crypto.
            const string vb = "9D0FB77C2504C76A7000C63A4122D49B7EF4887CC05A823EA4BCEC98";
            // The same clear text must give exactly this hex string, and decryption must turn it
            // back.
            Assert.Equal(vb, Functions.DB_Crypto("smtp.example.com|1|Operatore"));
            Assert.Equal("smtp.example.com|1|Operatore", Functions.DB_Decrypto(vb));
            // An empty string and a short text like 'ABC' come back unchanged instead of failing.
            Assert.Equal("", Functions.DB_Decrypto(""));
            Assert.Equal("ABC", Functions.DB_Decrypto("ABC"));
        }

        [Fact]
        public void TaltavioCipherChainsOnTheCiphertext()
        {
            var clear = new List<byte> { 0x20, 0xCC, 0xAA, 0x00, 0x01, 0x50, 0x69, 0xC4 };
            var wire = new List<byte> { 0xC1, 0xD0, 0xA7, 0x7A, 0xB7, 0x7E, 0x71, 0x5B };
            // With its default key, the cipher maps these eight clear bytes to these wire bytes
            // and back; an explicit key, 0x5A, must also round-trip.
            Assert.Equal(wire, Functions.Taltavio_Crypto(clear));
            Assert.Equal(clear, Functions.Taltavio_Decrypto(wire));
            Assert.Equal(clear, Functions.Taltavio_Decrypto(Functions.Taltavio_Crypto(clear, 0x5A), 0x5A));
        }

        [Fact]
        public void KeyWordsDropOuterSeparatorsAndTrimItems()
        {
            // Leading and trailing '|' produce no empty items, and spaces around each item are
            // trimmed, so '1 ' becomes '1'.
            Assert.Equal(new[] { "1", "a.wav", "0", "b.wav" }, Functions.GetKeyWords("|1 | a.wav|0|b.wav|", "|"));
            Assert.Equal(new[] { "x@example.com", "y@example.com" }, Functions.GetKeyWords("x@example.com; y@example.com", ";"));
            // Empty input gives one empty item, not an empty array.
            Assert.Equal(new[] { "" }, Functions.GetKeyWords("", "|"));
        }

        [Fact]
        public void BufferTextAndHashAreTheVisualBasicOnes()
        {
            // Each byte is written as three decimal digits, so 0 becomes '000', joined by a space
            // unless another separator is given.
            Assert.Equal("032 204 000", Functions.GetBufferAsString(new List<byte> { 32, 204, 0 }));
            Assert.Equal("032-204", Functions.GetBufferAsString(new byte[] { 32, 204 }, "-"));
            // MD5 of "x<HASH_SALT>", as fUsr.GetHash writes it.
            Assert.Equal("58B6CE9847895CA23D4467C3ABB3B716", Functions.GetHash("x", "<HASH_SALT>", false));
        }
    }
}
