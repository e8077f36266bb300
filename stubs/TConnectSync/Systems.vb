' Stand-in for the host program's library TConnectSync: the order platforms an order can come from.
Namespace TConnectSync

    Public Enum Systems
        OnlineEssen
        VIP
    End Enum

End Namespace
