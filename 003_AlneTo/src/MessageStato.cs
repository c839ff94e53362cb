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
