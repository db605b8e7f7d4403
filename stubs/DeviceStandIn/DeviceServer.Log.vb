' Stands in for the unit's four logs as the program downloads them (mRawDataDownload): operational
' events, alert events, detailed data and daily summary. Each log is plain words in the register
' store: a header (sectors used, words per entry, address of the newest entry low/high, number of
' entries), its sector table five words on (start low/high, end low/high of each sector) and the
' entries themselves at 32-bit log addresses. The entries are made at start from a few preset
' records dated back from yesterday, laid in a ring of two sectors so that the newest ones have
' wrapped round into sector 0. A date search (start and end seconds since 2001-01-01, then 1 in
' the status word) finds the entries in that range and reports them in the status block.
Partial Public Class DeviceServer

    ''' <summary>Where one log's header and date search sit, and what its entries look like.</summary>
    Private Class LogArea
        Public Info As UInteger
        Public Range As UInteger
        Public Base As UInteger
        Public EntrySize As Integer
        ''' <summary>Address and timestamp of each preset entry, oldest first.</summary>
        Public ReadOnly Entries As New List(Of KeyValuePair(Of UInteger, UInteger))
        ''' <summary>The status word: 1 starts a search, then 3 found or 4 none in the range.</summary>
        Public ReadOnly Property Status As UInteger
            Get
                Return Range + 4UI
            End Get
        End Property
    End Class

    Private ReadOnly Logs As New List(Of LogArea)

    ''' <summary>Scale factors the detailed and daily summary entries end with, as the presets'.</summary>
    Private Shared ReadOnly LogScales As UShort() = {4000, 2000, 1000, 8000, 200}

    ''' <summary>Fills the four logs (called from LoadPresets with Registers locked).</summary>
    Private Sub LoadLogPresets()
        Logs.Clear()
        Dim Yesterday As DateTime = DateTime.Now.Date.AddDays(-1).AddHours(12)
        ' Operational events: six, a day apart; alert events: three, a day apart.
        AddLog(&HA2A7UI, &HA2D4UI, &H400000UI, 4, 6, Yesterday, TimeSpan.FromDays(1), Function(k) New UShort() {CUShort(4 + k)})
        AddLog(&HA266UI, &HA293UI, &H410000UI, 4, 3, Yesterday, TimeSpan.FromDays(1), Function(k) New UShort() {CUShort(2 + k)})
        ' Detailed data: twelve entries six hours apart; words 2..38, then the scale factors.
        AddLog(&HA335UI, &HA374UI, &H420000UI, 44, 12, Yesterday, TimeSpan.FromHours(6), AddressOf DetailedWords)
        ' Daily summary: five days; the day's totals, then the scale factors.
        AddLog(&HA2E8UI, &HA321UI, &H430000UI, 36, 5, Yesterday, TimeSpan.FromDays(1), AddressOf DailyWords)
    End Sub

    Private Shared Function DetailedWords(k As Integer) As UShort()
        Dim w(36) As UShort
        w(10) = 17039                      ' [12] DC volts average
        w(22) = 18842                      ' [24] AC volts
        w(23) = 5000                       ' [25] frequency 50.00 Hz
        w(29) = CUShort(19200 - 256 * k)   ' [31] state of charge, 75 % falling 1 % an entry
        Return w.Concat(LogScales).ToArray()
    End Function

    Private Shared Function DailyWords(k As Integer) As UShort()
        Dim w(28) As UShort
        w(0) = CUShort(1000 + 100 * k)     ' DC energy in (low word)
        w(15) = 500                        ' AC load energy
        Return w.Concat(LogScales).ToArray()
    End Function

    ''' <summary>
    ''' Lays count entries (the newest at First, each Spacing older than the one before) in a ring
    ''' of two sectors of count entries each, starting so that the newest half wraps into sector 0.
    ''' Words maps the entry's age (0 = newest) to the words after its timestamp.
    ''' </summary>
    Private Sub AddLog(info As UInteger, range As UInteger, base As UInteger, size As Integer, count As Integer, first As DateTime, spacing As TimeSpan, words As Func(Of Integer, UShort()))
        Dim Log As New LogArea With {.Info = info, .Range = range, .Base = base, .EntrySize = size}
        Dim Slots As Integer = 2 * count
        Dim Slot As Integer = Slots - (count - count \ 2)
        For Age = count - 1 To 0 Step -1
            Dim Address As UInteger = base + CUInt(Slot * size)
            Dim Seconds As UInteger = CUInt((first - TimeSpan.FromTicks(spacing.Ticks * Age) - New DateTime(2001, 1, 1)).TotalSeconds)
            Registers(Address) = CUShort(Seconds And &HFFFFUI)
            Registers(Address + 1UI) = CUShort(Seconds >> 16)
            Dim Data = words(Age)
            For i = 0 To Math.Min(Data.Length, size - 2) - 1
                Registers(Address + 2UI + CUInt(i)) = Data(i)
            Next
            Log.Entries.Add(New KeyValuePair(Of UInteger, UInteger)(Address, Seconds))
            Slot = (Slot + 1) Mod Slots
        Next
        Dim Newest As UInteger = Log.Entries(count - 1).Key
        SetHeader(info, {2, CUShort(size), CUShort(Newest And &HFFFFUI), CUShort(Newest >> 16), CUShort(count)})
        For Sector As UInteger = 0 To 1
            Dim Start As UInteger = base + Sector * CUInt(count * size)
            Dim Finish As UInteger = Start + CUInt(count * size) - 1UI
            SetHeader(info + 5UI + 4UI * Sector, {CUShort(Start And &HFFFFUI), CUShort(Start >> 16), CUShort(Finish And &HFFFFUI), CUShort(Finish >> 16)})
        Next
        Registers(Log.Status) = 1
        Logs.Add(Log)
    End Sub

    Private Sub SetHeader(address As UInteger, words As UShort())
        For i = 0 To words.Length - 1
            Registers(address + CUInt(i)) = words(i)
        Next
    End Sub

    ''' <summary>
    ''' After a write that sets a log's status word to 1: the entries dated within the range
    ''' written before it, reported as status 3 with the oldest and newest address and the count, or
    ''' status 4 when there are none.
    ''' </summary>
    Private Sub TakeLogSearch(address As UInteger, n As Integer)
        For Each Log In Logs
            If Log.Status < address OrElse Log.Status >= address + CUInt(n) OrElse Registers(Log.Status) <> 1 Then Continue For
            Dim From As UInteger = GetWordPair(Log.Range)
            Dim Till As UInteger = GetWordPair(Log.Range + 2UI)
            Dim Found = Log.Entries.Where(Function(e) e.Value >= From AndAlso e.Value <= Till).ToList()
            If Found.Count = 0 Then
                SetHeader(Log.Status, {4, 0, 0, 0, 0, 0})
            Else
                Dim Oldest As UInteger = Found(0).Key
                Dim Newest As UInteger = Found(Found.Count - 1).Key
                SetHeader(Log.Status, {3, CUShort(Oldest And &HFFFFUI), CUShort(Oldest >> 16), CUShort(Newest And &HFFFFUI), CUShort(Newest >> 16), CUShort(Found.Count)})
            End If
        Next
    End Sub

    Private Function GetWordPair(address As UInteger) As UInteger
        Return CUInt(ReadWordLocked(address)) Or (CUInt(ReadWordLocked(address + 1UI)) << 16)
    End Function

End Class
