/*
 * Checks how DailyEvent parses an event from its two sources: a Taltavio record passed as a byte
 * list, and a DC09 message passed as token, account and data strings. The parsed fields are read
 * back as Protocol, SenderCode, Code and the details, and Error flags a record that can't be
 * parsed.
 */
using System.Collections.Generic;
using DravoTec.Models;
using Xunit;

namespace DravoTec.Tests
{
    public class DailyEventTests
    {
        [Fact]
        public void TaltavioContactIdRecordIsParsed()
        {
            var payload = new List<byte> { 0x45, 0x01, 0x00, 0x01, 0x0E, 0x0A, 0x05, 0x01, 0x01, 0x02, 0x03, 0x04, 0x00, 0x00,
                0x01, 0x01, 0x03, 0x00, 0x30, 0x31, 0x30, 0x31, 0x35 };
            var e = new DailyEvent(payload);
            Assert.False(e.Error);
            Assert.Equal((short)EventProtocol.ContactId, e.Protocol);
            // The Taltavio sender code comes back six digits wide, 001234, while the DC09 form
            // below keeps the account as written, 1234.
            Assert.Equal("001234", e.SenderCode);
            Assert.Equal("1130", e.Code);
            Assert.Equal(1, e.Detail1);
            Assert.Equal(15, e.Detail2);
        }

        [Fact]
        public void TaltavioRecordNotStartingWithEIsAnError()
        {
            // A three-byte record whose first byte is 0x50, ASCII 'P' rather than 'E', is flagged
            // through Error instead of throwing.
            Assert.True(new DailyEvent(new List<byte> { 0x50, 0x08, 0x31 }).Error);
        }

        [Fact]
        public void Dc09MessagesAreParsedByToken()
        {
            // The account's leading '#' is dropped, and the CID fields '1130', '01' and '015' give
            // Code plus the numeric details 1 and 15.
            var cid = new DailyEvent("ADM-CID", "#1234", "1130 01 015");
            Assert.False(cid.Error);
            Assert.Equal("1234", cid.SenderCode);
            Assert.Equal("1130", cid.Code);
            Assert.Equal(1, cid.Detail1);
            Assert.Equal(15, cid.Detail2);

            // The SIA data 'Nri1BA01' yields Detail0 'N', Code 'BA' and 1 for both details.
            var sia = new DailyEvent("SIA-DCS", "#1234", "Nri1BA01");
            Assert.Equal((short)EventProtocol.Sia, sia.Protocol);
            Assert.Equal("BA", sia.Code);
            Assert.Equal("N", sia.Detail0);
            Assert.Equal(1, sia.Detail1);
            Assert.Equal(1, sia.Detail2);
        }
    }
}
