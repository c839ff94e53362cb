/*
 * Holds one connection's socket, an EndPointFrom starting as any address with port 0, 8192-byte in
 * and out buffers, and the last communication time.
 */
#region Using directives

using System;
using System.Net;
using System.Net.Sockets;

#endregion

namespace AlneTo {
    internal class SocketState {
        private const int bufSize = 8192;
        private Socket _sck;

        public SocketState(Socket sck) {
            _sck = sck;
        }

        public Socket Socket => _sck;
        public EndPoint EndPointFrom { get; set; } = new IPEndPoint(IPAddress.Any, 0);

        public byte[] BufferIN { get; set; } = new byte[bufSize];
        public byte[] BufferOUT { get; set; } = new byte[bufSize];

        public DateTime LastCommunication { get; set; } = DateTime.Now;

        /// <summary>
        /// Disposes the socket and nulls the buffers and endpoint, so the object cannot be reused
        /// afterwards.
        /// </summary>
        public void Close() {
            _sck.Close();
            _sck.Dispose();

            BufferIN = null;
            BufferOUT = null;
            EndPointFrom = null;
        }
    }
}
