/*
 * Drives the receiver end to end over loopback sockets. Each test builds a ReceiverSite from SQL
 * rows for sites, texts, event codes and receivers, sends a frame, checks the bytes sent back,
 * then reads the filed row from the day table through WaitDay. FreePort picks listening ports,
 * Dc09 frames a body with its CRC and length, and TcpExchange connects, retrying while the
 * listener starts, writes once and reads one reply. Query results come back as text, with fields
 * split by '|' and rows by newline; name and text fields go through Functions.DB_Decrypto before
 * comparing.
 */
using System;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using DravoTec;
using Xunit;

namespace AlneTo.Tests
{
    public class ReceiverTests
    {
        /// <summary>
        /// Shared by every caller of FreePort, and Random isn't thread-safe, so each draw is taken
        /// under a lock in case tests run in parallel.
        /// </summary>
        private static readonly Random ports = new Random();

        /// <summary>
        /// A free port below 32768 (the settings keep the SMTP port in a short).
        /// </summary>
        internal static int FreePort()
        {
            // Draws ports in 20000..31999 until one can be bound on loopback; a SocketException
            // means the port is in use, so another is drawn. The listener is stopped before
            // returning so the receiver can bind the port itself.
            while (true)
            {
                int port;
                lock (ports) port = ports.Next(20000, 32000);
                try
                {
                    var l = new TcpListener(IPAddress.Loopback, port);
                    l.Start();
                    l.Stop();
                    return port;
                }
                catch (SocketException) { }
            }
        }

        /// <summary>
        /// Site 1 has code 1234 and name Banca, and txt 100 is 'Furto'. The three eol rows point
        /// codes 1130, BA and 0001 at that text, and the filed idP and idC in the tests agree with
        /// the prot and cat of the matching row.
        /// </summary>
        internal const string Site = "INSERT INTO impianti (id, name, code, idr, fw0, fw1, tm0, tm1, eol0, eol1, del) VALUES (1, 'Banca', '1234', 0, 0, 0, 240, 3, 0, 0, 0);" +
            "INSERT INTO txt (id, txt) VALUES (100, 'Furto');" +
            "INSERT INTO eol (id, code, lng, cat, prot) VALUES (1, '1130', 100, 1, 1), (2, 'BA', 100, 1, 4), (3, '0001', 100, 2, 0);";

        internal static string Receiver(int id, int type, int port) =>
            $"INSERT INTO rec (id, txt, tipo, ip, port, autostart, status) VALUES ({id}, 'R{id}', {type}, '127.0.0.1', {port}, 1, 0);";

        /// <summary>
        /// Frame is LF, the body's CRC in four hex digits, the body length in four hex digits, the
        /// body, then CR. For the 41-character body in the first test, the length field is 0029.
        /// </summary>
        internal static string Dc09(string body)
        {
            return "\n" + new Crc().sia_crc1(body).ToString("X4") + body.Length.ToString("X4") + body + "\r";
        }

        /// <summary>
        /// The reply is decoded as ISO-8859-1 (code page 28591), which maps each byte to one char,
        /// so a test can turn the string back into the exact bytes received.
        /// </summary>
        private static string TcpExchange(int port, byte[] message, int replyBytes = 512)
        {
            using (var client = new TcpClient())
            {
                // The listener starts only after ReceiverSite is built, so connecting is retried
                // every 250 ms; the failure is rethrown only once i passes 40, about ten seconds
                // in.
                for (int i = 0; !client.Connected; i++)
                {
                    try { client.Connect(IPAddress.Loopback, port); }
                    catch (SocketException) { if (i > 40) throw; Thread.Sleep(250); }
                }
                // If the receiver stays silent, Read throws IOException after five seconds; the
                // catch below turns that into "", which is how the bad-CRC test sees that no reply
                // came.
                client.ReceiveTimeout = 5000;
                var stream = client.GetStream();
                stream.Write(message, 0, message.Length);
                var buffer = new byte[replyBytes];
                try { return Encoding.GetEncoding(28591).GetString(buffer, 0, stream.Read(buffer, 0, buffer.Length)); }
                catch (System.IO.IOException) { return ""; }
            }
        }

        [Fact]
        public void Dc09OverTcpIsAcknowledgedAndFiledWithItsSiteCodeTextAndCategory()
        {
            int port = FreePort();
            using (var site = new ReceiverSite(Site + Receiver(1, 3, port)))
            {
                // The ACK echoes sequence 0001, receiver R0, line L0 and account #1234 from the
                // message. The CID data '1130 01 015' is filed as code 1130 with details 1 and 15,
                // shown in the text as [1130,1,15].
                string reply = TcpExchange(port, Encoding.ASCII.GetBytes(Dc09("\"ADM-CID\"0001R0L0#1234[#1234|1130 01 015]")));
                Assert.Contains("ACK0001R0L0#1234[#1234]", reply);
                string row = site.WaitDay("SELECT pnlCode, pnlName, idP, idC, idS, txt FROM \"00\" WHERE idP<>255;");
                string[] f = row.Split('|');
                Assert.Equal(new[] { "1234", "[1234] Banca", "1", "1", "1130", "[1130,1,15] Furto" },
                    new[] { f[0], Functions.DB_Decrypto(f[1]), f[2], f[3], f[4], Functions.DB_Decrypto(f[5]) });
            }
        }
    
        [Fact]
        public void ListenersOfTheReceiverRowsStartAndReportTheirStatus()
        {
            int tcp = FreePort(), udp = FreePort(), taltavio = FreePort();
            // The fourth row has autostart 0 and must stay at status 0.
            var site = new ReceiverSite(Receiver(1, 3, tcp) + Receiver(2, 4, udp) + Receiver(3, 2, taltavio) +
                "INSERT INTO rec (id, txt, tipo, ip, port, autostart, status) VALUES (4, 'off', 3, '127.0.0.1', " + FreePort() + ", 0, 0);");
            // site is declared outside the using, so Main can still be queried after disposal to
            // see every status fall back to 0.
            using (site)
            {
                // Statuses come back one per line in id order; SpinUntil polls for up to ten
                // seconds while the three listeners start.
                Assert.True(SpinWait.SpinUntil(() => site.Main("SELECT status FROM rec ORDER BY id;") == "1\n1\n1\n0", 10000));
                // Opening and closing a connection checks that the Taltavio listener accepts
                // connections while it reports status 1.
                using (var client = new TcpClient()) client.Connect(IPAddress.Loopback, taltavio);
            }
            Assert.True(SpinWait.SpinUntil(() => site.Main("SELECT status FROM rec ORDER BY id;") == "0\n0\n0\n0", 10000));
        }

        [Fact]
        public void Dc09OverUdpIsAcknowledgedAndFiled()
        {
            int port = FreePort();
            using (var site = new ReceiverSite(Site + Receiver(1, 4, port)))
            using (var client = new UdpClient())
            {
                client.Client.ReceiveTimeout = 5000;
                byte[] message = Encoding.ASCII.GetBytes(Dc09("\"SIA-DCS\"0002R0L0#1234[#1234|NBA01]"));
                // UDP has no connection to retry, so the datagram is sent only once the listener
                // reports status 1; one sent before the socket is bound would be lost.
                Assert.True(SpinWait.SpinUntil(() => site.Main("SELECT status FROM rec;") == "1", 10000));
                client.Send(message, message.Length, new IPEndPoint(IPAddress.Loopback, port));
                IPEndPoint from = null;
                Assert.Contains("ACK0002R0L0#1234[#1234]", Encoding.ASCII.GetString(client.Receive(ref from)));
                // The SIA data 'NBA01' files BA as idS, with idP 4 and idC 1 agreeing with the
                // prot and cat of the BA eol row.
                Assert.Equal("4|BA|1", site.WaitDay("SELECT idP, idS, idC FROM \"00\" WHERE idP<>255;"));
            }
        }

        [Fact]
        public void Dc09WithABadCrcIsNotFiledAndAnUnknownAccountIsFiledUnderItsCode()
        {
            int port = FreePort();
            using (var site = new ReceiverSite(Site + Receiver(1, 3, port)))
            {
                // The CRC is computed for sequence 0001 and the sequence is then changed to 0009,
                // so the frame no longer matches its CRC; the receiver sends nothing and
                // TcpExchange returns "".
                string bad = Dc09("\"ADM-CID\"0001R0L0#1234[#1234|1130 01 015]").Replace("\"ADM-CID\"0001", "\"ADM-CID\"0009");
                Assert.Equal("", TcpExchange(port, Encoding.ASCII.GetBytes(bad)));
                // Account 9999 has no impianti row, yet the event is still acknowledged and filed
                // with pnlCode 9999 and a name of just '[9999]'.
                Assert.Contains("ACK0002", TcpExchange(port, Encoding.ASCII.GetBytes(Dc09("\"ADM-CID\"0002R0L0#9999[#9999|1130 01 015]"))));
                string row = site.WaitDay("SELECT pnlCode, pnlName FROM \"00\" WHERE idP<>255;");
                Assert.Equal("9999", row.Split('|')[0]);
                Assert.Equal("[9999]", Functions.DB_Decrypto(row.Split('|')[1]));
            }
        }

        [Fact]
        public void TaltavioRecordGetsTheFixedReplyAndIsFiled()
        {
            int port = FreePort();
            // The record is filed under code 123456, so site 2 supplies the name Posta.
            using (var site = new ReceiverSite(Site + "INSERT INTO impianti (id, name, code, del) VALUES (2, 'Posta', '123456', 0);" + Receiver(1, 2, port)))
            {
                byte[] wire = { 0xC1, 0xD0, 0xA7, 0x7A, 0xA6, 0x3E, 0x63, 0x25, 0x71, 0x24, 0x01, 0x43, 0x57, 0x25, 0x42, 0xC4,
                    0xEC, 0xCE, 0xFC, 0xCF, 0x0C, 0x3C, 0x6E };
                string reply = TcpExchange(port, wire);
                // The fixed eight-byte reply is compared as bytes through the same code page that
                // TcpExchange decodes with.
                Assert.Equal(new byte[] { 0x69, 0x96, 0x6B, 0x7A, 0xB7, 0x7E, 0x71, 0x5B }, Encoding.GetEncoding(28591).GetBytes(reply));
                string[] f = site.WaitDay("SELECT pnlCode, pnlName, idS, idC, txt, dt, tm FROM \"00\" WHERE idP<>255;").Split('|');
                Assert.Equal(new[] { "123456", "[123456] Posta", "0001", "2", "Furto", "05/01", "14:10:00" },
                    new[] { f[0], Functions.DB_Decrypto(f[1]), f[2], f[3], Functions.DB_Decrypto(f[4]), f[5], f[6] });
            }
        }
    
        [Fact]
        public void XrecLinkLogsInFilesTheEventsItSendsAndSetsItsDateAndTime()
        {
            // The type 0 rec row points ip2 and port2 at this simulated panel, and its code and
            // pwd together equal the panel's '000000987654'; panel.LoggedIn confirms the login.
            var panel = new Stubs.SimulatedPanel(14, "000000987654");
            // One queued event for the panel to send; the test expects it to be filed under site
            // 123456, zone 0001.
            panel.PushEvent(0x08, 0x31, 0x32, 0x33, 0x34, 0x35, 0x36, 0x05, 0x01, 0x0E, 0x0A, 0x00, 0x01, 0x00, 0x0F);
            panel.Start();
            try
            {
                using (var site = new ReceiverSite(Site + "INSERT INTO impianti (id, name, code, del) VALUES (2, 'Posta', '123456', 0);" +
                    $"INSERT INTO rec (id, txt, tipo, ip2, port2, code, pwd, autostart, status) VALUES (1, 'X', 0, '127.0.0.1', {panel.Port}, '000000', '987654', 1, 0);"))
                {
                    Assert.Equal("123456|0001", site.WaitDay("SELECT pnlCode, idS FROM \"00\" WHERE idP<>255;"));
                    Assert.True(panel.LoggedIn);
                    Assert.Equal("1", site.Main("SELECT status FROM rec;"));
                    // The clock is set on the first reload of the day that finds the link open, a minute on.
                    Assert.True(SpinWait.SpinUntil(() => panel.LastDateTime != null, 90000));
                    // Only the first three bytes, day, month and year modulo 100, are compared,
                    // since the time that follows is not expected to equal now.
                    DateTime now = DateTime.Now;
                    Assert.Equal(new[] { (byte)now.Day, (byte)now.Month, (byte)(now.Year % 100) }, panel.LastDateTime.Take(3));
                }
            }
            finally
            {
                // Done in finally so the panel is stopped even when an assertion fails.
                panel.Stop();
            }
        }
    }
}
