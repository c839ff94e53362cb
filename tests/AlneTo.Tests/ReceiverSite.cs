using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using DravoTec;
using DravoTec.DataModels;

namespace AlneTo.Tests
{
    /// <summary>
    /// A dist/ layout in a temporary folder, with the receiver's objects created as Program.Main
    /// creates them just behind its licence check.
    /// </summary>
    sealed class ReceiverSite : IDisposable
    {
        public readonly string Sys, Archive;
        public Cfg Cfg;
        public LogQueue LogQueue;
        public Tables Tables;
        public DailyEventQueue EventQueue;
        public Messenger Messenger;
        public ListenerHandler Listener;

        /// <summary>
        /// mainSql runs on the new archive/obmain.mdb (a copy of sys/obsys.mdb); cfgFiles are
        /// written into sys/cfg (name, text) before the objects start.
        /// </summary>
        public ReceiverSite(string mainSql, params string[] cfgFiles)
        {
            string dist = AppDomain.CurrentDomain.BaseDirectory;
            while (!Directory.Exists(Path.Combine(dist, "dist", "sys"))) dist = Directory.GetParent(dist).FullName;
            dist = Path.Combine(dist, "dist", "sys");
            string root = Path.Combine(Path.GetTempPath(), "rcv" + Guid.NewGuid().ToString("N"));
            Sys = Path.Combine(root, "sys");
            Archive = Path.Combine(root, "archive");
            Directory.CreateDirectory(Path.Combine(Sys, "cfg"));
            Directory.CreateDirectory(Archive);
            File.Copy(Path.Combine(dist, "00.mdb"), Path.Combine(Sys, "00.mdb"));
            File.Copy(Path.Combine(dist, "obsys.mdb"), Path.Combine(Sys, "obsys.mdb"));
            File.Copy(Path.Combine(dist, "obsys.mdb"), Path.Combine(Archive, "obmain.mdb"));
            Sql(Path.Combine(Archive, "obmain.mdb"), mainSql);
            for (int i = 0; i + 1 < cfgFiles.Length; i += 2) File.WriteAllText(Path.Combine(Sys, "cfg", cfgFiles[i]), cfgFiles[i + 1]);

            Cfg = new Cfg(Archive, Sys);
            Cfg.Start(5000);
            LogQueue = new LogQueue(Cfg) { EnqueueTestLog = true, SaveOnDb = true };
            LogQueue.Start(1000);
            Tables = Tables.GetInstance(Cfg.MainDb, LogQueue);
            EventQueue = new DailyEventQueue(Tables, Cfg, LogQueue) { AvailabilityMode = 1 };
            EventQueue.CancelPendingExpectedEvent();
            EventQueue.Start(1000);
            Messenger = new Messenger(Cfg, LogQueue);
            Messenger.CancelPendingNotifications();
            Messenger.Start(5000);
            Listener = new ListenerHandler(Tables, EventQueue, LogQueue);
            Listener.Start(100);
        }

        public string DayFile => Path.Combine(Cfg.RecDir, DateTime.Now.ToString("yyyyMMdd") + ".rec");

        /// <summary>
        /// Runs sql with the sqlite3 program and gives its output, one row a line, columns split by '|'.
        /// </summary>
        public static string Sql(string db, string sql)
        {
            var psi = new ProcessStartInfo("sqlite3", "-cmd \".timeout 5000\" \"" + db + "\"")
            { UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true };
            using (Process p = Process.Start(psi))
            {
                p.StandardInput.Write(sql);
                p.StandardInput.Close();
                string output = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return output.Trim();
            }
        }

        public string Day(string sql) => File.Exists(DayFile) ? Sql(DayFile, sql) : "";

        public string Main(string sql) => Sql(Cfg.MainDb, sql);

        /// <summary>
        /// Waits up to the given time for a non-empty answer of the day file.
        /// </summary>
        public string WaitDay(string sql, int seconds = 15)
        {
            DateTime end = DateTime.Now.AddSeconds(seconds);
            string s = Day(sql);
            while (s.Length == 0 && DateTime.Now < end)
            {
                Thread.Sleep(250);
                s = Day(sql);
            }
            return s;
        }

        public void Dispose()
        {
            Listener.Stop();
            Messenger.Stop();
            EventQueue.Stop();
            Cfg.Stop();
            LogQueue.Stop();
            Thread.Sleep(300);
        }
    }
}
