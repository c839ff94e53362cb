using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace AlneTo
{
    /// <summary>
    /// The CRC of SIA DC-09 messages: CRC-16/ARC (reflected polynomial 0xA001, initial value 0).
    /// </summary>
    class Crc
    {
        public int sia_crc1(List<byte> data)
        {
            int crc = 0;
            foreach (byte b in data)
            {
                crc ^= b;
                for (int i = 0; i < 8; i++)
                    crc = (crc & 1) != 0 ? (crc >> 1) ^ 0xA001 : crc >> 1;
            }
            return crc;
        }

        public int sia_crc1(string s)
        {
            return sia_crc1(Encoding.ASCII.GetBytes(s).ToList());
        }
    }
}
