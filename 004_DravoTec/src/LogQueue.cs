/*
 * Collects log entries from any thread and writes them out on a worker thread. Callers build a
 * GenericLog from free text or from a LogId, in which case SetProperties fills in the catalog
 * text, language id and default level. They pass it to a LogQueue Enqueue overload, which drops
 * Test-level entries unless EnqueueTestLog is set. Each DoWork drains the ConcurrentQueue: it
 * prints entries in a level-dependent color, appends OnFile entries to a daily file under _log
 * and, with SaveOnDb, saves the non-Test entries of that pass to DailyEventTables in one batch.
 * DoBefore must run before DoWork, since it creates the DailyEventTables instance.
 */
using DravoTec.DataModels;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.IO;
using static DravoTec.Logs;

namespace DravoTec
{
    /// <summary>
    /// One log entry: a timestamp taken at construction, owner, text, note, level, and whether it
    /// also goes to the file.
    /// </summary>
    public class GenericLog
    {
        private int _id;
        /// <summary>
        /// Id of a translated text; it stays 0 when the catalog gives none, and only SetProperties
        /// assigns it.
        /// </summary>
        private int _languageId;
        private DateTime _dateTime;
        private LogLevel _level;
        private string _text;
        private string _owner;
        private string _note;
        private bool _onFile;

        /// <summary>
        /// Empty Test-level entry with id 0 and file output off.
        /// </summary>
        public GenericLog()
        {
            _dateTime = DateTime.Now;
            _owner = "";
            _id = 0;
            _text = "";
            _note = "";
            _level = LogLevel.Test;
            _onFile = false;
        }

        /// <summary>
        /// Text, language id and level all come from the LogId catalog; note is empty and file
        /// output is off.
        /// </summary>
        public GenericLog(string owner, LogId id)
        {
            _dateTime = DateTime.Now;
            _owner = owner;
            _note = "";
            _onFile = false;
            SetProperties(id);
        }

        /// <summary>
        /// Free-text entry with id 0 and language id 0.
        /// </summary>
        public GenericLog(string owner, string text, LogLevel level, bool onFile)
        {
            _dateTime = DateTime.Now;
            _owner = owner;
            _id = 0;
            _text = text;
            _note = "";
            _level = level;
            _onFile = onFile;
        }

        /// <summary>
        /// SetProperties runs before level is assigned, so the caller's level overrides the catalog
        /// default, while text and language id still come from the catalog.
        /// </summary>
        public GenericLog(string owner, LogId id, string note, LogLevel level, bool onFile)
        {
            _dateTime = DateTime.Now;
            _owner = owner;
            SetProperties(id);
            _note = note;
            _level = level;
            _onFile = onFile;
        }

        /// <summary>
        /// Setting Id re-runs SetProperties, which overwrites Text, Level and LanguageId, so set Id
        /// before any of those.
        /// </summary>
        public int Id
        {
            get => _id;
            set
            {
                _id = value;
                SetProperties((LogId)_id);
            }
        }

        public LogLevel Level
        {
            get => _level;
            set => _level = value;
        }

        public DateTime DateTime
        {
            get => _dateTime;
            set => _dateTime = value;
        }

        public string Text
        {
            get => _text;
            set => _text = value;
        }

        public string Owner
        {
            get => _owner;
            set => _owner = value;
        }

        public string Note
        {
            get => _note;
            set => _note = value;
        }

        public bool OnFile
        {
            get => _onFile;
            set => _onFile = value;
        }

        public int LanguageId => _languageId;

        /// <summary>
        /// Fills id, language id, text and level from the LogId catalog. Level is reset to Test
        /// first, so only the cases that name Info or Error change it, and language id stays 0
        /// wherever a case sets none.
        /// </summary>
        private void SetProperties(LogId id)
        {
            _id = (int)id;
            _languageId = 0;
            _level = LogLevel.Test;
            switch (id)
            {
                #region LogId
                // These ids carry no text of their own.
                case LogId.None:
                case LogId.ByteIn:
                case LogId.ByteOut:
                    _text = "";
                    break;

                // Error, ConnectionFailure and SSLFailure are the only ids whose default level is
                // Error.
                case LogId.Error:
                    _text = "Error";
                    _level = LogLevel.Error;
                    break;

                case LogId.BadData:
                    _languageId = 751;
                    _text = "BadData";
                    break;

                case LogId.PanelOnLine:
                    _text = "Centrale in linea";
                    break;

                case LogId.PanelOffLine:
                    _text = "Centrale non in linea";
                    break;

                case LogId.PanelMultiFrame:
                    _text = "Ricevute trame multiple";
                    break;

                case LogId.PanelRegistered:
                    _text = "Centrale registrata";
                    break;

                case LogId.PanelNotRegistered:
                    _text = "Centrale non registrata";
                    break;

                // StartListen, StopListen, Connecting and ConnectionExpired are the only ids that
                // default to Info.
                case LogId.StartListen:
                    _languageId = 2057;
                    _level = LogLevel.Info;
                    _text = "Avvio ricezione";
                    break;

                case LogId.StopListen:
                    _languageId = 1934;
                    _level = LogLevel.Info;
                    _text = "Ricezione interrotta";
                    break;

                case LogId.Connecting:
                    _languageId = 732;
                    _level = LogLevel.Info;
                    _text = "Connessione in corso...";
                    break;

                case LogId.Connected:
                    _languageId = 733;
                    _text = "Connessione stabilita";
                    break;

                case LogId.NotConnected:
                    _languageId = 740;
                    _text = "Connessione interrotta";
                    break;

                case LogId.ConnectionFailure:
                    _languageId = 739;
                    _level = LogLevel.Error;
                    _text = "Connessione fallita";
                    break;

                case LogId.ConnectionExpiring:
                    _text = "Timeout...";
                    break;

                // ConnectionExpired defaults to Info, while ConnectionExpiring keeps the Test
                // level.
                case LogId.ConnectionExpired:
                    _level = LogLevel.Info;
                    _text = "Timeout";
                    break;

                // Shares language id 740 and the same text with NotConnected.
                case LogId.ConnectionInterrupted:
                    _languageId = 740;
                    _text = "Connessione interrotta";
                    break;

                case LogId.SSLValidating:
                    _languageId = 2420;
                    _text = "Verifica del certificato server";
                    break;

                case LogId.SSLOk:
                    _text = "Autenticazione SSL ok";
                    break;

                case LogId.SSLFailure:
                    _languageId = 2419;
                    _level = LogLevel.Error;
                    _text = "Autenticazione SSL fallita";
                    break;

                case LogId.NackReceived:
                    _text = "NACK RECEIVED";
                    break;

                case LogId.NackOverflow:
                    _text = "NACK OVERFLOW";
                    break;

                case LogId.AskForClose:
                    _languageId = 845;
                    _text = "Richiesta remota di chiusura comunicazione";
                    break;
                #endregion //LogId

                #region RemoteCommand
                // Remote command ids keep the Test level. When built from the id alone they are
                // dropped unless EnqueueTestLog is set or a level is passed explicitly.
                case LogId.CmdSent:
                    _languageId = 909;
                    _text = "Inviato comando";
                    break;

                case LogId.CmdRepeted:
                    _languageId = 2966;
                    _text = "Ripetuto comando";
                    break;

                case LogId.CmdInProgress:
                    _languageId = 2967;
                    _text = "Invio comando";
                    break;

                case LogId.CmdInProgressOnSilence:
                    _languageId = 2969;
                    _text = "Invio comando [SILENZIO]";
                    break;

                case LogId.CmdCompleted:
                    _languageId = 2969;
                    _text = "Comando completato";
                    break;
                #endregion //RemoteCommand

                #region Login
                // Login ids cover the panel model, firmware version and code recognition steps,
                // all at Test level.
                case LogId.CheckingPnlModel:
                    _languageId = 2386;
                    _text = "Verifica modello centrale";
                    break;

                case LogId.BadPnlModel:
                    _languageId = 2395;
                    _text = "Modello centrale non corretto";
                    break;

                case LogId.CheckingPnlVersion:
                    _languageId = 652;
                    _text = "Verifica versione fw";
                    break;

                case LogId.BadPnlVersion:
                    _languageId = 2396;
                    _text = "Modello o versione della centrale non corretti";
                    break;

                case LogId.LoginFromOberon:
                    _text = "Installatore riconosciuto";
                    break;

                case LogId.BadLoginFromOberon:
                    _text = "Installatore non riconosciuto";
                    break;

                case LogId.CheckingPnlCode:
                    _languageId = 741;
                    _text = "Riconoscimento codice in corso...";
                    break;

                case LogId.PnlCodeOk:
                    _languageId = 742;
                    _text = "Codice riconosciuto";
                    break;

                case LogId.PnlCodeFailure:
                    _languageId = 743;
                    _text = "Codice non riconosciuto";
                    break;
                #endregion //Login

                #region ReceivedEvents
                // Ids for data received from the panel; all keep the Test level, and some have no
                // language id.
                case LogId.StatoChanged:
                    _languageId = 752;
                    _text = "Variazioni di stato";
                    break;

                case LogId.ReceivedStato:
                    _languageId = 1834;
                    _text = "Ricevuto stato";
                    break;

                case LogId.ReceivedStato_1:
                    _languageId = 1832;
                    _text = "Ricevuto stato 1";
                    break;

                case LogId.ReceivedStato_2:
                    _languageId = 1833;
                    _text = "Ricevuto stato 2";
                    break;

                case LogId.ReceivedEvent:
                    _languageId = 755;
                    _text = "Ricevuto evento";
                    break;

                case LogId.ReceivedBadEvent:
                    _text = "dati evento non validi";
                    break;

                case LogId.ReceivedTermo:
                    _languageId = 754;
                    _text = "Ricevuta programmazione termostato";
                    break;

                case LogId.ReceivedAnalogicValue:
                    _languageId = 756;
                    _text = "Ricevuto valore analogico";
                    break;

                case LogId.ReceivedPrgBlock:
                    _languageId = 758;
                    _text = "Ricevuto blocco di programmazione";
                    break;

                case LogId.MemDownloadComplete:
                    _languageId = 760;
                    _text = "Download memoria eventi completato";
                    break;

                case LogId.PrgDownloadComplete:
                    _languageId = 763;
                    _text = "Download programmazione completato";
                    break;

                case LogId.AudioDownloadComplete:
                    _languageId = 1997;
                    _text = "Download file audio completato";
                    break;

                case LogId.MemDownloading:
                    _text = "Download memoria eventi in corso...";
                    break;

                case LogId.PrgDownloading:
                    _text = "Download programmazione in corso...";
                    break;

                case LogId.AudioDownloading:
                    _text = "Download file audio in corso...";
                    break;

                case LogId.MemDownloadStopped:
                    _text = "Download memoria eventi interrotto;";
                    break;

                case LogId.PrgDownloadStopped:
                    _languageId = 1934;
                    _text = "Download programmazione interrotto";
                    break;

                case LogId.AudioDownloadStopped:
                    _languageId = 1998;
                    _text = "Download file audio interrotto";
                    break;
                #endregion //ReceivedEvents

                #region Upload
                // Upload ids come in in-progress, stopped and completed triples for program,
                // audio, xml and firmware.
                case LogId.PrgUploading:
                    _languageId = 761;
                    _text = "Invio programmazione in corso...";
                    break;

                case LogId.AudioUploading:
                    _languageId = 1999;
                    _text = "Invio file audio in corso...";
                    break;

                case LogId.XmlUploading:
                    _languageId = 2418;
                    _text = "Invio file xml in corso...";
                    break;

                case LogId.FwUploading:
                    _languageId = 2389;
                    _text = "Invio FW in corso...";
                    break;

                case LogId.PrgUploadStopped:
                    _languageId = 1935;
                    _text = "Invio programmazione interrotto";
                    break;

                case LogId.AudioUploadStopped:
                    _languageId = 1996;
                    _text = "Invio file audio interrotto";
                    break;

                case LogId.XmlUploadStopped:
                    _languageId = 1965;
                    _text = "Invio file xml interrotto";
                    break;

                case LogId.FwUploadStopped:
                    _languageId = 2388;
                    _text = "Invio FW interrotto";
                    break;

                case LogId.PrgUploadComplete:
                    _languageId = 763;
                    _text = "Invio programmazione completato";
                    break;

                case LogId.AudioUploadComplete:
                    _languageId = 1995;
                    _text = "Invio file audio completato";
                    break;

                case LogId.XmlUploadComplete:
                    _languageId = 2417;
                    _text = "Invio file xml completato";
                    break;

                case LogId.FwUploadComplete:
                    _languageId = 2387;
                    _text = "Invio FW completato";
                    break;
                #endregion //Upload

                case LogId.PanelTestModeOff:
                    _text = "Disattivata modalita' test";
                    break;

                case LogId.PanelTestModeOn:
                    _text = "Attivata modalita' test";
                    break;

                #region DbLog
                // Database ids have text only, with language id 0.
                case LogId.DbRecordNotFound:
                    _text = "Record not found";
                    break;

                case LogId.DbRecordSaved:
                    _text = "Record saved";
                    break;
                #endregion //DbLog

                case LogId.TechCommandUnknown:
                    _text = "Comando non riconosciuto";
                    break;

                // Ids outside the catalog get a placeholder text with their number, e.g. 999
                // becomes "unknown [999]".
                default:
                    _text = string.Format("unknown [{0}]", _id);
                    break;

            }
        }

        /// <summary>
        /// Builds one row: sortable timestamp (yyyy-MM-ddTHH:mm:ss), owner if any, a " -"
        /// separator, text and note if any, then CRLF. Example: owner "Tcp", text "Timeout" and an
        /// empty note give "&lt;timestamp&gt; Tcp - Timeout" plus CRLF.
        /// </summary>
        private string GetLogRow()
        {
            string aux = _dateTime.ToString("s");
            if (_owner.Length > 0)
                aux = aux + " " + _owner;
            aux += " -";
            if (_text.Length > 0)
                aux = aux + " " + _text;
            if (_note.Length > 0)
                aux = aux + " " + _note;
            aux += "\r\n";
            return aux;
        }

        /// <summary>
        /// Sets the console color by level before writing: Info cyan, Error red, Test white, Bridge
        /// yellow, anything else gray. The color stays set after the write.
        /// </summary>
        public void PrintOnConsole()
        {
            string line = GetLogRow();
            switch (Level)
            {
                case LogLevel.Info:
                    Console.ForegroundColor = ConsoleColor.Cyan;
                    break;
                case LogLevel.Error:
                    Console.ForegroundColor = ConsoleColor.Red;
                    break;
                case LogLevel.Test:
                    Console.ForegroundColor = ConsoleColor.White;
                    break;
                case LogLevel.Bridge:
                    Console.ForegroundColor = ConsoleColor.Yellow;
                    break;
                default:
                    Console.ForegroundColor = ConsoleColor.Gray;
                    break;
            }
            if (line.Length > 0)
                Console.WriteLine(line);
        }

        /// <summary>
        /// Appends the row to _log\&lt;yyyy-MM-dd&gt;.txt under the current working directory,
        /// creating the folder and file as needed. The file name uses the day of writing, not the
        /// entry's own timestamp.
        /// </summary>
        public void Write()
        {
            string line = GetLogRow();
            string logDir = Path.Combine("", "_log");
            if (!Directory.Exists(logDir)) Directory.CreateDirectory(logDir);
            string fileName = Path.Combine(logDir, DateTime.Now.ToString("yyyy-MM-dd") + ".txt");
            StreamWriter sw;
            try
            {
                if (!File.Exists(fileName))
                    sw = File.CreateText(fileName);
                else
                    sw = File.AppendText(fileName);
                sw.WriteLine(line);
                sw.Close();
                sw.Dispose();
            }
            catch (Exception) { /*non raccolgo l'errore, sono i log, continuo a lavorare*/ }

        }
    }

    /// <summary>
    /// Owns the shared queue: producers call Enqueue from any thread, and DoWork is the only place
    /// entries are removed.
    /// </summary>
    public class LogQueue : CustomThread
    {
        /// <summary>
        /// Read in DoBefore to create DailyEventTables and in DoWork to pick entries for the
        /// database.
        /// </summary>
        public bool SaveOnDb { get; set; } = false;
        /// <summary>
        /// When false, every Enqueue overload drops Test-level entries before they reach the queue.
        /// </summary>
        public bool EnqueueTestLog { get; set; } = false;

        private readonly string _name;
        private ConcurrentQueue<GenericLog> _queue;
        private Cfg _cfg;
        /// <summary>
        /// Created only in DoBefore and only when SaveOnDb is set; DoWork uses it only when a pass
        /// has entries to save.
        /// </summary>
        private DailyEventTables dailyEventTables = null;

        public LogQueue(Cfg cfg)
        {
            _name = "LogQueue";
            _queue = new ConcurrentQueue<GenericLog>();
            _cfg = cfg;
        }

        public override void DoBefore()
        {
            // The "Started" entry is Test level, so it is queued only when EnqueueTestLog is set.
            Enqueue(_name, "Started", LogLevel.Test, false);
            if (SaveOnDb)
                dailyEventTables = new DailyEventTables(DateTime.Now, _cfg.RecDir, _cfg.SysDir, this);
        }

        /// <summary>
        /// Drains the queue completely on each pass, and entries added meanwhile are handled in the
        /// same pass. Every entry goes to the console and OnFile entries also to the daily file.
        /// With SaveOnDb the non-Test ones are collected and saved in one call after the loop.
        /// Always returns true.
        /// </summary>
        public override bool DoWork()
        {
            bool retVal = true;
            if (_queue == null) return retVal;
            List<GenericLog> dbLogs = null;
            while (!_queue.IsEmpty)
            {
                // A failed TryDequeue leaves log null, and that iteration is skipped.
                _queue.TryDequeue(out GenericLog log);
                if (log == null) continue;
                log.PrintOnConsole();
                if (log.OnFile)
                    log.Write();
                if (SaveOnDb && log.Level != LogLevel.Test)
                {
                    // The list is created lazily, so Save is not called when no entry qualifies.
                    if (dbLogs == null) dbLogs = new List<GenericLog>();
                    dbLogs.Add(log);
                }
            }
            if (dbLogs != null) dailyEventTables.Save(dbLogs);
            return retVal;
        }

        public override void DoAfter()
        {
            // Like the start entry, this Test-level entry is dropped unless EnqueueTestLog is set.
            Enqueue(_name, "Stop", LogLevel.Test, false);
        }

        public void Enqueue(GenericLog log)
        {
            // Filters on the entry's own Level, so a LogId-built entry is judged by its catalog
            // level or by the level its constructor received.
            if (!EnqueueTestLog && log.Level == LogLevel.Test)
                return;
            _queue.Enqueue(log);
        }

        public void Enqueue(string owner, string text, LogLevel level = LogLevel.Test, bool onFile = false)
        {
            // Because the default level is Test, a call without a level is dropped unless
            // EnqueueTestLog is set.
            if (!EnqueueTestLog && level == LogLevel.Test)
                return;
            _queue.Enqueue(new GenericLog(owner, text, level, onFile));
        }

        public void Enqueue(string owner, LogId id, string note = "", LogLevel level = LogLevel.Test, bool onFile = false)
        {
            // Here the level argument, not the catalog default, decides the filter and becomes the
            // entry's level.
            if (!EnqueueTestLog && level == LogLevel.Test)
                return;
            _queue.Enqueue(new GenericLog(owner, id, note, level, onFile));
        }
    }
}
