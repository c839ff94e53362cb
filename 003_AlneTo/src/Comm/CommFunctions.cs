/*
 * Builds and parses binary panel frames made of four header bytes, a length field, the payload and
 * a 16-bit CRC sent high byte first. CRC_Calculate folds one byte into a running CRC. CRC_Get
 * applies it when a frame is built and CRC_Test applies it when a frame is checked.
 * LLD_GetNextStatus steps the parser state machine used by LLD_ReadData and by Sender, and the
 * panel id decides whether the length field takes one byte or two. LLD_ReadData removes bytes from
 * the caller's list until it extracts one payload.
 */
using DravoTec;
using System;
using System.Collections.Generic;

namespace AlneTo.Comm
{
    public class CommFunctions
    {
        /// <summary>
        /// Ids are compared by number, not by declaration order. 31, 32, 33 and 40 lie above S280
        /// and get a two-byte length field when writing and parsing, while XREC and V820 get a
        /// one-byte field.
        /// </summary>
        public enum PanelId : int
        {
            XREC = 14,
            S280 = 24,
            V820 = 25,
            AX808 = 33,
            AX1608 = 32,
            AX3208 = 31,
            AXO404 = 40
        }

        /// <summary>
        /// States in frame order. Both parsers check the CRC inside the DataFrame step, so CrcHigh
        /// and CrcLow only lead to the default error branch.
        /// </summary>
        public enum EnumCommProtocolStatus
        {
            Init,
            FirstClass,
            FirstAddress,
            SecondClass,
            SecondAddress,
            LenghtFrame,
            LenghtFrame2,
            DataFrame,
            CrcHigh,
            CrcLow,
        }

        /// <summary>
        /// CALCOLA IL CRC
        /// </summary>
        public static int CRC_Calculate(int crc, byte dato)
        {
            // Splits the running CRC into a high byte (local1) and a low byte (local2), XORs the
            // data byte into the high byte, and spreads shifted copies of it over the new bytes.
            // Each part stays below 256, so the result is within 0..0xFFFF. Example: crc 0 with
            // dato 0x01 gives a high byte of 16 and a low byte of 33, so the result is 0x1021.
            int local1 = Math.Abs(crc / 0x100);
            int local2 = Math.Abs(crc % 0x100);
            byte local3 = (byte)(local1 ^ dato);
            local1 = local2
                     ^ ((local3 * 16) & 255)
                     ^ (local3 / 8)
                     ^ (local3 / 128)
                     ^ (local3 & 240);
            local2 = local3
                     ^ (local3 / 16)
                     ^ ((local3 * 32) & 255)
                     ^ ((local3 * 2) & 224);
            crc = local2 + (local1 * 256);
            return crc;
        }

        public static int CRC_Get(List<byte> tmp)
        {
            // Starts at index 4 to leave the four header bytes out, so the CRC covers only the
            // length field and the payload.
            int i, iCRC = 0;
            for (i = 0x04; i < tmp.Count; i++)
            {
                iCRC = CRC_Calculate(iCRC, tmp[i]);
            }
            return iCRC;
        }

        /// <summary>
        /// b must hold the payload followed by the two received CRC bytes, high then low, as
        /// LLD_WriteData appends them. The frame is accepted only when the running value ends at 0.
        /// For S280 and above, except V820, the length goes in as two bytes, low then high;
        /// otherwise only its low byte is used.
        /// </summary>
        public static bool CRC_Test(List<byte> b, int lenght, int pId)
        {
            if (pId >= (int)PanelId.S280 && pId != (int)PanelId.V820) {
                int i = 0;
                i = CRC_Calculate(i, (byte)(lenght % 256));
                i = CRC_Calculate(i, (byte)(lenght / 256));
                for (int x = 0; x < b.Count; x++) {
                    i = CRC_Calculate(i, b[x]);
                }
                return (i == 0x0);
            }
            else {
                int i = 0;
                i = CRC_Calculate(i, (byte)lenght);
                for (int x = 0; x < b.Count; x++) {
                    i = CRC_Calculate(i, b[x]);
                }
                return (i == 0x0);
            }
        }

        /// <summary>
        /// CrcLow and any unlisted state wrap to Init. After SecondAddress, ids above S280 other
        /// than V820 move to the two-byte length state.
        /// </summary>
        public static EnumCommProtocolStatus LLD_GetNextStatus(int pId, EnumCommProtocolStatus currentStatus) {
            switch (currentStatus) {
            case EnumCommProtocolStatus.Init:
                return EnumCommProtocolStatus.FirstClass;
            case EnumCommProtocolStatus.FirstClass:
                return EnumCommProtocolStatus.FirstAddress;
            case EnumCommProtocolStatus.FirstAddress:
                return EnumCommProtocolStatus.SecondClass;
            case EnumCommProtocolStatus.SecondClass:
                return EnumCommProtocolStatus.SecondAddress;
            case EnumCommProtocolStatus.SecondAddress:
                if (pId > (int)PanelId.S280 && pId != (int)PanelId.V820) {
                    return EnumCommProtocolStatus.LenghtFrame2;
                }
                else {
                    return EnumCommProtocolStatus.LenghtFrame;
                }
            case EnumCommProtocolStatus.LenghtFrame:
            case EnumCommProtocolStatus.LenghtFrame2:
                return EnumCommProtocolStatus.DataFrame;
            case EnumCommProtocolStatus.DataFrame:
                return EnumCommProtocolStatus.CrcHigh;
            case EnumCommProtocolStatus.CrcHigh:
                return EnumCommProtocolStatus.CrcLow;
            }
            return EnumCommProtocolStatus.Init;
        }

        /// <summary>
        /// Removes consumed bytes from lld, so the caller's list keeps only what follows the
        /// returned frame. Returns the payload without its CRC, or null for a null or empty list or
        /// when no valid frame is found.
        /// </summary>
        public static List<byte> LLD_ReadData(int pId, List<byte> lld) {
            if (lld == null || lld.Count == 0) {
                return null;
            }
            List<byte> Res = null;
            int lenght = 0;
            EnumCommProtocolStatus status = EnumCommProtocolStatus.Init;
            int i = -100;
            while (true) {
                // Each outer pass advances status once before scanning. A pass that stopped on an
                // error therefore resumes, on the bytes left after the bad one, from the state
                // that follows the failing one.
                status = LLD_GetNextStatus(pId, status);
                int rd = 0;
                for (rd = 0; rd < lld.Count; rd++) {
                    bool exit = false;
                    i = rd;
                    string descr = "";
                    switch (status) {
                    case EnumCommProtocolStatus.Init:
                        break;
                    case EnumCommProtocolStatus.FirstClass:
                        exit = (lld[rd] != 0x20);
                        if (exit)
                            descr = string.Format("*** ERROR FIRST_CLASS ({0}) ***", i);
                        else
                            status = LLD_GetNextStatus(pId, status);
                        break;
                    case EnumCommProtocolStatus.FirstAddress:
                        exit = (lld[rd] != 0xCC);
                        if (exit)
                            descr = string.Format("*** ERROR FIRST_ADDRESS ({0}) ***", i);
                        else
                            status = LLD_GetNextStatus(pId, status);
                        break;
                    case EnumCommProtocolStatus.SecondClass:
                        exit = (lld[rd] != 0xAA);
                        if (exit)
                            descr = string.Format("*** ERROR SECOND_CLASS ({0}) ***", i);
                        else
                            status = LLD_GetNextStatus(pId, status);
                        break;
                    case EnumCommProtocolStatus.SecondAddress:
                        exit = (lld[rd] != 0x00);
                        if (exit)
                            descr = string.Format("*** ERROR SECOND_ADDRESS ({0}) ***", i);
                        else
                            status = LLD_GetNextStatus(pId, status);
                        break;
                    case EnumCommProtocolStatus.LenghtFrame:
                        lenght = (int)lld[rd];
                        exit = (lenght == 0);
                        if (exit)
                            descr = string.Format("*** ERROR LENGHT_FRAME ({0}) ***", i);
                        else
                            status = LLD_GetNextStatus(pId, status);
                        break;
                    case EnumCommProtocolStatus.LenghtFrame2:
                        //DI VALIDAZIONE
                        exit = (lld.Count <= (rd + 1));
                        if (!exit) {
                            lenght = lld[rd] + (256 * lld[rd + 1]);
                            rd = rd + 1;
                            exit = (lenght == 0);
                        }
                        if (exit)
                            descr = string.Format("*** ERROR LENGHT_FRAME_2 ({0}) ***", i);
                        else
                            status = LLD_GetNextStatus(pId, status);
                        break;
                    case EnumCommProtocolStatus.DataFrame:
                        // Needs lenght payload bytes plus two CRC bytes from rd onward. With
                        // lenght 3 at rd 6, the list must hold at least 11 bytes.
                        exit = ((lld.Count) < (rd + lenght + 2)); //se la frase non è completa esco
                        if (exit) {
                            descr = string.Format("*** TRAMA NON COMPLETA ({0}) ***", i);
                            // -1 keeps every byte in lld, so the whole frame is parsed again once
                            // more data has been appended.
                            i = -1;
                        }
                        else {
                            i = rd + lenght + 2 - 1;
                            List<byte> tmp = lld.GetRange(rd, lenght + 2);
                            if (CRC_Test(tmp, lenght, pId))
                            {
                                Res = new List<byte>();
                                Res.AddRange(tmp.GetRange(0, lenght));
                                rd = lld.Count;
                            }
                            else {
                                exit = true;
                                descr = string.Format("*** ERROR CRC ({0}) ***", i);
                            }
                        }
                        break;
                    default:
                        exit = true;
                        descr = string.Format("*** ERROR STATUS ({0}) ***", i);
                        break;
                    }
                    if (exit) {
                        Console.WriteLine(descr);
                        break;
                    }
                }
                if (i == -1) {
                    //IL MESSAGGIO E' INCOMPLETO
                    break;
                }
                if (i >= 0) {
                    // Drops everything through index i: the mismatching byte, the last scanned
                    // byte when the data ran out, or the last byte of a checked frame.
                    lld.RemoveRange(0, i + 1);
                    if (lld.Count == 0) {
                        break;
                    }
                    else
                        if (Res != null && Res.Count > 0) {
                        break;
                    }
                }
            }
            return Res;
        }

        public static List<byte> LLD_WriteData(int pId, List<byte> lld)
        {
            // Header bytes are written in this order, followed by the length, the payload and the
            // CRC. For XREC and payload {0x50}, the frame is AA 00 20 CC 01 50 followed by the CRC
            // high and low bytes.
            List<byte> res = new List<byte>(){0xAA, 0x00, 0x20, 0xCC};
            if (pId > (int)PanelId.S280 && pId != (int)PanelId.V820) {
                res.Add((byte)(lld.Count % 256));
                res.Add((byte)(lld.Count / 256));
            }
            else {
                res.Add((byte)(lld.Count));
            }
            res.AddRange(lld);
            int i = CRC_Get(res);
            res.Add((byte)(i / 256));
            res.Add((byte)(i % 256));
            return res;
        }
    }
}
