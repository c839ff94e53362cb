using System.Threading;

namespace DravoTec
{
    /// <summary>
    /// Worker thread base: DoBefore runs once, then DoWork every interval until Stop is called or
    /// DoWork returns false, then DoAfter.
    /// </summary>
    public class CustomThread
    {
        private Thread _thread;
        private readonly ManualResetEvent _stopEvent = new ManualResetEvent(false);

        public bool IsAlive { get { return _thread != null && _thread.IsAlive; } }

        public virtual void DoBefore() { }

        public virtual bool DoWork() { return true; }

        public virtual void DoAfter() { }

        public void Start(int intervalMs)
        {
            _stopEvent.Reset();
            _thread = new Thread(() =>
            {
                DoBefore();
                while (!_stopEvent.WaitOne(0) && DoWork())
                    _stopEvent.WaitOne(intervalMs);
                DoAfter();
            });
            _thread.IsBackground = true;
            _thread.Start();
        }

        public void Stop()
        {
            _stopEvent.Set();
        }
    }
}
