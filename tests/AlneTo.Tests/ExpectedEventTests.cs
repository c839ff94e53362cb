using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using DravoTec;
using Xunit;

namespace AlneTo.Tests
{
    public class ExpectedEventTests
    {
        private static string Window(int id, string text, string code, TimeSpan from, TimeSpan to)
        {
            int day = ((int)DateTime.Now.DayOfWeek + 6) % 7 + 1;
            return $"INSERT INTO att (id, del, txt, condition, period, eol, eoldetail, pnl, tm{day}, p{day}) VALUES " +
                $"({id}, 0, '{text}', 1, 0, '|{code}|', '1', '|1|', '{DateTime.Now.Add(from):HH:mm:ss}-{DateTime.Now.Add(to):HH:mm:ss}', 0);";
        }

        [Fact]
        public void TodaysExpectedEventsAreWrittenMarkedArrivedOrFiledAsNotArrived()
        {
            if (DateTime.Now.TimeOfDay > new TimeSpan(23, 50, 0)) return;
            int port = ReceiverTests.FreePort();
            string definitions = Window(1, "Apertura", "1130", TimeSpan.FromMinutes(-1), TimeSpan.FromMinutes(10)) +
                Window(2, "Chiusura", "1401", TimeSpan.FromSeconds(4), TimeSpan.FromSeconds(8));
            using (var site = new ReceiverSite(ReceiverTests.Site + definitions + ReceiverTests.Receiver(1, 3, port)))
            {
                Assert.Equal("|1130|\n|1401|", site.WaitDay("SELECT eol FROM att ORDER BY eol;"));
                Assert.True(SpinWait.SpinUntil(() => site.Main("SELECT status FROM rec;") == "1", 10000));
                using (var client = new TcpClient())
                {
                    client.Connect(IPAddress.Loopback, port);
                    byte[] m = Encoding.ASCII.GetBytes(ReceiverTests.Dc09("\"ADM-CID\"0001R0L0#1234[#1234|1130 01 015]"));
                    client.GetStream().Write(m, 0, m.Length);
                    client.GetStream().Read(new byte[256], 0, 256);
                }
                Assert.Equal("4", site.WaitDay("SELECT status FROM att WHERE eol='|1130|' AND status<>1;"));
                Assert.EndsWith("#IN", Functions.DB_Decrypto(site.WaitDay("SELECT txt FROM \"00\" WHERE idS='1130';")));
                Assert.Equal("1|3", site.WaitDay("SELECT mark, status FROM att WHERE eol='|1401|' AND mark=1;", 20));
                string[] f = site.WaitDay("SELECT idC, txt FROM \"00\" WHERE idS IS NULL AND idP IS NULL;").Split('|');
                Assert.Equal("1", f[0]);
                Assert.Equal("Chiusura #NOT RECEIVED", Functions.DB_Decrypto(f[1]));

                // The day's events are written again when 002 asks for it (attesi.reload).
                site.Main("UPDATE att SET txt='Riapertura' WHERE id=1;");
                site.EventQueue.ForceUpdateExpectedEvents();
                Assert.Equal("Riapertura", Functions.DB_Decrypto(site.WaitDay("SELECT txt FROM att WHERE eol='|1130|' AND status=1;")));
            }
        }

        [Fact]
        public void LogsGoToTheLogFileAndTheDayFile()
        {
            using (var site = new ReceiverSite(""))
            {
                site.LogQueue.Enqueue("9999|Sede", LogId.ConnectionInterrupted, "prova", LogLevel.Error, true);
                string[] f = site.WaitDay("SELECT pnlCode, pnlName, idP, idC, txt FROM \"00\" WHERE pnlCode='9999';").Split('|');
                Assert.Equal(new[] { "9999", "Sede", "255", "5" }, new[] { f[0], Functions.DB_Decrypto(f[1]), f[2], f[3] });
                Assert.EndsWith("prova", Functions.DB_Decrypto(f[4]));
                string log = Path.Combine("_log", DateTime.Now.ToString("yyyy-MM-dd") + ".txt");
                Assert.Contains("9999|Sede -", File.ReadAllText(log));
            }
        }
    }
}
