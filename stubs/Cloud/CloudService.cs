// Stand-in for the cloud service (a server that can't be had here): a small HTTP service on
// 127.0.0.1 for the calls the programs make once their cloud domain setting points at it
// ("http://127.0.0.1:<port>"). It records the registrations of a PC (GET .../register?a1=...) and
// the event notifications (POST .../event, JSON), and it refuses every licence (Academy) call:
// the token and licence endpoints always answer 401.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace Stubs
{
    public class CloudService
    {
        private HttpListener _listener;

        /// <summary>The base address to put in the cloud domain setting.</summary>
        public string Url { get; private set; }

        /// <summary>The query strings of the registrations, in order.</summary>
        public List<string> Registrations { get; } = new List<string>();

        /// <summary>The bodies of the event notifications, in order.</summary>
        public List<string> Events { get; } = new List<string>();

        /// <summary>The paths of the licence calls, each refused.</summary>
        public List<string> Refused { get; } = new List<string>();

        public Action<string> Trace { get; set; }

        public void Start(int port = 0)
        {
            if (port == 0)
            {
                var l = new TcpListener(IPAddress.Loopback, 0);
                l.Start();
                port = ((IPEndPoint)l.LocalEndpoint).Port;
                l.Stop();
            }
            Url = "http://127.0.0.1:" + port;
            _listener = new HttpListener();
            _listener.Prefixes.Add(Url + "/");
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            _listener?.Close();
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                string path = context.Request.Url.AbsolutePath.TrimEnd('/');
                string body = new StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd();
                Trace?.Invoke(context.Request.HttpMethod + " " + context.Request.Url.PathAndQuery + " " + body);
                int status = 404;
                string answer = "{\"error\":\"not found\"}";
                if (path.EndsWith("/register"))
                {
                    lock (Registrations) Registrations.Add(context.Request.Url.Query.TrimStart('?'));
                    status = 200;
                    answer = "OK";
                }
                else if (path.EndsWith("/event") && context.Request.HttpMethod == "POST")
                {
                    lock (Events) Events.Add(body);
                    status = 200;
                    answer = "{\"result\":\"ok\"}";
                }
                else if (path.EndsWith("/oauth/token") || path.EndsWith("/api/aca"))
                {
                    lock (Refused) Refused.Add(path);
                    status = 401;
                    answer = "{\"error\":\"invalid_credentials\",\"message\":\"The user credentials were incorrect.\"}";
                }
                byte[] bytes = Encoding.UTF8.GetBytes(answer);
                context.Response.StatusCode = status;
                context.Response.ContentType = answer.StartsWith("{") ? "application/json" : "text/plain";
                context.Response.OutputStream.Write(bytes, 0, bytes.Length);
                context.Response.Close();
            }
        }
    }
}
