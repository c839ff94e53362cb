/*
 * Plain data classes for events, notifications, panels, receivers and recipients, plus
 * OleConnection, which only builds a Jet OLE DB connection string for a database file. Most
 * properties start at non-null defaults such as -1, 0, DateTime.MinValue or an empty string.
 * OleConnection's three constructors each resolve a file path in a different way: a path given
 * directly, a per-day ".rec" file created from a template when it is missing, or an id-named
 * ".mdb" file. When no file exists at the resolved path, ConnectionString stays null, so callers
 * must check it before opening a connection.
 */
using System;
using System.Collections.Generic;
using System.Data.OleDb;
using System.IO;

namespace DravoTec.DataModels
{
    /// <summary>
    /// Each note is an expression-bodied property that returns a literal, so every read gives the
    /// same text; the alarm variants are the plain notes followed by " A".
    /// </summary>
    public static class DailyExpectedEventNotes
    {
        public static string InRange => "#IN";
        public static string InRangeAlarm => "#IN A";
        public static string OutOfRange => "#OUT";
        public static string OutOfRangeAlarm => "#OUT A";
        public static string NotReceived => "#NOT RECEIVED";
    }

    public class DailyExpectedEvent
    {
        public int Id { get; set; } = 0;
        public string Text { get; set; } = string.Empty;
        public string Codes { get; set; } = string.Empty;
        public short Detail { get; set; } = 0;
        public string Keywords { get; set; } = string.Empty;
        public string SenderCode { get; set; } = string.Empty;
        public string SenderName { get; set; } = string.Empty;
        public string SenderGsm { get; set; } = string.Empty;
        /// <summary>
        /// Condition starts at -1 rather than 0, so a zero read from storage can be told apart from
        /// one never set.
        /// </summary>
        public int Condition { get; set; } = -1;
        public DateTime Dt1 { get; set; } = DateTime.MinValue;
        public DateTime Dt2 { get; set; } = DateTime.MinValue;
        public bool OutOfRange { get; set; } = false;
        public DateTime ReceivedAt { get; set; } = DateTime.MinValue;
        public int Mark { get; set; } = 0;
        public int Status { get; set; } = 0;
        /// <summary>
        /// SenderJson and RecipientsJson default to null, unlike the other strings and lists here,
        /// so readers must null-check them before use.
        /// </summary>
        public string SenderJson { get; set; } = null;
        public List<string> RecipientsJson { get; set; } = null;
    }

    public class DailyExtendedEvent
    {
        public int Id { get; set; } = 0;
        public DateTime ReceivedAt { get; set; } = DateTime.MinValue;
        public string Dt { get; set; } = "";
        public string Tm { get; set; } = "";
        public string Code { get; set; } = "";
        public short Protocol { get; set; } = -1;
        public short Category { get; set; } = -1;
        public string Old { get; set; } = "";
        public string SenderCode { get; set; } = "";
        public string SenderName { get; set; } = "";
        public string Text { get; set; } = "";
        /// <summary>
        /// Notifications starts as an empty list, so callers can add to it or iterate it without a
        /// null check.
        /// </summary>
        public List<DailyExtendedEventNotification> Notifications { get; set; } = new List<DailyExtendedEventNotification>();
    }

    public class DailyExtendedEventNotification
    {
        public short NotificationType { get; set; } = 0;
        public string NotificationDestName { get; set; } = "";
        public short NotificationMark { get; set; } = 0;
        public short NotificationStatus { get; set; } = 0;
        /// <summary>
        /// The send time is held as text, not as a DateTime, so whatever format the writer chose is
        /// kept unparsed.
        /// </summary>
        public string NotificationSentAt { get; set; } = "";
    }

    public class DailyNotification
    {
        public int Id { get; set; } = 0;
        public short Type { get; set; } = 0;
        public int DailyEventId { get; set; } = 0;
        public short DailyEventCategory { get; set; } = 0;
        public int SenderId { get; set; } = 0;
        public string SenderName { get; set; } = "";
        public DateTime CreatedAt { get; set; } = DateTime.MinValue;
        public string SentAt { get; set; } = "";
        public string RecipientAddress { get; set; } = "";
        public string Text { get; set; } = "";
        public short Mark { get; set; } = 0;
        public short Attempts { get; set; } = 0;
        public short Status { get; set; } = 0;
        public string ErrorText { get; set; } = "";
    }

    public class ExpectedEvent
    {
        public int Id { get; set; } = 0;
        public bool Deleted { get; set; } = false;
        public string Text { get; set; } = string.Empty;
        public string Codes { get; set; } = string.Empty;
        public string Detail { get; set; } = string.Empty;
        public string Keywords { get; set; } = string.Empty;
        /// <summary>
        /// Tm0 to Tm7 and P0 to P7 form two parallel sets of eight slots, stored as strings and
        /// bytes respectively.
        /// </summary>
        public int Condition { get; set; } = -1;
        public int Period { get; set; } = 0;
        public string Dt0 { get; set; } = string.Empty;
        public string Tm0 { get; set; } = string.Empty;
        public string Tm1 { get; set; } = string.Empty;
        public string Tm2 { get; set; } = string.Empty;
        public string Tm3 { get; set; } = string.Empty;
        public string Tm4 { get; set; } = string.Empty;
        public string Tm5 { get; set; } = string.Empty;
        public string Tm6 { get; set; } = string.Empty;
        public string Tm7 { get; set; } = string.Empty;
        public string Codes2 { get; set; } = string.Empty;
        public string Detail2 { get; set; } = string.Empty;
        public string Keywords2 { get; set; } = string.Empty;
        public string Panels { get; set; } = string.Empty;
        public byte P0 { get; set; } = 0;
        public byte P1 { get; set; } = 0;
        public byte P2 { get; set; } = 0;
        public byte P3 { get; set; } = 0;
        public byte P4 { get; set; } = 0;
        public byte P5 { get; set; } = 0;
        public byte P6 { get; set; } = 0;
        public byte P7 { get; set; } = 0;
    }

    /// <summary>
    /// ExpectedRange has no access modifier, so it is internal and usable only inside this
    /// assembly.
    /// </summary>
    class ExpectedRange
    {
        public DateTime TimeInit { get; set; } = DateTime.MinValue;
        public DateTime TimeEnd { get; set; } = DateTime.MinValue;
        public bool OutOfRange { get; set; } = false;
    }

    /// <summary>
    /// The class holds only a connection string and never opens a connection itself; opening and
    /// closing the database is left to the caller.
    /// </summary>
    public class OleConnection : IDisposable
    {
        /// <summary>
        /// Stays null whenever a constructor finds no database file.
        /// </summary>
        private string _connectionString;

        public OleConnection(string dbPath)
        {
            // A missing file ends construction early, leaving _connectionString null instead of
            // throwing.
            if (!File.Exists(dbPath))
                return;

            _connectionString = GetOleConnectionString(dbPath);
        }

        public OleConnection(DateTime dt, string sourceDir, string systemDir)
        {
            // The "yyyyMMdd" format gives an eight-digit, year-first name, so each calendar day
            // maps to its own ".rec" file in sourceDir.
            string dbFileName = dt.ToString("yyyyMMdd") + ".rec";
            string dbPath = Path.Combine(sourceDir, dbFileName);
          
            if (!File.Exists(dbPath))
            {
                // A missing daily file is created by copying the "00.mdb" template from systemDir;
                // without the template nothing is created and the string stays null.
                string recTemp = Path.Combine(systemDir, "00.mdb");

                if (!File.Exists(recTemp))
                    return;

                // Any exception from the copy is discarded; the existence check that follows
                // decides whether a connection string is set.
                try { File.Copy(recTemp, dbPath); } catch (Exception) { }
            }
            // Checked again because the copy may have failed, for example when sourceDir does not
            // exist.
            if (!File.Exists(dbPath))
                return;

            _connectionString = GetOleConnectionString(dbPath);

        }

        public OleConnection(int id, string systemDir)
        {
            // An id of 7 resolves to "7.mdb" inside systemDir.
            string dbFileName = string.Format("{0}.mdb", id);
            string dbPath = Path.Combine(systemDir, dbFileName);
            if (!File.Exists(dbPath))
                return;

            _connectionString = GetOleConnectionString(dbPath);
        }

        private string GetOleConnectionString(string dbPath)
        {
            // The Jet 4.0 provider reads Access ".mdb" files; a daily ".rec" file is a copy of the
            // ".mdb" template, so it opens the same way. The path is inserted into the string as
            // given, without quoting.
            return "Provider=Microsoft.Jet.OleDB.4.0; Mode=16; Data Source=" + dbPath + "; Persist Security Info=False;";
        }

        /// <summary>
        /// Empty because the class owns no unmanaged resource, so wrapping it in a using block
        /// releases nothing.
        /// </summary>
        public void Dispose()
        {
            
        } 

        /// <summary>
        /// Read-only; null means no database file was found for the arguments given to the
        /// constructor.
        /// </summary>
        public string ConnectionString { get { return _connectionString; } }


    }

    public class Panel
    {
        /// <summary>
        /// Id and CustomerId default to -1 and ProtocolRule to 1; every Notify flag starts false.
        /// </summary>
        public short Id { get; set; } = -1;
        public bool Deleted { get; set; } = false;
        public string Name { get; set; } = "";
        public string PrgFileName { get; set; } = "";
        public string Code { get; set; } = "";
        public string Gsm { get; set; } = "";
        public short CustomerId { get; set; } = -1;
        public int ExpectedTechnical { get; set; } = 0;
        public int ExpectedAlarm { get; set; } = 0;
        public int ProtocolRule { get; set; } = 1;
        public bool NotifyAll { get; set; } = false;
        public bool NotifyAlarm { get; set; } = false;
        public bool NotifyTechnical { get; set; } = false;
        public bool NotifyArming { get; set; } = false;
        public bool NotifyAutotest { get; set; } = false;
        public bool NotifyAccess { get; set; } = false;
        public bool NotifyKeywords { get; set; } = false;
        public string Keywords { get; set; } = "";
        public bool NotifyExpectedEvent { get; set; } = false;
        public bool NotifyNotArrived { get; set; } = false;
    }

    public class PanelObject
    {
        public short Id { get; set; } = -1;
        public short Pnl { get; set; } = -1;
        public string Obj { get; set; } = "";
        /// <summary>
        /// MaxI defaults to -1 while the other numeric fields default to 0.
        /// </summary>
        public short MaxI { get; set; } = -1;
        public short Nb { get; set; } = 0;
        public int Sb { get; set; } = 0;
        public short Mb { get; set; } = 0;
        public short Offset { get; set; } = 0;
        public short Tbl { get; set; } = 0;
    }

    public class Receiver
    {
        public short Id { get; set; } = -1;
        public string Name { get; set; } = "";
        public string Ip { get; set; } = "";
        /// <summary>
        /// UInt16 matches the TCP/UDP port range 0 to 65535, so no range check is needed for a port
        /// value.
        /// </summary>
        public UInt16 Port { get; set; } = 0;
        public string Ip2 { get; set; } = "";
        public UInt16 Port2 { get; set; } = 0;
        // 0 - for server
        // 1 - for client
        public UInt16 Type { get; set; } = 0;
        /// <summary>
        /// Code and Pwd start with fixed six-digit default strings, not empty strings.
        /// </summary>
        public string Code { get; set; } = "000000";
        public string Pwd { get; set; } = "987654";
        public bool AeSEnabled { get; set; } = false;
        public string AeSKey { get; set; } = "";
        public bool Autostart { get; set; } = false;
        // contains information about running status  (0, 1 - is running , ...)
        public UInt16 Status { get; set; } = 0;
        // contains last received event dt-tm
        public DateTime UpdatedAt { get; set; } = DateTime.MinValue;
    }


    public class Recipient
    {
        public int Id { get; set; } = -1;
        public bool Deleted { get; set; } = false;
        public string Name { get; set; } = string.Empty;
        public string Level { get; set; } = string.Empty;
        /// <summary>
        /// ToEmail and ToCloud are separate flags, so a recipient can have both, either or neither
        /// set alongside the Email and cloud fields.
        /// </summary>
        public bool ToEmail { get; set; } = false;
        public bool ToCloud { get; set; } = false;
        public string Email { get; set; } = string.Empty;
        public string CloudUserName { get; set; } = string.Empty;
        public string CloudPassword { get; set; } = string.Empty;
    }


    public class SystemEvent
    {
        /// <summary>
        /// Id and Prot default to -1 while Category defaults to 0.
        /// </summary>
        public short Id { get; set; } = -1;
        public string Text { get; set; } = "";
        public string Code { get; set; } = "";
        public short Prot { get; set; } = -1;
        public string ExpectedCode { get; set; } = "";
        public short Category { get; set; } = 0;
        public string Obj { get; set; } = "";
        public string Obj2 { get; set; } = "";
        public string AxObj { get; set; } = "";
        public string AxObj2 { get; set; } = "";
    }




}
