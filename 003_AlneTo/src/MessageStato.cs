namespace AlneTo
{
    public enum MessageStato
    {
        OK = 1,
        CANCELED = 2,
        ERR = 3,
        SENDING = 4,
        EXPIRED = 5
    };
}

namespace AlneTo
{
    /// <summary>
    /// 00n.mark as Messenger reads it: 0 waits to be served, 1 is done.
    /// </summary>
    static class MESSENGER_DAILY_NOTIFICATION_MARK
    {
        public const short SERVED = 0;
        public const short NOT_SERVED = 1;
    }

    /// <summary>
    /// 00n.status, with the values of MessageStato.
    /// </summary>
    static class MESSENGER_NOTIFICATION_STATUS
    {
        public const short SUCCESS = (short)MessageStato.OK;
        public const short CANCELLED = (short)MessageStato.CANCELED;
        public const short FAILURE = (short)MessageStato.ERR;
    }

    /// <summary>
    /// 00n.type: 1 cloud, 2 e-mail.
    /// </summary>
    static class MESSENGER_DAILY_NOTIFICATION_TYPE
    {
        public const short CLOUD = 1;
        public const short MAIL = 2;
    }
}
