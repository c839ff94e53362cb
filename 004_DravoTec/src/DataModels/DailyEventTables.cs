/*
 * Reads and writes the daily tables of an OLE DB database: the event table 00, its notification
 * table 00n, and the expected-event table att. Each public method blocks on a private async
 * method. Each top-level async method opens its own OleDbConnection from the inherited
 * ConnectionString, and most of them log any exception to the shared LogQueue and then return
 * whatever list or row count they have so far. Saving incoming events drives most of the flow:
 * each event is matched against pending att rows by up to four ordered updates, inserted into 00,
 * and then expanded into att and 00n rows through one shared command. Text values are bound as
 * positional "?" parameters, so the order in which values are added must match the placeholder
 * order of each statement.
 */
using Newtonsoft.Json;
using DravoTec.Models;
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Data.OleDb;
using System.Globalization;
using System.Threading.Tasks;

namespace DravoTec.DataModels
{
    /// <summary>
    /// Apart from the log queue the class keeps no state of its own; connections, commands and
    /// readers live only for the duration of a single async method.
    /// </summary>
    public class DailyEventTables : OleConnection
    {
        /// <summary>
        /// Receives the errors caught in this class as (procedure name, exception message,
        /// LogLevel.Error, true); the catch blocks log and then return a default value instead of
        /// rethrowing.
        /// </summary>
        private readonly LogQueue _logQueue;

        /// <summary>
        /// dt, sourceDir and systemDir go straight to the OleConnection base, which supplies the
        /// ConnectionString used by every query here; the log queue is kept for error reporting.
        /// </summary>
        public DailyEventTables(DateTime dt, string sourceDir, string systemDir, LogQueue logQueue) : base(dt, sourceDir, systemDir)
        {
            _logQueue = logQueue;
        }
        //Tabla 00/00n/att
        public List<DailyExtendedEvent> GetDailyExtendedEvent(int lastId = 0, bool decrypt = true)
        {
            // Blocks on the async read. With lastId 0 all 00 rows come back; with lastId 120 only
            // events whose id is above 120 come back. Errors are logged inside and produce an
            // empty or partial list, not an exception.
            return GetDailyExtendedEventsAsync(lastId, decrypt).Result;
        }
        public List<DailyExpectedEvent> GetDailyExpectedEvents(bool decrypt = false)
        {
            // Blocks until every att row is loaded in dt1 order; decrypt defaults to false here,
            // so txt and pnlName come back exactly as stored.
            return GetDailyExpectedEventsAsync(decrypt).Result;
        }
        public List<DailyExpectedEvent> GetPendingDailyExpectedEvents(DateTime dt)
        {
            // Blocks while reading att rows that are still pending and whose window fell within
            // the hour before dt; these rows are never decoded.
            return GetPendingDailyExpectedEventsAsync(dt).Result;
        }
        public List<DailyNotification> GetDailyNotifications(bool decrypt = true)
        {
            // decrypt defaults to true here and is always passed through explicitly, so the async
            // method's own default of false never applies on this path.
            return GetDailyNotificationsAsync(decrypt).Result;
        }
        public int Save(List<DailyEvent> dailyEvents)
        {
            // Blocks while each event is matched against att, inserted into 00 and expanded into
            // att and 00n rows; the result counts the 00 inserts that produced an identity.
            return SaveDailyEventsAsync(dailyEvents).Result;
        }
        public int Save(List<DailyExpectedEvent> dailyExpectedEvents)
        {
            // Blocks while new expected events are added to att, skipping any that already match
            // an existing row; the result is the number of rows inserted, and each item's
            // SenderName is rewritten in place.
            return SaveDailyExpectedEventsAsync(dailyExpectedEvents).Result;
        }
        public int Save(List<GenericLog> genericLogs)
        {
            // Unlike the other wrappers, errors here are not caught inside, so a failing insert
            // surfaces from .Result as an AggregateException.
            return SaveDailyLogsAsync(genericLogs).Result;
        }
        public int SaveNotArrivedDailyEvents(List<DailyExpectedEvent> list, DateTime dt)
        {
            // Blocks while each expected event that never arrived is recorded as a 00 event
            // stamped with dt, along with its notifications; the result counts the events
            // inserted.
            return SaveNotArrivedDailyEventsAsync(list, dt).Result;
        }
        public int CloseDailyExpectedEvents(DateTime dt, int status)
        {
            // Blocks while pending att rows whose window ended before dt are closed; the result is
            // the number of rows updated.
            return CloseDailyExpectedEventsAsync(dt, status).Result;
        }
        public int ResetDailyExpectedEventsAndNotificationsBeforeDateTime(DateTime dt)
        {
            // Blocks while overdue pending att rows and all 00n rows still at mark 0 are updated;
            // the count is the sum over both tables.
            return ResetDailyExpectedEventsAndNotificationsBeforeDateTimeAsync(dt).Result;
        }
        public int DeleteNextDailyExpectedEvent(DateTime dt)
        {
            // Blocks while att rows that lie ahead of dt or are still open at dt are deleted; the
            // result is the number of rows deleted.
            return DeleteNextDailyExpectedEventsAsync(dt).Result;
        }
        public int Update(List<DailyNotification> dailyNotifications)
        {
            // Blocks while each notification's attempts, mark, status, error text and sent time
            // are written back by id.
            return UpdateDailyNotificationsAsync(dailyNotifications).Result;
        }
        public int CancelPendingDailyNotification(int minutesDelay, string delayMessage)
        {
            // Blocks while 00n rows still at mark 0 and created at least minutesDelay minutes ago
            // are closed, with delayMessage as their error text.
            return CancelPendingDailyNotificationAsync(minutesDelay, delayMessage).Result;
        }
        // Auxiliar
        private static void AddTextParameter(OleDbCommand command, object value)
        {
            // Binds the next positional "?" parameter as text. OleDb ignores the "?" name and
            // binds by order of addition, so callers must add values exactly in placeholder order.
            // A null value binds as an empty string.
            command.Parameters.AddWithValue("?", Convert.ToString(value) ?? "");
        }
        /// <summary>
        /// Maps one row of the 00/00n join to an event and attaches that same row's notification
        /// columns as its first notification. Columns that are DBNull keep the model's defaults.
        /// Any conversion error is logged and null is returned, and callers skip null.
        /// </summary>
        private DailyExtendedEvent DataReaderToDailyExtendedEvent(DbDataReader dr, bool decrypt = true)
        {
            string _procName = "DataReaderToDailyExtendedEvent";
            DailyExtendedEvent x = new DailyExtendedEvent();
            try
            {
                if (dr["id"] != DBNull.Value) x.Id = Convert.ToInt32(dr["id"]);
                if (dr["dtR"] != DBNull.Value) x.ReceivedAt = Convert.ToDateTime(dr["dtR"]);
                if (dr["pnlCode"] != DBNull.Value) x.SenderCode = Convert.ToString(dr["pnlCode"]) ?? "";
                if (dr["pnlName"] != DBNull.Value) x.SenderName = Convert.ToString(dr["pnlName"]) ?? "";
                if (dr["idP"] != DBNull.Value) x.Protocol = Convert.ToInt16(dr["idP"]);
                if (dr["idC"] != DBNull.Value) x.Category = Convert.ToInt16(dr["idC"]);
                if (dr["idS"] != DBNull.Value) x.Code = Convert.ToString(dr["idS"]) ?? "";
                if (dr["txt"] != DBNull.Value) x.Text = Convert.ToString(dr["txt"]) ?? "";
                if (dr["old"] != DBNull.Value) x.Old = Convert.ToString(dr["old"]) ?? "";
                // dt and tm stay as the text that InsertDailyEvent wrote, which is the two halves
                // of DailyEvent.DateTime; log rows leave both empty.
                if (dr["dt"] != DBNull.Value) x.Dt = Convert.ToString(dr["dt"]) ?? "";
                if (dr["tm"] != DBNull.Value) x.Tm = Convert.ToString(dr["tm"]) ?? "";
                // Only txt and pnlName are decoded; the other columns are mapped as stored.
                if (decrypt)
                {
                    x.Text = Functions.DB_Decrypto(x.Text);
                    x.SenderName = Functions.DB_Decrypto(x.SenderName);
                }
                // The result is added even when the helper returns null, because that helper
                // reports its own failures by returning null. On a LEFT JOIN row with no 00n match
                // all five columns are DBNull, so the added notification keeps only default
                // values.
                DailyExtendedEventNotification nx = DataReaderToDailyExtendedEventNotification(dr, decrypt);
                x.Notifications.Add(nx);
            }
            catch (Exception ex)
            {
                x = null;
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return x;
        }

        /// <summary>
        /// Reads only the 00n columns of a joined row (type, destname, mark, status, dts), so it
        /// relies on the query having selected them under exactly these names. Returns null and
        /// logs on any conversion error.
        /// </summary>
        private DailyExtendedEventNotification DataReaderToDailyExtendedEventNotification(DbDataReader dr, bool decrypt = true)
        {
            string _procName = "DataReaderToDailyExtendedEventNotification";
            DailyExtendedEventNotification x = new DailyExtendedEventNotification();
            try
            {
                if (dr["type"] != DBNull.Value) x.NotificationType = Convert.ToInt16(dr["type"]);
                if (dr["destname"] != DBNull.Value) x.NotificationDestName = Convert.ToString(dr["destname"]) ?? "";
                if (dr["mark"] != DBNull.Value) x.NotificationMark = Convert.ToInt16(dr["mark"]);
                if (dr["status"] != DBNull.Value) x.NotificationStatus = Convert.ToInt16(dr["status"]);
                if (dr["dts"] != DBNull.Value) x.NotificationSentAt = Convert.ToString(dr["dts"]) ?? "";
                if (decrypt) x.NotificationDestName = Functions.DB_Decrypto(x.NotificationDestName);
            }
            catch (Exception ex)
            {
                x = null;
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return x;
        }
        /// <summary>
        /// Because 00 is LEFT JOINed to 00n, an event with k notifications arrives as k rows, or as
        /// one row with null notification columns when it has none. The first row for an id creates
        /// the event together with that row's notification; later rows with the same id only add
        /// their notification to the event already in the list.
        /// </summary>
        private async Task<List<DailyExtendedEvent>> GetDailyExtendedEventsAsync(int lastId = 0, bool decrypt = true)
        {
            string _procName = "GetDailyExtendedEventsAsync";
            List<DailyExtendedEvent> list = new List<DailyExtendedEvent>();
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    // Selects every 00 column plus the five 00n columns that
                    // DataReaderToDailyExtendedEventNotification reads; changing this column list
                    // means changing that mapper too.
                    string sql = "SELECT [00].*, [00n].type, [00n].destname, [00n].mark, [00n].status, [00n].dts FROM 00 LEFT JOIN 00n ON [00].id=[00n].eol ";
                    // Incremental read: only events after the last id the caller has seen. lastId
                    // is an int, so it is embedded as plain digits.
                    if (lastId > 0) sql += $"WHERE [00.id]>{lastId} ";
                    sql += "ORDER BY[00].id";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                    {
                        using (DbDataReader dr = await command.ExecuteReaderAsync())
                        {
                            while (await dr.ReadAsync())
                            {
                                DailyExtendedEvent eEvent = DataReaderToDailyExtendedEvent(dr, decrypt);
                                if (eEvent == null) continue;
                                // FindIndex scans the whole list, so grouping works whatever the
                                // row order, and ORDER BY id only keeps the output sorted.
                                // Example: the rows (id 5, type 1), (id 5, type 2), (id 6, null)
                                // yield event 5 with two notifications and event 6 with one empty
                                // notification.
                                int index = list.FindIndex(e => e.Id == eEvent.Id);
                                if (index < 0)
                                {
                                    list.Add(eEvent);
                                    continue;
                                }
                                // The event object built from this repeated row is discarded; only
                                // its notification part is kept.
                                DailyExtendedEventNotification notification = DataReaderToDailyExtendedEventNotification(dr, decrypt);
                                if (notification == null) continue;
                                list[index].Notifications.Add(notification);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return list;
        }

        /// <summary>
        /// Processes incoming events one at a time over a single connection and one reused command,
        /// so every helper called here clears the parameters and replaces CommandText before
        /// executing. An exception that escapes the helpers ends the whole loop, and result then
        /// holds the count of events saved so far.
        /// </summary>
        private async Task<int> SaveDailyEventsAsync(List<DailyEvent> list)
        {
            string _procName = "SaveDailyEventsAsync";
            int result = 0;
            int detail = 0;
            string receivedAt = "";
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    using (OleDbCommand command = new OleDbCommand("", cn))
                    {
                        // Procesamos uno a uno los eventos diarios (DailyEvents)
                        foreach (DailyEvent dailyEvent in list)
                        {
                            // Null entries are skipped and not counted.
                            if (dailyEvent == null) continue;
                            detail = dailyEvent.Detail2;
                            if (dailyEvent.Protocol == 1 && dailyEvent.Detail1 > 0) detail = dailyEvent.Detail1;
                            receivedAt = dailyEvent.ReceivedAt.ToString("s", CultureInfo.InvariantCulture);
                            // The four att updates are tried in a fixed order and the chain stops
                            // at the first one that changes any row: in range with condition other
                            // than 3, in range with condition 3, past dt2 with opt 0, past dt2
                            // with opt 1. Only the first match appends a note, so an event never
                            // receives two notes.
                            int n = UpdateExpectedEvent_InRange(dailyEvent, command).Result;
                            if (n > 0) dailyEvent.Text += " " + DailyExpectedEventNotes.InRange;
                            else
                            {
                                n = UpdateExpectedEvent_InRangeAndAlarm(dailyEvent, command).Result;
                                if (n > 0)
                                {
                                    // Matching an alarm variant forces the event to category 1
                                    // before it is saved; InsertRestoreExpectedEventsAsync later
                                    // reads Category to choose between the alarm and technical
                                    // delays.
                                    dailyEvent.Category = 1;
                                    dailyEvent.Text += " " + DailyExpectedEventNotes.InRangeAlarm;
                                }
                                else
                                {
                                    n = UpdateExpectedEvent_OutOfRange(dailyEvent, command).Result;
                                    if (n > 0) dailyEvent.Text += " " + DailyExpectedEventNotes.OutOfRange;
                                    else
                                    {
                                        n = UpdateExpectedEvent_OutOfRangeAndAlarm(dailyEvent, command).Result;
                                        if (n > 0)
                                        {
                                            dailyEvent.Category = 1;
                                            dailyEvent.Text += " " + DailyExpectedEventNotes.OutOfRangeAlarm;
                                        }
                                    }
                                }
                            }
                            // The sender is resolved once and shared by the 00 insert, the att
                            // inserts and the notifications, so all of them carry the same display
                            // name.
                            Panel sender = GetSenderFromJson(dailyEvent);
                            // Por ultimo guardamos el DailyEvent
                            int eventId = await InsertDailyEvent(dailyEvent, sender, command);
                            if (eventId > 0) result++;
                            // Salvamos la lista de los eventos esperados al cierre (si hay alguna)
                            if (dailyEvent.ExpectedEventsJson != null) await InsertClousureExpectedEventsAsync(dailyEvent, sender, command);
                            // Y guardamos los DailyEvent->(Restore)->ExpectedEvent
                            if (dailyEvent.SystemExpectedEventJson.Length > 0) await InsertRestoreExpectedEventsAsync(dailyEvent, sender, command);
                            // Registramos las notificaciones si las hubiera de acuerdo con el sender
                            if (dailyEvent.RecipientsJson != null) await SaveDailyNotificationAsysnc(eventId, dailyEvent.Text, sender, dailyEvent.RecipientsJson, command);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return result;
        }

        /// <summary>
        /// Turns expected events that never arrived into 00 events. Each one has its stored text
        /// decoded and the NotReceived note appended, then it is inserted with dt as its receive
        /// time and category 1. The same decoded text is what its notifications carry.
        /// </summary>
        private async Task<int> SaveNotArrivedDailyEventsAsync(List<DailyExpectedEvent> list, DateTime dt)
        {
            string _procName = "SaveNotArrivedDailyEventsAsync";
            int result = 0;
            // A null list returns 0 without opening a connection.
            if (list == null) return result;
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    using (OleDbCommand command = new OleDbCommand("", cn))
                    {
                        foreach (DailyExpectedEvent ee in list)
                        {
                            if (ee == null) continue;
                            // Text is decoded before the note is appended and encoded again by the
                            // insert; GetPendingDailyExpectedEvents supplies Text undecoded
                            // because it reads with decrypt false.
                            ee.Text = Functions.DB_Decrypto(ee.Text) + " " + DailyExpectedEventNotes.NotReceived;
                            Panel sender = GetSenderFromJson(ee);
                            // The DailyExpectedEvent overload stamps dtR with dt rather than with
                            // any ReceivedAt of the expected event.
                            int eventId = await InsertDailyEvent(ee, sender, dt, command);
                            if (eventId > 0) result++;
                            if (ee.RecipientsJson != null) await SaveDailyNotificationAsysnc(eventId, ee.Text, sender, ee.RecipientsJson, command);
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return result;
        }
        /// <summary>
        /// Selects att rows that are still pending (mark 0, status 1, no dtr) whose window began no
        /// earlier than one hour before dt and had already ended before dt. Example: dt 10:00 gives
        /// dt1 &gt;= 09:00 and dt2 &lt; 10:00, so a 09:15–09:45 window is returned but a
        /// 08:30–09:45 window is not.
        /// </summary>
        private async Task<List<DailyExpectedEvent>> GetPendingDailyExpectedEventsAsync(DateTime dt)
        {
            string _procName = "GetPendingDailyExpectedEventsAsync";
            List<DailyExpectedEvent> list = new List<DailyExpectedEvent>();
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    string sql = "SELECT * FROM att";
                    // Interpolating the constants {0} and {1} yields literal digits, so this text
                    // reads mark=0 AND status=1; the same pattern appears in the other statements.
                    sql += $" WHERE (mark={0}) AND (status={1}) AND ";
                    sql += "(dtr IS NULL) AND (dt1>='" + dt.AddHours(-1).ToString("s", CultureInfo.InvariantCulture);
                    sql += "') AND (dt2<'" + dt.ToString("s", CultureInfo.InvariantCulture) + "')";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                    {
                        using (DbDataReader dr = await command.ExecuteReaderAsync())
                        {
                            while (await dr.ReadAsync())
                            {
                                DailyExpectedEvent de = DataReaderToDailyExpectedEvent(dr, false);
                                if (de == null) continue;
                                list.Add(de);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return list;
        }
        /// <summary>
        /// Builds the display Panel for an event from its SenderJson. Null or empty JSON leaves a
        /// new default Panel, and JSON that deserializes to null gives a Panel named "[code]
        /// unknown". Otherwise, unless the panel Code contains XREC, the name is prefixed with the
        /// event's sender code: SenderCode A1 with Name Gate gives "[A1] Gate", and a null Name
        /// gives "[A1]" after Trim. On an exception the error is logged and the Panel built so far
        /// is returned.
        /// </summary>
        private Panel GetSenderFromJson(DailyEvent e)
        {
            string _procName = "GetSenderFromJson";
            Panel p = new Panel();
            try
            {
                if (e.SenderJson != null)
                {
                    if (e.SenderJson.Length > 0)
                        p = JsonConvert.DeserializeObject<Panel>(e.SenderJson);
                }
                if (p == null)
                {
                    p = new Panel
                    {
                        Name = "[" + e.SenderCode + "] unknown"
                    };
                }
                else if (!p.Code.Contains("XREC"))
                    p.Name = ("[" + e.SenderCode + "] " + p.Name).Trim();
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return p;
        }
        /// <summary>
        /// Same resolution as the DailyEvent overload, applied to an expected event's SenderJson
        /// and SenderCode; only the log label differs.
        /// </summary>
        private Panel GetSenderFromJson(DailyExpectedEvent e)
        {
            string _procName = "GetSenderFromJson-dee";
            Panel p = new Panel();
            try
            {
                if (e.SenderJson != null)
                {
                    if (e.SenderJson.Length > 0)
                        p = JsonConvert.DeserializeObject<Panel>(e.SenderJson);
                }
                if (p == null)
                {
                    p = new Panel
                    {
                        Name = "[" + e.SenderCode + "] unknown"
                    };
                }
                else if (!p.Code.Contains("XREC"))
                    p.Name = ("[" + e.SenderCode + "] " + p.Name).Trim();
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return p;
        }

        /// <summary>
        /// Maps one att row to a DailyExpectedEvent. DBNull columns keep the model's defaults, opt
        /// is read as a flag where any non-zero value means OutOfRange, and only txt and pnlName
        /// are decoded when decrypt is set. Returns null and logs if any column fails to convert.
        /// </summary>
        private DailyExpectedEvent DataReaderToDailyExpectedEvent(DbDataReader dr, bool decrypt = false)
        {
            string _procName = "DataReaderToDailyExpectedEvent";
            DailyExpectedEvent de = new DailyExpectedEvent();
            try
            {
                if (dr["id"] != DBNull.Value) de.Id = Convert.ToInt32(dr["id"]);
                if (dr["txt"] != DBNull.Value) de.Text = Convert.ToString(dr["txt"]) ?? "";
                if (dr["dtR"] != DBNull.Value) de.ReceivedAt = Convert.ToDateTime(dr["dtR"]);
                if (dr["eol"] != DBNull.Value) de.Codes = Convert.ToString(dr["eol"]) ?? "";
                if (dr["eoldetail"] != DBNull.Value) de.Detail = Convert.ToInt16(dr["eoldetail"]);
                if (dr["keywords"] != DBNull.Value) de.Keywords = Convert.ToString(dr["keywords"]) ?? "";
                if (dr["pnlCode"] != DBNull.Value) de.SenderCode = Convert.ToString(dr["pnlCode"]) ?? "";
                if (dr["pnlName"] != DBNull.Value) de.SenderName = Convert.ToString(dr["pnlName"]) ?? "";
                if (dr["pnlgsm"] != DBNull.Value) de.SenderGsm = Convert.ToString(dr["pnlgsm"]) ?? "";
                if (dr["condition"] != DBNull.Value) de.Condition = Convert.ToInt16(dr["condition"]);
                if (dr["dt1"] != DBNull.Value) de.Dt1 = Convert.ToDateTime(dr["dt1"]);
                if (dr["dt2"] != DBNull.Value) de.Dt2 = Convert.ToDateTime(dr["dt2"]);
                if (dr["dtR"] != DBNull.Value) de.ReceivedAt = Convert.ToDateTime(dr["dtR"]);
                if (dr["opt"] != DBNull.Value) de.OutOfRange = Convert.ToInt16(dr["opt"]) != 0;
                if (dr["mark"] != DBNull.Value) de.Mark = Convert.ToInt16(dr["mark"]);
                if (dr["status"] != DBNull.Value) de.Status = Convert.ToInt16(dr["status"]);
                if (decrypt)
                {
                    de.Text = Functions.DB_Decrypto(de.Text);
                    de.SenderName = Functions.DB_Decrypto(de.SenderName);
                }
            }
            catch (Exception ex)
            {
                de = null;
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return de;
        }
        /// <summary>
        /// Loads the whole att table ordered by dt1; rows that fail to map are skipped, not
        /// returned as null.
        /// </summary>
        private async Task<List<DailyExpectedEvent>> GetDailyExpectedEventsAsync(bool decrypt = false)
        {
            string _procName = "GetDailyExpectedEventsAsync";
            List<DailyExpectedEvent> list = new List<DailyExpectedEvent>();
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    string sql = "SELECT * FROM att order by dt1";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                    {
                        using (DbDataReader dr = await command.ExecuteReaderAsync())
                        {
                            while (await dr.ReadAsync())
                            {
                                DailyExpectedEvent de = DataReaderToDailyExpectedEvent(dr, decrypt);
                                if (de == null) continue;
                                list.Add(de);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return list;
        }
        /// <summary>
        /// Closes pending att rows (mark 0, status 1, no dtr) whose window ended before dt by
        /// setting mark 1 and status 3. Example: with dt 10:00, a pending row with dt2 09:59 is
        /// closed and a row with dt2 10:00 is not.
        /// </summary>
        private async Task<int> CloseDailyExpectedEventsAsync(DateTime dt, int status)
        {
            string _procName = "CloseDailyExpectedEventsAsync";
            int n = 0;
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    string sql = $"UPDATE att SET mark={1}, status={3}";
                    sql += $" WHERE (mark={0}) AND (status={1}) AND ";
                    sql += "(dtr IS NULL) AND (dt2<'" + dt.ToString("s", CultureInfo.InvariantCulture) + "')";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                        n += await command.ExecuteNonQueryAsync();
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return n;
        }
        /// <summary>
        /// Runs two updates on one connection without a transaction. First, pending att rows ending
        /// before dt get mark 1 and status 2. Then every 00n row with mark 0 gets mark 1 and status
        /// 5, with no date filter. If the second update fails, the first stays applied and only its
        /// count is returned.
        /// </summary>
        private async Task<int> ResetDailyExpectedEventsAndNotificationsBeforeDateTimeAsync(DateTime dt)
        {
            string _procName = "ResetDailyExpectedEventsAndNotificationsBeforeDateTimeAsync";
            int n = 0;
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    string sql = $"UPDATE att SET mark={1}, status={2}";
                    sql += $" WHERE (mark={0}) AND (status={1}) AND ";
                    sql += "(dtr IS NULL) AND (dt2<'" + dt.ToString("s", CultureInfo.InvariantCulture) + "')";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                        n += await command.ExecuteNonQueryAsync();
                    sql = $"UPDATE 00n SET mark={1}, status={5} WHERE (mark={0})";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                        n += await command.ExecuteNonQueryAsync();
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return n;
        }
        /// <summary>
        /// For each expected event, looks for an att row with the same eol, eoldetail, pnlcode,
        /// dt1, dt2 and condition and with mark 1; when none exists it inserts a new row with mark
        /// 0 and status 1. There is no per-item catch, so one failure ends the loop and the count
        /// so far is returned.
        /// </summary>
        private async Task<int> SaveDailyExpectedEventsAsync(List<DailyExpectedEvent> dailyExpectedEvents)
        {
            string _procName = "SaveDailyExpectedEventsAsync";
            int nx = 0;
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    foreach (var e in dailyExpectedEvents)
                    {
                        // Añadimos el código del panel delante del nombre del mismo
                        e.SenderName = "[" + e.SenderCode + "] " + e.SenderName;
                        // The prefix has already been written into the caller's object, so calling
                        // this twice with the same items prefixes the name twice.
                        using (OleDbCommand command = new OleDbCommand("", cn))
                        {
                            // Localizar el evento en la tabla
                            string sql = "SELECT * FROM att WHERE ";
                            // eol and pnlcode are bound as parameters in that order; detail, the
                            // dates and condition are embedded directly, with the dates in the
                            // sortable "s" format.
                            sql += "eol=? AND ";
                            sql += $"eoldetail={e.Detail} AND ";
                            sql += "pnlcode=? AND ";
                            sql += "dt1='" + e.Dt1.ToString("s", CultureInfo.InvariantCulture) + "' AND ";
                            sql += "dt2='" + e.Dt2.ToString("s", CultureInfo.InvariantCulture) + "' AND ";
                            sql += $"condition={e.Condition} AND ";
                            sql += $"mark={1}";
                            command.CommandText = sql;
                            command.Parameters.Clear();
                            AddTextParameter(command, e.Codes);
                            AddTextParameter(command, e.SenderCode);
                            // The reader is disposed at the end of this block, which has to happen
                            // before the same command runs the insert.
                            using (DbDataReader dr = await command.ExecuteReaderAsync())
                            {
                                // ReadAsync returning true already means a matching row exists, so
                                // any match skips this event.
                                if (await dr.ReadAsync())
                                    if (dr.HasRows) continue; // Si ya existe, lo olvidamos
                            }
                            //Insertamos si no encontramos pendiente de este tipo
                            sql = "INSERT INTO att (txt, eol, eoldetail, keywords, pnlname, pnlcode, pnlgsm, dt1, dt2, opt, mark, status, condition) VALUES (";
                            // The six "?" values are bound below in column order: txt, eol,
                            // keywords, pnlname, pnlcode, pnlgsm, with txt and pnlname encoded.
                            sql += $"?, ?, {e.Detail}, ?, ";
                            sql += "?, ?, ?, ";
                            // opt is written as 1 when OutOfRange is true and 0 when it is false.
                            sql += $"'{e.Dt1.ToString("s", CultureInfo.InvariantCulture)}','{e.Dt2.ToString("s", CultureInfo.InvariantCulture)}',{Math.Abs(Convert.ToSByte(e.OutOfRange))}, ";
                            sql += $"{0}, {1}, {e.Condition})";
                            command.CommandText = sql;
                            command.Parameters.Clear();
                            AddTextParameter(command, Functions.DB_Crypto(e.Text));
                            AddTextParameter(command, e.Codes);
                            AddTextParameter(command, e.Keywords);
                            AddTextParameter(command, Functions.DB_Crypto(e.SenderName));
                            AddTextParameter(command, e.SenderCode);
                            AddTextParameter(command, e.SenderGsm);
                            nx += await command.ExecuteNonQueryAsync();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return nx;
        }
        /// <summary>
        /// Deletes att rows whose window starts after dt, whatever their mark, and rows with mark 0
        /// whose window contains dt (dt1 &lt;= dt &lt; dt2). Example with dt 10:00: an 11:00–12:00
        /// row is deleted; a 09:00–12:00 row is deleted with mark 0 and kept with mark 1; an
        /// 08:00–09:30 row is kept.
        /// </summary>
        private async Task<int> DeleteNextDailyExpectedEventsAsync(DateTime dt)
        {
            string _procName = "SaveDailyExpectedEventsAsync";
            int n = 0;
            try
            {
                // Borrar TODAS las proximas pendientes a partir de la fecha que pasamos (dt)
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    using (OleDbCommand command = new OleDbCommand("", cn))
                    {
                        string sql = "DELETE * FROM att WHERE ";
                        sql += "(dt1>'" + dt.ToString("s", CultureInfo.InvariantCulture) + "') OR ";
                        sql += "(dt1<='" + dt.ToString("s", CultureInfo.InvariantCulture) + "' AND dt2>'" + dt.ToString("s", CultureInfo.InvariantCulture) + "' AND ";
                        sql += $"mark={0})";
                        command.CommandText = sql;
                        n += await command.ExecuteNonQueryAsync();
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return n;
        }

        /// <summary>
        /// Inserts one 00 row for a received event on the caller's command and returns its
        /// identity, or 0 when nothing was inserted or an error was logged. dtR is embedded in "s"
        /// format; dt, tm, pnlCode, pnlName, idS and txt are bound in that order, with pnlName
        /// taken from the resolved sender and both pnlName and txt encoded.
        /// </summary>
        private async Task<int> InsertDailyEvent(DailyEvent e, Panel sender, OleDbCommand command)
        {
            string _procName = "InsertDailyEvent";
            int eventId = 0;
            string dt = "";
            string tm = "";
            try
            {
                // DateTime is split at its first space into date and time parts: "x y z" gives dt
                // "x" and tm "y z". With no space, or with a leading space, both stay empty.
                if (e.DateTime.Length > 0)
                {
                    int index = e.DateTime.IndexOf(" ");
                    if (index > 0)
                    {
                        dt = e.DateTime.Substring(0, index);
                        tm = e.DateTime.Substring(index + 1, e.DateTime.Length - (index + 1));
                    }
                }
                string sql = "INSERT INTO 00 ";
                sql += "(dtR, dt, tm, pnlCode, pnlName, idP, idC, idS, txt) VALUES ";
                sql += "('" + e.ReceivedAt.ToString("s", CultureInfo.InvariantCulture) + "', ";
                sql += "?, ?, ";
                sql += "?, ?, ";
                sql += $"{e.Protocol}, {e.Category}, ?, ?)";
                command.CommandText = sql;
                command.Parameters.Clear();
                AddTextParameter(command, dt);
                AddTextParameter(command, tm);
                AddTextParameter(command, e.SenderCode);
                AddTextParameter(command, Functions.DB_Crypto(sender.Name));
                AddTextParameter(command, e.Code);
                AddTextParameter(command, Functions.DB_Crypto(e.Text));
                int nx = await command.ExecuteNonQueryAsync();
                if (nx > 0)
                {
                    // Obtenemos la llave primaria del evento diario que acabamos de guardar
                    command.Parameters.Clear();
                    // @@IDENTITY is read on the same connection right after the insert, so it
                    // returns the autonumber this insert produced; the parameters are cleared
                    // first because this query takes none.
                    command.CommandText = "SELECT @@IDENTITY";
                    eventId = int.Parse(command.ExecuteScalarAsync().Result.ToString());
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return eventId;
        }

        /// <summary>
        /// Inserts a 00 row for an expected event that never arrived. dtR is the supplied dt, idC
        /// is fixed at 1, and only pnlCode, pnlName and txt are bound; dt, tm, idP and idS are left
        /// out. Returns the new identity the same way as the other overload, or 0.
        /// </summary>
        private async Task<int> InsertDailyEvent(DailyExpectedEvent e, Panel sender, DateTime dt, OleDbCommand command)
        {
            string _procName = "InsertDailyEvent-dee";
            int eventId = 0;
            try
            {
                string sql = "INSERT INTO 00 ";
                sql += "(dtR, pnlCode, pnlName, idC, txt) VALUES ";
                sql += "('" + dt.ToString("s", CultureInfo.InvariantCulture) + "',";
                sql += "?,?,";
                sql += $"{1},?)";
                command.CommandText = sql;
                command.Parameters.Clear();
                AddTextParameter(command, e.SenderCode);
                AddTextParameter(command, Functions.DB_Crypto(sender.Name));
                AddTextParameter(command, Functions.DB_Crypto(e.Text));
                int x = await command.ExecuteNonQueryAsync();
                if (x > 0)
                {
                    command.Parameters.Clear();
                    command.CommandText = "SELECT @@IDENTITY";
                    eventId = int.Parse(command.ExecuteScalarAsync().Result.ToString());
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return eventId;
        }
        /// <summary>
        /// Turns each entry of ExpectedEventsJson into an att row whose window opens at the event's
        /// ReceivedAt and closes Period hours later, with mark 0, status 1 and condition 2, under
        /// the resolved sender's name, code and gsm. Example: received at 08:00 with Period 24
        /// gives dt1 08:00 and dt2 08:00 on the next day. Empty entries and JSON that deserializes
        /// to null are skipped.
        /// </summary>
        private async Task<int> InsertClousureExpectedEventsAsync(DailyEvent e, Panel sender, OleDbCommand command)
        {
            string _procName = "InsertClousureExpectedEventsAsync";
            int k = 0;
            try
            {
                if (e.ExpectedEventsJson == null) return k;
                string receivedAt = e.ReceivedAt.ToString("s", CultureInfo.InvariantCulture);
                foreach (string eeJson in e.ExpectedEventsJson)
                {
                    if (eeJson.Length == 0) continue;
                    ExpectedEvent ee = JsonConvert.DeserializeObject<ExpectedEvent>(eeJson);
                    if (ee == null) continue;
                    // The six "?" values bind txt, eol, Keywords, pnlname, pnlcode and pnlgsm in
                    // that order, matching the AddTextParameter calls below.
                    string sql = "INSERT INTO att (txt, eol, eoldetail, Keywords, pnlname, pnlcode, pnlgsm, dt1, dt2, mark, status, condition) VALUES (";
                    sql += "?,";
                    sql += "?,";
                    sql += "'" + ee.Detail + "',";
                    sql += "?,";
                    sql += "?,";
                    sql += "?,";
                    sql += "?,";
                    sql += "'" + receivedAt + "',";
                    sql += "'" + e.ReceivedAt.AddHours(ee.Period).ToString("s", CultureInfo.InvariantCulture) + "',";
                    sql += $"0,{1},{2})";
                    command.CommandText = sql;
                    command.Parameters.Clear();
                    AddTextParameter(command, Functions.DB_Crypto(ee.Text));
                    AddTextParameter(command, ee.Codes);
                    AddTextParameter(command, ee.Keywords);
                    AddTextParameter(command, Functions.DB_Crypto(sender.Name));
                    AddTextParameter(command, sender.Code);
                    AddTextParameter(command, sender.Gsm);
                    // k is replaced on each row, so the returned value is the count of the last
                    // insert only; SaveDailyEventsAsync does not read it.
                    k = await command.ExecuteNonQueryAsync();
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return k;
        }

        /// <summary>
        /// Creates one att row from SystemExpectedEventJson. Its text is "[code] text" encoded, its
        /// eol is "|code|" so the LIKE pattern of the update methods can match it, its keywords are
        /// empty, and its eoldetail is the event's effective detail. The window opens at ReceivedAt
        /// and closes after the sender's ExpectedTechnical minutes for category 2, or its
        /// ExpectedAlarm minutes for category 1. Example: category 1, ExpectedAlarm 30, received
        /// 08:00 gives dt2 08:30.
        /// </summary>
        private async Task<int> InsertRestoreExpectedEventsAsync(DailyEvent e, Panel sender, OleDbCommand command)
        {
            string _procName = "InsertRestoreExpectedEventsAsync";
            int k = 0;
            try
            {
                if (e.SystemExpectedEventJson.Length == 0) return k;
                SystemEvent systemEvent = JsonConvert.DeserializeObject<SystemEvent>(e.SystemExpectedEventJson);
                if (systemEvent == null) return k;
                // The effective detail is Detail1 when Protocol is 1 and Detail1 is positive,
                // otherwise Detail2. Example: Protocol 1 with Detail1 3 and Detail2 7 gives 3;
                // Protocol 2 with the same details gives 7.
                int detail = e.Detail2;
                if (e.Protocol == 1 && e.Detail1 > 0) detail = e.Detail1;
                string receivedAt = e.ReceivedAt.ToString("s", CultureInfo.InvariantCulture);
                string sql = "INSERT INTO att (txt, eol, eoldetail, Keywords, pnlname, pnlcode, pnlgsm, dt1, dt2, mark, status, condition) VALUES (";
                sql += "?,";
                sql += "?,";
                sql += $"'{detail}',";
                sql += "'',";
                sql += "?,";
                sql += "?,";
                sql += "?,";
                sql += "'" + receivedAt + "',";
                if (e.Category == 2)
                    sql += "'" + e.ReceivedAt.AddMinutes(sender.ExpectedTechnical).ToString("s", CultureInfo.InvariantCulture) + "',";
                if (e.Category == 1)
                    sql += "'" + e.ReceivedAt.AddMinutes(sender.ExpectedAlarm).ToString("s", CultureInfo.InvariantCulture) + "',";
                sql += $"0,{1},{2})";
                command.CommandText = sql;
                command.Parameters.Clear();
                AddTextParameter(command, Functions.DB_Crypto("[" + systemEvent.Code + "] " + systemEvent.Text));
                AddTextParameter(command, "|" + systemEvent.Code + "|");
                AddTextParameter(command, Functions.DB_Crypto(sender.Name));
                AddTextParameter(command, sender.Code);
                AddTextParameter(command, sender.Gsm);
                k = await command.ExecuteNonQueryAsync();
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return k;
        }

        /// <summary>
        /// Marks a pending att row as arrived in range when all of these hold: the sender code is
        /// equal, the event Code appears as a |Code| segment of eol, eoldetail is equal when the
        /// effective detail is positive, ReceivedAt lies within dt1..dt2 inclusive, condition is
        /// not 3, and status is 1. Matching rows get dtr and status 4. The row count tells
        /// SaveDailyEventsAsync whether to try the next variant.
        /// </summary>
        private async Task<int> UpdateExpectedEvent_InRange(DailyEvent e, OleDbCommand command)
        {
            string _procName = "UpdateExpectedEvent_InRange";
            int k = 0;
            try
            {
                string receivedAt = e.ReceivedAt.ToString("s", CultureInfo.InvariantCulture);
                int detail = e.Detail2;
                if (e.Protocol == 1 && e.Detail1 > 0) detail = e.Detail1;
                string sql = $"UPDATE att SET dtr='{e.ReceivedAt}', status={4} WHERE ";
                sql += "pnlCode=? AND ";
                sql += "eol LIKE ? AND ";
                // When the effective detail is 0 the eoldetail filter is dropped, so rows with any
                // detail match.
                if (detail > 0) sql += $"eoldetail='{detail}' AND ";
                sql += "dt1<='" + receivedAt + "' AND dt2>='" + receivedAt + "' AND ";
                sql += $"condition<>{3} AND ";
                sql += $"status={1}";
                command.CommandText = sql;
                command.Parameters.Clear();
                AddTextParameter(command, e.SenderCode);
                // The pattern wraps the code in pipes: Code E1 becomes %|E1|%, which matches eol
                // |E1|E2| but not |E10|.
                AddTextParameter(command, "%|" + e.Code + "|%");
                k = await command.ExecuteNonQueryAsync();
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return k;
        }

        /// <summary>
        /// Same match as UpdateExpectedEvent_InRange, but only for condition 3, and it sets status
        /// 7; a hit makes SaveDailyEventsAsync save the event as category 1.
        /// </summary>
        private async Task<int> UpdateExpectedEvent_InRangeAndAlarm(DailyEvent e, OleDbCommand command)
        {
            string _procName = "UpdateExpectedEvent_InRangeAndAlarm";
            int k = 0;
            try
            {
                string receivedAt = e.ReceivedAt.ToString("s", CultureInfo.InvariantCulture);
                int detail = e.Detail2;
                if (e.Protocol == 1 && e.Detail1 > 0) detail = e.Detail1;
                string sql = $"UPDATE att SET dtr='{e.ReceivedAt}', status={7} WHERE ";
                sql += "pnlCode=? AND ";
                sql += "eol LIKE ? AND ";
                if (detail > 0) sql += $"eoldetail='{detail}' AND ";
                sql += "dt1<='" + receivedAt + "' AND dt2>='" + receivedAt + "' AND ";
                sql += $"condition = {3} AND ";
                sql += $"status={1}";
                command.CommandText = sql;
                command.Parameters.Clear();
                AddTextParameter(command, e.SenderCode);
                AddTextParameter(command, "%|" + e.Code + "|%");
                k = await command.ExecuteNonQueryAsync();
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return k;
        }

        /// <summary>
        /// Matches pending rows whose window ended strictly before ReceivedAt and whose opt is 0,
        /// using the same sender, code and detail filters, and sets dtr and status 5. It is tried
        /// only after both in-range variants changed nothing.
        /// </summary>
        private async Task<int> UpdateExpectedEvent_OutOfRange(DailyEvent e, OleDbCommand command)
        {
            string _procName = "UpdateExpectedEvent_OutOfRange";
            int k = 0;
            try
            {
                string receivedAt = e.ReceivedAt.ToString("s", CultureInfo.InvariantCulture);
                int detail = e.Detail2;
                if (e.Protocol == 1 && e.Detail1 > 0) detail = e.Detail1;
                string sql = $"UPDATE att SET dtr='{e.ReceivedAt}', status={5} WHERE ";
                sql += "pnlCode=? AND ";
                sql += "eol LIKE ? AND ";
                if (detail > 0) sql += $"eoldetail='{detail}' AND ";
                sql += "dt2<'" + receivedAt + "' AND ";
                sql += $"status<>{4} AND ";
                sql += $"status<>{7} AND ";
                sql += "opt=0" + " AND ";
                sql += $"status={1}";
                command.CommandText = sql;
                command.Parameters.Clear();
                AddTextParameter(command, e.SenderCode);
                AddTextParameter(command, "%|" + e.Code + "|%");
                k = await command.ExecuteNonQueryAsync();
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return k;
        }

        /// <summary>
        /// Late-arrival variant for rows with opt 1: same filters as
        /// UpdateExpectedEvent_OutOfRange, it sets status 6, and a hit makes the event category 1.
        /// </summary>
        private async Task<int> UpdateExpectedEvent_OutOfRangeAndAlarm(DailyEvent e, OleDbCommand command)
        {
            string _procName = "UpdateExpectedEvent_OutOfRangeAndAlarm";
            int k = 0;
            try
            {
                string receivedAt = e.ReceivedAt.ToString("s", CultureInfo.InvariantCulture);
                int detail = e.Detail2;
                if (e.Protocol == 1 && e.Detail1 > 0) detail = e.Detail1;
                string sql = $"UPDATE att SET dtr='{e.ReceivedAt}', status={6} WHERE ";
                sql += "pnlCode=? AND ";
                sql += "eol LIKE ? AND ";
                if (detail > 0) sql += $"eoldetail='{detail}' AND ";
                sql += "dt2<'" + receivedAt + "' AND ";
                sql += $"status<>{4} AND ";
                sql += $"status<>{7} AND ";
                sql += $"opt=1 AND ";
                sql += $"status={1}";
                command.CommandText = sql;
                command.Parameters.Clear();
                AddTextParameter(command, e.SenderCode);
                AddTextParameter(command, "%|" + e.Code + "|%");
                k = await command.ExecuteNonQueryAsync();
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return k;
        }

        /// <summary>
        /// Maps one 00n row, plus the idc alias joined from 00, to a DailyNotification: eol becomes
        /// DailyEventId, dest becomes SenderId, address becomes RecipientAddress and txt2 becomes
        /// ErrorText. When decrypt is set, destname, address, txt and txt2 are decoded, while dts
        /// stays as text. Returns null and logs on a conversion error.
        /// </summary>
        private DailyNotification DataReaderToDailyNotification(DbDataReader dr, bool decrypt = true)
        {
            string _procName = "DataReaderToDailyNotification";
            DailyNotification notification = new DailyNotification();
            try
            {
                if (dr["id"] != DBNull.Value) notification.Id = Convert.ToInt32(dr["id"]);
                if (dr["type"] != DBNull.Value) notification.Type = Convert.ToInt16(dr["type"]);
                if (dr["eol"] != DBNull.Value) notification.DailyEventId = Convert.ToInt32(dr["eol"]);
                if (dr["idc"] != DBNull.Value) notification.DailyEventCategory = Convert.ToInt16(dr["idc"]);
                if (dr["dest"] != DBNull.Value) notification.SenderId = Convert.ToInt32(dr["dest"]);
                if (dr["destname"] != DBNull.Value) notification.SenderName = Convert.ToString(dr["destname"]) ?? "";
                if (dr["dt"] != DBNull.Value) notification.CreatedAt = Convert.ToDateTime(dr["dt"]);
                if (dr["address"] != DBNull.Value) notification.RecipientAddress = Convert.ToString(dr["address"]) ?? "";
                if (dr["txt"] != DBNull.Value) notification.Text = Convert.ToString(dr["txt"]) ?? "";
                if (dr["mark"] != DBNull.Value) notification.Mark = Convert.ToInt16(dr["mark"]);
                if (dr["attempts"] != DBNull.Value) notification.Attempts = Convert.ToInt16(dr["attempts"]);
                if (dr["status"] != DBNull.Value) notification.Status = Convert.ToInt16(dr["status"]);
                if (dr["txt2"] != DBNull.Value) notification.ErrorText = Convert.ToString(dr["txt2"]) ?? "";
                if (dr["dts"] != DBNull.Value) notification.SentAt = Convert.ToString(dr["dts"]);
                if (decrypt)
                {
                    notification.SenderName = Functions.DB_Decrypto(notification.SenderName);
                    notification.RecipientAddress = Functions.DB_Decrypto(notification.RecipientAddress);
                    notification.Text = Functions.DB_Decrypto(notification.Text);
                    notification.ErrorText = Functions.DB_Decrypto(notification.ErrorText);
                }
            }
            catch (Exception ex)
            {
                notification = null;
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return notification;
        }
        /// <summary>
        /// The INNER JOIN drops 00n rows whose eol has no 00 event, and the joined idc gives each
        /// notification its event's category. Rows come back in 00n id order.
        /// </summary>
        private async Task<List<DailyNotification>> GetDailyNotificationsAsync(bool decrypt = false)
        {
            string _procName = "GetDailyNotificationsAsync";
            List<DailyNotification> list = new List<DailyNotification>();
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    string sql = "SELECT [00n].*, [00.idc] AS idc FROM ([00n] INNER JOIN [00] ON [00n].eol=[00].id) order by [00n].id";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                    {
                        using (DbDataReader dr = await command.ExecuteReaderAsync())
                        {
                            while (await dr.ReadAsync())
                            {
                                DailyNotification notification = DataReaderToDailyNotification(dr, decrypt);
                                if (notification != null) list.Add(notification);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return list;
        }
        /// <summary>
        /// Writes back each notification with its own command: attempts, mark and status are
        /// embedded as numbers, the encoded ErrorText and SentAt are the two positional parameters,
        /// and the row is matched by id. res sums the affected rows, so an id missing from 00n adds
        /// 0. A null list throws inside the try and returns 0.
        /// </summary>
        private async Task<int> UpdateDailyNotificationsAsync(List<DailyNotification> dailyNotifications)
        {
            string _procName = "UpdateDailyNotificationsAsync";
            int res = 0;
            string sql;
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    foreach (DailyNotification notification in dailyNotifications)
                    {
                        sql = "UPDATE [00n] SET ";
                        sql += $"attempts={notification.Attempts}, ";
                        sql += $"mark={notification.Mark}, ";
                        sql += $"status={notification.Status}, ";
                        sql += "txt2=?, ";
                        sql += "dts=? ";
                        sql += $"WHERE id={notification.Id}";
                        using (OleDbCommand command = new OleDbCommand(sql, cn))
                        {
                            AddTextParameter(command, Functions.DB_Crypto(notification.ErrorText));
                            AddTextParameter(command, notification.SentAt);
                            res += await command.ExecuteNonQueryAsync();
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return res;
        }
        /// <summary>
        /// Closes every 00n row still at mark 0 whose dt is at or before now minus minutesDelay,
        /// setting mark 1, status 2 and txt2 to the encoded delayMessage. Example: at 12:00 with
        /// minutesDelay 30, rows created at 11:30 or earlier are closed. A negative delay moves the
        /// cutoff into the future.
        /// </summary>
        private async Task<int> CancelPendingDailyNotificationAsync(int minutesDelay, string delayMessage)
        {
            string _procName = "CancelPendingDailyNotificationAsync";
            int res = 0;
            try
            {
                using (OleDbConnection cn = new OleDbConnection(ConnectionString))
                {
                    await cn.OpenAsync();
                    string sql = "UPDATE [00n] SET ";
                    sql += $"mark = {1}, ";
                    sql += $"status = {2}, ";
                    sql += "txt2 = ? ";
                    sql += $"WHERE mark = {0} AND ";
                    // DateTime.Now is local time; DailyNotificationToInsertSql stamps dt with
                    // local time in the same "s" format, so the text comparison lines up.
                    sql += "dt <= '" + DateTime.Now.AddMinutes(-minutesDelay).ToString("s", CultureInfo.InvariantCulture) + "'";
                    using (OleDbCommand command = new OleDbCommand(sql, cn))
                    {
                        AddTextParameter(command, Functions.DB_Crypto(delayMessage));
                        res += await command.ExecuteNonQueryAsync();
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return res;
        }
        /// <summary>
        /// Builds the 00n INSERT text and, as a side effect, clears the command's parameters and
        /// binds the encoded sender name, text and address in placeholder order. The caller must
        /// assign the returned text to the same command before executing it. dt is stamped with the
        /// current local time, and the result is an empty string if building fails.
        /// </summary>
        private string DailyNotificationToInsertSql(DailyNotification x, OleDbCommand command)
        {
            string _procName = "DailyNotificationToInsertSql";
            string sql = "";
            try
            {
                string sender = Functions.DB_Crypto(x.SenderName);
                string text = Functions.DB_Crypto(x.Text);
                string address = Functions.DB_Crypto(x.RecipientAddress);
                sql = $"INSERT INTO 00n (dest, destname, dt, eol, txt, address, type) VALUES (";
                sql += $"{x.SenderId},?,'{DateTime.Now.ToString("s", CultureInfo.InvariantCulture)}',";
                sql += $"{x.DailyEventId},?,";
                sql += $"?,{x.Type})";
                command.Parameters.Clear();
                AddTextParameter(command, sender);
                AddTextParameter(command, text);
                AddTextParameter(command, address);
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return sql;
        }
        /// <summary>
        /// For each recipient JSON, inserts up to two 00n rows for eventId: type 2 with the email
        /// address when ToEmail is set, and type 1 with the cloud fields when ToCloud is set. A
        /// recipient with neither flag adds nothing, and n is the total number of rows inserted.
        /// </summary>
        private async Task<int> SaveDailyNotificationAsysnc(int eventId, string eventText, Panel sender, List<string> recipientJson, OleDbCommand command)
        {
            string _procName = "SaveDailyNotificationAsysnc";
            string sql;
            int n = 0;
            try
            {
                if (recipientJson == null) return n;
                if (recipientJson.Count == 0) return n;
                // One DailyNotification is reused for every recipient. Every field the insert
                // reads is reassigned before each insert, so no values carry over between rows.
                DailyNotification notification = new DailyNotification();
                foreach (string json in recipientJson)
                {
                    Recipient recipient = JsonConvert.DeserializeObject<Recipient>(json);
                    if (recipient == null) continue;
                    notification.SenderId = recipient.Id;
                    notification.SenderName = recipient.Name;
                    notification.DailyEventId = eventId;
                    if (recipient.ToEmail)
                    {
                        // The email text puts the sender name and the event text on separate
                        // lines; the cloud text joins them on one line with " » ".
                        notification.Text = sender.Name + "\n" + eventText;
                        notification.RecipientAddress = recipient.Email;
                        notification.Type = 2;
                        sql = DailyNotificationToInsertSql(notification, command);
                        command.CommandText = sql;
                        n += await command.ExecuteNonQueryAsync();
                    }
                    if (recipient.ToCloud)
                    {
                        notification.Text = $"{sender.Name} {'»'} {eventText}";
                        // The cloud address field is CloudUserName and CloudPassword joined with
                        // no separator.
                        notification.RecipientAddress = recipient.CloudUserName + recipient.CloudPassword;
                        notification.Type = 1;
                        sql = DailyNotificationToInsertSql(notification, command);
                        command.CommandText = sql;
                        n += await command.ExecuteNonQueryAsync();
                    }
                }
            }
            catch (Exception ex)
            {
                _logQueue.Enqueue(_procName, ex.Message, LogLevel.Error, true);
            }
            return n;
        }
        /// <summary>
        /// Writes one log entry as a 00 row with idP 255, idC 5, empty dt, tm and idS, and txt set
        /// to the encoded "Text Note". Owner is split at its first pipe into pnlCode and pnlName:
        /// "P7|Main" gives code P7 and name Main, while an Owner with no pipe leaves the code empty
        /// and uses the whole Owner as the name. No exception is caught here.
        /// </summary>
        private async Task<int> InsertDailyLog(GenericLog log, OleDbCommand command)
        {
            string code = "";
            string name = log.Owner;
            int index = log.Owner.IndexOf("|");
            if (index >= 0)
            {
                code = log.Owner.Substring(0, index);
                name = log.Owner.Substring(index + 1);
            }
            name = Functions.DB_Crypto(name);
            string sql = "INSERT INTO 00 ";
            sql += "(dtR, dt, tm, pnlCode, pnlName, idP, idC, idS, txt) VALUES ";
            sql += "('" + log.DateTime.ToString("s", CultureInfo.InvariantCulture) + "', ";
            sql += "'', '', ";
            sql += "?, ?, ";
            string aux = Functions.DB_Crypto(log.Text + " " + log.Note);
            sql += $"{255}, {5}, '', ?)";
            command.CommandText = sql;
            command.Parameters.Clear();
            AddTextParameter(command, code);
            AddTextParameter(command, name);
            AddTextParameter(command, aux);
            int k = await command.ExecuteNonQueryAsync();
            return k;
        }
        /// <summary>
        /// Writes each non-null log through one connection and one reused command; n counts the
        /// inserts that affected a row. With no try/catch, the first failure stops the loop and
        /// propagates to the caller.
        /// </summary>
        private async Task<int> SaveDailyLogsAsync(List<GenericLog> list)
        {
            int n = 0;
            using (OleDbConnection cn = new OleDbConnection(ConnectionString))
            {
                await cn.OpenAsync();
                using (OleDbCommand command = new OleDbCommand("", cn))
                {
                    foreach (GenericLog log in list)
                    {
                        if (log == null) continue;
                        int k = await InsertDailyLog(log, command);
                        if (k > 0) n++;
                    }
                }
            }
            return n;
        }
    }
}
