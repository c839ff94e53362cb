/*
 * Other threads hand received events to Enqueue, and the worker loop inherited from CustomThread
 * drains them on its own thread. Each DoWork pass runs in a fixed order. It first rewrites the
 * day's expected events when the date it last wrote them for differs from today. It then drains
 * the queue, completes each filed event from Tables and saves them to the journal in one batch.
 * Finally it files, then closes, the expected events that did not arrive. _queue and
 * _expectedEventsDay are the only state shared across threads, through Enqueue and
 * ForceUpdateExpectedEvents.
 */
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using DravoTec.DataModels;
using DravoTec.Models;
using Newtonsoft.Json;

namespace DravoTec
{
    /// <summary>
    /// Worker thread that files received events in the day's journal (archive/rec/yyyyMMdd.rec),
    /// each completed from the main database first: sender site, text and category of its code,
    /// recipients, closure and restore expected events. It also writes the day's expected events
    /// from the definitions and files those whose window closed without their event.
    /// </summary>
    public class DailyEventQueue : CustomThread
    {
        private readonly string _name = "DailyEventQueue";
        private readonly Tables _tables;
        private readonly Cfg _cfg;
        private readonly LogQueue _logQueue;
        /// <summary>
        /// A concurrent queue lets producers enqueue while DoWork is draining it, without a lock.
        /// </summary>
        private readonly ConcurrentQueue<DailyEvent> _queue = new ConcurrentQueue<DailyEvent>();
        /// <summary>
        /// MinValue never equals a real date, so the first pass always writes the day's expected
        /// events.
        /// </summary>
        private DateTime _expectedEventsDay = DateTime.MinValue;

        public int AvailabilityMode { get; set; } = 0;

        public DailyEventQueue(Tables tables, Cfg cfg, LogQueue logQueue)
        {
            _tables = tables;
            _cfg = cfg;
            _logQueue = logQueue;
        }

        /// <summary>
        /// A new journal object is built per call, so the file it works on follows the date of dt,
        /// and a pass after midnight moves to the new day's file.
        /// </summary>
        private DailyEventTables Journal(DateTime dt)
        {
            return new DailyEventTables(dt, _cfg.RecDir, _cfg.SysDir, _logQueue);
        }

        public void Enqueue(DailyEvent dailyEvent)
        {
            _queue.Enqueue(dailyEvent);
        }

        /// <summary>
        /// Expires the expected events whose window has already closed and the notifications still
        /// pending in today's journal.
        /// </summary>
        public void CancelPendingExpectedEvent()
        {
            // The same moment is used both to pick the journal and as the cut-off.
            Journal(DateTime.Now).ResetDailyExpectedEventsAndNotificationsBeforeDateTime(DateTime.Now);
        }

        /// <summary>
        /// Has the loop write today's expected events again on its next pass.
        /// </summary>
        public void ForceUpdateExpectedEvents()
        {
            // now.Date can never be MinValue, so the next pass finds the day changed and calls
            // WriteExpectedEvents.
            _expectedEventsDay = DateTime.MinValue;
        }

        public override void DoBefore()
        {
            _logQueue.Enqueue(_name, "Started");
        }

        public override void DoAfter()
        {
            _logQueue.Enqueue(_name, "Stop");
        }

        public override bool DoWork()
        {
            // One timestamp serves the day check, the journal choice and the pending queries, so
            // all of them agree even if the pass runs across midnight.
            DateTime now = DateTime.Now;
            DailyEventTables journal = Journal(now);
            if (_expectedEventsDay != now.Date)
            {
                _expectedEventsDay = now.Date;
                WriteExpectedEvents(journal, now);
            }

            // Frames with a protocol error and messages of no known protocol are answered by the
            // listener but not filed.
            List<DailyEvent> events = new List<DailyEvent>();
            // The queue is drained until empty, so events enqueued while the loop runs may join
            // this batch.
            while (_queue.TryDequeue(out DailyEvent dailyEvent))
                if (!dailyEvent.Error && dailyEvent.Protocol >= 0) events.Add(Complete(dailyEvent));
            // All completed events go to the journal in a single Save, which is skipped when
            // nothing was taken.
            if (events.Count > 0) journal.Save(events);

            // Pending expected events are taken relative to the same now that is used to close
            // them afterwards.
            List<DailyExpectedEvent> notArrived = journal.GetPendingDailyExpectedEvents(now);
            foreach (DailyExpectedEvent ee in notArrived)
            {
                Panel panel = _tables.GetPanel(ee.SenderCode);
                // An unknown site only skips the filling-in; the entry stays in notArrived and is
                // still saved and closed below.
                if (panel == null) continue;
                ee.SenderJson = JsonConvert.SerializeObject(panel);
                if (panel.NotifyNotArrived) ee.RecipientsJson = GetRecipients(panel);
            }
            if (notArrived.Count > 0) journal.SaveNotArrivedDailyEvents(notArrived, now);
            // Saving comes before closing, so every expected event that went missing is written to
            // the journal before it is marked NOTARRIVED.
            journal.CloseDailyExpectedEvents(now, (int)EventStatus.NOTARRIVED);
            // Returning true keeps the loop running; only Stop ends it.
            return true;
        }

        private DailyEvent Complete(DailyEvent e)
        {
            Panel panel = _tables.GetPanel(e.SenderCode);
            SystemEvent se = _tables.GetSystemEvent(e.Protocol, e.Code);
            // For a Contact ID event with code 130, Detail1 1, Detail2 5 and text "Burglary", the
            // text becomes "[130,1,5] Burglary". For another protocol with code "X" and no code
            // row, it becomes "[X,5]".
            string text = se?.Text ?? "";
            if (e.Protocol == (short)EventProtocol.ContactId) text = $"[{e.Code},{e.Detail1},{e.Detail2}] {text}";
            else if (text.Length == 0) text = $"[{e.Code},{e.Detail2}]";
            // The event keeps its own text only when no code row exists and it already has text;
            // Trim drops the trailing space that an empty row text leaves.
            if (se != null || e.Text.Length == 0) e.Text = text.Trim();
            // The category comes only from a code row; otherwise the event's own value stays.
            if (se != null) e.Category = se.Category;
            // Without a matching site, no sender, recipients or expected events are attached.
            if (panel == null) return e;

            e.SenderJson = JsonConvert.SerializeObject(panel);
            if (Notifies(panel, e)) e.RecipientsJson = GetRecipients(panel);
            // A restore is awaited where the site waits for restores of this category.
            if (se != null && se.ExpectedCode.Length > 0 &&
                ((e.Category == (short)EventCategory.Tecnico && panel.ExpectedTechnical > 0) || (e.Category == (short)EventCategory.Allarme && panel.ExpectedAlarm > 0)))
                e.SystemExpectedEventJson = JsonConvert.SerializeObject(new SystemEvent { Code = se.ExpectedCode, Text = e.Text });
            // Closure definitions of this site opened by this code (eol2) await their codes (eol).
            int detail = e.Protocol == 1 && e.Detail1 > 0 ? e.Detail1 : e.Detail2;
            // Ids and codes are matched as "|x|" inside the pipe-delimited lists, so site 1 does
            // not match "|12|". A Detail2 that is empty or "0" accepts any detail.
            List<string> closures = _tables.GetExpectedEvents()
                .Where(x => x.Condition == (int)ExpectedEventCondition.AsClosure && x.Panels.Contains("|" + panel.Id + "|") && x.Codes2.Contains("|" + e.Code + "|")
                    && (x.Detail2.Length == 0 || x.Detail2 == "0" || x.Detail2 == detail.ToString()))
                .Select(x => JsonConvert.SerializeObject(x)).ToList();
            // ExpectedEventsJson is left untouched when no closure matches.
            if (closures.Count > 0) e.ExpectedEventsJson = closures;
            return e;
        }

        /// <summary>
        /// A category flag that is set decides at once. A flag that is clear falls through to
        /// NotifyAll or a keyword match, so the event can still notify. With Keywords
        /// "|fire|smoke|", the text "Smoke zone 3" matches case-insensitively.
        /// </summary>
        private static bool Notifies(Panel panel, DailyEvent e)
        {
            switch ((EventCategory)e.Category)
            {
                case EventCategory.Allarme: if (panel.NotifyAlarm) return true; break;
                case EventCategory.Tecnico: if (panel.NotifyTechnical) return true; break;
                case EventCategory.Accensione: if (panel.NotifyArming) return true; break;
                case EventCategory.Autotest: if (panel.NotifyAutotest) return true; break;
                case EventCategory.Codici: if (panel.NotifyAccess) return true; break;
            }
            return panel.NotifyAll || (panel.NotifyKeywords && panel.Keywords.Length > 0 &&
                Functions.GetKeyWords(panel.Keywords, "|").Any(k => k.Length > 0 && e.Text.IndexOf(k, StringComparison.OrdinalIgnoreCase) >= 0));
        }

        /// <summary>
        /// Only the site's own customer is returned. When CustomerId is 0 or the row is missing,
        /// the result is null and RecipientsJson stays null.
        /// </summary>
        private List<string> GetRecipients(Panel panel)
        {
            Recipient customer = panel.CustomerId > 0 ? _tables.GetRecipient(panel.CustomerId) : null;
            return customer == null ? null : new List<string> { JsonConvert.SerializeObject(customer) };
        }

        /// <summary>
        /// Replaces today's open expected events with those of the definitions: condition 0 on its
        /// day (dt0) with tm0/p0, conditions 1 and 3 with the weekday's tmN/pN (Monday is 1); one
        /// per site and time range ("08:00-09:30;14:00-15:00") that has not yet ended.
        /// </summary>
        private void WriteExpectedEvents(DailyEventTables journal, DateTime now)
        {
            journal.DeleteNextDailyExpectedEvent(now);
            List<DailyExpectedEvent> list = new List<DailyExpectedEvent>();
            // DayOfWeek counts from Sunday as 0, so Monday gives (1+6)%7+1 = 1 and Sunday gives
            // (0+6)%7+1 = 7, matching Tm1..Tm7.
            int day = ((int)now.DayOfWeek + 6) % 7 + 1;
            foreach (ExpectedEvent ee in _tables.GetExpectedEvents())
            {
                int n;
                if (ee.Condition == (int)ExpectedEventCondition.AsPeriodic)
                {
                    // A periodic definition yields events only on the date of dt0, and only with a
                    // nonzero Period.
                    if (ee.Period == 0 || !DateTime.TryParse(ee.Dt0, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, out DateTime dt0) || dt0.Date != now.Date) continue;
                    n = 0;
                }
                else if (ee.Condition == (int)ExpectedEventCondition.AsProgrammed || ee.Condition == (int)ExpectedEventCondition.AsException) n = day;
                else continue;
                // Tm0..Tm7 and P0..P7 are read by reflection from n; renaming those properties
                // makes GetProperty return null and this line throw.
                string times = (string)typeof(ExpectedEvent).GetProperty("Tm" + n).GetValue(ee);
                byte period = (byte)typeof(ExpectedEvent).GetProperty("P" + n).GetValue(ee);
                if (times.Length == 0) continue;
                // An unparsable Detail leaves detail at 0.
                short.TryParse(ee.Detail, out short detail);
                // Ids that are not numbers become -1.
                List<int> ids = Functions.GetKeyWords(ee.Panels, "|").Select(x => int.TryParse(x, out int id) ? id : -1).ToList();
                // Sites with neither a code nor a GSM number are skipped.
                foreach (Panel panel in _tables.GetPanels(ids).Where(p => p.Code.Length > 0 || p.Gsm.Length > 0))
                {
                    foreach (string range in Functions.GetKeyWords(times, ";"))
                    {
                        List<string> tm = Functions.GetKeyWords(range, "-");
                        // With "08:00-09:30" at 09:00, t1 is 8:00 and t2 is 9:30, and the window
                        // is added. At 10:00 it has ended and is skipped. A range crossing
                        // midnight fails t1 < t2 and is dropped.
                        if (tm.Count != 2 || !TimeSpan.TryParse(tm[0], out TimeSpan t1) || !TimeSpan.TryParse(tm[1], out TimeSpan t2) || t1 >= t2 || now.Date + t2 <= now) continue;
                        list.Add(new DailyExpectedEvent
                        {
                            Text = ee.Text, Codes = ee.Codes, Detail = detail, Keywords = ee.Keywords,
                            SenderCode = panel.Code, SenderName = panel.Name, SenderGsm = panel.Gsm,
                            Condition = ee.Condition, Dt1 = now.Date + t1, Dt2 = now.Date + t2, OutOfRange = period != 0
                        });
                    }
                }
            }
            // The new expected events are saved in one batch, and only when at least one was
            // built.
            if (list.Count > 0) journal.Save(list);
        }
    }
}
