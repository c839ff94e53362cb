// Stand-in for the cloud service: runs CloudService until killed, printing each call.
using System;
using System.Threading;

namespace Stubs
{
    static class Program
    {
        static void Main(string[] args)
        {
            int port = 0;
            for (int i = 0; i + 1 < args.Length; i++) if (args[i] == "--port") port = int.Parse(args[i + 1]);
            var service = new CloudService { Trace = s => Console.WriteLine(s) };
            service.Start(port);
            Console.WriteLine("Cloud service on " + service.Url);
            Thread.Sleep(Timeout.Infinite);
        }
    }
}
