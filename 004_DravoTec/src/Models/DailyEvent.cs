/*
 * Turns raw alarm reports into DailyEvent records. One constructor parses Contact ID or SIA text
 * chosen by a token name; another parses a byte frame that starts with 'E' followed by a format
 * byte. Each parser fills Protocol, Code, Detail fields, SenderCode and a display date string, and
 * clears Error only as its last step. Exceptions are swallowed, leaving a partly filled record
 * with Error still true. SIA text is split by GetSiaModifiers with SiaModifier, and the token
 * index comes from IdToken.List.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using AES;
using Newtonsoft.Json;

namespace DravoTec.Models
{
    /// <summary>
    /// Format selector read from byte 1 of an 'E' frame and kept in TaltavioProtocol. AxiaMem and
    /// Testo match no case in the byte constructor, so such frames keep default fields but still
    /// end with Error false.
    /// </summary>
    public enum EventTaltavioProtocol
    {
        Dir = 0,
        ContactId = 1,
        AxiaMem = 2,
        Axia = 3,
        Sia = 4,
        TcpIp = 5,
        Sms = 6,
        Testo = 7,
        TcpIp2 = 8,
        DirMem = 9
    }

    /// <summary>
    /// Stored in DailyEvent.Protocol as a short; Taltavio and ContactId share values with
    /// EventTaltavioProtocol Dir and ContactId.
    /// </summary>
    public enum EventProtocol
    {
        Log = 255,      //Log Type (è sempre LOG)
        Text = 254,     //Messaggio di testo (Tel, Email, SMS, GSM, Nuvola, Pocket)
        Taltavio = 0,       //Eventi della scheda TALTAVIO
        ContactId = 1,  //Eventi Contact ID
        Sia = 4         //Eventi SIA
    }

    public enum EventCategory
    {
        Back = 0,
        Allarme = 1,
        Tecnico = 2,
        Accensione = 3,
        Autotest = 4,
        Varie = 5,
        Codici = 6,
        Ripristini = 7,
        Attesi = 8,
        Eccezioni = 9,
        Diversi = 10
    }

    public enum EventMark
    {
        //Eventi che sono stati visionati e aspettano di essere eliminati
        WAITING,
        COMPLETED
    }

    public enum EventStatus
    {
        NOTPROGRAMMED = 0,
        WAITING = 1,
        EXPIRED = 2,
        NOTARRIVED = 3,
        INFASCIA = 4,
        FUORIFASCIA = 5,
        ALLARMEFUORIFASCIA = 6,
        ECCEZIONE = 7
    }

    public enum ExpectedEventCondition
    {
        AsPeriodic = 0,
        AsProgrammed = 1,
        AsClosure = 2,
        AsException = 3
    }

    public class DailyEvent
    {
        #region Proprietà

        public DateTime ReceivedAt { get; set; } = System.DateTime.MinValue;
        public string SenderCode { get; set; } = "";  //codice (ID) del mittente

        /// <summary>
        /// Holds an EventProtocol value; stays -1 when no parser branch matched.
        /// </summary>
        public short Protocol { get; set; } = -1;
        public short Category { get; set; } = -1;
        public string Code { get; set; } = "";    //codice evento (se gsm, o sia, stringa)
        public string Detail0 { get; set; } = "";  //dettaglio 0
        public short Detail1 { get; set; } = -1;  //detaglio se gsm , o sia (riferimento) -1 se non esiste o non applicabile
        public int Detail2 { get; set; } = -1;    //dettaglio 2 se gsm, o sia (nome), -1 se non esiste o non applicabile
        /// <summary>
        /// Display text such as "12/05 08:30", sometimes with seconds, assembled from frame bytes;
        /// it is never parsed into a DateTime, and ReceivedAt holds the local arrival time instead.
        /// </summary>
        public string DateTime { get; set; } = "";
        public string Text { get; set; } = "";     //se è text di per se (bin) o frame sender
        public string Frame { get; set; } = "";
        /// <summary>
        /// Starts true and is cleared only at the end of a parser, so true means the frame lacked
        /// the 'E' marker or parsing threw partway.
        /// </summary>
        public bool Error { get; set; } = true;
        public bool Virtual { get; set; } = false;

        public string SenderJson { get; set; } = string.Empty;
        public List<string> ExpectedEventsJson { get; set; } = null;
        public string SystemExpectedEventJson { get; set; } = string.Empty;
        public List<string> RecipientsJson { get; set; } = null;

        public int SenderID { get; set; } = -1;

        public short TaltavioProtocol { get; set; } = -1;

        #endregion //Proprietà

        #region Costruttori

        public DailyEvent()
        {
        }
        public DailyEvent(string frame)
        {
            Frame = frame;
        }

        //EVENTI DA CONTACT ID E DA SIA
        public DailyEvent(string idToken, string eventSender, string eventData)
        {
            // Every exception is caught and dropped, so bad input yields a record with Error true
            // instead of an exception.
            try
            {
                ReceivedAt = System.DateTime.Now;

                //Imposta i dati del mittente
                SenderCode = eventSender;
                // The leading '#' of the sender and the leading '*' of the token are dropped
                // before the token is looked up in IdToken.List.
                if (SenderCode.StartsWith("#")) SenderCode = SenderCode.Substring(1);
                if (idToken.StartsWith("*")) idToken = idToken.Substring(1);

                // Index 1 selects Contact ID and 2 selects SIA. Index 0 or -1 for an unknown token
                // matches no case, so the record gets only ReceivedAt and SenderCode yet still
                // ends with Error false.
                int pointer = IdToken.List.IndexOf(idToken);
                switch (pointer)
                {
                    case 1: //ADM-CID
                        // Example: "1130 01 015" becomes "113001015", giving Code "1130", Detail1
                        // 1 from "01" and Detail2 15 from "015".
                        eventData = eventData.Replace(" ", "");
                        Protocol = (short)EventProtocol.ContactId;
                        Code = eventData.Substring(0, 4);
                        Detail1 = Convert.ToInt16(eventData.Substring(4, 2));       //group
                        Detail2 = Convert.ToInt16(eventData.Substring(6));          //codeId
                        break;
                    case 2: //SIA-DCS
                        Protocol = (short)EventProtocol.Sia;
                        // The first character goes to Detail0; the rest is passed by ref to
                        // GetSiaModifiers, which strips leading modifiers from data.
                        Detail0 = eventData.Substring(0, 1);
                        string data = eventData.Substring(1);
                        var list = GetSiaModifiers(ref data);
                        if (list.Count > 0)
                        {
                            // Only the ri modifier yields a value. Example: data "ri01BA05" is
                            // left as "BA05" with ri value "01", so Detail1 is 1, Code "BA" and
                            // Detail2 5.
                            SiaModifier sm = list.Find(x => (x.Key == SiaModifier.SiaModifier_AreaID));
                            if (sm != null)
                                if (sm.Value.Length > 0)
                                    Detail1 = Convert.ToInt16(sm.Value);

                        }
                        Code = data.Substring(0, 2);
                        if (data.Length > 2)
                            Detail2 = Convert.ToInt16(data.Substring(2));
                        break;

                }
                Error = false;
            }
            catch
            {
            }
        }

        //EVENTO DA ADEMCO->TALTAVIO
        public DailyEvent(List<byte> bb, PanelId panelModel = PanelId.None)
        {
            string x = "";
            // Frame is set before any check, so even rejected input keeps its raw text. An empty
            // list throws at bb[0], outside the try, so that exception reaches the caller, unlike
            // the parse errors below.
            Frame = Functions.GetBufferAsString(bb);
            ReceivedAt = System.DateTime.Now;
            if (bb[0] != 'E') return;
            TaltavioProtocol = bb[1];
            // The marker and format bytes are removed from the caller's own list, so the caller
            // sees it shortened and every index below counts from the payload start.
            bb.RemoveRange(0, 2);

            try
            {
                short l;
                int j;
                switch (TaltavioProtocol)
                {
                    case (short)EventTaltavioProtocol.TcpIp2:        //FORMATO ASCII CID MEM
                        Protocol = (short)EventProtocol.Taltavio;
                        SenderCode = Encoding.ASCII.GetString(bb.GetRange(0, 6).ToArray());
                        DateTime = string.Format("{0:D2}/{1:D2}", bb[6], bb[7]);
                        DateTime += string.Format(" {0:D2}:{1:D2}:{2:D2}", bb[8], bb[9], bb[10]);
                        l = bb[11];
                        // j is a big-endian 16-bit value from bytes 12 and 13. Event byte 7 folds
                        // with j into one code: l 7 and j 3 give Code "7003" with Detail2 0, while
                        // l 1 gives "0001" with Detail2 j.
                        j = (short)(256 * bb[12] + bb[13]);
                        if (l == 7)
                        {
                            l = (short)(1000 * l + j);
                            j = 0;
                        }
                        Code = l.ToString("D4");
                        Detail2 = j;
                        break;
                    case (short)EventTaltavioProtocol.TcpIp:   //FORMATO ASCII CID
                        Protocol = (short)EventProtocol.Taltavio;
                        SenderCode = Encoding.ASCII.GetString(bb.GetRange(0, 6).ToArray());
                        // Unlike TcpIp2, the time bytes (6, 7) come before the date bytes (8, 9),
                        // and there are no seconds.
                        DateTime = string.Format("{0:D2}/{1:D2}", bb[8], bb[9]);
                        DateTime += string.Format(" {0:D2}:{1:D2}", bb[6], bb[7]);
                        l = bb[10];
                        j = bb[11];
                        // If the frame ends after byte 11, the indexer throws; the catch keeps j
                        // as that single byte, so short and long frames both parse. A folded code
                        // here leaves Detail2 at -1.
                        try
                        {
                            j = (short)(256 * bb[12] + bb[13]);
                        }
                        catch
                        {
                        }

                        if (l == 7)
                        {
                            l = (short)(1000 * l + j);
                            j = -1;
                        }
                        Code = l.ToString("D4");
                        Detail2 = j;
                        break;
                    case (short)EventTaltavioProtocol.Dir:   //formato diretto
                    case (short)EventTaltavioProtocol.DirMem:   //formato diretto
                        Protocol = (short)EventProtocol.Taltavio;
                        // Three payload layouts are chosen by panel model, tested in this order.
                        // The first reads seconds and a 16-bit detail; the next covers other
                        // models from A160 upward.
                        if ((panelModel >= PanelId.S280) && (panelModel >= PanelId.VMR64) && (panelModel >= PanelId.VMR24))
                        {
                            DateTime = string.Format("{0:D2}/{1:D2}", bb[0], bb[1]);
                            DateTime += string.Format(" {0:D2}:{1:D2}:{2:D2}", bb[2], bb[3], bb[4]);
                            l = bb[5];
                            j = 256 * bb[6] + bb[7];
                        }
                        else if (panelModel >= PanelId.A160)
                        {
                            DateTime = string.Format("{0:D2}/{1:D2}", bb[2], bb[3]);
                            DateTime += string.Format(" {0:D2}:{1:D2}", bb[1], bb[0]);
                            l = bb[4];
                            j = bb[5];
                            // Models from A520NN upward carry a 16-bit detail in bytes 5 and 6
                            // instead of the single byte 5.
                            if (panelModel >= PanelId.A520NN)
                                j = 256 * bb[5] + bb[6];
                        }
                        else
                        {
                            // The date pair is packed into byte 2 as two nibbles; when bit 0x80 of
                            // byte 1 is set, byte 2 = 0x35 gives 3 + 0x10 = 19 and 5, printed
                            // "19/05". The time fields are the low six bits of bytes 1 and 0.
                            if ((bb[1] & 0x80) != 0)    //  0 (anno/mese/giorno) 1 (giorno/mese/anno)
                            {
                                DateTime =
                                    string.Format("{0:D2}/{1:D2}",
                                        (((bb[2] & 0xF0) >> 4) + 0x10),
                                        (bb[2] & 0x0F));
                            }
                            else
                            {
                                DateTime =
                                    string.Format("{0:D2}/{1:D2}",
                                        ((bb[2] & 0xF0) + 0x10),
                                        (bb[2] & 0x0F));
                            }

                            DateTime +=
                                    string.Format(" {0:D2}:{1:D2}",
                                        (bb[1] & 0x3F), (bb[0] & 0x3F));

                            l = bb[3];
                            j = bb[4];
                        }

                        // Event byte 7 folds with j into an unpadded code (7 and 12 give "7012")
                        // and leaves Detail2 at -1; any other event byte is padded to four digits.
                        if (l == 7)
                        {
                            Code = string.Format("{0}", 1000 * l + j);
                        }
                        else
                        {
                            Code = string.Format("{0:D4}", l);
                            Detail2 = j;
                        }
                        break;
                    case (short)EventTaltavioProtocol.ContactId:
                        Protocol = (short)EventProtocol.ContactId;
                        // Each byte is printed as a plain decimal number, so bytes 1, 2, 3, 4 give
                        // sender "001234"; a byte above 9 adds two or three digits.
                        SenderCode = string.Format("00{0}{1}{2}{3}", bb[6], bb[7], bb[8], bb[9]);
                        Code = string.Format("{0}{1}{2}{3}", bb[12], bb[13], bb[14], bb[15]);
                        DateTime = string.Format("{0:D2}/{1:D2}", bb[4], bb[5]);
                        DateTime += string.Format(" {0:D2}:{1:D2}", bb[2], bb[3]);

                        // Bytes 16 and 17 are ASCII digits for Detail1. After the first 18 bytes
                        // are dropped, whatever remains, minus NUL padding, becomes Detail2.
                        x = Encoding.ASCII.GetString(bb.GetRange(16, 2).ToArray());
                        Detail1 = Convert.ToInt16(x);
                        bb.RemoveRange(0, 18);
                        if (bb.Count > 0)
                        {
                            x = Encoding.ASCII.GetString(bb.ToArray());
                            x = x.Replace("\0", "");
                            if (x.Length > 0)
                                Detail2 = Convert.ToInt16(x);
                        }
                        break;
                    case (short)EventTaltavioProtocol.Axia:
                    case (short)EventTaltavioProtocol.Sia:   //formato DCS
                        Protocol = (short)EventProtocol.Sia;
                        DateTime = string.Format("{0:D2}/{1:D2}", bb[4], bb[5]);
                        DateTime += string.Format(" {0:D2}:{1:D2}", bb[2], bb[3]);
                        SenderCode = Encoding.ASCII.GetString(bb.GetRange(6, 6).ToArray());
                        // Byte 12 is one ASCII character for Detail0 and bytes 13 and 14 the
                        // two-letter code. The tail after byte 15 becomes Detail2, and x stays
                        // empty when nothing is left.
                        Code = Encoding.ASCII.GetString(bb.GetRange(13, 2).ToArray());
                        Detail0 = Encoding.ASCII.GetString(bb.GetRange(12, 1).ToArray());
                        bb.RemoveRange(0, 15);
                        if (bb.Count > 0)
                            x = Encoding.ASCII.GetString(bb.ToArray());
                        x = x.Replace("\0", "");
                        if (x.Length > 0)
                            Detail2 = Convert.ToInt16(x);
                        break;
                    case (short)EventTaltavioProtocol.Sms:   //EVENTI TESTUALI
                        Protocol = (short)EventProtocol.Text;
                        DateTime = string.Format("{0:D2}/{1:D2}", bb[4], bb[5]);
                        DateTime += string.Format(" {0:D2}:{1:D2}", bb[2], bb[3]);

                        // Bytes 6 to 12 hold the sender as packed digits, low nibble first, and
                        // nibbles above 9 are skipped as filler: 0x21 adds "12" and 0xF3 adds "3".
                        for (int i = 6; i < 13; i++)
                        {
                            short m = (short)(bb[i] & 0x0f);
                            if (m <= 9)
                                SenderCode += string.Format("{0}", m);
                            m = (short)((bb[i] & 0xf0) >> 4);
                            if (m <= 9)
                                SenderCode += string.Format("{0}", m);
                        }

                        // Text runs from byte 14 up to, but not including, the last byte, with
                        // NULs removed.
                        Text = Encoding.ASCII.GetString(bb.GetRange(14, bb.Count - 15).ToArray()).Replace("\0", "");
                        Category = (short)EventCategory.Varie;
                        // Text shaped as #code# becomes a SIA event. "#BA05#..." has its second
                        // '#' at index 5, giving Code "BA", Detail2 5 and Protocol Sia. That '#'
                        // must be at index 3 or later, so at least two characters lie between the
                        // two.
                        if (Text.StartsWith("#"))
                        {
                            int pointer = Text.IndexOf("#", 1);
                            if (pointer >= 3)
                            {
                                string parsingText = Text.Substring(1, pointer - 1);
                                if (parsingText.Length >= 2)
                                    Code = parsingText.Substring(0, 2);
                                if (parsingText.Length > 2)
                                    Detail2 = Convert.ToInt16(parsingText.Substring(2, parsingText.Length - 2));
                                //Converto il messaggio da Text a Sia
                                Protocol = (short)EventProtocol.Sia;
                            }
                        }
                        break;
                }
                Error = false;
            }
            catch
            {
            }
        }

        #endregion //Costruttori

        #region Metodi


        /// <summary>
        /// Reads two-letter modifiers from the front of s while they are recognised, cutting each
        /// key and its value off s, so the caller's string is left at the first non-modifier. The
        /// loop stops when fewer than two characters remain. An s shorter than two characters
        /// throws at the first Substring, which the calling constructor catches.
        /// </summary>
        private List<SiaModifier> GetSiaModifiers(ref string s)
        {
            List<SiaModifier> sm = new List<SiaModifier>();
            string key = s.Substring(0, 2);

            while (SiaModifier.IsSiaModifier(key))
            {
                SiaModifier m = new SiaModifier();
                m.Key = s.Substring(0, 2);
                m.Value = m.GetModifierValue(s);
                sm.Add(m);
                // Only the characters returned as the value are removed, so for keys whose value
                // is empty just the two-letter key is stripped.
                s = s.Substring(m.Key.Length + m.Value.Length);
                if (s.Length < 2)
                    break;
                key = s.Substring(0,2);
            }
            return sm;
        }

        #endregion //Metodi
    }
}
