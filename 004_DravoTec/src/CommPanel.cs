/*
 * Runs one side of a framed, optionally encrypted byte protocol with a panel. Each call of
 * CommunicationDataHandler takes at most one frame's payload out of BufferIN, lets
 * HLD_ReadWriteData choose the reply from the payload's first byte, and then frames, checksums and
 * queues that reply with AppendOUT_ByteList. Commands come in through AppendCommand and run one at
 * a time: a dequeued command is marked ToSend, goes out when a 0x50 poll is handled, becomes Sent,
 * and ends through CloseCommand or Close. Programming, memory and audio transfers share the
 * currentPoint cursor and the _programming, _memory and _audio buffers, which advance chunk by
 * chunk as the panel answers. Status and event messages update Status, StatusTime, StatusChanged
 * and the shared DailyEventQueue, and Model doubles as the frame format selector for both
 * directions.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using DravoTec.Models;
using System.IO;
using System.Linq;
using System.Text;

namespace DravoTec
{
    public class CommPanel : Comm
    {
        /// <summary>
        /// Steps of the frame parser in LLD_ReadData, in the order the bytes arrive: two
        /// class/address bytes each, a one- or two-byte length, then the payload with its two CRC
        /// bytes, which the DataFrame step checks in one go.
        /// </summary>
        private enum EnumCommProtocolStatus
        {
            Init = 0,
            FirstClass,
            FirstAddress,
            SecondClass,
            SecondAddress,
            LenghtFrame,
            LenghtFrame2,
            DataFrame,
            CrcHigh,
            CrcLow
        }

        /// <summary>
        /// Sent back in the 0x70 reply as one byte per character, each reduced by 0x30, so digit
        /// characters become the values 0 to 9.
        /// </summary>
        public string Password { get; set; } = "";
        /// <summary>
        /// When true, the whole incoming buffer goes through Functions.Taltavio_Decrypto before
        /// parsing and every built frame goes through Functions.Taltavio_Crypto before sending; the
        /// plain bytes are logged in both directions.
        /// </summary>
        public bool DataEncrypted { get; set; } = true;
        /// <summary>
        /// Chunk size in bytes for programming and audio uploads: each 0x43 from the panel moves
        /// currentPoint forward by this much, and the last chunk is cut to whatever remains.
        /// </summary>
        int Block { get; set; } = 512;
        public byte FistClass { get; set; } = 0;
        public byte FistAddress { get; set; } = 0;
        public byte SecondClass { get; set; } = 0;
        public byte SecondAddress { get; set; } = 0;
        /// <summary>
        /// Status starts null so that the first 0x14 or 0x4C message is logged as the panel coming
        /// online; Model is passed as the frame format selector to both low-level driver methods.
        /// </summary>
        public CommPanel(int model, bool ssl, DailyEventQueue eventQueue, LogQueue logQueue) : base(ssl, logQueue)
        {
            _status = null;
            _statusTime = DateTime.MinValue;
            this.lastCheck = DateTime.Now.AddSeconds(60);
            Model = model;
            Timeout = 60;
            SecurityTimeout = 5;
            // LastTimeout is pushed 5 seconds ahead here and again each time
            // CommunicationDataHandler sends a frame.
            LastTimeout = DateTime.Now.AddSeconds(5);
            LogName = "Panel";
            _eventQueue = eventQueue;
        }
        public int Id{ get; set; }
        public int Model { get; set; }
        /// <summary>
        /// Payload of the latest 0x14 or 0x4C message without its code byte, extended by 0x6C, 0x6D
        /// and 0x7A continuation messages; it stays null until the first full status arrives.
        /// </summary>
        public List<byte> Status { get => _status; set => _status = value; }
        public DateTime StatusTime { get => _statusTime; set => _statusTime = value; }
        /// <summary>
        /// Set when a status message replaces Status and when the connection closes; nothing in
        /// this class clears it.
        /// </summary>
        public bool StatusChanged { get => _statusChanged; set => _statusChanged = value; }

        private DateTime _statusTime;
        private DateTime lastCheck;
        private readonly DailyEventQueue _eventQueue;
        private bool _statusChanged = false;
        private List<byte> _status = null;
        private List<byte> _memory = null;
        private List<byte> _programming = null;
        private List<byte> _audio = null;
        private PanelPrgBlk _blk = null;

        /// <summary>
        /// memoryEventSize is the divisor that turns the byte count of _memory into an event index,
        /// while memorySize, programmingSize and audiosize are the byte totals at which each
        /// download ends.
        /// </summary>
        int memoryEventSize = 0;
        int memorySize = 0;
        int programmingSize = 0;
        int audiosize = 0;
        /// <summary>
        /// Starting offset for PRG_SendNoCode when currentPoint is still 0.
        /// </summary>
        int codeStartByte = 0;

        /// <summary>
        /// Cursor shared by whichever transfer is running: a byte offset for programming and audio,
        /// an event index for memory. Negative values are flipped positive before use, and
        /// CloseCommand puts it back to 0.
        /// </summary>
        int currentPoint = 0;

        /// <summary>
        /// AppendCommand fills the queue and CommunicationDataHandler drains it one command at a
        /// time; cmd is the command currently being worked, and it is the one CloseCommand closes.
        /// </summary>
        ConcurrentQueue<Command> cmdQueue = null;
        Command cmd = null;

        /// <summary>
        /// Set by StopCommand and checked at each chunk step of a transfer; CloseCommand reads it
        /// to choose the Stopped or Complete log and then clears it.
        /// </summary>
        bool _stopCommand = false;

        private string GetFilePath(string filename)
        {
            string tempPath = "";
            return tempPath;
        }

        /// <summary>
        /// Runs one receive/reply step. At most one frame is parsed from BufferIN and at most one
        /// queued command is started, and a framed reply is queued whenever a payload, real or
        /// injected, was processed.
        /// </summary>
        public override void CommunicationDataHandler()
        {
            List<byte> bOut = new List<byte>();
            List<byte> bIn = new List<byte>();
            // LLD_ReadData removes the bytes it consumed from BufferIN and returns null when no
            // complete frame with a valid CRC is available; that null becomes an empty list.
            if (BufferIN.Count > 0) bIn = LLD_ReadData(Model, BufferIN);
            if (bIn == null) bIn = new List<byte>();

            // A placeholder Command keeps cmd non-null, so its WorkingStatus can be tested below
            // before any real command has been queued, or after TryDequeue has left it null.
            if (cmdQueue == null) cmdQueue = new ConcurrentQueue<Command>();
            if (cmd == null) cmd = new Command();

            // A new command is taken only once the current one is Closed, so commands never
            // overlap.
            if (!cmdQueue.IsEmpty && cmd.WorkingStatus == CommandWorkingStatus.Closed)
            {
                cmdQueue.TryDequeue(out cmd);
                if (cmd != null)
                {
                    // A command rejected during preparation is closed at once, which lets a later
                    // call dequeue the next one.
                    if (!CommunicationCommandHandler(cmd)) cmd.Close();
                    else
                    {
                        cmd.WorkingStatus = CommandWorkingStatus.ToSend;
                        // When nothing was received, a synthetic 0x50 poll is fed to
                        // HLD_ReadWriteData, so the ToSend command is built and sent in this same
                        // call instead of waiting for the panel to poll.
                        if (bIn.Count == 0)
                        {
                            bIn.Add(0x50);
                            AppendLog(LogId.CmdInProgressOnSilence, "", LogLevel.Test, false);
                        }
                        else AppendLog(LogId.CmdInProgress, "", LogLevel.Test, false);
                    }
                }
            }

            if (bIn.Count > 0)
            {
                // HLD_ReadWriteData returns at least one byte, so every processed payload produces
                // a frame. Model is read again after it, so a 0x4F message that changes Model also
                // changes the framing of its own reply.
                bOut = HLD_ReadWriteData(bIn, cmd);
                bOut = LLD_WriteData(Model, bOut);
            }

            if (bOut.Count > 0)
            {
                AppendOUT_ByteList(bOut);
                // Each sent frame pushes LastTimeout a further 5 seconds ahead.
                LastTimeout = DateTime.Now.AddSeconds(5);
            }
        }
        /// <summary>
        /// Prepares a dequeued command before it is sent. Upload commands need their file loaded
        /// into _programming or _audio, and any other id is accepted as it is. Returns false after
        /// logging cmd_NotQueued when the path is empty or reading the file throws.
        /// </summary>
        private bool CommunicationCommandHandler(Command cmd)
        {
            bool toReturn = false;
            switch (cmd.Id)
            {
                case CommandId.None:
                    break;
                case CommandId.PRG_Send:
                case CommandId.PRG_SendNoCode:
                    try
                    {
                        string filePath = GetFilePath(cmd.Txt);
                        if (filePath.Length > 0)
                        {
                            // The file's bytes replace any earlier content of _programming, and
                            // HLD_OnSendingPrgOutput later slices this buffer into Block-sized
                            // chunks.
                            if (_programming == null) _programming = new List<byte>();
                            _programming.Clear();
                            _programming.AddRange(File.ReadAllBytes(filePath).ToList());

                            toReturn = true;
                        }
                    }
                    catch (Exception ex)
                    {

                    }
                    break;
                case CommandId.Audio_Send:
                    try
                    {
                        string filePath = GetFilePath(cmd.Txt);
                        if (filePath.Length > 0)
                        {
                            if (_audio == null) _audio = new List<byte>();
                            _audio.Clear();
                            _audio.AddRange(File.ReadAllBytes(filePath).ToList());

                            toReturn = true;
                        }
                    }
                    catch (Exception ex)
                    {

                    }
                    break;
                // Every other id needs no preparation and is accepted.
                default:
                    toReturn = true;
                    break;
            }

            if (!toReturn)
            {
                AppendLog(LogId.cmd_NotQueued, "", LogLevel.Test, false);
            }
            return toReturn;
        }

        /// <summary>
        /// Raises StatusChanged when the connection closes, so a reader of the status sees a change
        /// even though Status itself is not touched.
        /// </summary>
        public override void CommunicationClosingHandler()
        {
            StatusChanged = true;
        }

        #region Lower Level Driver
        /// <summary>
        /// One byte step of a 16-bit CRC held as a high and a low byte. The new byte is XORed into
        /// the high byte, and shifted copies of the result are folded into the new high and low
        /// bytes: d*0x10 and d*0x20 masked to a byte are left shifts, and d/0x08, d/0x10 and d/0x80
        /// are right shifts. The result is low + high*256, so it stays within 0 to 65535.
        /// </summary>
        private static int CRC_Calculate(int crc, byte dato)
        {
            byte high = 0, low = 0;

            high = (byte)Math.Abs(crc / 256);
            low = (byte)Math.Abs(crc % 256);
            byte d = (byte)(high ^ dato);
            high = (byte)(low ^ (d * 0x0010 & 0xff) ^ (d / 0x0008) ^ (d / 0x0080) ^ (d & 0x00F0));
            low = (byte)(d ^ (d / 0x0010) ^ (d * 0x0020 & 0x00ff) ^ (d * 0x0002 & 0x00E0));
            crc = low + high * 256;
            return crc;
        }
        /// <summary>
        /// CRC over an outgoing frame from index 4 on, so the four address bytes AA 00 20 CC are
        /// left out and only the length byte(s) and the payload count.
        /// </summary>
        private static int CRC_Get(List<byte> tmp)
        {
            int crc = 0;
            int startIndex = 4;
            for (int i = startIndex; i < tmp.Count; i++)
                crc = CRC_Calculate(crc, tmp[i]);
            return crc;
        }
        /// <summary>
        /// Checks a received payload together with its two trailing CRC bytes. The length is fed in
        /// first: two bytes, low first, when pId is 24 or more and not 25, otherwise one byte. Then
        /// the payload and the CRC bytes follow, and the check passes when the running value ends
        /// at zero, matching LLD_WriteData, which appends the high byte and then the low byte.
        /// </summary>
        private static bool CRC_Test(List<byte> b, int lenght, int pId)
        {
            int crc = 0;
            if (pId >= 24 && pId != 25)
            {
                crc = CRC_Calculate(crc, (byte)(lenght % 256));
                crc = CRC_Calculate(crc, (byte)(lenght / 256));
            }
            else
            {
                crc = CRC_Calculate(crc, (byte)lenght);
            }

            for (int i = 0; i < b.Count; i++)
            {
                crc = CRC_Calculate(crc, b[i]);
            }
            return crc == 0;
        }
        /// <summary>
        /// Gives the parser step that follows currentStatus. Only SecondAddress branches: it picks
        /// a two-byte length when pId is above 24 and not 25. CrcLow and any unknown value go back
        /// to Init.
        /// </summary>
        private static EnumCommProtocolStatus LLD_GetNextStatus(int pId, EnumCommProtocolStatus currentStatus)
        {
            EnumCommProtocolStatus toReturn;
            switch (currentStatus)
            {
                case EnumCommProtocolStatus.Init:
                    toReturn = EnumCommProtocolStatus.FirstClass;
                    break;
                case EnumCommProtocolStatus.FirstClass:
                    toReturn = EnumCommProtocolStatus.FirstAddress;
                    break;
                case EnumCommProtocolStatus.FirstAddress:
                    toReturn = EnumCommProtocolStatus.SecondClass;
                    break;
                case EnumCommProtocolStatus.SecondClass:
                    toReturn = EnumCommProtocolStatus.SecondAddress;
                    break;
                case EnumCommProtocolStatus.SecondAddress:
                    if (pId > 24 && pId != 25) toReturn = EnumCommProtocolStatus.LenghtFrame2;
                    else toReturn = EnumCommProtocolStatus.LenghtFrame;
                    break;
                case EnumCommProtocolStatus.LenghtFrame:
                    toReturn = EnumCommProtocolStatus.DataFrame;
                    break;
                case EnumCommProtocolStatus.LenghtFrame2:
                    toReturn = EnumCommProtocolStatus.DataFrame;
                    break;
                case EnumCommProtocolStatus.DataFrame:
                    toReturn = EnumCommProtocolStatus.CrcHigh;
                    break;
                case EnumCommProtocolStatus.CrcHigh:
                    toReturn = EnumCommProtocolStatus.CrcLow;
                    break;
                default:
                    toReturn = EnumCommProtocolStatus.Init;
                    break;
            }
            return toReturn;
        }
        /// <summary>
        /// Extracts one payload from lldIn and removes the bytes it consumed. Each pass restarts
        /// parsing at the front of what is left. A header or CRC error drops the bytes up to and
        /// including the failing position and tries again, an incomplete frame leaves lldIn as it
        /// is for a later call, and a good frame stops the loop. Returns the payload without its
        /// length or CRC bytes, or null.
        /// </summary>
        private List<byte> LLD_ReadData(int pId, List<byte> lldIn)
        {
            if (lldIn == null) return null;

            List<byte> toReturn = null;
            int lenght = 0;
            EnumCommProtocolStatus status;
            bool error;
            // conta holds the last byte index this pass has dealt with: -1 means wait for more
            // data, and a value of 0 or more is how far to trim lldIn.
            int conta = -100;
            while (lldIn.Count > 0)
            {
                string error_txt = "";
                List<byte> data = new List<byte>();
                // The whole remaining buffer is decrypted again on every pass, starting from its
                // first byte.
                if (DataEncrypted)
                {
                    data.AddRange(Functions.Taltavio_Decrypto(lldIn, 0));
                    _logQueue.Enqueue(string.Format(">>{0}:{1}", RemoteIp, RemotePort),
                        LogId.ByteIn, "[" + Functions.GetBufferAsString(data, "") + "] unencrypted ", LogLevel.Test, false);
                }
                else data.AddRange(lldIn);

                // Parsing starts at FirstClass, so the first four bytes must be 20 CC AA 00 in
                // that order.
                status = EnumCommProtocolStatus.FirstClass;
                for (int i = 0; i < data.Count; i++)
                {
                    error = false;
                    conta = i;
                    error_txt = "";
                    switch (status)
                    {
                        case EnumCommProtocolStatus.Init:
                            break;
                        case EnumCommProtocolStatus.FirstClass:
                            error = (data[i] != 0x20);
                            if (error) { }
                            else status = LLD_GetNextStatus(pId, status);
                            break;
                        case EnumCommProtocolStatus.FirstAddress:
                            error = (data[i] != 0xCC);
                            if (error) { }
                            else status = LLD_GetNextStatus(pId, status);
                            break;
                        case EnumCommProtocolStatus.SecondClass:
                            error = (data[i] != 0xAA);
                            if (error) { }
                            else status = LLD_GetNextStatus(pId, status);
                            break;
                        case EnumCommProtocolStatus.SecondAddress:
                            error = (data[i] != 0x00);
                            if (error) { }
                            else status = LLD_GetNextStatus(pId, status);
                            break;
                        // A single-byte length of zero counts as a header error.
                        case EnumCommProtocolStatus.LenghtFrame:
                            lenght = data[i];
                            error = (lenght == 0);
                            if (error) { }
                            else status = LLD_GetNextStatus(pId, status);
                            break;
                        // Two-byte length, low byte first; the extra i++ consumes the second byte.
                        // If only one byte is left, the pass ends with an error.
                        case EnumCommProtocolStatus.LenghtFrame2:
                            error = (data.Count <= i + 1);
                            if (!error)
                            {
                                lenght = data[i] + (data[i + 1] * 256);
                                i++;
                                error = (lenght == 0);
                            }
                            if (error) { }
                            else status = LLD_GetNextStatus(pId, status);
                            break;
                        case EnumCommProtocolStatus.DataFrame:
                            // The payload and both CRC bytes must already be present. Example with
                            // a one-byte length of 3 at index 4: i is 5, so at least 10 bytes are
                            // needed and testData is data[5..9].
                            error = data.Count < i + lenght + 2;
                            // A frame that is too short sets conta to -1, which stops the outer
                            // loop without trimming and keeps the partial frame for the next call.
                            if (error) conta = -1;
                            else
                            {
                                // conta points at the low CRC byte, 9 in the example above, so
                                // trimming removes the whole frame whether or not the CRC passes.
                                conta = i + lenght + 2 - 1;
                                List<byte> testData = data.GetRange(i, lenght + 2);
                                if (CRC_Test(testData, lenght, pId))
                                {
                                    toReturn = new List<byte>();
                                    toReturn.AddRange(testData.GetRange(0, lenght));
                                    // Moving i past the end stops the byte loop after a good
                                    // frame.
                                    i = data.Count;
                                }
                                else
                                {
                                    error = true;
                                    error_txt = string.Format("*** ERROR CRC ({0}) ***", conta);
                                }
                            }
                            break;
                        default:
                            error = true;
                            error_txt = string.Format("*** ERROR STATUS ({0}) ***", conta);
                            break;
                    }
                    // Any error stops this pass. conta still holds the index of the failing byte,
                    // so that many bytes plus one are dropped below and parsing restarts after
                    // them.
                    if (error)
                    {
                        AppendLog(LogId.Error, error_txt, LogLevel.Test, false);
                        break;
                    }
                }
                if (conta == -1)
                {
                    break;
                }

                if (conta >= 0)
                {
                    // Trims lldIn by conta + 1 bytes. A buffer that ends partway through the
                    // header is consumed up to its last byte here and dropped instead of being
                    // kept.
                    lldIn.RemoveRange(0, conta + 1);
                    if (lldIn.Count == 0)
                    {
                        break;
                    }

                    // Stops after one good frame; any bytes that follow it stay in lldIn for the
                    // next call.
                    if (toReturn != null && toReturn.Count > 0)
                    {
                        break;
                    }
                }
            }

            return toReturn;
        }

        /// <summary>
        /// Wraps a reply payload in a frame: the address bytes AA 00 20 CC, a length (two bytes,
        /// low first, when pId is above 24 and not 25, otherwise one byte), the payload, and the
        /// CRC from CRC_Get with its high byte first. Example: the payload 50 with a one-byte
        /// length gives AA 00 20 CC 01 50 followed by the two CRC bytes.
        /// </summary>
        private List<byte> LLD_WriteData(int pId, List<byte> lld)
        {
            // The address pairs are written in the opposite order to the one LLD_ReadData expects
            // on input (20 CC AA 00).
            List<byte> toReturn = new List<byte>() { 0xAA, 0x00, 0x20, 0xCC };

            if (pId > 24 && pId != 25)
            {
                toReturn.Add((byte)(lld.Count % 256));
                toReturn.Add((byte)(lld.Count / 256));
            }
            else
            {
                // The byte cast keeps only the low 8 bits of the count, so this form describes
                // payloads of at most 255 bytes.
                toReturn.Add((byte)lld.Count);
            }

            toReturn.AddRange(lld);
            int crc = CRC_Get(toReturn);
            toReturn.Add((byte)(crc / 256));
            toReturn.Add((byte)(crc % 256));

            // The plain frame is logged before encryption replaces it.
            if (DataEncrypted)
            {
                _logQueue.Enqueue(string.Format(">>{0}:{1}", RemoteIp, RemotePort),
                    LogId.ByteOut, "[" + Functions.GetBufferAsString(toReturn, "") + "] unencrypted ", LogLevel.Test, false);
                toReturn = Functions.Taltavio_Crypto(toReturn, 0);
            }
            return toReturn;
        }
        #endregion
        #region High Level Driver
        /// <summary>
        /// Memory download request: 0x4D plus the wanted event index as two bytes, low first; for
        /// sb = 300 this gives 4D 2C 01.
        /// </summary>
        private List<byte> HLD_OnReceivingMemOutput(int sb)
        {
            List<byte> toReturn = new List<byte>() { 0x4D, (byte)(sb & 0x00FF), (byte)((sb >> 8) & 0x00FF) };
            return toReturn;
        }
        /// <summary>
        /// Programming download request: 0x52 plus the byte offset as two bytes, low first, so
        /// offsets above 65535 lose their upper bits.
        /// </summary>
        private List<byte> HLD_OnReceivingPrgOutput(int currentPoint)
        {
            List<byte> toReturn = new List<byte>() { 0x52, (byte)(currentPoint & 0x00FF), (byte)((currentPoint >> 8) & 0x00FF) };
            return toReturn;
        }
        /// <summary>
        /// Programming upload chunk: 0x57, the offset as two bytes low first, then up to Block
        /// bytes of _programming from that offset. With 1200 bytes loaded and currentPoint 1024,
        /// 1024 is above Count - Block (688), so the last 176 bytes are sent. currentPoint must not
        /// be beyond Count, because GetRange would throw.
        /// </summary>
        private List<byte> HLD_OnSendingPrgOutput(int currentPoint)
        {
            List<byte> toReturn = new List<byte>() { 0x57, (byte)(currentPoint & 0x00FF), (byte)((currentPoint >> 8) & 0x00FF) };
            if (_programming != null)
            {
                if (currentPoint <= _programming.Count - Block)
                    toReturn.AddRange(_programming.GetRange(currentPoint, Block));
                else
                    toReturn.AddRange(_programming.GetRange(currentPoint, _programming.Count - currentPoint));
            }
            return toReturn;
        }
        /// <summary>
        /// Audio download acknowledgement and next request: 0x48, bytes 1 to 3 of the panel's
        /// message echoed back, the size of the next piece as two bytes low first, and the current
        /// offset as three bytes low first. The _audio parameter hides the field of the same name,
        /// and bIn needs at least four bytes.
        /// </summary>
        private List<byte> HLD_OnReceivingAudioOutput(List<byte> bIn, int currentPoint, List<byte> _audio)
        {
            List<byte> toReturn = new List<byte>();
            toReturn.Add(0x48);

            toReturn.Add(bIn[1]);
            toReturn.Add(bIn[2]);
            toReturn.Add(bIn[3]);

            // Asks for only the rest once less than a Block is missing: with audiosize 1000, 700
            // bytes held and Block 512, it asks for 300 (2C 01).
            if (_audio.Count + Block > audiosize)
            {
                toReturn.Add((byte)((audiosize - _audio.Count) & 0x00FF));
                toReturn.Add((byte)(((audiosize - _audio.Count) >> 8) & 0x00FF));
            }
            else
            {
                toReturn.Add((byte)(Block & 0x00FF));
                toReturn.Add((byte)((Block >> 8) & 0x00FF));
            }

            toReturn.Add((byte)(currentPoint & 0x00FF));
            toReturn.Add((byte)((currentPoint >> 8) & 0x00FF));
            toReturn.Add((byte)((currentPoint >> 16) & 0x00FF));
            return toReturn;
        }
        /// <summary>
        /// Audio upload chunk: 0x68, the command's DataInfo bytes, Block as two bytes, the offset
        /// as three bytes and the total audio length as three bytes (all low first), then up to
        /// Block bytes of _audio from the offset, cut at the end the same way as a programming
        /// chunk.
        /// </summary>
        private List<byte> HLD_OnSendingAudioOutput(int currentPoint, List<byte> audioDataInfo)
        {
            List<byte> toReturn = new List<byte>();
            toReturn.Add(0x68);
            toReturn.AddRange(audioDataInfo);

            toReturn.Add((byte)(Block & 0x00FF));
            toReturn.Add((byte)((Block >> 8) & 0x00FF));

            toReturn.Add((byte)(currentPoint & 0x00FF));
            toReturn.Add((byte)((currentPoint >> 8) & 0x00FF));
            toReturn.Add((byte)((currentPoint >> 16) & 0x00FF));

            if (_audio != null)
            {
                toReturn.Add((byte)(_audio.Count & 0x00FF));
                toReturn.Add((byte)((_audio.Count >> 8) & 0x00FF));
                toReturn.Add((byte)((_audio.Count >> 16) & 0x00FF));

                if (currentPoint <= _audio.Count - Block)
                    toReturn.AddRange(_audio.GetRange(currentPoint, Block));
                else
                    toReturn.AddRange(_audio.GetRange(currentPoint, _audio.Count - currentPoint));
            }
            return toReturn;
        }

        /// <summary>
        /// Maps a command id to the one-byte code sent first in its message. Ids not listed fall
        /// back to 0x50, None maps to 0x4C, and the ids in the last group are sent as the low byte
        /// of their own enum value.
        /// </summary>
        private byte HLD_GetNextStep(CommandId id)
        {
            byte commandCode = 0x50; //Check comunication
            switch (id)
            {
                case CommandId.None: commandCode = 0x4C; break; //Login
                case CommandId.Stop_Comm: commandCode = 0x48; break; //Stop Comunication
                case CommandId.PNL_Status: commandCode = 0x14; break;
                case CommandId.GR_On: case CommandId.GR_Int: case CommandId.GR_Par: commandCode = 0x46; break;
                case CommandId.GR_Off: commandCode = 0x51; break;
                case CommandId.RL_On: case CommandId.OC_On: commandCode = 0x56; break;
                case CommandId.RL_Off: case CommandId.OC_Off: commandCode = 0x55; break;
                case CommandId.ZO_Bypass: commandCode = 0x4A; break;
                case CommandId.ZO_Unbypass: commandCode = 0x4B; break;
                case CommandId.ZO_AnalogicValue: commandCode = 0x42; break;
                case CommandId.ZO_Reset: commandCode = 0x67; break;
                case CommandId.MA_Start: commandCode = 0x61; break;
                case CommandId.MA_Stop: commandCode = 0x76; break;
                case CommandId.MA_Reset: commandCode = 0x73; break;
                case CommandId.PO_On: commandCode = 0x01; break;
                case CommandId.PO_Off: commandCode = 0x02; break;
                case CommandId.PO_Overtime: commandCode = 0x03; break;
                case CommandId.OP_Set: commandCode = 0x3E; break;
                case CommandId.OP_Posticipa: commandCode = 0x3F; break;
                case CommandId.OP_Change: commandCode = 0x40; break;
                case CommandId.CU_On: commandCode = 0x0A; break;
                case CommandId.CU_Off: commandCode = 0x0B; break;
                case CommandId.Login_Oberon:
                case CommandId.Login_Cloud:
                    commandCode = 0x2F; break; //CM
                case CommandId.Logout_Oberon:
                case CommandId.Logout_Cloud:
                    commandCode = 0x30; break; //CM
                case CommandId.CU_Change: commandCode = 0x31; break;
                case CommandId.CU_On2: commandCode = 0x32; break;
                case CommandId.CU_Off2: commandCode = 0x33; break;
                case CommandId.TE_On: commandCode = 0x2B; break;
                case CommandId.TE_Off: commandCode = 0x2C; break;
                case CommandId.TE_Test: commandCode = 0x2D; break;
                case CommandId.TE_Change: commandCode = 0x2E; break;
                case CommandId.KR_Preset_1: commandCode = 0x0C; break;
                case CommandId.KR_Preset_2: commandCode = 0x0D; break;
                case CommandId.KR_Preset_3: commandCode = 0x0E; break;
                case CommandId.KR_Preset_4: commandCode = 0x0F; break;
                case CommandId.KR_Preset_5: commandCode = 0x10; break;
                case CommandId.KR_Preset_6: commandCode = 0x11; break;
                case CommandId.KR_Preset_7: commandCode = 0x12; break;
                case CommandId.KR_Preset_8: commandCode = 0x13; break;
                case CommandId.KR_Preset_9: commandCode = 0x16; break;
                case CommandId.KR_Preset_10: commandCode = 0x17; break;
                case CommandId.KR_Preset_11: commandCode = 0x18; break;
                case CommandId.KR_Preset_12: commandCode = 0x19; break;
                case CommandId.KR_Preset_13: commandCode = 0x1A; break;
                case CommandId.KR_Preset_14: commandCode = 0x1B; break;
                case CommandId.KR_Preset_15: commandCode = 0x1C; break;
                case CommandId.KR_Preset_16: commandCode = 0x1D; break;
                case CommandId.TS_SetRM: case CommandId.TS_SetRA: case CommandId.TS_SetCM:
                case CommandId.TS_SetCA: case CommandId.TS_SetOFF:
                    commandCode = 0x1E; break;
                case CommandId.TC_SetON: case CommandId.TC_SetOFF:
                    commandCode = 0x1F; break;
                case CommandId.TS_SEND_TERMO_MW_PRG: commandCode = 0x20; break;
                case CommandId.TS_Send: commandCode = 0x54; break;
                case CommandId.TS_Receive: commandCode = 0x74; break;
                case CommandId.Send_Data: commandCode = 0x44; break;
                case CommandId.PRG_Receive: commandCode = 0x52; break;
                case CommandId.PRG_Send: commandCode = 0x57; break;
                case CommandId.PRG_SendNoCode: commandCode = 0x57; break;
                case CommandId.MEM_Receive: commandCode = 0x4D; break;
                case CommandId.BLK_Receive: commandCode = 0x72; break;
                case CommandId.BLK_Send: commandCode = 0x77; break;
                case CommandId.SEND_SMS_FREE:
                case CommandId.SEND_SMS: commandCode = 0x53; break;

                case CommandId.ZO_Test_Alarm: commandCode = 0x62; break;
                case CommandId.ZO_Test_Tamper: commandCode = 0x63; break;
                case CommandId.ZO_Test_Mask: commandCode = 0x64; break;
                case CommandId.ZO_Test_Restore: commandCode = 0x65; break;
                case CommandId.XML_Send: commandCode = 0x58; break;

                case CommandId.CU_TestOnPad:
                case CommandId.CU_TestOnKey:
                case CommandId.TEST_COMM:
                case CommandId.Audio_Send:
                case CommandId.WALK_TEST:
                case CommandId.WALK_TEST_STOP:
                case CommandId.ZO_Test_Pulse:
                case CommandId.FW_Send:
                case CommandId.PNL_Reset:
                case CommandId.READ_RADIO_DEVICE:
                case CommandId.WRITE_RADIO_DEVICE:
                case CommandId.Reset_RADIO_DEVICE:
                case CommandId.SR_ON: case CommandId.SR_OFF: case CommandId.SR_WRITE: case CommandId.SR_READ: case CommandId.SR_RESET:
                case CommandId.ZC_OPEN: case CommandId.ZC_CLOSE: case CommandId.ZC_PULSE:
                case CommandId.ACQUIRE_REMOTECONTROL:
                    commandCode = (byte)id;
                    break;
                default:
                    id = CommandId.None;
                    break;
            }
            return commandCode;
        }
        /// <summary>
        /// Builds the first message of a command when it leaves the ToSend state. Transfer commands
        /// set up currentPoint and build their opening request or chunk, the commands in the
        /// code-only group send just their code, and every other command sends its code followed by
        /// cmd.Data.
        /// </summary>
        private List<byte> HLD_GetNextOutputOnCommand(Command cmd)
        {
            List<byte> bDataOut = new List<byte>();
            switch (cmd.Id)
            {
                case CommandId.None:
                    break;
                case CommandId.MEM_Receive:
                    if (_memory != null)
                    {
                        // A memory download restarts from event 0 and clears old data when
                        // currentPoint is 0; otherwise it resumes at the number of whole events
                        // already held.
                        if (currentPoint == 0) _memory.Clear();
                        else currentPoint = _memory.Count / memoryEventSize;
                    }
                    bDataOut = HLD_OnReceivingMemOutput(currentPoint);
                    break;
                case CommandId.PRG_Receive:
                    if (_programming == null) _programming = new List<byte>();
                    // A programming download resumes at the number of bytes already held.
                    currentPoint = _programming.Count;
                    bDataOut = HLD_OnReceivingPrgOutput(currentPoint);
                    break;
                case CommandId.PRG_Send:
                case CommandId.PRG_SendNoCode:
                    // On a fresh start, PRG_SendNoCode skips the bytes before codeStartByte.
                    if (currentPoint == 0 && cmd.Id == CommandId.PRG_SendNoCode) currentPoint = codeStartByte;

                    if (currentPoint < 0) currentPoint = -currentPoint;
                    bDataOut = HLD_OnSendingPrgOutput(currentPoint);
                    break;
                case CommandId.Audio_Send:
                    if (currentPoint < 0) currentPoint = -currentPoint;
                    bDataOut = HLD_OnSendingAudioOutput(currentPoint, cmd.DataInfo);
                    break;
                // Audio_Receive, FW_Send and XML_Send add nothing here, so the reply becomes a
                // plain 0x50 and the panel's later messages drive the exchange.
                case CommandId.Audio_Receive:
                    if (currentPoint < 0) currentPoint = -currentPoint;
                    break;
                case CommandId.FW_Send:
                    break;
                case CommandId.XML_Send:
                    break;
                case CommandId.Stop_Comm:
                case CommandId.PRG_StopSend:
                case CommandId.PRG_StopReceive:
                case CommandId.MEM_StopReceive:
                case CommandId.PNL_Status:
                case CommandId.WALK_TEST:
                case CommandId.WALK_TEST_STOP:
                case CommandId.PNL_Reset:
                    bDataOut.Add(HLD_GetNextStep(cmd.Id));
                    break;
                // cmd.Data must not be null here, because List.AddRange throws on null.
                default:
                    bDataOut.Add(HLD_GetNextStep(cmd.Id));
                    bDataOut.AddRange(cmd.Data);
                    break;
            }
            return bDataOut;
        }
        /// <summary>
        /// Chooses the reply to one received payload by its first byte, so bIn must not be empty.
        /// As it goes, it updates command state, transfer buffers, status and events, and it
        /// returns the payload to be framed. Any message that leaves the reply empty is answered
        /// with 0x50.
        /// </summary>
        private List<byte> HLD_ReadWriteData(List<byte> bIn, Command cmd)
        {
            string message = string.Empty;
            List<byte> bOut = new List<byte>();
            byte msgCode = bIn[0];
            int startPoint;
            int x;
            switch (msgCode)
            {
                // An acknowledgement ends ordinary commands. The listed transfer commands stay
                // open, because 0x43, 0x4D, 0x52 and 0x45 messages drive their progress instead.
                case 0x41: //A 65
                    if (cmd == null) break;
                    switch (cmd.Id)
                    {
                        case CommandId.PRG_Receive:
                        case CommandId.PRG_Send:
                        case CommandId.MEM_Receive:
                        case CommandId.PRG_SendNoCode:
                        case CommandId.PRG_StopSend:
                        case CommandId.PRG_StopReceive:
                        case CommandId.MEM_StopReceive:
                        case CommandId.Audio_Send:
                            break;
                        default:
                            CloseCommand();
                            break;
                    }
                    break;
                // A negative answer (N or n) ends the current command.
                case 0x4E: //N 78
                case 0x6E: //n 110
                    CloseCommand();
                    break;
                case 0x6A: //j 106 FW
                    if (cmd == null) break;
                    // FW_StopSend is closed directly with Close, without CloseCommand's buffer
                    // reset and logging; any other command gets a 0x6A reply built below.
                    if (cmd.Id == CommandId.FW_StopSend) cmd.Close();
                    else
                    {
                        switch (bIn[0])
                        {
                            case 1:
                                bOut.Add(0x6A);
                                bOut.Add(bIn[1]);
                                if (cmd.Data != null) bOut.AddRange(cmd.Data);
                                break;
                            case 2: case 3:
                                bOut.Add(0x6A);
                                bOut.Add(bIn[1]);
                                bOut.Add(bIn[2]);
                                break;
                            default:
                                bOut.Add(0x6A);
                                bOut.Add(0x03);
                                break;
                        }
                    }
                    break;
                case 0x58: //X 88
                    if (cmd == null) break;
                    break;
                // Siren message: answered with 59 FE whatever the current command is.
                case 0x59: //Y 89 Siren
                    bOut.Add(0x59);
                    bOut.Add(0xFE);
                    break;
                // Chunk acknowledgement for uploads. It moves currentPoint forward by Block and
                // then either sends the next chunk or closes the command once the offset passes
                // the last index or a stop was requested. With 1200 bytes of programming the
                // offsets go 0, 512, 1024, and then 1536 > 1199 closes it. The cmd.Data null check
                // ends processing for programming uploads as well.
                case 0x43: //C 67 Audio - FW
                    if (cmd == null) break;
                    if (cmd.Data == null) break;
                    if (currentPoint < 0) currentPoint = -currentPoint;
                    switch (cmd.Id)
                    {
                        case CommandId.Audio_Send:
                            currentPoint = currentPoint + Block;
                            if (_stopCommand || currentPoint > cmd.Data.Count - 1) CloseCommand();
                            else
                            {
                                bOut = HLD_OnSendingAudioOutput(currentPoint, cmd.DataInfo);
                            }
                            break;
                        case CommandId.PRG_Send:
                        case CommandId.PRG_SendNoCode:
                            if (_programming == null) break;
                            currentPoint = currentPoint + Block;
                            if (_stopCommand || currentPoint > _programming.Count - 1) CloseCommand();
                            else
                            {
                                bOut = HLD_OnSendingPrgOutput(currentPoint);
                            }
                            break;
                    }
                    break;
                // Memory download chunk, accepted only during MEM_Receive. A memory of more than
                // 255 events carries a two-byte start index, low first, after the code byte (3
                // header bytes); a smaller one carries a one-byte index (2 header bytes).
                case 0x4D: //M 77 Mem
                    if (cmd == null) break;
                    if (cmd.Id != CommandId.MEM_Receive) break;
                    if (_memory == null) _memory = new List<byte>();
                    if (memorySize / memoryEventSize > 255)
                    {
                        x = 3;
                        if (bIn.Count < x) break;
                        startPoint = bIn[1] + 256 * bIn[2];
                    }
                    else
                    {
                        x = 2;
                        if (bIn.Count < x) break;
                        startPoint = bIn[1];
                    }
                    currentPoint = _memory.Count / memoryEventSize;
                    // Data is kept only when its start index equals the number of whole events
                    // already held, so a repeated or out-of-order chunk is skipped and the same
                    // index is asked for again.
                    if (startPoint == currentPoint)
                    {
                        _memory.AddRange(bIn.GetRange(x, bIn.Count - x));
                    }
                    currentPoint = _memory.Count / memoryEventSize;
                    // The download ends once memorySize bytes are held or a stop is requested;
                    // otherwise the next index is requested.
                    if (_stopCommand || _memory.Count >= memorySize)
                    {
                        CloseCommand();
                    }
                    else
                    {
                        bOut = HLD_OnReceivingMemOutput(currentPoint);
                    }
                    break;
                case 0x52: //R 82
                    if (cmd == null) break;
                    if (currentPoint < 0) currentPoint = -currentPoint;
                    switch (cmd.Id)
                    {
                        // Audio download chunk, which needs at least 12 bytes. The first chunk
                        // fixes audiosize from bytes 9 to 11 (three bytes, low first) and is
                        // stored from byte 1, header included; later chunks are stored from byte
                        // 12.
                        case CommandId.Audio_Receive:
                            if (_audio == null) _audio = new List<byte>();
                            if (bIn.Count < 12) break;
                            if (audiosize == 0)
                            {
                                audiosize = bIn[9] + 256 * bIn[10] + 65536 * bIn[11];
                                _audio.AddRange(bIn.GetRange(1, bIn.Count - 1));
                            }
                            else _audio.AddRange(bIn.GetRange(12, bIn.Count - 12));
                            currentPoint = _audio.Count;
                            if (_stopCommand || _audio.Count >= audiosize) CloseCommand();
                            else
                            {
                                if (_audio.Count > 0) bOut = HLD_OnReceivingAudioOutput(bIn, currentPoint, _audio);
                            }
                            break;
                        // Programming download chunk: bytes 1 and 2 give its offset, low first. It
                        // is appended only when that offset equals the number of bytes already
                        // held, so a repeated chunk is ignored and the same offset is asked for
                        // again until programmingSize bytes are in.
                        case CommandId.PRG_Receive:
                            if (_programming == null) _programming = new List<byte>();
                            currentPoint = _programming.Count;
                            if (bIn.Count < 3) break;
                            int lDatiIn = bIn[1] + (bIn[2] << 8);
                            if (currentPoint == lDatiIn)
                            {
                                _programming.AddRange(bIn.GetRange(3, bIn.Count - 3));
                            }
                            currentPoint = _programming.Count;
                            if (_stopCommand || _programming.Count >= programmingSize)
                            {
                                CloseCommand();
                            }
                            else
                            {
                                bOut = HLD_OnReceivingPrgOutput(currentPoint);
                            }
                            break;
                    }
                    break;
                // Event message. For models other than 14, a zero is inserted at index 1 before
                // DailyEvent reads the bytes, shifting the rest up by one. The event goes to the
                // shared DailyEventQueue with this panel's Id, and for model 14 an empty
                // SenderCode is filled from LogName and Name.
                case 0x45: //E 69
                    if (Model != 14) bIn.Insert(1, 0);

                    DailyEvent ev = new DailyEvent(bIn, (PanelId)Model);
                    ev.SenderID = Id;
                    if (Model == 14 && ev.SenderCode.Length == 0) ev.SenderCode = LogName + "|" + Name;
                    _eventQueue.Enqueue(ev);
                    AppendLog(LogId.ReceivedEvent, string.Format("{0} {1} {2}", ev.Code, ev.Detail1, ev.Detail2), LogLevel.Test, false);

                    // An event that arrives during a transfer repeats the pending request or chunk
                    // at the current position, and it ends the stop commands.
                    if (cmd == null) break;
                    switch (cmd.Id)
                    {
                        case CommandId.PRG_StopSend:
                        case CommandId.PRG_StopReceive:
                        case CommandId.MEM_StopReceive:
                            CloseCommand();
                            break;
                        case CommandId.MEM_Receive:
                            bOut = HLD_OnReceivingMemOutput(currentPoint);
                            break;
                        case CommandId.PRG_Receive:
                            bOut = HLD_OnReceivingPrgOutput(currentPoint);
                            break;
                        case CommandId.PRG_Send:
                            bOut = HLD_OnSendingPrgOutput(currentPoint);
                            break;
                    }
                    break;
                case 0x42: //B 66
                    AppendLog(LogId.ReceivedAnalogicValue, "", LogLevel.Test, false);
                    break;
                // Full status: replaces Status with the payload minus its code byte, stamps
                // StatusTime and sets StatusChanged. The first one after construction logs the
                // panel as online.
                case 0x14: //20
                case 0x4C: //76
                    if (_status == null)
                    {
                        _status = new List<byte>();
                        AppendLog(LogId.PanelOnLine, "", LogLevel.Test, false);
                    }
                    else
                        AppendLog(LogId.StatoChanged, "", LogLevel.Test, false);

                    _status.Clear();
                    bIn.RemoveAt(0);
                    _status.AddRange(bIn);
                    _statusTime = DateTime.Now;
                    _statusChanged = true;
                    break;
                // Status continuation: appended to Status without changing StatusTime or
                // StatusChanged, and dropped when no full status has arrived yet.
                case 0x6C: //108
                case 0x6D: //109
                case 0x7A: //122
                    bIn.RemoveAt(0);
                    if (_status != null) _status.AddRange(bIn);
                    break;
                // Block data of at least 7 bytes. After the code byte come Nb, then Sb as two
                // bytes high first (unlike the low-first fields elsewhere), then Mb, OffsetRip and
                // NumRip, and finally the block's bytes, which replace _blk.Bytes. The current
                // command is then closed.
                case 0x72: //114 PrgBlk
                    if (bIn.Count < 7) break;
                    if (_blk == null) _blk = new PanelPrgBlk();
                    bIn.RemoveAt(0);
                    _blk.Nb = bIn[0];
                    _blk.Sb = bIn[1] * 256 + bIn[2];
                    _blk.Mb = bIn[3];
                    _blk.OffsetRip = bIn[4];
                    _blk.NumRip = bIn[5];
                    bIn.RemoveRange(0, 6);
                    _blk.Bytes.Clear();
                    _blk.Bytes.AddRange(bIn);
                    CloseCommand();
                    break;
                case 0x74: //116
                    bOut.Add(0x41);
                    break;
                case 0x4F: //79
                    // Byte 1 carries the panel model. Since Model is also the frame format
                    // selector, later frames, this reply included, follow the new value.
                    if (bIn.Count > 1) Model = bIn[1];
                    bOut.Add(0x4F);
                    break;
                case 0x6F:
                    bOut.Add(0x6F);
                    break;
                case 0x70:
                    bOut.Add(0x70);
                    // Password digits become raw values, so "1234" is sent as 70 01 02 03 04.
                    byte[] c = Encoding.ASCII.GetBytes(Password);
                    for (int i = 0; i < c.Length; i++)
                    {
                        c[i] = (byte)(c[i] - 0x30);
                    }
                    bOut.AddRange(c);
                    AppendLog(LogId.CheckingPnlCode, "", LogLevel.Test, false);
                    break;
                // Messages shorter than 14 bytes are refused with 0x4E.
                case 0x71:
                    if (bIn.Count < 14) bOut.Add(0x4E);
                    else
                    {
                        bOut.Add(0x71);
                    }
                    break;
                // A touchpad login with byte 2 equal to 0 ends a command that has already been
                // sent.
                case 0x96: //LOGIN FROM TOUCHPAD
                    if (bIn.Count > 2 && bIn[2] == 0)
                    {
                        if (cmd != null && cmd.WorkingStatus == CommandWorkingStatus.Sent) CloseCommand();
                        AppendLog(LogId.LoginFromTouchpad, "", LogLevel.Test, false);
                    }
                    break;
                // Configuration download progress: 0 marks the start and closes a sent command
                // with Close, without CloseCommand's cleanup, and 0xFF marks completion.
                case 0x97: //Download config
                    if (bIn.Count < 2) break;
                    switch (bIn[1])
                    {
                        case 0:
                            if (cmd != null && cmd.WorkingStatus == CommandWorkingStatus.Sent) cmd.Close();
                            AppendLog(LogId.ConfigDownloading, "", LogLevel.Test, false);
                            break;
                        case 0xFF:
                            AppendLog(LogId.ConfigDownloadCompleted, "", LogLevel.Test, false);
                            break;
                    }
                    break;
                case 0x9C:
                    break;
                // The panel announces it is closing: RemoteClosing is raised and the message is
                // acknowledged with 0x41.
                case 0x30:
                    RemoteClosing = true;
                    bOut.Add(0x41);
                    break;
                case 0x31: case 0x32:
                    bOut.Add(0x41);
                    break;
                // A poll from the panel, or the synthetic poll injected by
                // CommunicationDataHandler. A ToSend command is built and marked Sent, or closed
                // if its id is None; a command in any other state, including one already Sent, is
                // closed.
                case 0x50: //check connection
                    if (cmd != null)
                        switch (cmd.WorkingStatus)
                        {
                            case CommandWorkingStatus.ToSend:
                                bOut = HLD_GetNextOutputOnCommand(cmd);
                                if (cmd.Id != CommandId.None) cmd.WorkingStatus = CommandWorkingStatus.Sent;
                                else cmd.Close();
                                break;
                            default:
                                cmd.Close();
                                break;
                        }
                    break;
            }

            // No reply is ever empty: at least a 0x50 goes back.
            if (bOut.Count == 0) bOut.Add(0x50);
            return bOut;
        }
        #endregion

        /// <summary>
        /// Ends the current command. It closes the command, resets currentPoint to 0, clears the
        /// transfer buffer that belongs to its id, logs Stopped or Complete according to the stop
        /// flag, and clears the flag so the next command starts unstopped.
        /// </summary>
        private void CloseCommand()
        {
            if (cmd == null) return;

            CommandId id = cmd.Id;
            cmd.Close();

            currentPoint = 0;
            string fileName = "";
            string fileExt = "";
            LogId id_log = LogId.None;
            switch (id)
            {
                case CommandId.MEM_Receive:
                    if (_stopCommand) id_log = LogId.MemDownloadStopped;
                    else
                        id_log = LogId.MemDownloadComplete;
                    if (_memory != null)
                    {
                        fileExt = "dwmem" + DateTime.Now.ToString("yyyyMMddHHmmssfff");
                        fileName = GetFilePath(fileExt);
                        _memory.Clear();
                    }
                    break;
                case CommandId.PRG_Receive:

                    if (_stopCommand) id_log = LogId.PrgDownloadStopped;
                    else
                    {
                        id_log = LogId.PrgDownloadComplete;

                        if (_programming != null)
                        {
                            if (_programming.Count > 0)
                            {
                                if (_programming[0] != 0) _programming[0] = (byte)Model;
                            }
                            fileExt = "dwprg" + DateTime.Now.ToString("yyyyMMddHHmmssfff");
                            fileName = GetFilePath(fileExt);
                        }
                    }
                    if (_programming != null) _programming.Clear();
                    break;
                case CommandId.Audio_Receive:
                    if (_stopCommand) id_log = LogId.AudioDownloadStopped;
                    else
                    {
                        id_log = LogId.AudioDownloadComplete;
                        if (_audio != null)
                        {
                            fileExt = "dwaud" + DateTime.Now.ToString("yyyyMMddHHmmssfff");
                            fileName = GetFilePath(fileExt);
                            _audio.Clear();
                        }
                    }
                    if (_audio != null) _audio.Clear();
                    break;
                case CommandId.PRG_Send:
                case CommandId.PRG_SendNoCode:
                    if (_stopCommand) id_log = LogId.PrgUploadStopped;
                    else id_log = LogId.PrgUploadComplete;
                    if (_programming != null) _programming.Clear();
                    break;
                case CommandId.Audio_Send:
                    if (_stopCommand) id_log = LogId.AudioUploadStopped;
                    else id_log = LogId.AudioUploadComplete;
                    if (_audio != null) _audio.Clear();
                    break;
                case CommandId.XML_Send:
                    if (_stopCommand) id_log = LogId.XmlUploadStopped;
                    else id_log = LogId.XmlUploadComplete;
                    break;
                case CommandId.FW_Send:
                    if (_stopCommand) id_log = LogId.FwUploadStopped;
                    else id_log = LogId.FwUploadComplete;
                    break;
                case CommandId.BLK_Receive:
                    if (_blk != null)
                    {
                    }
                    break;
            }
            _stopCommand = false;
            if (id_log != LogId.None) AppendLog(id_log, "", LogLevel.Test, false);
        }
        /// <summary>
        /// Enqueues onto the ConcurrentQueue that CommunicationDataHandler drains; the command
        /// starts only after the current one is Closed.
        /// </summary>
        public void AppendCommand(Command cmd)
        {
            if (cmdQueue == null) cmdQueue = new ConcurrentQueue<Command>();
            cmdQueue.Enqueue(cmd);
        }
        /// <summary>
        /// Only sets the flag. A running transfer stops at its next chunk step, and CloseCommand
        /// then logs it as stopped.
        /// </summary>
        public void StopCommand()
        {
            _stopCommand = true;
        }
    }
}
