/*
 * Collects bytes from one endpoint in Buffer, turns each frame into a DailyEvent for the event
 * queue, and collects replies that the caller drains through Answer. The Taltavio path decrypts
 * the buffer and reads binary frames with the CommFunctions state machine using the XREC id,
 * answering each frame with a one-byte framed reply. The standard ASCII path cuts LF...CR frames,
 * checks a hexadecimal CRC, reads token, sequence, receiver, account and event fields, and answers
 * ACK, DUH or NAK. The private parsers set ProtocolStatus and protocolError, which the public
 * loops read to decide whether to wait for more bytes and what to log.
 */
#region Using directives
using System.Collections.Generic;
using System;
using System.Linq;
using System.Net;
using System.Text;
using DravoTec;
using DravoTec.Models;
using AlneTo;
using AlneTo.Comm;
using CommFunctions = AlneTo.Comm.CommFunctions;

#endregion

namespace AlneTo {
    internal class Sender {
        #region Enumerators

        /// <summary>
        /// IncompleteData means the unparsed bytes were kept and parsing should run again once more
        /// data arrives.
        /// </summary>
        public enum ProtocolStatusId {
            Ok,
            IncompleteData,
            Err
        }

        #endregion

        private readonly EndPoint _endPoint;

        private readonly string _encryptionKey;
        private DailyEventQueue _eventQueue;
        private readonly LogQueue _logQueue;
        private string _name;

        private string protocolError = string.Empty;
        private List<byte> answer = new List<byte>();

        #region Public objects

        public List<byte> Buffer { get; set; } = new List<byte>();

        public ProtocolStatusId ProtocolStatus { get; private set; } = ProtocolStatusId.Err;
        #endregion

        public Sender(EndPoint sender, DailyEventQueue eventQueue, LogQueue logQueue, string encryptionKey = "") {
            _endPoint = sender;
            _encryptionKey = encryptionKey;
            _eventQueue = eventQueue;
            _logQueue = logQueue;
            _name = $"{_endPoint}";
        }

        public string Name => _name;

        public EndPoint EndPoint => _endPoint;

        /// <summary>
        /// Returns a copy of the collected reply bytes and empties the store, so a second read
        /// right after returns an empty list.
        /// </summary>
        public List<byte> Answer {
            get {
                var test = new List<byte>();
                test.AddRange(answer);
                answer.Clear();
                return test;
            }
        }

        /// <summary>
        /// Enqueues one DailyEvent and one reply per frame, and stops at an incomplete frame so
        /// that its bytes stay for the next call.
        /// </summary>
        public void ReadBufferAsTaltavio() {
            var pId = (int)CommFunctions.PanelId.XREC;
            var decriptedBuffer = Functions.Taltavio_Decrypto(Buffer);
            var s = "[" + Functions.GetBufferAsString(decriptedBuffer) + "]";
            _logQueue.Enqueue($">>{_name}", (LogId)(-1), s);
            while (decriptedBuffer.Count > 0) {
                var data = ReadCompleteBufferAsTaltavio(pId, decriptedBuffer);
                // An incomplete frame leaves decriptedBuffer untouched, so without this break the
                // loop would parse the same bytes forever.
                if (ProtocolStatus == ProtocolStatusId.IncompleteData) {
                    break;
                    //richiede di completare i dati per l'esame a seguire
                }
                if (protocolError.Length > 0) _logQueue.Enqueue($">>{_name}",protocolError);

                if (data != null) {
                    var dailyEvent = new DailyEvent(data);
                    _eventQueue.Enqueue(dailyEvent);

                    //CREATE ANSWER
                    var rBuffer = new List<byte>();
                    // The reply payload is the single byte 0x50, framed by LLD_WriteData and then
                    // encrypted.
                    rBuffer.Add(0x50);
                    rBuffer = CommFunctions.LLD_WriteData(pId, rBuffer);
                    s = "[" + Functions.GetBufferAsString(rBuffer) + "]";
                    _logQueue.Enqueue($"<<{_name}", (LogId)(-2), s);
                    answer.AddRange(Functions.Taltavio_Crypto(rBuffer));
                }
            }

            //copy encrypted buffer
            var j = Buffer.Count - decriptedBuffer.Count;
            Buffer.RemoveRange(0, j);
        }

        /// <summary>
        /// Unlike LLD_ReadData, the scan does not stop on a mismatch; it retries the same state on
        /// the next byte, so leading junk is skipped. Example: 0x99 0x20 0xCC 0xAA 0x00 sets Err at
        /// n=0, then matches the header from n=1. protocolError is reset per byte, so only the
        /// error of the last byte examined survives.
        /// </summary>
        private List<byte> ReadCompleteBufferAsTaltavio(int pId, List<byte> lld) {
            List<byte> res = null;
            var lenght = 0;
            var status = CommFunctions.EnumCommProtocolStatus.FirstClass;

            var i = 0;

            for (var n = 0; n < lld.Count; n++) {
                i = n;
                protocolError = "";
                switch (status) {
                case CommFunctions.EnumCommProtocolStatus.FirstClass:
                    if (lld[n] == 32)
                        status = CommFunctions.LLD_GetNextStatus(pId, status);
                    else
                    {
                        ProtocolStatus = ProtocolStatusId.Err;
                        protocolError = $"*** ERROR FIRST_CLASS ({n}) ***";
                    }
                    break;
                case CommFunctions.EnumCommProtocolStatus.FirstAddress:
                    if (lld[n] == 204)
                        status = CommFunctions.LLD_GetNextStatus(pId, status);
                    else
                    {
                        ProtocolStatus = ProtocolStatusId.Err;
                        protocolError = $"*** ERROR FIRST_ADDRESS ({n}) ***";
                    }
                    break;
                case CommFunctions.EnumCommProtocolStatus.SecondClass:
                    if (lld[n] == 170)
                        status = CommFunctions.LLD_GetNextStatus(pId, status);
                    else
                    {
                        ProtocolStatus = ProtocolStatusId.Err;
                        protocolError = $"*** ERROR SECOND_CLASS ({n}) ***";
                    }
                    break;
                case CommFunctions.EnumCommProtocolStatus.SecondAddress:
                    if (lld[n] == 0)
                        status = CommFunctions.LLD_GetNextStatus(pId, status);
                    else
                    {
                        ProtocolStatus = ProtocolStatusId.Err;
                        protocolError = $"*** ERROR SECOND_ADDRESS ({n}) ***";
                    }
                    break;
                case CommFunctions.EnumCommProtocolStatus.LenghtFrame:
                    lenght = lld[n];
                    if (lld[n] != 0)
                        status = CommFunctions.LLD_GetNextStatus(pId, status);
                    else
                    {
                        ProtocolStatus = ProtocolStatusId.Err;
                        protocolError = $"*** ERROR LENGHT_FRAME ({n}) ***";
                    }
                    break;
                case CommFunctions.EnumCommProtocolStatus.LenghtFrame2:
                    // With XREC as pId a single length byte follows the header, so this two-byte
                    // branch is not reached from ReadBufferAsTaltavio.
                    lenght = lld[n] + 256 * lld[n + 1];
                    if (lenght > 0)
                        status = CommFunctions.LLD_GetNextStatus(pId, status);
                    else
                    {
                        ProtocolStatus = ProtocolStatusId.Err;
                        protocolError = $"*** ERROR LENGHT_FRAME_2 ({n}) ***";
                    }
                    n++;
                    break;
                case CommFunctions.EnumCommProtocolStatus.DataFrame:
                    if (lld.Count < n + lenght + 2)
                    {
                        ProtocolStatus = ProtocolStatusId.IncompleteData;
                        protocolError = $"*** TRAMA NON COMPLETA ({n}) ***";
                    }
                    else
                    {
                        // i is the low CRC byte, the last byte of the frame. On success the two
                        // CRC bytes are cut from res, and n = lld.Count ends the scan.
                        i = n - 1 + lenght + 2;
                        res = lld.GetRange(n, lenght + 2);
                        if (CommFunctions.CRC_Test(res, lenght, pId))
                        {
                            res.RemoveRange(lenght, 2);
                            n = lld.Count;
                            ProtocolStatus = ProtocolStatusId.Ok;
                        }
                        else
                        {
                            ProtocolStatus = ProtocolStatusId.Err;
                            protocolError = $"*** ERROR CRC ({n}) ***";
                        }
                    }
                    break;
                default:
                    ProtocolStatus = ProtocolStatusId.Err;
                    protocolError = $"*** ERROR STATUS ({n}) ***";
                    break;
                }
            }
            // On incomplete data nothing is removed, so the partial frame is parsed again from its
            // start once more bytes arrive.
            if (ProtocolStatus != ProtocolStatusId.IncompleteData) {
                lld.RemoveRange(0, i + 1);
            }
            return res;
        }

        /// <summary>
        /// A frame is the bytes between a line feed (10) and the next carriage return (13).
        /// Everything up to and including the line feed is discarded, and with no line feed the
        /// whole buffer is dropped. Example: "\nABCD\r" yields data "ABCD" and empties Buffer.
        /// </summary>
        public void ReadBufferAsStandardAscii() {
            while (Buffer.Count > 0) {
                var index = Buffer.FindIndex(b => b == 10);
                if (index < 0) {
                    Buffer.Clear();
                    ProtocolStatus = ProtocolStatusId.Err;
                    protocolError = "Init char not found";
                    return;
                }
                if (index >= 0) Buffer.RemoveRange(0, index + 1);

                var end = Buffer.FindIndex(b => b == 13);
                // The bytes after the line feed stay in Buffer, and the caller sees
                // IncompleteData.
                if (end < 0) {
                    ProtocolStatus = ProtocolStatusId.IncompleteData;
                    protocolError = "Data not complete";
                    return;
                }

                //Copy data and remove data from buffer
                var data = Buffer.GetRange(0, end);
                Buffer.RemoveRange(0, end + 1);

                var dailyEvent = ReadCompleteBufferAsStandardAscii(data);

                if (dailyEvent != null) {
                    _eventQueue.Enqueue(dailyEvent);
                }
                if (protocolError.Length > 0) _logQueue.Enqueue($">>{_name}",protocolError);
            }
        }

        /// <summary>
        /// Each GetData call consumes what it reads, so the reads below must follow the frame
        /// order: four hex CRC digits, four hex length digits, "token", a four-character sequence,
        /// R receiver, L account, [event] and a time stamp. A DailyEvent is returned on every path,
        /// built from the raw text until the event fields are reached.
        /// </summary>
        private DailyEvent ReadCompleteBufferAsStandardAscii(List<byte> buf) {
            var idToken = string.Empty;
            var sequenceNumber = string.Empty;
            var receiverNumber = string.Empty;
            var accountPrefix = string.Empty;
            var accountNumber = string.Empty;
            var eventQualifier = string.Empty;
            var eventCode = string.Empty;
            var eventPartition = string.Empty;
            ProtocolStatus = ProtocolStatusId.Err;

            var f = Encoding.ASCII.GetString(buf.ToArray());
            var dailyEvent = new DailyEvent(f);

            var encrypted = false;
            //============================================
            //SIA-DC09 SPEC
            //============================================
            //|...|...|...|...|...|...|...|EOM|
            //LF
            //HH  CRC
            //LL  Lenght
            //(Data in HEX format)
            //RFC  SeqNum
            //Rrrrrr Receiver
            //L  Prefix
            //aaaaaaaaaaaaaaaa Account
            //„_‟ Space Character
            //hh:mm:ss Hours, Minutes, and Seconds
            //mm-dd-yyyy Month, Day, and 4 Digit Year
            //[(*)(BIN)|(CSDATA)]  CSDATA

            try {
                //CRC CHECK
                var crc = Convert.ToInt32(Encoding.ASCII.GetString(buf.ToArray(), 0, 4), 16);
                buf.RemoveRange(0, 4);
                var lenght =  Convert.ToInt32(Encoding.ASCII.GetString(buf.ToArray(), 0, 4), 16);
                buf.RemoveRange(0, 4);
                // The CRC is computed over what follows the eight hex digits. Non-hex digits make
                // Convert throw, which the outer catch turns into a NAK.
                var c = new Crc();
                if (crc != c.sia_crc1(buf)) {
                    // Returning here skips the reply switch, so no answer is queued for a CRC
                    // mismatch or a missing token.
                    ProtocolStatus = ProtocolStatusId.Err;
                    protocolError = "Crc error";
                    return dailyEvent;
                }

                idToken = GetData(buf, 0x22, 0x22);
                if (idToken.Length == 0) {
                    protocolError = "IdToken null";
                    return dailyEvent;
                }

                // A leading '*' on the token means the part after the account is decrypted with
                // _encryptionKey before the event field is read.
                if (idToken.StartsWith("*")) {
                    encrypted = true;
                    idToken = idToken.Substring(1);
                }

                sequenceNumber = Encoding.ASCII.GetString(buf.ToArray(), 0, 4);
                buf.RemoveRange(0, 4);

                // Example: with "R0L0#1234[#1234|NBA01]" left, the receiver is "0", and the next
                // call reads "0#1234", which is split into prefix "0" and account "#1234" (the '#'
                // is kept). The event field then yields partition "#1234" and code "NBA01".
                receiverNumber = GetData(buf, 0x52, 0x4C);

                var index=-1;
                //Logged Account and eventually Space Character and Time Stamp
                var sPrefixAndAccount =GetData(buf, 0x4C, 0x5B); //[

                //Copy data and remove data from buffer
                accountPrefix = sPrefixAndAccount;
                accountNumber = "";

                if (sPrefixAndAccount.Length > 0) {
                    // Account text without '#' gives index -1, so Substring throws and the outer
                    // catch turns the frame into a NAK.
                    index = sPrefixAndAccount.IndexOf('#');
                    if (index == 0) {
                        accountPrefix = "";
                        accountNumber = sPrefixAndAccount.Remove(0, index);
                    } else {
                        accountPrefix = sPrefixAndAccount.Substring(0, index);
                        accountNumber = sPrefixAndAccount.Remove(0, index);
                    }
                }

                if (encrypted) {
                    var decrypted = AesExample.DecryptStringFromBytes_Aes(buf.ToArray(), Encoding.ASCII.GetBytes(_encryptionKey), new byte[16]);
                    buf = Encoding.ASCII.GetBytes(decrypted).ToList();
                }

                //Event String
                var sEvent = GetData(buf, 0x5B, 0x5D); //]
                if (sEvent.Length == 0) {
                    protocolError = "Null event data";
                }
                // Without '|', partition and code stay empty, yet parsing continues and can still
                // end with Ok.
                index = sEvent.IndexOf('|');
                if (index > 0) {
                    eventPartition = sEvent.Substring(0, index);
                    eventCode = sEvent.Remove(0, index + 1);
                }

                dailyEvent = new DailyEvent(idToken, eventPartition, eventCode);
                dailyEvent.Frame = f;

                // The remainder "_hh:mm:ss,MM-dd-yyyy" has no brackets, so this call returns empty
                // without consuming anything, and the stamp is read from the whole remainder
                // instead.
                var sDateTimeStamp = GetData(buf, 0x5B, 0x5D); //]
                var timeStamp = Encoding.ASCII.GetString(buf.ToArray());

                if (timeStamp.Length > 0) {
                    //Check date time values
                    try {
                        // Characters 1 to 8 are the time, and from index 10 on is the date, parsed
                        // as en-US with '-' turned into '/'. Only validity is checked: a bad stamp
                        // sets protocolError, but ProtocolStatus still becomes Ok.
                        var dtReceived = Convert.ToDateTime(timeStamp.Substring(1, 8));
                        var dtSent = Convert.ToDateTime(timeStamp.Substring(10).Replace('-', '/'), new System.Globalization.CultureInfo("en-US"));
                    }
                    catch (Exception) {
                        protocolError = "Timestamp not valid";
                        //Invalid Format Time
                    }
                }

                ProtocolStatus = ProtocolStatusId.Ok;
            }
            catch (Exception) {
                protocolError = "BufferIN data not valid";
            }

            switch (ProtocolStatus) {
            case ProtocolStatusId.IncompleteData:
                break;
            case ProtocolStatusId.Ok:
                // A parsed frame whose token is in IdToken.List gets ACK echoing the partition, an
                // unknown token gets DUH, and every other status gets NAK.
                if (!IdToken.List.Contains(idToken))
                    answer.AddRange(GetAnswerForStandardAscii(sequenceNumber, receiverNumber, accountPrefix,
                        accountNumber, eventPartition, "DUH"));
                else
                    answer.AddRange(GetAnswerForStandardAscii(sequenceNumber, receiverNumber, accountPrefix,
                        accountNumber, eventPartition, "ACK"));
                break;
            default:
                answer.AddRange(GetAnswerForStandardAscii(sequenceNumber, receiverNumber, accountPrefix, accountNumber,
                    eventPartition, "NAK"));
                break;
            }

            return dailyEvent;
        }

        /// <summary>
        /// The body is text, sequence, R receiver, L prefix and account, a bracket field and a
        /// local "_HH:mm:ss,MM-dd-yyyy" stamp. Its length goes in front as four hex digits, then
        /// the CRC of length plus body as four more, all wrapped in LF and CR. Example: the NAK
        /// body "NAK0000R0L00[]" plus the 20-character stamp is 34 characters long, so its prefix
        /// is "0022".
        /// </summary>
        private static List<byte> GetAnswerForStandardAscii(string sequenceNumber, string receiverNumber,
            string accountPrefix,
            string accountNumber, string eventSender, string text) {
            var response = text;
            switch (text) {
            case "NAK":
                response += "0000";
                response += "R0";
                response += "L00";
                response += "[]";
                break;
            case "DUH":
                response += sequenceNumber;
                if (receiverNumber.Length > 0) response += "R" + receiverNumber;
                response += "L" + accountPrefix + accountNumber;
                response += "[]";
                break;
            case "ACK":
                response += sequenceNumber;
                if (receiverNumber.Length > 0) response += "R" + receiverNumber;
                response += "L" + accountPrefix + accountNumber;
                response += "[" + eventSender + "]";
                break;
            }
            response += DateTime.Now.ToString("_HH:mm:ss,MM-dd-yyyy");

            response = response.Length.ToString("X4") + response;
            var c = new Crc();
            response = c.sia_crc1(response).ToString("X4") + response;

            return Encoding.ASCII.GetBytes($"\n{response}\r").ToList();
        }

        /// <summary>
        /// Drops c1 only when it is the first byte, then reads up to the first c2 and removes
        /// through it. When c2 is absent it returns an empty string and removes nothing more.
        /// </summary>
        private static string GetData(List<byte> buf, byte c1, byte c2) {
            var data = "";
            var index = buf.IndexOf(c1);
            if (index == 0) buf.RemoveRange(0, index + 1);
            index = buf.IndexOf(c2);
            if (index < 0) return data;

            data = Encoding.ASCII.GetString(buf.GetRange(0, index).ToArray());
            buf.RemoveRange(0, index + 1);

            return data;
        }
    }
}
