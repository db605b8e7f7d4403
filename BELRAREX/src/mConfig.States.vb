Partial Module mConfig

    ''' <summary>
    ''' States handed to SetState. The values are those of enConnectionStatus (Connected = 3,
    ''' Connected_BusyDownloading = 4, Disconnected = 6), so the connection status byte can be
    ''' passed straight in, as it is to the other modules' SetState routines.
    ''' </summary>
    Friend Enum enBelraRexState As Byte
        eBelraRex_connected_offline_RIU_Is_Ready = 3
        Error1_StateChange_Critical_Communication_Timeout_within_in_Set_Mode = 4
        RIU_Is_NOT_Present = 6
    End Enum

End Module
