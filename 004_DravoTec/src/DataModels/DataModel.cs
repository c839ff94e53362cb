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

    /// <summary>
    /// The receiver kinds as 002's receiver form names them; the values are those of ReceiverType.
    /// </summary>
    public enum ConnectorType
    {
        XREC = ReceiverType.XREC,
        TALTAVIO = ReceiverType.NetTaltavio,
        ContactIdOverTcp = ReceiverType.NetTcp,
        ContactIdOverUdp = ReceiverType.NetUdp
    }

    /// <summary>
    /// Running status written to rec.status: 0 stopped, 1 running.
    /// </summary>
    public enum RECEIVER_STATUS
    {
        STOPPED = 0,
        AUTO_START = 1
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
