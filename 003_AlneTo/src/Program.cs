/*
 * Starts the receiver: derives its folders from the executable's location, checks the license, and
 * starts the configuration, logging, daily event queue, messenger and listener. It then polls
 * control files until the listener stops, and shuts the components down in order.
 */
using System;
using System.IO;
using AlneTo.Comm;
using DravoTec;
using DravoTec.DataModels;
using DravoTec.Models;

namespace AlneTo {
    internal class Program {
        private static void Main(string[] args) {
            bool test = false;
            if (args.Length > 0) {
                for (var n = 0; n < args.Length; n++) {
                    if (args[n].Contains("-test:1")) {
                        test = true;
                        break;
                    }
                }
            }

            test = true;

            // The data folder is the parent of the program folder, and the archive folder sits
            // beside the data folder. A program in X/data/bin gives data path X/data and archive
            // path X/archive.
            var sProgramPath = Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location);
            var sDataPath = Directory.GetParent(sProgramPath).FullName;
            var sArchivePath = Path.Combine(Directory.GetParent(sDataPath).FullName, "archive");
            Console.WriteLine(sDataPath);
            Console.WriteLine(sArchivePath);

            var cfg = new Cfg(sArchivePath, sDataPath);
            var m_Lic = new Lic(sDataPath, "AX");
            m_Lic.AcademyTokenServiceUrl = cfg.Cloud.AcademyTokenServiceURL;
            m_Lic.AcademyServiceUrl = cfg.Cloud.AcademyServiceURL;
            m_Lic.DoWork();
            // Nothing else is started unless the license reports VersionId.Test.
            if (m_Lic.VersionId != VersionId.Test) return;

            cfg.Start(5000);
            var logQueue = new LogQueue(cfg);
            logQueue.EnqueueTestLog = test;
            logQueue.SaveOnDb = true;

            logQueue.Start(1000);
            var tables = Tables.GetInstance(cfg.MainDb, logQueue);
            var eventQueue = new DailyEventQueue(tables, cfg, logQueue);
            eventQueue.AvailabilityMode = 1;
            // Pending expected events, and below them pending notifications, are cancelled before
            // their queues start.
            eventQueue.CancelPendingExpectedEvent();

            eventQueue.Start(1000);
            
            var otc = new Messenger(cfg, logQueue);
            otc.CancelPendingNotifications();
            otc.Start(5000);
            

            var listener = new ListenerHandler(tables, eventQueue, logQueue);
            listener.Start(100);
            while (listener.IsAlive) {
                //STOP
                var sFile = Path.Combine(cfg.RecDir, "receiver.stop");
                // Each control file is deleted before acting on it, so one file triggers exactly
                // one stop, reload or refresh.
                if (File.Exists(sFile)) {
                    File.Delete(sFile);
                    listener.Stop();
                }

                //RELOAD
                sFile = Path.Combine(cfg.RecDir, "receiver.reload");
                if (File.Exists(sFile)) {
                    File.Delete(sFile);
                    listener.DoWork();
                }

                sFile = Path.Combine(cfg.RecDir, "attesi.reload");
                if (File.Exists(sFile)) {
                    File.Delete(sFile);
                    eventQueue.ForceUpdateExpectedEvents();
                }

                System.Threading.Thread.Sleep(500);
            }

            // The log queue is stopped last, after a pause, so it keeps running while the other
            // components shut down.
            otc.Stop();
            eventQueue.Stop();
            cfg.Stop();
            System.Threading.Thread.Sleep(2000);
            logQueue.Stop();
            System.Threading.Thread.Sleep(2000);
        }
    }
}
