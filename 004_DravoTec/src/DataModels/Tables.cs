/*
 * Every query opens and closes its own OleDb connection, so no connection is held between calls.
 * Read and Execute bind values to the "?" marks in order, log failures to the LogQueue instead of
 * throwing, and return partial rows or 0. The row mappers go through Text and Number, which turn
 * DBNull into "" and 0. The results feed the receiver setup and DailyEventQueue's event
 * completion.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.OleDb;
using System.Linq;

namespace DravoTec.DataModels
{
    /// <summary>
    /// Access to the main database (archive/obmain.mdb) shared by the receiver and 002: receivers
    /// (rec), texts (txt), and the sites, contacts, event codes and expected-event definitions that
    /// the event queue completes events from. One instance per database path.
    /// </summary>
    public class Tables : OleConnection
    {
        /// <summary>
        /// A single static instance is replaced whenever another path is requested; callers still
        /// holding the old one keep using the old path.
        /// </summary>
        private static Tables _instance;
        private readonly string _dbPath;
        private readonly LogQueue _logQueue;

        private Tables(string dbPath, LogQueue logQueue) : base(dbPath)
        {
            _dbPath = dbPath;
            _logQueue = logQueue;
        }

        public static Tables GetInstance(string mainDbPath, LogQueue logQueue)
        {
            // A later call with the same path returns the existing instance and ignores its
            // logQueue argument.
            if (_instance == null || _instance._dbPath != mainDbPath) _instance = new Tables(mainDbPath, logQueue);
            return _instance;
        }

        /// <summary>
        /// Runs sql with its positional values and maps each row; errors are logged and give the
        /// rows read so far.
        /// </summary>
        private List<T> Read<T>(string sql, Func<DbDataReader, T> map, params object[] values)
        {
            List<T> list = new List<T>();
            try
            {
                // The using block closes the connection even when the query throws.
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    cn.Open();
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                    {
                        // OleDb binds parameters by position, not by name, so values must follow
                        // the order of the "?" marks.
                        foreach (object v in values) command.Parameters.AddWithValue("?", v);
                        using (DbDataReader dr = command.ExecuteReader())
                            while (dr.Read()) list.Add(map(dr));
                    }
                }
            }
            catch (Exception ex)
            {
                // _logQueue may be null, so logging is skipped then.
                _logQueue?.Enqueue("Tables", ex.Message, LogLevel.Error, true);
            }
            return list;
        }

        private int Execute(string sql, params object[] values)
        {
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    cn.Open();
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                    {
                        // Null values are sent as "" here, unlike in Read.
                        foreach (object v in values) command.Parameters.AddWithValue("?", v ?? "");
                        return command.ExecuteNonQuery();
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue?.Enqueue("Tables", ex.Message, LogLevel.Error, true);
            }
            // A failure returns 0, the same as a statement that matched no rows.
            return 0;
        }

        private static string Text(DbDataReader dr, string column)
        {
            return dr[column] == DBNull.Value ? "" : Convert.ToString(dr[column]);
        }

        private static int Number(DbDataReader dr, string column)
        {
            // The value goes through double and is truncated, so 3.7 gives 3.
            return dr[column] == DBNull.Value ? 0 : (int)Convert.ToDouble(dr[column]);
        }

        /// <summary>
        /// The text of a txt row as 002's GetTXT gives it: trimmed, "&lt;BR&gt;" as a line break,
        /// or "Text (ID n) not found".
        /// </summary>
        public string GetText(int languageId)
        {
            string s = Read("SELECT txt FROM txt WHERE id=?", dr => Text(dr, "txt").Trim(), languageId).FirstOrDefault() ?? "";
            // An empty or missing text gives the not-found message. "A<BR>B" becomes two lines.
            return s.Length == 0 ? "Text (ID " + languageId + ") not found" : s.Replace("<BR>", "\r\n");
        }

        private static Receiver ToReceiver(DbDataReader dr)
        {
            // An unparsable updated_at leaves MinValue.
            DateTime.TryParse(Text(dr, "updated_at"), out DateTime updatedAt);
            return new Receiver
            {
                Id = (short)Number(dr, "id"),
                Name = Text(dr, "txt"),
                Type = (ushort)Number(dr, "tipo"),
                Ip = Text(dr, "ip"),
                Port = (ushort)Number(dr, "port"),
                Ip2 = Text(dr, "ip2"),
                Port2 = (ushort)Number(dr, "port2"),
                Code = Text(dr, "code"),
                Pwd = Text(dr, "pwd"),
                AeSEnabled = Number(dr, "aesenabled") != 0,
                AeSKey = Text(dr, "aeskey"),
                Autostart = Number(dr, "autostart") != 0,
                Status = (ushort)Number(dr, "status"),
                UpdatedAt = updatedAt
            };
        }

        public void ResetReceiverStatus()
        {
            // There is no WHERE clause, so every receiver row is reset.
            Execute("UPDATE rec SET status=?", (int)RECEIVER_STATUS.STOPPED);
        }

        public List<Receiver> GetNetReceivers()
        {
            return Read("SELECT * FROM rec WHERE tipo=? OR tipo=? OR tipo=? ORDER BY id", ToReceiver,
                (int)ReceiverType.NetTaltavio, (int)ReceiverType.NetTcp, (int)ReceiverType.NetUdp);
        }

        public List<Receiver> GetXRECReceivers()
        {
            return Read("SELECT * FROM rec WHERE tipo=? ORDER BY id", ToReceiver, (int)ReceiverType.XREC);
        }

        public void UpdateReceiverStatus(int id, RECEIVER_STATUS status)
        {
            Execute("UPDATE rec SET status=? WHERE id=?", (int)status, id);
        }

        public Receiver GetReceiver(int id)
        {
            return Read("SELECT * FROM rec WHERE id=?", ToReceiver, id).FirstOrDefault();
        }

        /// <summary>
        /// Updates the row of receiver.Id, or adds a row with the next free id when Id is 0 or
        /// less; gives the rows written.
        /// </summary>
        public int SaveReceiver(Receiver receiver)
        {
            object[] values = { receiver.Name, (int)receiver.Type, receiver.Ip, (int)receiver.Port, receiver.Ip2, (int)receiver.Port2,
                receiver.Code, receiver.Pwd, receiver.Autostart ? 1 : 0, receiver.AeSEnabled ? 1 : 0, receiver.AeSKey };
            // The id is appended after the other values, so it binds to the final "?" of WHERE
            // id=?.
            if (receiver.Id > 0)
                return Execute("UPDATE rec SET txt=?, tipo=?, ip=?, port=?, ip2=?, port2=?, code=?, pwd=?, autostart=?, aesenabled=?, aeskey=? WHERE id=?",
                    values.Concat(new object[] { (int)receiver.Id }).ToArray());
            // The new id is the highest existing id plus 1. With ids 1, 2 and 5 it is 6; on an
            // empty table FirstOrDefault gives 0, so the id is 1.
            receiver.Id = (short)(Read("SELECT id FROM rec ORDER BY id DESC", dr => Number(dr, "id")).FirstOrDefault() + 1);
            // The status is written as 0, and the id binds to the last "?".
            return Execute("INSERT INTO rec (txt, tipo, ip, port, ip2, port2, code, pwd, autostart, aesenabled, aeskey, status, id) VALUES (?,?,?,?,?,?,?,?,?,?,?,0,?)",
                values.Concat(new object[] { (int)receiver.Id }).ToArray());
        }

        private static Panel ToPanel(DbDataReader dr)
        {
            // fw0 and fw1 are bit masks. For example, fw0 = 6 sets NotifyAlarm and
            // NotifyTechnical.
            int fw0 = Number(dr, "fw0"), fw1 = Number(dr, "fw1");
            return new Panel
            {
                Id = (short)Number(dr, "id"),
                Deleted = Number(dr, "del") > 0,
                Name = Text(dr, "name"),
                PrgFileName = Text(dr, "prg"),
                Code = Text(dr, "code"),
                Gsm = Text(dr, "gsm"),
                CustomerId = (short)Number(dr, "idr"),
                // The restore windows apply only where the site waits for restores (eol0, eol1).
                ExpectedTechnical = Number(dr, "eol0") != 0 ? Number(dr, "tm0") : 0,
                ExpectedAlarm = Number(dr, "eol1") != 0 ? Number(dr, "tm1") : 0,
                ProtocolRule = Number(dr, "cid"),
                NotifyAll = (fw0 & 1) != 0,
                NotifyAlarm = (fw0 & 2) != 0,
                NotifyTechnical = (fw0 & 4) != 0,
                NotifyArming = (fw0 & 8) != 0,
                NotifyAutotest = (fw0 & 16) != 0,
                NotifyAccess = (fw0 & 32) != 0,
                NotifyKeywords = (fw0 & 64) != 0,
                Keywords = Text(dr, "keywords"),
                NotifyExpectedEvent = (fw1 & 1) != 0,
                NotifyNotArrived = (fw1 & 2) != 0
            };
        }

        /// <summary>
        /// The site (impianti) whose code, or else GSM number, is the sender's; null when none.
        /// </summary>
        public Panel GetPanel(string senderCode)
        {
            if (string.IsNullOrEmpty(senderCode)) return null;
            // The same value is bound twice, once for code and once for gsm. Deleted rows (del >
            // 0) are excluded, and the lowest id wins when several rows match.
            return Read("SELECT * FROM impianti WHERE del<=0 AND (code=? OR gsm=?) ORDER BY id", ToPanel, senderCode, senderCode).FirstOrDefault();
        }

        public List<Panel> GetPanels(IEnumerable<int> ids)
        {
            // All non-deleted sites are read and filtered in memory; ids is enumerated again for
            // every site.
            return Read("SELECT * FROM impianti WHERE del<=0 ORDER BY id", ToPanel).Where(p => ids.Contains(p.Id)).ToList();
        }

        /// <summary>
        /// The customer of the site, with the channels it is notified on (to0 bit 1 mail, to2 cloud).
        /// </summary>
        public Recipient GetRecipient(int id)
        {
            // The stored name, level, email and cloud credentials pass through DB_Decrypto.
            // ToCloud requires to2 to be exactly 1.
            return Read("SELECT * FROM rubrica WHERE del<=0 AND id=?", dr => new Recipient
            {
                Id = Number(dr, "id"),
                Name = Functions.DB_Decrypto(Text(dr, "name")),
                Level = Functions.DB_Decrypto(Text(dr, "lvl")),
                ToEmail = (Number(dr, "to0") & 1) != 0,
                ToCloud = Number(dr, "to2") == 1,
                Email = Functions.DB_Decrypto(Text(dr, "email")),
                CloudUserName = Functions.DB_Decrypto(Text(dr, "cloudusr")),
                CloudPassword = Functions.DB_Decrypto(Text(dr, "cloudpwd"))
            }, id).FirstOrDefault();
        }

        /// <summary>
        /// The event code of a protocol, as 002's cEvents looks it up: a user row (id below 0)
        /// first, with its text and category and the code of its restore.
        /// </summary>
        public SystemEvent GetSystemEvent(short protocol, string code)
        {
            // The inner join drops codes whose lng has no txt row. Ordering by eol.id puts rows
            // with negative ids first, and FirstOrDefault takes the first.
            return Read("SELECT eol.*, txt.txt FROM (eol INNER JOIN txt ON eol.lng=txt.id) WHERE prot=? AND code=? ORDER BY eol.id", dr => new SystemEvent
            {
                Id = (short)Number(dr, "id"),
                Text = Text(dr, "txt.txt").Trim(),
                Code = Text(dr, "code"),
                Prot = (short)Number(dr, "prot"),
                ExpectedCode = Text(dr, "code_att"),
                Category = (short)Number(dr, "cat"),
                Obj = Text(dr, "obj"),
                Obj2 = Text(dr, "obj2")
            }, (int)protocol, code).FirstOrDefault();
        }

        public List<ExpectedEvent> GetExpectedEvents()
        {
            // Every call queries the database again; DailyEventQueue calls this once per completed
            // event that has a site, and once per rewrite of the day's expected events.
            return Read("SELECT * FROM att WHERE del<=0 ORDER BY id", dr => new ExpectedEvent
            {
                Id = Number(dr, "id"),
                Text = Text(dr, "txt"),
                Codes = Text(dr, "eol"),
                Detail = Text(dr, "eoldetail"),
                Keywords = Text(dr, "keywords"),
                Condition = Number(dr, "condition"),
                Period = Number(dr, "period"),
                Dt0 = Text(dr, "dt0"),
                Tm0 = Text(dr, "tm0"), Tm1 = Text(dr, "tm1"), Tm2 = Text(dr, "tm2"), Tm3 = Text(dr, "tm3"),
                Tm4 = Text(dr, "tm4"), Tm5 = Text(dr, "tm5"), Tm6 = Text(dr, "tm6"), Tm7 = Text(dr, "tm7"),
                Codes2 = Text(dr, "eol2"),
                Detail2 = Text(dr, "eoldetail2"),
                Keywords2 = Text(dr, "keywords2"),
                Panels = Text(dr, "pnl"),
                P0 = (byte)Number(dr, "p0"), P1 = (byte)Number(dr, "p1"), P2 = (byte)Number(dr, "p2"), P3 = (byte)Number(dr, "p3"),
                P4 = (byte)Number(dr, "p4"), P5 = (byte)Number(dr, "p5"), P6 = (byte)Number(dr, "p6"), P7 = (byte)Number(dr, "p7")
            });
        }
    }
}
