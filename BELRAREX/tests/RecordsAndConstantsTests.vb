Imports BELRAREX

''' <summary>
''' Checks that need no window: the text cipher, the decoding of event and long-term log records,
''' and two constant tables against the values they must match.
''' </summary>
Public Class RecordsAndConstantsTests

    <Fact>
    Public Sub TextEncrypterRoundTripsAndNeverThrowsOnBadInput()
        Dim Encrypter As New mEncryption.TextEncrypter("SomeKey123")
        Dim Cipher As String = Encrypter.EncryptData("my secret", True)
        Assert.NotEqual("my secret", Cipher)
        Assert.Equal("my secret", Encrypter.DecryptData(Cipher))
        ' A new instance built with the same key decrypts the text, so the cipher depends only on
        ' the key and not on the instance.
        Assert.Equal("my secret", New mEncryption.TextEncrypter("SomeKey123").DecryptData(Cipher))
        ' Empty input, plain text and a short string that is not a cipher all return "" instead of
        ' throwing.
        Assert.Equal("", Encrypter.DecryptData(""))
        Assert.Equal("", Encrypter.DecryptData("not a cipher text!"))
        Assert.Equal("", Encrypter.DecryptData("QUJD"))
    End Sub

    <Fact>
    Public Sub EventRecordDecodesTimestampAndEventText()
        ' 100000 s after the logging epoch (1 Jan 2001) = &H186A0: low word &H86A0, high word 1.
        Dim Operational As New clsEventRecord(New UShort() {&H86A0US, 1US, 78US}, clsEventRecord.enEventType.Operational, 0L)
        Assert.Equal(New Date(2001, 1, 1).AddSeconds(100000), Operational.DateTimeStamp)
        ' Word 2 (78) is the event code. It appears raw at index 3 and as text at index 4.
        Assert.Equal("78", Operational.LogDataAsStringArray()(3))
        Assert.Equal("Digital Input - Emergency Shutdown Override active", Operational.LogDataAsStringArray()(4))

        Dim Alert As New clsEventRecord(New UShort() {0US, 0US, 2US}, clsEventRecord.enEventType.Alert, 0L)
        Assert.Equal("Alert", Alert.LogDataAsStringArray()(2))
        ' The same table position gives alert text for an Alert record, so the event text depends
        ' on the record type as well as the code.
        Assert.Equal("Inverter - Low Battery Voltage Alert", Alert.LogDataAsStringArray()(4))
    End Sub

    <Fact>
    Public Sub LongTermRecordDecodesTimestampAndTodayBlockWords()
        ' Timestamp, 29 Today-block words from word 2, then 5 scale factors.
        Dim Raw(35) As UShort
        Raw(0) = 60US : Raw(1) = 0US
        ' BCD &H1234 reads as hours 12 and minutes 34, giving "12:34".
        Raw(2 + 14) = &H1234US ' Today word 14: time float was achieved (BCD)
        Dim Record As New clsLongTermRecord(Raw)
        Assert.Equal(New Date(2001, 1, 1, 0, 1, 0), Record.DateTimeStamp)
        Assert.Equal("12:34", Record.LogDataAsStringArray()(clsLongTermRecord.enLongTermLogIndex.TimeFloatAchieved))

        ' In a shorter entry that word is a scale factor, so the total is left empty.
        Dim ShortRaw(19) As UShort
        ShortRaw(2 + 14) = &H1234US
        Assert.Equal("", New clsLongTermRecord(ShortRaw).LogDataAsStringArray()(clsLongTermRecord.enLongTermLogIndex.TimeFloatAchieved))
    End Sub

    <Fact>
    Public Sub AppTypeIndexesAreAddressesLessAppBlockStart()
        ' Each index is its register address minus &HC100. Both sides are widened with CLng so
        ' that differing types compare equal.
        Assert.Equal(CLng(AddPeriodicEqualise - &HC100), CLng(mConfig.PERIODIC_EQUALISE))
        Assert.Equal(CLng(AddEcono - &HC100), CLng(mConfig.Econo))
        Assert.Equal(CLng(AddACVMin - &HC100), CLng(mConfig.APPTYPE_ACVIN_MIN))
        Assert.Equal(CLng(AddAcInputChargerLockout3StopTime - &HC100), CLng(mConfig.APPTYPE_CHARGERLOCKOUT_TIME6))
        Assert.Equal(CLng(AddAcInputCapacityLevel4 - &HC100), CLng(mConfig.APPTYPE_ACSCHEDULE_POWER_4))
        Assert.Equal(CLng(AddAcInputChargerLockoutMode - &HC100), CLng(mConfig.APPTYPE_POWER_OVERRIDE_IN_USE))
        Assert.Equal(CLng(AddEnablePowerQualityModes - &HC100), CLng(mConfig.APPTYPE_SHARED_ENABLE))
        Assert.Equal(CLng(AddACFreqMaxConnect - &HC100), CLng(mConfig.APPTYPE_ACFREQ_MAX_CONNECT))
    End Sub

    <Fact>
    Public Sub BelraRexStatesEqualConnectionStatusBytes()
        ' Each BelraRex state shares its byte value with a connection status, so one can be cast
        ' to the other.
        Assert.Equal(CByte(mGLOBALS.enConnectionStatus.Connected), CByte(mConfig.enBelraRexState.eBelraRex_connected_offline_RIU_Is_Ready))
        Assert.Equal(CByte(mGLOBALS.enConnectionStatus.Connected_BusyDownloading), CByte(mConfig.enBelraRexState.Error1_StateChange_Critical_Communication_Timeout_within_in_Set_Mode))
        Assert.Equal(CByte(mGLOBALS.enConnectionStatus.Disconnected), CByte(mConfig.enBelraRexState.RIU_Is_NOT_Present))
    End Sub

End Class
