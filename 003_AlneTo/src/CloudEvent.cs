/*
 * Plain data record for one event posted to the cloud service; Messenger sets all seven properties
 * and Json.NET uses their names as JSON keys.
 */
namespace AlneTo
{
    class CloudEvent
    {
        public int eventID {  get; set; } = 0;
        public string deviceMAC { get; set; } = string.Empty;
        public string eventTime {  get; set; } = string.Empty;
        public int eventType {  get; set; } = 0;
        public int eventInfo {  get; set; } = 0;
        public string eventDescription {  get; set; } = string.Empty;
        public string eventUser {  get; set; } = string.Empty;
    }
}
