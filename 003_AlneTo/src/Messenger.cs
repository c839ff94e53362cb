/*
 * Delivers pending daily notifications by e-mail over SMTP or as JSON posted to a cloud event
 * service, and records each outcome. Each DoWork opens today's DailyEventTables, takes its
 * notifications, and for each one marked SERVED retries delivery until it succeeds, is cancelled
 * or has reached three attempts, then writes them all back and disposes the tables. The async
 * senders return an empty string on success or error text otherwise, and DoWork blocks on their
 * results. CancelPendingNotifications opens the tables on its own to cancel pending cloud
 * notifications.
 */
using System;
using System.Collections.Generic;
using System.Net.Http;
using System.Threading.Tasks;
using MailKit.Net.Smtp;
using MimeKit;
using DravoTec;
using DravoTec.DataModels;
using System.Globalization;
using Newtonsoft.Json;

namespace AlneTo
{
    class Messenger:CustomThread
    {
        readonly string _name;
        private readonly LogQueue _logQueue;
        private readonly Cfg _cfg;
        /// <summary>
        /// Opened fresh for each DoWork or CancelPendingNotifications call and disposed at its end,
        /// never kept between calls.
        /// </summary>
        private DailyEventTables dailyEventTables;

        public Messenger(Cfg cfg, LogQueue logQueue)
        {
            _name = "Messenger";
            _logQueue = logQueue;
            _cfg = cfg;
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
            // Tables for the current date, from the record and system directories in the
            // configuration.
            dailyEventTables = new DailyEventTables(DateTime.Now, _cfg.RecDir, _cfg.SysDir, _logQueue);
            string json;

            List<DailyNotification> dailyNotifications = dailyEventTables.GetDailyNotifications(true);
            foreach (DailyNotification dailyNotification in dailyNotifications)
            {
                // Loops on one notification until its Mark leaves SERVED or it is cancelled; each
                // pass counts one attempt.
                while (dailyNotification.Mark == MESSENGER_DAILY_NOTIFICATION_MARK.SERVED && dailyNotification.Status != MESSENGER_NOTIFICATION_STATUS.CANCELLED)
                {
                    dailyNotification.Attempts += 1;
                    switch (dailyNotification.Type)
                    {
                        case MESSENGER_DAILY_NOTIFICATION_TYPE.MAIL:
                            // A disabled mail forward cancels the notification, which ends the
                            // loop with Mark left as it was.
                            if (!_cfg.Mailing.OperatorsForwardEnabled && !_cfg.Mailing.OperatorsForwardEnabled)
                            {
                                dailyNotification.ErrorText = "Mail forward not enabled";
                                dailyNotification.Status = MESSENGER_NOTIFICATION_STATUS.CANCELLED;
                            }
                            else
                            {
                                // .Result blocks this thread until the SMTP exchange finishes; an
                                // empty result means success.
                                dailyNotification.ErrorText = SendEmailAsync(dailyNotification, _cfg.Mailing).Result;
                            }
                            break;
                        case MESSENGER_DAILY_NOTIFICATION_TYPE.CLOUD:
                            if (!_cfg.Cloud.ForwardEnabled)
                            {
                                dailyNotification.ErrorText = "Cloud forward not enabled";
                                dailyNotification.Status = MESSENGER_NOTIFICATION_STATUS.CANCELLED;
                            }
                            else
                            {
                                // The notification becomes a CloudEvent JSON body tagged with the
                                // configured device MAC.
                                json = GetJsonContent(dailyNotification, _cfg.Cloud.DeviceMac);
                                dailyNotification.ErrorText = SendPostAsync(_cfg.Cloud.EventServiceURL, json).Result;
                            }
                            break;
                    }
                    // Finishes on success or on the third attempt: failures on attempts 1 and 2
                    // then success on 3 give SUCCESS, and three failures give FAILURE; setting
                    // Mark to NOT_SERVED ends the loop.
                    if ((dailyNotification.ErrorText.Length == 0) || (dailyNotification.Attempts >= 3))
                    {
                        if(dailyNotification.ErrorText.Length == 0) dailyNotification.Status = MESSENGER_NOTIFICATION_STATUS.SUCCESS;
                        else dailyNotification.Status = MESSENGER_NOTIFICATION_STATUS.FAILURE;
                        // Invariant sortable format, so it does not depend on the machine's
                        // culture.
                        dailyNotification.SentAt = DateTime.Now.ToString("s", CultureInfo.InvariantCulture);
                        dailyNotification.Mark = MESSENGER_DAILY_NOTIFICATION_MARK.NOT_SERVED; 
                    }
                }
            }
            // All changes are written back in one update, and only when there was something to
            // process.
            if (dailyNotifications.Count > 0) dailyEventTables.Update(dailyNotifications);
            dailyEventTables.Dispose();
            return true;
        }

        /// <summary>
        /// eventType is 8000 plus the daily event category, so category 5 gives 8005; eventTime is
        /// the creation time in sortable form with '.00' appended; the recipient address is sent
        /// only as a hash made with a fixed salt string.
        /// </summary>
        private string GetJsonContent(DailyNotification notification, string deviceMac)
        {
            CloudEvent cloudEvent = new CloudEvent();
            cloudEvent.eventID = notification.Id;
            cloudEvent.deviceMAC = deviceMac;
            cloudEvent.eventTime = notification.CreatedAt.ToString("s",CultureInfo.InvariantCulture) + ".00";
            cloudEvent.eventType = 8000 + notification.DailyEventCategory;
            cloudEvent.eventInfo = 0;
            cloudEvent.eventDescription = notification.Text;
            cloudEvent.eventUser = Functions.GetHash(notification.RecipientAddress, "<HASH_SALT>",false);
            return JsonConvert.SerializeObject(cloudEvent);
        }

        /// <summary>
        /// Returns an empty string on a success status code, a failure text holding the status code
        /// for any other code, or the exception message if the request throws.
        /// </summary>
        private static async Task <string> SendPostAsync(string url, string content)
        {
            string aux = "";
            try
            {
                using (var httpClient = new HttpClient())
                {
                    var httpContent = new StringContent(content, System.Text.Encoding.UTF8, "application/json");
                    var response = await httpClient.PostAsync(url, httpContent);

                    if (!response.IsSuccessStatusCode)
                    {
                        aux = "SendPost Failure [" + response.Content?.ToString()+ " " + response.StatusCode.ToString() + "]";
                    }
                }
            }
            catch (Exception ex)
            {
                aux = ex.Message;
            }
            return aux;
        }

        /// <summary>
        /// Sends one plain-text message to each address in the semicolon-separated recipient list,
        /// with the text's newlines turned into spaces for the subject. Returns an empty string on
        /// success or the full exception text on any failure.
        /// </summary>
        private static async Task<string> SendEmailAsync(DailyNotification notification, CfgMailing cfgMailing)
        {
            string res = "";

            try
            {
                var message = new MimeMessage();
                message.From.Add(new MailboxAddress(cfgMailing.SenderName, cfgMailing.SenderEmail));
                string aux = notification.RecipientAddress;
                List<string> aList = Functions.GetKeyWords(aux, ";");
                foreach (string a in aList)
                {
                    message.To.Add(new MailboxAddress("", a));
                }
                message.Subject = notification.Text.Replace("\n", " ");
                var body = new BodyBuilder
                {
                    TextBody = notification.Text,
                };
                message.Body = body.ToMessageBody();

                var client = new SmtpClient();
                // SMTP_SSL is an integer flag; any nonzero value requests SSL.
                await client.ConnectAsync(cfgMailing.SMTP_Server, cfgMailing.SMTP_Tcp, cfgMailing.SMTP_SSL !=0);
                await client.AuthenticateAsync(cfgMailing.SMTP_UserId, cfgMailing.SMTP_UserPassword);

                await client.SendAsync(message);
            }
            catch (Exception ex)
            {
                res = ex.ToString();
            }
            return res;
        }

        /// <summary>
        /// Uses its own short-lived tables, so it does not depend on DoWork having run.
        /// </summary>
        public void CancelPendingNotifications()
        {
            dailyEventTables = new DailyEventTables(DateTime.Now, _cfg.RecDir, _cfg.SysDir, _logQueue);
            dailyEventTables.CancelPendingDailyNotification(MESSENGER_DAILY_NOTIFICATION_TYPE.CLOUD, "");
            dailyEventTables.Dispose();
        }
    }
}
