Partial Module mGLOBALS

    ''' <summary>
    ''' The folder the program runs from. The licence text is written here.
    ''' </summary>
    Friend apFolderProgramFiles As String = Application.StartupPath

    ''' <summary>
    ''' Pause in milliseconds between the steps that release the port and restart the unit before a
    ''' ZModem load, the same pause the ZModem button uses.
    ''' </summary>
    Friend Const DefaultInterCommandDelay As Integer = 100

    ''' <summary>
    ''' Comms card running software version (&amp;HA01B); the stored version follows at &amp;HA01C, so
    ''' a two-word read from here gets both.
    ''' </summary>
    Friend Const SoftwareUpdate_0xA01B As UInt32 = &HA01B

    ''' <summary>
    ''' The serial port whose front panel buttons are emulated, as held in
    ''' SP_PROComportWeAreEmulating.
    ''' </summary>
    Friend Enum PRO_FrontPanelButtonClick As UShort
        Com1 = 1
        Com2 = 2
    End Enum

End Module
