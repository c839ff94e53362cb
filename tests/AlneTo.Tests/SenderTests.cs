/*
 * Feeds raw bytes straight into a Sender's Buffer and checks what it puts into Answer. Answer
 * builds a Sender for a loopback endpoint with a DailyEventQueue and a LogQueue, parses the buffer
 * as DC09 text and returns the reply as ASCII. The DC09 cases cover an ACK, a bad CRC and an
 * unknown token; the Taltavio case parses the buffer with ReadBufferAsTaltavio instead.
 */
using System.Linq;
using System.Net;
using System.Text;
using DravoTec;
using Xunit;

namespace AlneTo.Tests
{
    public class SenderTests
    {
        /// <summary>
        /// A fresh Sender for each call, so no buffer or answer state carries over between tests.
        /// </summary>
        private static string Answer(string message)
        {
            var logQueue = new LogQueue(null);
            var sender = new Sender(new IPEndPoint(IPAddress.Loopback, 5000), new DailyEventQueue(null, null, logQueue), logQueue);
            sender.Buffer.AddRange(Encoding.ASCII.GetBytes(message));
            sender.ReadBufferAsStandardAscii();
            return Encoding.ASCII.GetString(sender.Answer.ToArray());
        }

        [Fact]
        public void Dc09MessageWithItsCrcIsAcknowledged()
        {
            // 6BF7 is the CRC and 003D the length, 61 characters: the 41-character body plus the
            // 20-character '_14:10:00,05-01-2024' timestamp.
            string answer = Answer("\n6BF7003D\"ADM-CID\"0001R0L0#1234[#1234|1130 01 015]_14:10:00,05-01-2024\r");
            Assert.StartsWith("\n", answer);
            Assert.EndsWith("\r", answer);
            Assert.Contains("ACK0001R0L0#1234[#1234]_", answer);
            // The reply's CRC field, chars 1 to 4, must equal the CRC of everything from index 5
            // up to the closing CR, which covers both the length field and the body.
            Assert.Equal(new Crc().sia_crc1(answer.Substring(5, answer.Length - 6)).ToString("X4"), answer.Substring(1, 4));
        }

        [Fact]
        public void Dc09MessageWithABadCrcGetsNoAnswer()
        {
            // Same frame with the CRC field one higher (6BF8), so the check fails and Answer stays
            // empty.
            Assert.Equal("", Answer("\n6BF8003D\"ADM-CID\"0001R0L0#1234[#1234|1130 01 015]_14:10:00,05-01-2024\r"));
        }

        [Fact]
        public void Dc09MessageOfAnUnknownTokenGetsDuh()
        {
            string body = "\"NULL\"0002R0L0#1234[]";
            string message = new Crc().sia_crc1(body).ToString("X4") + body.Length.ToString("X4") + body;
            // An unknown token still gets a reply: DUH, echoing sequence, receiver, line and
            // account.
            Assert.Contains("DUH0002R0L0#1234[]_", Answer("\n" + message + "\r"));
        }

        [Fact]
        public void TaltavioFrameGetsTheFixedReply()
        {
            var logQueue = new LogQueue(null);
            var sender = new Sender(new IPEndPoint(IPAddress.Loopback, 5000), new DailyEventQueue(null, null, logQueue), logQueue);
            // The same 23-byte record as in the receiver test, giving the same eight-byte reply.
            sender.Buffer.AddRange(new byte[] { 0xC1, 0xD0, 0xA7, 0x7A, 0xA6, 0x3E, 0x63, 0x25, 0x71, 0x24, 0x01, 0x43, 0x57, 0x25, 0x42, 0xC4,
                0xEC, 0xCE, 0xFC, 0xCF, 0x0C, 0x3C, 0x6E });
            sender.ReadBufferAsTaltavio();
            Assert.Equal(new byte[] { 0x69, 0x96, 0x6B, 0x7A, 0xB7, 0x7E, 0x71, 0x5B }, sender.Answer.ToArray());
        }
    }
}
