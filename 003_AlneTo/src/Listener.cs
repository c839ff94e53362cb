/*
 * Receives data from remote devices on one bound TCP or UDP socket, collects it per remote
 * endpoint in Sender objects, parses it as standard ASCII or TALTAVIO, and sends back whatever
 * answer the Sender produced. Start must run first. For TCP a separate thread accepts one
 * connection at a time, and each connection runs its own chain of receive, DataHandling and send
 * callbacks, so only one operation is outstanding per connection. UDP runs a single receive/send
 * chain on the listening socket itself. The senders and socketStates lists are shared by all these
 * callbacks, and CheckTimeout, called from outside, resets TCP connections idle for over a minute.
 */
using DravoTec;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;


namespace AlneTo
{
    public class Listener
    {
        private readonly ProtocolType _protocolType;
        private readonly LogQueue _logQueue;
        private readonly DailyEventQueue _eventQueue;
        private readonly DravoTec.DataModels.Tables _tables;
        private Socket _sck;
        private string _encryptionKey;
        /// <summary>
        /// 0 means standard ASCII messages, 1 means the binary TALTAVIO format; it selects both parsing
        /// and how traffic is logged.
        /// </summary>
        private int _dataProtocol;
        private const int RECEIVING_TIMEOUT = 5;
        /// <summary>
        /// Shared source endpoint for every UDP receive: EndReceiveFrom overwrites it with the
        /// sender of the latest datagram, and UdpSendCallback logs it.
        /// </summary>
        EndPoint epFrom = new IPEndPoint(IPAddress.Any, 0);
        /// <summary>
        /// Blocks the accept loop until the current BeginAccept completes or Stop releases it.
        /// </summary>
        private ManualResetEvent acceptingDone = new ManualResetEvent(false);
        /// <summary>
        /// Set only by Stop on the TCP path; the accept loop and IsRunning read it.
        /// </summary>
        private bool stopped = false;
        /// <summary>
        /// One entry per remote endpoint whose bytes were not all consumed by parsing, so data
        /// split over several reads is joined before it is parsed again.
        /// </summary>
        private List<Sender> senders = new List<Sender>();
        /// <summary>
        /// Open TCP connections only; UDP never adds to it, so CheckTimeout has nothing to scan for
        /// UDP.
        /// </summary>
        private List<SocketState> socketStates = new List<SocketState>();

        public bool TestMode { get; set; } = false;
        public int Id { get; set; } = 0;
        public string Name { get; set; } = "";

        /// <summary>
        /// Only stores its dependencies; no socket exists until Start creates and binds one.
        /// </summary>
        public Listener(ProtocolType protocolType, string encryptionKey, DravoTec.DataModels.Tables tables, DailyEventQueue eventQueue, LogQueue logQueue)
        {
            _protocolType = protocolType;
            _encryptionKey = encryptionKey;
            _eventQueue = eventQueue;
            _logQueue = logQueue;
            _tables = tables;
            _sck = null;
        }

        /// <summary>
        /// Reads the socket's bound endpoint, so it is only valid after Start has created the
        /// socket; ListenerHandler compares it as text to find an existing listener.
        /// </summary>
        public EndPoint LocalEndPoint
        {
            get { return _sck.LocalEndPoint; }
        }

        public ProtocolType ProtocolType
        {
            get { return _protocolType; }
        }

        public int DataProtocol
        {
            get { return _dataProtocol; }
        }

        /// <summary>
        /// Returns an empty string on success or the exception message on failure, in which case
        /// the partly built socket is disposed. The data protocol is stored before anything else so
        /// every callback parses and logs with it.
        /// </summary>
        public string Start(string address, int port, int dataProtocol = 0)
        {
            string res = "";
            _dataProtocol = dataProtocol;
            try
            {
                if (_protocolType == ProtocolType.Tcp)
                    _sck = new System.Net.Sockets.Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                else
                    _sck = new System.Net.Sockets.Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
                // Bind throws if the address text is not a valid IP or the port cannot be bound,
                // and that lands in the catch below.
                _sck.Bind(new IPEndPoint(IPAddress.Parse(address), port));

                // UDP reception is posted asynchronously right away, while TCP needs its own
                // thread because the accept loop blocks.
                if (_protocolType == ProtocolType.Udp)
                    UdpListening();
                else
                {
                    // Backlog of one: at most one connection can wait to be accepted at a time.
                    _sck.Listen(1);
                    Thread listeningThread = new Thread(TcpListening);
                    listeningThread.Start();
                }

                AppendLog(LogId.LISTENER_STARTED);
            }
            catch (Exception ex)
            {
                _sck?.Dispose();
                res = ex.Message;
            }
            return res;
        }

        public void Stop()
        {
            // Idle connections are reset first; then stopped is set and the event released so the
            // accept thread leaves its wait and exits its loop, and closing the socket ends the
            // pending accept.
            if (_protocolType == ProtocolType.Tcp)
            {
                CheckTimeout();
                stopped = true;
                acceptingDone.Set();
                _sck.Close();
                _sck.Dispose();
            }
            else
            {
                // The UDP path only closes the socket (a shutdown of an unconnected UDP socket
                // throws) and never sets stopped, so IsRunning stays true for it.
                _sck.Close();
            }
            AppendLog(LogId.LISTENER_STOPED);
        }

        public bool IsRunning => !stopped;

        /// <summary>
        /// Runs on its own thread until stopped; each pass posts exactly one BeginAccept and waits,
        /// so accepts never overlap. Reset must come before BeginAccept, otherwise a Set left from
        /// the previous accept would let WaitOne return at once and post a second accept.
        /// </summary>
        private void TcpListening()
        {
            while (!stopped)
            {
                // Set the event to nonsignaled state.
                acceptingDone.Reset();
                // Start an asynchronous socket to listen for connections.
                _sck.BeginAccept(new AsyncCallback(TcpAcceptCallback), _sck);
                // Wait until a connection is made before continuing.
                acceptingDone.WaitOne();
            }
        }

        private void TcpAcceptCallback(IAsyncResult ar)
        {
            try
            {
                // Once Stop has closed the socket, EndAccept throws and the empty catch ends the
                // callback quietly.
                Socket handler = _sck.EndAccept(ar);
                AppendLog(LogId.LISTEN_ACCEPTED_CONN, string.Format("[{0}]", handler.RemoteEndPoint));
                // Released as soon as the connection is accepted, so the accept thread can wait
                // for the next client while this one starts receiving.
                acceptingDone.Set();

                // Create a new SocketState instance and add to the list
                SocketState socketState = new SocketState(handler);
                // Each connection gets its own SocketState, which carries its buffers, remote
                // endpoint and last-activity time through the whole callback chain.
                handler.BeginReceive(socketState.BufferIN, 0, socketState.BufferIN.Length, SocketFlags.None, TcpReceiveCallback, socketState);
                socketStates.Add(socketState);
            }
            catch (Exception)
            {
            }
        }

        private void TcpReceiveCallback(IAsyncResult ar)
        {
            SocketState socketState = (SocketState)ar.AsyncState;
            int receivedBytes = 0;
            try
            {
                // A failing EndReceive leaves receivedBytes at 0, so an error is handled below the
                // same way as a remote close.
                receivedBytes = socketState.Socket.EndReceive(ar);
                socketState.EndPointFrom = socketState.Socket.RemoteEndPoint;
            }
            catch
            {
            }

            //In case the connection was closed by the other side
            if (receivedBytes == 0)
            {
                // The reset is skipped when EndPointFrom is null, and the state then stays in
                // socketStates.
                if (socketState.EndPointFrom != null) SocketStateReset(socketState, "REMOTE CLOSURE (TcpReceiveCallback)");
                ar = null;
                return;
            }

            // DataHandling fills BufferOUT with the parsed reply, and that decides the next step
            // below.
            DataHandling(receivedBytes, socketState);

            try
            {
                //If there is nothing to answer, restart data reception
                if (socketState.BufferOUT.Length == 0)
                    socketState.Socket.BeginReceive(socketState.BufferIN, 0, socketState.BufferIN.Length, SocketFlags.None, TcpReceiveCallback, socketState);
                else
                    socketState.Socket.BeginSend(socketState.BufferOUT, 0, socketState.BufferOUT.Length, SocketFlags.None, TcpSendCallback, socketState);
            }
            catch (Exception)
            {
                // A failure to post the next receive or send drops the connection and any data
                // buffered for its endpoint.
                SocketStateReset(socketState, "ERROR ON SENDING (TcpReceiveCallback)");
                ar = null;
            }
        }

        /// <summary>
        /// Completes a reply, logs only the bytes actually sent, then goes back to receiving, which
        /// closes the receive-send cycle for this connection.
        /// </summary>
        private void TcpSendCallback(IAsyncResult ar)
        {
            SocketState socketState = (SocketState)ar.AsyncState;
            try
            {
                int sentBytes = socketState.Socket.EndSend(ar);
                
                string _log = "";
                // TALTAVIO replies are logged as a byte string; ASCII replies show newline as '+' and
                // carriage return as '-' so each log entry stays on one line.
                if (_dataProtocol == 1)
                    _log = string.Format("[{0}]", Functions.GetBufferAsString(socketState.BufferOUT.ToList().GetRange(0, sentBytes), ""));
                else
                {
                    _log = Encoding.ASCII.GetString(socketState.BufferOUT, 0, sentBytes);
                    _log = _log.Replace('\n', '+').Replace('\r', '-');
                }

                // The '<<' prefix with the remote endpoint marks outgoing traffic in the log,
                // against '>>' on received data.
                _logQueue.Enqueue(string.Format("<<{0}", socketState.Socket.RemoteEndPoint), LogId.LISTEN_TX_FROM, _log);
                socketState.Socket.BeginReceive(socketState.BufferIN, 0, socketState.BufferIN.Length, SocketFlags.None, TcpReceiveCallback, socketState);
            }
            catch (Exception)
            {
                SocketStateReset(socketState, "ERROR (TcpSendCallback)");
                ar = null;
            }
        }

        /// <summary>
        /// One SocketState wraps the listening socket and is reused for every datagram from every
        /// peer; epFrom is passed by reference so the end of the receive can fill in the source.
        /// </summary>
        private void UdpListening()
        {
            SocketState socketState = new SocketState(_sck);
            _sck.BeginReceiveFrom(socketState.BufferIN, 0, socketState.BufferIN.Length, SocketFlags.None, ref epFrom, UdpReceiveCallback, socketState);
        }

        private void UdpReceiveCallback(IAsyncResult ar)
        {

            SocketState socketState = (SocketState)ar.AsyncState;
            // Starts at -1 so a failed EndReceiveFrom is logged as ERROR, while a real 0-byte
            // result is logged as REMOTE CLOSURE.
            int receivedBytes = -1;
            try
            {
                receivedBytes = socketState.Socket.EndReceiveFrom(ar, ref epFrom);
                socketState.EndPointFrom = epFrom;
            }
            catch
            {
            }

            if(receivedBytes <= 0)
            {
                var aux = "REMOTE CLOSURE (UdpReceiveCallback)";
                if(receivedBytes != 0) aux = "ERROR (UdpReceiveCallback)";
                // No new receive is posted after this reset, so UDP reception on this listener
                // ends here.
                SocketStateReset(socketState, aux);
                ar = null;
                return;
            }

            DataHandling(receivedBytes, socketState);

            // Replies go by SendTo to EndPointFrom, the source of the datagram just read; the next
            // receive is posted either here or after the send completes.
            try
            {
                //if there is nothing to answer, just restart data reception
                if (socketState.BufferOUT.Length == 0)
                    _sck.BeginReceiveFrom(socketState.BufferIN, 0, socketState.BufferIN.Length, SocketFlags.None, ref epFrom, UdpReceiveCallback, socketState);
                else
                    _sck.BeginSendTo(socketState.BufferOUT, 0, socketState.BufferOUT.Length, SocketFlags.None, socketState.EndPointFrom, UdpSendCallback, socketState);
            }
            catch (Exception)
            {
                SocketStateReset(socketState, "ERROR ON SENDING (UdpReceiveCallback)");
                ar = null;
            }
        }

        private void UdpSendCallback(IAsyncResult ar)
        {
            SocketState socketState = (SocketState)ar.AsyncState;
            try
            {
                int sentBytes = socketState.Socket.EndSendTo(ar);
                // UDP replies are always logged as ASCII text, with newline as '+' and carriage
                // return as '-', whatever the data protocol.
                String _log = Encoding.ASCII.GetString(socketState.BufferOUT, 0, sentBytes);
                _log = _log.Replace('\n', '+').Replace('\r', '-');

                // epFrom still holds the last datagram's source here, because no new receive has
                // been posted yet.
                _logQueue.Enqueue(string.Format("<<{0}", epFrom), LogId.LISTEN_TX_FROM, _log);
                _sck.BeginReceiveFrom(socketState.BufferIN, 0, socketState.BufferIN.Length, SocketFlags.None, ref epFrom, UdpReceiveCallback, socketState);
            }
            catch (Exception)
            {
                SocketStateReset(socketState, "ERROR (UdpSendCallback)");
                ar = null;
            }
        }

        /// <summary>
        /// Drops any partial data buffered for the endpoint, closes the state, takes it off the TCP
        /// list and logs the endpoint and reason inside square brackets.
        /// </summary>
        private void SocketStateReset(SocketState socketState, string msg="")
        {
            msg = string.Format("[{0} {1}]", socketState.EndPointFrom, msg).Trim();

            //resets any sender related to this endpoint
            senders.RemoveAll(x => x.EndPoint == socketState.EndPointFrom);
            socketState.Close();
            // UDP states are never in socketStates, so only TCP removes from it.
            if (_protocolType != ProtocolType.Udp) socketStates.Remove(socketState);
            if(msg.Length > 0) AppendLog(LogId.LISTEN_RESET, msg);
        }

        /// <summary>
        /// Appends the first n received bytes to the Sender for this endpoint, logs the accumulated
        /// buffer, lets the Sender parse it, and copies the Sender's Answer into BufferOUT for the
        /// calling callback to send.
        /// </summary>
        private void DataHandling(int n, SocketState socketState)
        {
            // A Sender found here still holds earlier bytes from this endpoint that were not
            // consumed; otherwise a new one is created for it.
            Sender sender = senders.Find(x => x.EndPoint == socketState.EndPointFrom);
            if (sender == null)
                sender = new Sender(socketState.EndPointFrom, _eventQueue, _logQueue);

            //the data received are appended to the buffer
            List<byte> aux = socketState.BufferIN.ToList().GetRange(0, n);
            // Only the first n bytes are taken, because BufferIN can hold stale data past what
            // this read returned.
            sender.Buffer.AddRange(aux);

            //the buffer is processed according to the data protocol in use
            String _log = "";
            // The log shows the whole accumulated buffer, including bytes left from earlier reads,
            // before it is parsed.
            if (_dataProtocol == 1){
                _log = Functions.GetBufferAsString(sender.Buffer);
                _logQueue.Enqueue(">>"+sender.Name, LogId.LISTEN_RX_FROM, _log);
                sender.ReadBufferAsTaltavio();
            }
            else
            {
                _log = Encoding.ASCII.GetString(sender.Buffer.ToArray(), 0, sender.Buffer.Count);
                _log = _log.Replace('\n', '+').Replace('\r', '-');
                _logQueue.Enqueue(">>" + sender.Name, LogId.LISTEN_RX_FROM, _log);
                // Below, a Sender whose buffer parsing left empty is dropped, and one with bytes
                // left is kept in senders so the next read from this endpoint is appended to them.
                sender.ReadBufferAsStandardAscii();
            }

            //if Sender buffer is caught, remove it from collection, otherwise add or update
            if (sender.Buffer.Count == 0)
                senders.RemoveAll(x => x.EndPoint == socketState.EndPointFrom);
            else if (senders.Find(x => x.EndPoint == socketState.EndPointFrom) == null)
                senders.Add(sender);


            // An empty Answer gives an empty BufferOUT, which tells the callbacks to receive again
            // instead of sending.
            socketState.BufferOUT = sender.Answer.ToArray();
            // Refreshed on every read, so CheckTimeout measures idleness from the last received
            // data.
            socketState.LastCommunication = DateTime.Now;
        }

        private void AppendLog(LogId logId, string note="")
        {
            // When the log id yields a nonzero LanguageId, the text is looked up in the tables;
            // otherwise no text is set here.
            GenericLog _genLog = new GenericLog(Name, logId);
            if(_genLog.LanguageId != 0) _genLog.Text = _tables.GetText(_genLog.LanguageId);
            _genLog.Note = note;
            _logQueue.Enqueue(_genLog);
        }

        /// <summary>
        /// Resets every TCP connection with no data for over a minute; for example a connection
        /// last heard at 10:00:00 is reset by any call after 10:01:00. Stop calls it, and
        /// ListenerHandler calls it on each pass.
        /// </summary>
        public void CheckTimeout()
        {
            if (_protocolType == ProtocolType.Udp) return;

            SocketState socketState;
            // Walks backwards because entries are removed during the loop.
            for (int i = socketStates.Count - 1; i >= 0; i--)
            {
                socketState = socketStates[i];
                if (socketState.LastCommunication.AddMinutes(1) < DateTime.Now)
                {
                    SocketStateReset(socketState, "TIMEOUT");
                    socketStates.Remove(socketState);
                }
            }
        }
    }
}
