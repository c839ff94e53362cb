namespace DravoTec.DataModels
{
    public enum ReceiverType
    {
        Unknown = -1,
        XREC = 0,
        Modem = 1,
        NetTaltavio = 2,
        NetTcp = 3,
        NetUdp = 4
    }

    public enum NotificationMark
    {
        //Eventi che sono stati visionati e aspettano di essere eliminati
        WAITING,
        COMPLETED
    }

    /// <summary>
    /// The comments here require these values to match the codes from CheckEmail(); they must not
    /// be renumbered on their own.
    /// </summary>
    public enum NotificationStatus
    {
        OK = 1,  // ATTENZIONE!!! NON DISCOSTARSI DAI CODICI HTTP
        CANCELED = 2,  // QUESTI DEVONO ESSERE UGUALI AI CODICI CheckEmail()
        ERR = 3,
        SENDING = 4,
        EXPIRED = 5
    }

    public enum NotificationType
    {
        CLOUD = 1,
        EMAIL = 2,
        SMS = 3
    }
}
