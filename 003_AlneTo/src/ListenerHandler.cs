/*
 * Keeps the running network listeners and XREC panel connections in step with the receiver records
 * in the tables. DoBefore resets receiver status. Each DoWork first drops listeners and panels
 * that have stopped and resets idle TCP connections, then, at most once a minute, reloads the
 * receivers, starts autostart ones not yet running, stops those switched off or gone, and queues a
 * date-time command to a panel once per day. DoAfter stops everything, and each start or stop is
 * written back as the receiver's status.
 */
using DravoTec;
using DravoTec.DataModels;
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;

namespace AlneTo
{
    class ListenerHandler : CustomThread
    {
        readonly string _name;
        readonly Tables _tables;
        /// <summary>
        /// Holds only listeners whose Start succeeded; the backward loops below remove entries from
        /// it by index.
        /// </summary>
        List<Listener> listeners;
        /// <summary>
        /// XREC panel connections, added only after Connect succeeds.
        /// </summary>
        List<CommPanel> panels;
        private DailyEventQueue _eventQueue;
        private LogQueue _logQueue;
        /// <summary>
        /// MinValue makes the first DoWork reload at once; after that, reloads are at least one
        /// minute apart.
        /// </summary>
        DateTime _lastReload = DateTime.MinValue;
        /// <summary>
        /// Day on which the date-time command was last queued; MinValue makes it differ from today
        /// on the first check.
        /// </summary>
        DateTime _lastMidnight = DateTime.MinValue;

        public ListenerHandler(DravoTec.DataModels.Tables tables, DravoTec.DailyEventQueue eventQueue, DravoTec.LogQueue logQueue)
        {
            _name = "ListenerHandler";
            _tables = tables;
            _eventQueue = eventQueue;
            _logQueue = logQueue;
            listeners = new List<Listener>();
            panels = new List<CommPanel>();
        }

        public override void DoBefore()
        {
            _logQueue.Enqueue(_name, "Started");
            // Runs before any listener or panel exists; each later successful start sets
            // AUTO_START again.
            _tables.ResetReceiverStatus();
        }

        public override void DoAfter()
        {
            // Removes a file named stop from the working directory if it exists, before shutting
            // everything down.
            if (System.IO.File.Exists("stop")) System.IO.File.Delete("stop");
            _logQueue.Enqueue(_name, "Closing receiver...");
            // Backward loops, because each call removes the entry at i.
            for (int i = listeners.Count - 1; i >= 0; i--)
            {
                StopAndRemoveListener(i);
            }
            for (int i = panels.Count - 1; i >= 0; i--)
            {
                StopAndRemoveXREC(i);
            }
            _logQueue.Enqueue(_name, "Receiver stopped");
        }

        public override bool DoWork()
        {
            List<Receiver> receivers;
            string _msg = "";

            //checks if listeners or XRECs have been stopped
            for (int i = listeners.Count - 1; i >= 0; i--)
            {
                // Listeners found not running are removed; running ones have their idle TCP
                // connections reset on every pass, not only on reload passes.
                if (!listeners[i].IsRunning)
                    StopAndRemoveListener(i);
                else listeners[i].CheckTimeout();
            }
            for (int i = panels.Count - 1; i >= 0; i--)
            {
                if (!panels[i].IsAlive)
                    StopAndRemoveXREC(i);
            }

            // At this point, everything running OK...
            if (_lastReload.AddMinutes(1) > DateTime.Now) return true;
            // Reached only when the previous reload is at least a minute old; for example, after a
            // reload at 12:00:30, every pass before 12:01:30 returns early above.
            _lastReload = DateTime.Now;

            //Starts the creation of the listeners (NET) indicated in the DB, but not yet created
            receivers = _tables.GetNetReceivers();
            for (int i = 0; i < receivers.Count; i++)
            {
                // The -1 start value is never used, since every type without a case continues
                // before it is read.
                int dataProtocol = -1;
                ProtocolType protocolType;
                // Receiver types 3 and 4 are standard ASCII over TCP or UDP, 2 is TALTAVIO over TCP;
                // any other type is skipped here.
                switch (receivers[i].Type)
                {
                    case 3: //TCP_STANDARD
                        dataProtocol = 0;
                        protocolType = ProtocolType.Tcp;
                        break;
                    case 4: //UDP_STANDARD
                        dataProtocol = 0;
                        protocolType = ProtocolType.Udp;
                        break;
                    case 2: //TALTAVIO (TCP/UDP)
                        dataProtocol = 1;
                        protocolType = ProtocolType.Tcp;
                        break;
                    default:
                        continue;
                }
                // Parse throws on an invalid IP text, and DoWork has no catch around it.
                var ep = new IPEndPoint(IPAddress.Parse(receivers[i].Ip), receivers[i].Port);

                // A listener matches only when its bound endpoint text, data protocol and
                // transport all agree with the receiver record.
                int k = listeners.FindIndex(x => (x.LocalEndPoint.ToString() == ep.ToString() && x.DataProtocol == dataProtocol && x.ProtocolType == protocolType));

                if (k < 0) //if the listener doesn't exist...
                {
                    if (receivers[i].Autostart)
                    {
                        // Created with an empty encryption key; its Name also labels its log
                        // entries.
                        var listener1 = new Listener(protocolType, "", _tables, _eventQueue, _logQueue);
                        listener1.Id = receivers[i].Id;
                        listener1.Name = receivers[i].Name;

                        //Starts the created listener and adds to the list, if success
                        _msg = listener1.Start(receivers[i].Ip, receivers[i].Port, dataProtocol);
                        // Start returns an empty string on success; on failure the listener is not
                        // kept, so the next reload tries again.
                        if (_msg.Length == 0)
                        {
                            listeners.Add(listener1);
                            _tables.UpdateReceiverStatus(receivers[i].Id, RECEIVER_STATUS.AUTO_START);
                        }
                    }
                }
                else
                {
                    // An existing listener is stopped once autostart is turned off for its
                    // receiver.
                    if (!receivers[i].Autostart)
                        StopAndRemoveListener(k);
                }
            }

            //Stops the listeners (TALTAVIO/NET) that no longer appear in the DB
            for (int i = listeners.Count - 1; i >= 0; i--)
            {
                // Stops listeners whose Id is no longer among the NET receivers just read.
                int rcvrIndex = receivers.FindIndex(x => x.Id == listeners[i].Id);
                if (rcvrIndex < 0)
                    StopAndRemoveListener(i);
            }

            //Starts the creation of the XRECs indicated in the DB, but not yet created
            receivers = _tables.GetXRECReceivers();
            for (int i = 0; i < receivers.Count; i++)
            {
                var ep = new IPEndPoint(IPAddress.Parse(receivers[i].Ip2), receivers[i].Port2);

                // Panels are matched by remote IP and port, not by Id.
                int k = panels.FindIndex(x => x.RemoteIp == receivers[i].Ip2 && x.RemotePort == receivers[i].Port2);

                if (k < 0)
                {
                    if (receivers[i].Autostart)
                    {
                        //Creates and starts new XREC
                        var commPanel = new CommPanel(14, false, _eventQueue, _logQueue);
                        commPanel.Id = receivers[i].Id;
                        commPanel.Name = receivers[i].Name;
                        // Log name is XREC followed by the receiver Id.
                        commPanel.LogName = string.Format("{0} {1}", "XREC", receivers[i].Id);
                        commPanel.RemoteIp = receivers[i].Ip2;
                        commPanel.RemotePort = receivers[i].Port2;
                        // Password is the receiver's Code followed by its Pwd.
                        commPanel.Password = receivers[i].Code + receivers[i].Pwd;
                        if (commPanel.Connect())
                        {
                            commPanel.Start(100);
                            panels.Add(commPanel);
                            _tables.UpdateReceiverStatus(receivers[i].Id, RECEIVER_STATUS.AUTO_START);
                        }
                        else
                            _tables.UpdateReceiverStatus(receivers[i].Id, RECEIVER_STATUS.STOPPED);
                    }
                }
                else
                {
                    if (!receivers[i].Autostart)
                        StopAndRemoveXREC(k);
                    else
                    {
                        // _lastMidnight is one field for all panels, so on each new day only the
                        // first running autostart panel reached in this loop is queued the
                        // command.
                        if(_lastMidnight != DateTime.Today)
                        {
                            _lastMidnight = DateTime.Today;
                            // SEND ACTUAL DATE-TIME TO REMOTE ALARM PANEL AT MIDNIGHT
                            List<byte> _dtText = new List<byte>();
                            // Five bytes in the order day, month, year modulo 100, hour, minute;
                            // at 14:05 the last two are 14 and 5, and year % 100 keeps two digits
                            // so the year fits in one byte.
                            _dtText.Add((byte)DateTime.Now.Day);
                            _dtText.Add((byte)DateTime.Now.Month);
                            _dtText.Add((byte)(DateTime.Now.Year % 100));
                            _dtText.Add((byte)DateTime.Now.Hour);
                            _dtText.Add((byte)DateTime.Now.Minute);
                            DravoTec.Command _command = new DravoTec.Command(DravoTec.CommandId.SET_DATETIME, _dtText);
                            panels[k].AppendCommand(_command);
                        }
                       
                    }
                }
            }

            //Stops the XRECs that no longer appear in the DB
            for (int i = panels.Count - 1; i >= 0; i--)
            {
                // Removes panels that died, then those whose Id is missing from the XREC receivers
                // read above.
                if (!panels[i].IsAlive)
                    StopAndRemoveXREC(i);
                else
                {
                    int rcvrIndex = receivers.FindIndex(x => x.Id == panels[i].Id);
                    if (rcvrIndex < 0)
                        StopAndRemoveXREC(i);
                }
            }

            return true;
        }

        /// <summary>
        /// Reads the Id before RemoveAt so the status update names the right receiver; callers loop
        /// backwards so a removal does not skip the next entry.
        /// </summary>
        void StopAndRemoveListener(int i)
        {
            int id = listeners[i].Id;
            listeners[i].Stop();
            listeners.RemoveAt(i);
            _tables.UpdateReceiverStatus(id, RECEIVER_STATUS.STOPPED);
        }

        /// <summary>
        /// Same order as for listeners: stop, remove, then mark the receiver STOPPED.
        /// </summary>
        void StopAndRemoveXREC(int i)
        {
            int id = panels[i].Id;
            panels[i].Stop();
            panels.RemoveAt(i);
            _tables.UpdateReceiverStatus(id, RECEIVER_STATUS.STOPPED);
        }
    }
}
