/*
 * Loads and holds configuration, and runs TCP connections that may use TLS. Cfg builds folder and
 * database paths from a main and a system directory and owns three sections, each tied to one file
 * under the system directory's cfg folder. Its DoWork asks each section to reread its file; a
 * section rereads only when the file's write time has advanced, decrypts the text with
 * Functions.DB_Decrypto and splits it on "|" into positional fields. Comm connects a socket, can
 * wrap it in an SslStream, and on each DoWork pass checks its deadline, appends received bytes to
 * BufferIN, calls CommunicationDataHandler, then sends the frames queued by AppendOUT_ByteList,
 * calling the handler again after each frame.
 */
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace DravoTec
{
    /// <summary>
    /// Holds the paths and the three config sections, and overrides DoWork so that every pass
    /// reloads any section whose file has changed.
    /// </summary>
    public class Cfg : CustomThread
    {
        /// <summary>
        /// The pnl, usr and rec folders sit directly under the main directory.
        /// </summary>
        readonly string _mainDir, _pnlDir, _usrDir, _recDir;
        readonly string _sysDir;

        public string MainDir { get { return _mainDir; } }
        public string PnlDir { get { return _pnlDir; } }
        public string RecDir { get { return _recDir; } }
        public string UsrDir { get { return _usrDir; } }

        public string SysDir { get { return _sysDir; } }

        readonly CfgCloud _cfgCloud;
        public CfgCloud Cloud { get { return _cfgCloud; } }

        readonly CfgMailing _cfgMailing;
        public CfgMailing Mailing { get { return _cfgMailing; } }

        readonly CfgAudio _cfgAudio;
        public CfgAudio Audio { get { return _cfgAudio; } }

        readonly string _mainDb;
        public string MainDb { get { return _mainDb; } }

        readonly string _sysDb;
        public string SysDb { get { return _sysDb; } }

        /// <summary>
        /// The sections are built after _sysDir is set because they take it as an argument; each
        /// one checks for its file only here, so a file created later is never picked up by that
        /// instance.
        /// </summary>
        public Cfg(string mainDir, string sysDir) : base()
        {
            _mainDir = mainDir;
            _pnlDir = Path.Combine(_mainDir, "pnl");

            _usrDir = Path.Combine(_mainDir, "usr");

            _recDir = Path.Combine(_mainDir, "rec");
            // Only rec is created when missing; pnl and usr are only combined into paths.
            // CreateDirectory also creates any missing parent folders.
            if (!Directory.Exists(_recDir)) Directory.CreateDirectory(_recDir);

            _sysDir = sysDir;

            _cfgCloud = new CfgCloud( _sysDir );
            _cfgMailing = new CfgMailing( _sysDir );
            _cfgAudio = new CfgAudio( _sysDir );

            // These are only file paths; nothing here opens or checks the databases.
            _mainDb = Path.Combine( _mainDir, "obmain.mdb" );
            _sysDb = Path.Combine( _sysDir, "obsys.mdb" );
        }

        /// <summary>
        /// Always returns true. Sections are read in the order cloud, mailing, audio, and an
        /// exception in one, such as a short field list, propagates and skips the ones after it.
        /// </summary>
        public override bool DoWork()
        {
            _cfgCloud.ReadFile();
            _cfgMailing.ReadFile();
            _cfgAudio.ReadFile();
            return true;
        }
    }

    /// <summary>
    /// Audio settings held as two text values, each with an on/off flag, read from the _cfgaudio
    /// file.
    /// </summary>
    public class CfgAudio
    {
        string _filePath = "";
        /// <summary>
        /// Write time of the last loaded file. MinValue lets the first read pass the check.
        /// </summary>
        DateTime _fileDateTime = DateTime.MinValue;

        public string Alarm { get; set; } = string.Empty;
        public bool AlarmEnabled { get; set; } = false;
        public string Technical { get; set; } = string.Empty;
        public bool TechnicalEnabled { get; set; } = false;

        /// <summary>
        /// If sysDir/cfg/_cfgaudio is missing, _filePath stays empty and ReadFile returns at once
        /// for the life of the object.
        /// </summary>
        public CfgAudio(string sysDir)
        {
            string filePath = Path.Combine(sysDir, "cfg");
            filePath = Path.Combine(filePath, "_cfgaudio"); 
            if (!File.Exists(filePath)) return;

            this._filePath = filePath;
        }
        public void ReadFile()
        {
            if (_filePath.Length == 0) return;

            DateTime dt = File.GetLastWriteTime(_filePath);
            // An unchanged or older write time skips the read. The stamp is stored before parsing,
            // so a file that fails to parse is not tried again until its write time changes again.
            if (_fileDateTime >= dt) return;
            _fileDateTime = dt;

            StreamReader sr = new StreamReader(_filePath);
            string s = sr.ReadToEnd();
            sr.Close();
            sr.Dispose();

            s = Functions.DB_Decrypto(s);
            // The fields are positional: 0 alarm flag, 1 alarm, 2 technical flag, 3 technical. If
            // fewer than four come back, indexing throws ArgumentOutOfRangeException.
            List<string> xx = Functions.GetKeyWords(s, "|");

            // "1" gives true and "0" gives false. Non-numeric text throws FormatException, and a
            // value outside -32768..32767 throws OverflowException.
            AlarmEnabled = Convert.ToInt16( xx[0] ) != 0;
            Alarm = xx[1];
            TechnicalEnabled = Convert.ToInt16(xx[2]) != 0;
            Technical = xx[3];
        }
    }

    /// <summary>
    /// Cloud account and service settings. The initialisers apply until a file is read, and stay in
    /// effect if none is found.
    /// </summary>
    public class CfgCloud
    {
        public string Name { get; set; } = "Taltavio Cloud Messenger";

        public string DeviceMac { get; set; } = string.Empty;
        public string AccountUser { get; set; } = string.Empty;
        public string AccountPassword { get; set; } = string.Empty;
        public bool ForwardEnabled { get; set; } = false;
        public string AC_Domain { get; set; } = "taltavio-cloud.example";
        public string RCV_Domain { get; set; } = "rcv.taltavio-cloud.example";
        public string MW_Domain { get; set; } = "mw.taltavio-cloud.example";
        public string SFTP_Domain { get; set; } = "sftp.taltavio-cloud.example";
        public int SFTP_Port { get; set; } = 8022;

        public string RegisterServiceURL { get; set; } = "https://taltavio-cloud.example/taltavio/01/register";
        public string AcademyTokenServiceURL { get; set; } = "https://taltavio-cloud.example/academy/service/v1/oauth/token";
        public string AcademyServiceURL { get; set; } = "https://taltavio-cloud.example/api/aca";
        public string EventServiceURL { get; set; } = "https://rcv.taltavio-cloud.example/taltavio/01/event";
        public string FtpServiceURL { get; set; } = "https://taltavio-cloud.example/api/ftp";
        public string RegistrationPageUrl { get; set; } = "https://mw.taltavio-cloud.example/reg";

        string _filePath = "";
        DateTime _fileDateTime = DateTime.MinValue;

        /// <summary>
        /// Same pattern as the other sections: a missing sysDir/cfg/_cfgcloud leaves _filePath
        /// empty and disables ReadFile.
        /// </summary>
        public CfgCloud(string sysDir)
        {
            string filePath = Path.Combine(sysDir, "cfg");
            filePath = Path.Combine(filePath, "_cfgcloud"); 
            if (!File.Exists(filePath)) return;

            this._filePath = filePath;
        }

        /// <summary>
        /// Reads six positional fields: user, password, name, MAC, forward flag and domain. It then
        /// derives EventServiceURL from the domain.
        /// </summary>
        public void ReadFile()
        {
            if (_filePath.Length == 0) return;

            DateTime dt = File.GetLastWriteTime( _filePath );
            if (_fileDateTime >= dt) return;
            _fileDateTime = dt;

            StreamReader sr = new StreamReader( _filePath );
            string s = sr.ReadToEnd();
            sr.Close();
            sr.Dispose();

            s = Functions.DB_Decrypto( s );
            List<string> xx = Functions.GetKeyWords(s, "|");

            AccountUser = xx[0];
            AccountPassword = xx[1];
            Name = xx[2];
            DeviceMac = xx[3];
            // Field 4 is parsed as a number; any nonzero value turns forwarding on, subject to the
            // checks below.
            ForwardEnabled = Convert.ToInt16(xx[4]) != 0;
            AC_Domain = xx[5];
            // The event service follows the domain as 002 sets its cloud URLs from it; a domain
            // written with its scheme (http://host:port) is the service's address as it stands.
            EventServiceURL = (AC_Domain.Contains("://") ? AC_Domain.TrimEnd('/') : "https://rcv." + AC_Domain) + "/taltavio/01/event";

            // Forwarding is forced off when the MAC, the user or the password is empty, whatever
            // field 4 says. For example, "1" with an empty MAC ends as false.
            if (DeviceMac.Length == 0) ForwardEnabled = false;
            if (AccountUser.Length == 0) ForwardEnabled = false;
            if (AccountPassword.Length == 0) ForwardEnabled = false;
        }
        /// <summary>
        /// Serialises every public property to JSON, including the domain and URL properties and
        /// AccountPassword. It encrypts the text and overwrites the file. If the file was missing
        /// at construction, _filePath is empty and the StreamWriter constructor throws
        /// ArgumentException.
        /// </summary>
        public void WriteFile()
        {
            // Stringa Json da serializzazione
            string s = Newtonsoft.Json.JsonConvert.SerializeObject( this );
            s = Functions.DB_Crypto( s );

            StreamWriter sw = new StreamWriter( _filePath );
            sw.Write( s );
            sw.Close();
            sw.Dispose();
        }
    }

    /// <summary>
    /// Mail sender and SMTP settings, plus two forwarding flags, read from the _cfgmailing file.
    /// </summary>
    public class CfgMailing
    {
        public string SenderName { get; set; } = string.Empty;
        public string SenderEmail { get; set; } = string.Empty;
        public string SMTP_Server { get; set; } = string.Empty;
        /// <summary>
        /// SMTP_Tcp is the port and defaults to 25. SMTP_Auth and SMTP_SSL are kept as integers.
        /// </summary>
        public int SMTP_Tcp { get; set; } = 25;
        public int SMTP_Auth { get; set; } = 0;
        public string SMTP_UserId { get; set; } = string.Empty;
        public string SMTP_UserPassword { get; set; } = string.Empty;
        public int SMTP_SSL { get; set; } = 0;
        public bool CustomersForwardEnabled { get; set; } = false;
        public bool OperatorsForwardEnabled { get; set; } = false;

        string _filePath = "";
        DateTime _fileDateTime = DateTime.MinValue;

        public CfgMailing(string sysDir)
        {
            string filePath = Path.Combine(sysDir, "cfg");
            filePath = Path.Combine(filePath, "_cfgmailing"); 
            if (!File.Exists(filePath)) return;

            this._filePath = filePath;
        }

        /// <summary>
        /// Reads ten positional fields in the order of the properties above. A shorter list throws
        /// on the first missing index.
        /// </summary>
        public void ReadFile()
        {
            if (_filePath.Length == 0) return;

            DateTime dt = File.GetLastWriteTime(_filePath);
            if (_fileDateTime >= dt) return;
            _fileDateTime = dt;

            StreamReader sr = new StreamReader( _filePath );
            string s = sr.ReadToEnd();
            sr.Close();
            sr.Dispose();

            s = Functions.DB_Decrypto( s );
            List<string> xx = Functions.GetKeyWords(s, "|");

            SenderName = xx[0];
            SenderEmail = xx[1];
            SMTP_Server = xx[2];
            // Parsed through Int16, so a port above 32767 throws OverflowException even though the
            // property is an int.
            SMTP_Tcp = Convert.ToInt16(xx[3]);
            SMTP_Auth = Convert.ToInt16(xx[4]);
            SMTP_UserId = xx[5];
            SMTP_UserPassword = xx[6];
            SMTP_SSL = Convert.ToInt16(xx[7]);
            CustomersForwardEnabled = Convert.ToInt16(xx[8]) != 0;
            OperatorsForwardEnabled = Convert.ToInt16(xx[9]) != 0;

            // Both forwarding flags are turned off if the name, email, server, user id or password
            // is empty, or if the port or SMTP_Auth is zero. SMTP_SSL is not checked. For example,
            // an auth field of "0" disables both flags even when fields 8 and 9 are "1".
            bool isWrong = false;
            if (SenderName.Length == 0) isWrong = true;
            if (SenderEmail.Length == 0) isWrong = true;
            if (SMTP_Server.Length == 0) isWrong = true;
            if (SMTP_Tcp == 0) isWrong = true;
            if (SMTP_Auth == 0) isWrong = true;
            if (SMTP_UserId.Length == 0) isWrong = true;
            if (SMTP_UserPassword.Length == 0) isWrong = true;

            if (isWrong)
            {
                CustomersForwardEnabled = false;
                OperatorsForwardEnabled = false;
            }
        }

        /// <summary>
        /// Same as the cloud version: every public property goes into JSON, including
        /// SMTP_UserPassword, and the text is encrypted before it is written to _filePath.
        /// </summary>
        public void WriteFile()
        {
            // Stringa Json da serializzazione
            string s = Newtonsoft.Json.JsonConvert.SerializeObject(this);
            s = Functions.DB_Crypto(s);

            StreamWriter sw = new StreamWriter(_filePath);
            sw.Write(s);
            sw.Close();
            sw.Dispose();
        }
    }

    /// <summary>
    /// A TCP connection whose DoWork pass receives, hands data to overridable handlers, and sends
    /// queued frames. When Ssl is set, I/O goes through sslStream; otherwise it goes straight
    /// through the socket.
    /// </summary>
    public class Comm : CustomThread
    {
        public string Name { get; set; } = string.Empty;

        public string LogName { get; set; } = "Comm";
        public string LocalIp { get; set; } = string.Empty;
        public int LocalPort { get; set; } = 0;
        public string RemoteIp { get; set; } = string.Empty;
        public int RemotePort { get; set; } = 0;

        public bool Ssl { get; set; } = false;
        public bool RemoteClosing { get; set; } = false;

        /// <summary>
        /// Number of seconds added to the current time after each send to form the deadline. A
        /// value of 0 turns the expiry check off.
        /// </summary>
        public int Timeout { get; set; } = Comm.TIMEOUT;
        public int SecurityTimeout { get; set; } = 5;
        /// <summary>
        /// The first deadline is five seconds after construction. With a nonzero Timeout, a
        /// connection that sends nothing expires then.
        /// </summary>
        public DateTime LastTimeout { get; set; } = DateTime.Now.AddSeconds(5);

        public bool TechLogEnabled { get; set; } = false;
        public DateTime StartedAt { get; set; } = DateTime.Now;

        public const int CHECK_TIMEOUT = 60;
        public const int TIMEOUT = 60;
        public const int SECURITY_TIMEOUT = 5;

        SslStream sslStream;
        NetworkStream networkStream;
        Socket sck;
        /// <summary>
        /// May be null. AppendLog allows for that, but the byte logging in DoWork calls Enqueue on
        /// it directly.
        /// </summary>
        public LogQueue _logQueue;

        // Check multiple
        string checkingDateTime = "";

        /// <summary>
        /// Received bytes build up here across passes. Nothing in this class removes them, so
        /// consuming them is left to CommunicationDataHandler overrides or to users of BufferIN.
        /// </summary>
        List<byte> _bufferIN = new List<byte>();
        public List<byte> BufferIN
        {
            get { return _bufferIN; }
            set { _bufferIN = value; }
        }

        /// <summary>
        /// A ConcurrentQueue lets AppendOUT_ByteList be called from other threads while DoWork
        /// drains it.
        /// </summary>
        ConcurrentQueue<List<byte>> listOUT = new ConcurrentQueue<List<byte>>();

        /// <summary>
        /// Leaves RemoteIp empty, so Connect fails to parse it and returns false until RemoteIp is
        /// set.
        /// </summary>
        public Comm(Boolean ssl, LogQueue logQueue)
        {
            this.Ssl = ssl;
            this._logQueue = logQueue;
        }
        /// <summary>
        /// Splits at the first colon: the text before it becomes RemoteIp and the rest becomes the
        /// port, so an address ending in ":4000" gives port 4000. With no colon, nothing is set. A
        /// non-numeric port makes int.Parse throw.
        /// </summary>
        public Comm(string remoteAddress, Boolean ssl, LogQueue logQueue)
        {
            this.Ssl = ssl;
            this._logQueue = logQueue;

            int pos = remoteAddress.IndexOf(':');
            if (pos != -1)
            {
                this.RemoteIp = remoteAddress.Substring(0, pos);
                String sport = remoteAddress.Substring(pos + 1);
                if (sport.Length > 0)
                    this.RemotePort = int.Parse(sport);
            }
        }

        /// <summary>
        /// Builds a fixed-width line: an optional LogName with a five-digit counter (42 gives
        /// "00042"), then Name right-aligned in 20, RemoteIp right-aligned in 20, and the
        /// 23-character start time right-aligned in 30, which adds 7 spaces. A Name or RemoteIp
        /// longer than 20 makes the padding count negative and throws ArgumentOutOfRangeException.
        /// </summary>
        public string PrintData(int i = 0)
        {
            string s = "";

            if (i > 0) s = LogName + " " + i.ToString("D5");
            s = s + new string(' ', (20 - Name.Length)) + Name;
            s = s + new string(' ', (20 - RemoteIp.Length)) + RemoteIp;
            s = s + new string(' ', (30 - StartedAt.ToString("yyyy-MM-dd HH-mm-ss fff").Length)) + StartedAt.ToString("yyyy-MM-dd HH-mm-ss fff");

            return s;
        }

        /// <summary>
        /// The source is "LogName|Name" when LogName contains "XREC", otherwise "ep: ip:port". With
        /// no queue, nothing is logged.
        /// </summary>
        public void AppendLog(LogId logId, string note = "", LogLevel level = LogLevel.Test, bool onFile = false)
        {
            if (_logQueue == null) return;

            string from = "";
            if (LogName.Contains("XREC")) from = LogName + "|" + Name;
            else
            {
                from = string.Format("ep: {0}:{1}", RemoteIp, RemotePort);
            }

            GenericLog log = new GenericLog( from, logId, note, level, onFile );
            _logQueue.Enqueue(log);
        }

        /// <summary>
        /// Closes the SSL stream, the network stream and the socket, in that order. The fields keep
        /// their references afterwards.
        /// </summary>
        void Close()
        {
            if( sslStream != null)
            {
                sslStream.Close();
                sslStream.Dispose();
            }
            if (networkStream != null)
            {
                networkStream.Close();
                networkStream.Dispose();
            }
            if (sck != null)
            {
                sck.Close();
                sck.Dispose();
            }

            AppendLog( LogId.Error, "Socket Closed", LogLevel.Test );
        }

        /// <summary>
        /// Parses the address, opens an IPv4 TCP socket, and performs client TLS when Ssl is set.
        /// It returns true only when both the connect and any TLS step succeed.
        /// </summary>
        public bool Connect()
        {
            bool connected = false;

            IPAddress ip = null;
            try
            {
                // TryParse accepts only a literal address and does no name lookup. When it fails,
                // ip stays null and the method returns false without a log.
                IPAddress.TryParse(RemoteIp, out ip);
            }
            catch (Exception E)
            {
                AppendLog(LogId.Error, E.Message );
            }
            if (ip == null)
                return connected;

            AppendLog(LogId.Connecting, "", LogLevel.Info);

            sck = new Socket( AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            // Blocks until the connect completes. ConnectAsync catches the error and returns its
            // message, so .Result does not throw for connect failures; an empty string means
            // success.
            string err = ConnectAsync(sck, ip, RemotePort).Result;
            if( err.Length > 0 )
            {
                AppendLog(LogId.ConnectionFailure, "", LogLevel.Error);
                return connected;
            }

            if (Ssl) err = SslAuthentication( true );
            if ( err.Length > 0 )
                Close();
            else connected = true;

            AppendLog(LogId.Connected, "", LogLevel.Info);

            return connected;
        }
        /// <summary>
        /// Awaits the socket connect and turns any exception into its message, logging it; it
        /// returns an empty string on success.
        /// </summary>
        async Task<string> ConnectAsync(Socket sck, IPAddress ip, int port)
        {
            string res = String.Empty;

            try
            {
                await sck.ConnectAsync(ip, port);
            }
            catch (Exception e)
            {
                res = e.Message;
                AppendLog(LogId.Error, res);
            }
            return res;
        }

        public override void DoBefore()
        {
        }

        /// <summary>
        /// Closes the streams and socket first, then runs the closing handler. Any exception from
        /// the handler is logged rather than passed on.
        /// </summary>
        public override void DoAfter()
        {
            Close();

            try
            {
                CommunicationClosingHandler();
            }
            catch (Exception e)
            {
                string s = e.Message;
                // The inner exception's message is preferred when there is one.
                if (e.InnerException != null) s = e.InnerException.Message ?? s;
                s = "DoAfter: " + s;

                AppendLog(LogId.Error, s, LogLevel.Error);
            }
            AppendLog(LogId.ConnectionInterrupted, "", LogLevel.Error);
        }

        /// <summary>
        /// One pass returns true only when the checks, the receive, the handler calls and every
        /// send succeed and no remote close is pending; every other path returns false.
        /// </summary>
        public override bool DoWork()
        {
            bool doWork = false;
            if( sck == null)
            {
                AppendLog(LogId.Error, "Socket null");
                return doWork;
            }
            if( sck.Connected == false )
            {
                AppendLog(LogId.Error, "Socket non connected");
                return doWork;
            }

            try
            {
                // An expired deadline, or an exception from the check, ends the pass with false
                // before any I/O.
                if (!CommunicationCheckingHandler()) return doWork;
            }
            catch( Exception e )
            {
                string s = e.Message;
                if (e.InnerException != null) s = e.InnerException.Message ?? s;
                s = "CommunicationCheckingHandler: " + s;

                AppendLog(LogId.Error, s, LogLevel.Error);
                return doWork;
            }

            try
            {
                // Reads only when the socket reports bytes waiting, so a quiet pass does not wait
                // here. Over TLS, the read can still wait up to the 5000 ms ReadTimeout for a full
                // record.
                if ( sck.Available > 0)
                {
                    // Lettura ingresso
                    Byte[] buffIn = new Byte[2048];
                    int rb = 0;

                    if ( Ssl ) rb = sslStream.Read(buffIn, 0, buffIn.Length);
                    else rb = sck.Receive(buffIn);
                    // Trims the 2048-byte buffer to the bytes actually read. For example, rb = 10
                    // removes 2038 bytes starting at index 10 and keeps 10.
                    List<byte> lIn = buffIn.ToList();
                    lIn.RemoveRange(rb, buffIn.Length-rb);

                    _bufferIN.AddRange(lIn);
                    // Logs the whole accumulated buffer, not just the bytes that arrived on this
                    // pass.
                    _logQueue.Enqueue(string.Format(">>{0}:{1}", RemoteIp, RemotePort), LogId.ByteIn, "[" + Functions.GetBufferAsString(_bufferIN, "") + "]");
                }
            }
            catch( Exception e)
            {
                AppendLog(LogId.Error, "SckReceiving: " + e.Message, LogLevel.Error);
                return false;
            }

            try
            {
                // Runs on every pass, even when no new bytes arrived.
                CommunicationDataHandler();
            }
            catch (Exception e)
            {
                AppendLog(LogId.Error, "SckDataHandling: " + e.Message, LogLevel.Error );
                return doWork;
            }

            int nbu = 0;
            bool exceptionOccurred = false;

            while (!listOUT.IsEmpty) 
            {
                try
                {
                    nbu++;
                    // Counts the frames sent in this pass. From the second one on, it logs
                    // PanelMultiFrame when LogName is "panel" in any case.
                    if (nbu>1 && LogName.ToLower() == "panel") AppendLog(LogId.PanelMultiFrame, "[" + nbu.ToString() + "]");

                    // A null list that was queued is dequeued and skipped.
                    listOUT.TryDequeue(out List<byte> lOut);
                    if (lOut != null)
                    {
                        byte[] buffOut = lOut.ToArray();
                        int sb = 0;

                        if ( Ssl )
                        {
                            sslStream.Write(buffOut, 0, buffOut.Length);
                            sslStream.Flush();
                            sb = buffOut.Length;
                        }
                        else sb = sck.Send(buffOut, buffOut.Length, SocketFlags.None);

                        // Here only a send moves the deadline, to now plus Timeout seconds.
                        // Receiving alone does not extend it.
                        LastTimeout = DateTime.Now.AddSeconds(Timeout);
                        _logQueue.Enqueue(string.Format("<<{0}:{1}", RemoteIp, RemotePort), LogId.ByteOut, "[" + Functions.GetBufferAsString(buffOut, "") + "]");
                    }
                }
                catch ( Exception e )
                {
                    exceptionOccurred = true;
                    AppendLog(LogId.Error, "SckSending: " + e.Message, LogLevel.Error);
                    break;
                }

                try
                {
                    // Called after each frame, so a handler that queues more frames keeps the loop
                    // running.
                    CommunicationDataHandler();
                }
                catch (Exception e )
                {
                    exceptionOccurred = true;
                    AppendLog(LogId.Error, string.Format("SckDataHandling {0}: ",nbu) + e.Message, LogLevel.Error );
                    break;
                }
            }

            // A send or handler error stops the loop, and any frames still queued wait for a later
            // pass.
            if (exceptionOccurred) return doWork;

            // While RemoteClosing is set, each pass logs, sleeps 2000 ms and returns false.
            if (RemoteClosing)
            {
                AppendLog(LogId.Error, "PAUSE FOR REMOTE CLOSING", LogLevel.Error);
                System.Threading.Thread.Sleep(2000);
                return doWork;
            }

            doWork = true;

            return doWork;
        }

        /// <summary>
        /// Returns false once the deadline has passed and Timeout is nonzero. Before that, it logs
        /// the time left at most once per second.
        /// </summary>
        public virtual bool CommunicationCheckingHandler()
        {
            bool rc = true;

            DateTime? TimeoutChk = LastTimeout;
            if( TimeoutChk != null )
            {
                if ( Timeout != 0)
                {
                    DateTime now = DateTime.Now;
                    TimeSpan duration = LastTimeout.Subtract(now);
                    // Uses the seconds component, not the total. With 65 s left, Seconds is 5 and
                    // "5s" is logged; with 63 s left, Seconds is 3 and nothing is logged.
                    if ( duration > TimeSpan.Zero && duration.Seconds % 5 == 0 && checkingDateTime != now.ToString("s"))
                    {
                        AppendLog(LogId.ConnectionExpiring, string.Format("{0}s", duration.Seconds), LogLevel.Test);
                        checkingDateTime = now.ToString("s");
                    }

                    if (LastTimeout < System.DateTime.Now)
                    {
                        AppendLog(LogId.ConnectionExpired, "", LogLevel.Error);
                        rc = false;
                    }
                }
            }
            else
            {
                AppendLog(LogId.Error, "NULL LastTimeout", LogLevel.Error);
            }

            return rc;
        }
        /// <summary>
        /// Empty in this class. DoWork calls it once per pass and again after each sent frame.
        /// </summary>
        public virtual void CommunicationDataHandler()
        {
        }
        /// <summary>
        /// Empty here. DoAfter calls it after Close, so the socket is already closed when it runs.
        /// </summary>
        public virtual void CommunicationClosingHandler()
        {
        }
        /// <summary>
        /// The list is queued by reference and sent on a later DoWork pass, so changes made to it
        /// before it is dequeued appear in the bytes sent.
        /// </summary>
        public void AppendOUT_ByteList(List<Byte> list)
        {
            listOUT.Enqueue( list );
        }

        /// <summary>
        /// Connect calls this with true, so the client path is the one it uses.
        /// </summary>
        string SslAuthentication(Boolean asClient)
        {
            string err = "";
            if (asClient) err = SslAuthentication_AsClient();
            else err = SslAuthentication_AsServer();

            return err;
        }
        string SslAuthentication_AsClient()
        {
            string err = "";

            // Returns an empty string when there is no socket or remote endpoint, which Connect
            // treats as success.
            if (sck == null) return err;
            if (sck.RemoteEndPoint == null) return err;

            var sslProtocol = System.Security.Authentication.SslProtocols.Tls
                        | System.Security.Authentication.SslProtocols.Tls11
                        | System.Security.Authentication.SslProtocols.Tls12;

            // The second argument gives the network stream ownership of the socket, so closing the
            // stream also closes the socket.
            networkStream = new NetworkStream(sck, true);
            sslStream = new SslStream(networkStream, false, 
                            new System.Net.Security.RemoteCertificateValidationCallback(VerifyServerCertificate),
                            null);
            // These 5000 ms timeouts also apply to the reads and writes in DoWork.
            sslStream.ReadTimeout = 5000;
            sslStream.WriteTimeout = 5000;

            try
            {
                // Uses the endpoint text as the target host, offers no client certificates and
                // skips revocation checks; acceptance of the server certificate is left to
                // VerifyServerCertificate.
                sslStream.AuthenticateAsClient(sck.RemoteEndPoint.ToString(), null, sslProtocol, false);
                Ssl = true;
            }
            catch (Exception e)
            {
                // On failure, all three objects are closed and the message is returned as the
                // error.
                AppendLog(LogId.Error, e.Message + " [SSLAuthentication_AsClient]", LogLevel.Error);

                sslStream.Close();
                sslStream.Dispose();

                networkStream.Close();
                networkStream.Dispose();

                sck.Close();
                sck.Dispose();

                err = e.Message;
            }
            return err;
        }
        string SslAuthentication_AsServer()
        {
            string err = "";

            if (sck == null) return err;

            // Uses the certificate supplied by SslCertificate. If none is available, the error is
            // also logged with onFile set to true.
            System.Security.Cryptography.X509Certificates.X509Certificate sslCertificate = (new SslCertificate()).X509Certificate2;
            if (sslCertificate == null)
            {
                err = "No certificate [SSLAuthentication_AsServer]";
                AppendLog(LogId.Error, err, LogLevel.Error, true);
                return err;
            }

            var sslProtocol = System.Security.Authentication.SslProtocols.Tls
                        | System.Security.Authentication.SslProtocols.Tls11
                        | System.Security.Authentication.SslProtocols.Tls12;

            networkStream = new NetworkStream(sck, true);
            sslStream = new SslStream(networkStream, false);
            sslStream.ReadTimeout = 5000;
            sslStream.WriteTimeout = 5000;

            try
            {
                // No client certificate is required, and revocation is not checked.
                sslStream.AuthenticateAsServer(sslCertificate, false, sslProtocol, false);

                Ssl = true;
            }
            catch (Exception e)
            {
                AppendLog(LogId.Error, e.Message + " [SSLAuthentication_AsServer]", LogLevel.Error);

                sslStream.Close();
                sslStream.Dispose();

                networkStream.Close();
                networkStream.Dispose();

                sck.Close();
                sck.Dispose();

                err = e.Message;
            }
            return err;
        }

        static bool VerifyServerCertificate(object sender, System.Security.Cryptography.X509Certificates.X509Certificate certificate, 
                                            System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors sslPolicyErrors)
        {
            return true;
        }
    }

    /// <summary>
    /// Holds integer values that default to zero and a byte list, with no behaviour of its own.
    /// </summary>
    public class PanelPrgBlk
    {
        public int Nb { get; set; } = 0;
        public int Sb { get; set; } = 0;
        public int Mb { get; set; } = 0;

        public int OffsetRip { get; set; } = 0;
        public int NumRip { get; set; } = 0;

        /// <summary>
        /// Starts as an empty list rather than null.
        /// </summary>
        public List<Byte> Bytes { get; set; } = new List<Byte>();
    }
}
