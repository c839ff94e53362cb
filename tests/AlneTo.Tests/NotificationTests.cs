/*
 * These integration tests drive the notification path end to end: each test builds a ReceiverSite
 * whose main database holds one customer, sends one alarm over TCP to the receiver, then polls the
 * day file's "00n" table for the notification row's outcome. The mail tests point the
 * "_cfgmailing" file at a local SMTP script or at a port with no server. The cloud test points
 * "_cfgcloud" at an in-process stub and inspects the event it received.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using DravoTec;
using Xunit;

namespace AlneTo.Tests
{
    public class NotificationTests
    {
        /// <summary>
        /// The to0 and to2 flags are the only thing the mail and cloud tests pass differently; text
        /// fields are stored through DB_Crypto, as the receiver reads them.
        /// </summary>
        private static string Customer(string to0, string to2) =>
            "UPDATE impianti SET idr=1, fw0=1 WHERE id=1;" +
            $"INSERT INTO rubrica (id, name, to0, to2, email, cloudusr, cloudpwd, del) VALUES (1, '{Functions.DB_Crypto("Rossi")}', {to0}, {to2}, " +
            $"'{Functions.DB_Crypto("ops@example.com")}', '{Functions.DB_Crypto("rossi")}', '{Functions.DB_Crypto("pw")}', 0);";

        /// <summary>
        /// The whole mailing config line is encrypted, and only its SMTP port varies between tests.
        /// </summary>
        private static string Mailing(int port) =>
            Functions.DB_Crypto($"Receiver|rcv@example.com|127.0.0.1|{port}|1|user|secret|0|1|1");

        private static void SendAlarm(ReceiverSite site, int port)
        {
            // Waits up to 10 s for the receiver row's status to become "1" before connecting; if
            // it never does, the test fails here.
            Assert.True(SpinWait.SpinUntil(() => site.Main("SELECT status FROM rec;") == "1", 10000));
            using (var client = new TcpClient())
            {
                client.Connect(IPAddress.Loopback, port);
                byte[] m = Encoding.ASCII.GetBytes(ReceiverTests.Dc09("\"ADM-CID\"0001R0L0#1234[#1234|1130 01 015]"));
                client.GetStream().Write(m, 0, m.Length);
                // Blocks until the receiver answers, so the alarm has been taken in before the
                // caller starts polling.
                client.GetStream().Read(new byte[256], 0, 256);
            }
        }

        [Fact]
        public void MailNotificationGoesThroughSmtpAndMarksItsRow()
        {
            int smtpPort = ReceiverTests.FreePort(), port = ReceiverTests.FreePort();
            string mails = Path.GetTempFileName();
            var smtp = Process.Start(new ProcessStartInfo("/usr/bin/python3",
                $"\"{Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "smtp_server.py")}\" {smtpPort} user secret \"{mails}\"")
            { UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true });
            try
            {
                // Waits for the script's "ready" line so the SMTP port is listening before the
                // messenger starts.
                Assert.Equal("ready", smtp.StandardOutput.ReadLine());
                using (var site = new ReceiverSite(ReceiverTests.Site + Customer("1", "0") + ReceiverTests.Receiver(1, 3, port), "_cfgmailing", Mailing(smtpPort)))
                {
                    SendAlarm(site, port);
                    Assert.Equal("2|1|1|1", site.WaitDay("SELECT type, mark, status, attempts FROM \"00n\" WHERE mark=1;", 30));
                }
                // The mail file is read after the site is disposed, so the messenger has been
                // stopped.
                string mail = File.ReadAllText(mails);
                Assert.Contains("To: ops@example.com", mail);
                Assert.Contains("Furto", mail);
            }
            finally
            {
                // Runs even when an assertion fails, and waits at most 5 s for the script to exit.
                smtp.StandardInput.Close();
                smtp.WaitForExit(5000);
            }
        }

        [Fact]
        public void MailNotificationToAServerThatIsDownRecordsTheFailureAndTheAttempts()
        {
            int port = ReceiverTests.FreePort();
            // No server is started on this second free port, so every delivery attempt fails.
            using (var site = new ReceiverSite(ReceiverTests.Site + Customer("1", "0") + ReceiverTests.Receiver(1, 3, port), "_cfgmailing", Mailing(ReceiverTests.FreePort())))
            {
                SendAlarm(site, port);
                string[] f = site.WaitDay("SELECT type, mark, status, attempts, txt2 FROM \"00n\" WHERE mark=1;", 30).Split('|');
                Assert.Equal(new[] { "2", "1", "3", "3" }, f.Take(4));
                // txt2 must decrypt to non-empty text, which records the failure.
                Assert.NotEqual("", Functions.DB_Decrypto(f[4]));
            }
        }

        [Fact]
        public void CloudNotificationGoesToTheCloudEventService()
        {
            var cloud = new Stubs.CloudService();
            cloud.Start();
            int port = ReceiverTests.FreePort();
            try
            {
                using (var site = new ReceiverSite(ReceiverTests.Site + Customer("0", "1") + ReceiverTests.Receiver(1, 3, port),
                    "_cfgcloud", Functions.DB_Crypto("rossi|pw|PC|0A0B0C0D0E0F|1|" + cloud.Url)))
                {
                    SendAlarm(site, port);
                    Assert.Equal("1|1|1", site.WaitDay("SELECT type, mark, status FROM \"00n\" WHERE mark=1;", 30));
                }
                // Single() fails unless the stub got exactly one event.
                string json = cloud.Events.Single();
                Assert.Contains("\"deviceMAC\":\"0A0B0C0D0E0F\"", json);
                Assert.Contains("\"eventType\":8001", json);
                Assert.Contains("Furto", json);
            }
            finally
            {
                cloud.Stop();
            }
        }
    }
}
