' A stand-in for the unit's side of a firmware update (fclsFirmwareUpdate): the flash buffers that
' the program writes a new image into, their erase and CRC check, and the restart that installs a
' checked image, at once or at the scheduled time. It answers plainly: an erase or a CRC check is
' done as soon as it is asked for.
'
' Buffers (word addresses, erased words read &HFFFF): the SP PRO's 131200 words at &H200000, the
' comms card's 127488 words at &H300000. Control words, the comms card's at +&H3C00:
'   &HA3FD  write &HABCD: erase the buffer; reads 0 when done
'   &HA3FC  write 1: check the buffer; &HA3F8/9 then hold the CRC-32 worked out over the image
'           from its byte 4 on (each word high byte first, as in the file), &HA3FA/B the CRC the
'           image holds in its words 0 and 1, and &HA3FC reads 0 again
'   &HA3FF  write &HB055: restart
'   &HA3F6/7  &HB055 and the minute of the day: restart at that time; 0 cancels
' A restart installs each buffer whose CRC checks: the SP PRO's version (image word 2) goes to
' &HA032, the comms card's to &HA01B, and the stored version the program wrote (&HA3F5, &HA01C),
' the one waiting for a restart, goes back to 0. While it restarts (RestartTime) the unit answers
' nothing.
Imports System.Collections.Generic
Imports System.Threading

Partial Public Class DeviceServer

    Public Const FlashAddress As UInteger = &H200000UI
    Public Const AccFlashAddress As UInteger = &H300000UI
    Private Const AccOffset As UInteger = &H3C00UI
    Private Const ResetKey As UShort = &HB055US

    Private ReadOnly Flash As UShort() = ErasedFlash(131200)
    Private ReadOnly AccFlash As UShort() = ErasedFlash(127488)
    Private RestartingUntil As DateTime
    Private ScheduledRestart As Timer

    ''' <summary>How long a restart keeps the unit silent.</summary>
    Public Property RestartTime As TimeSpan = TimeSpan.FromSeconds(10)

    ''' <summary>How many times the unit has restarted.</summary>
    Public Property Restarts As Integer

    Private Shared Function ErasedFlash(words As Integer) As UShort()
        Dim buffer(words - 1) As UShort
        For i = 0 To words - 1
            buffer(i) = &HFFFFUS
        Next
        Return buffer
    End Function

    ''' <summary>The buffer that holds the address, and the word's place in it.</summary>
    Private Function FlashAt(address As UInteger, ByRef index As Integer) As UShort()
        For Each buffer In {Flash, AccFlash}
            Dim start = If(buffer Is Flash, FlashAddress, AccFlashAddress)
            If address >= start AndAlso address < start + CUInt(buffer.Length) Then
                index = CInt(address - start)
                Return buffer
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>Reads a flash word (called from ReadWordLocked); False for other addresses.</summary>
    Private Function ReadFlashLocked(address As UInteger, ByRef value As UShort) As Boolean
        Dim index As Integer
        Dim buffer = FlashAt(address, index)
        If buffer Is Nothing Then Return False
        value = buffer(index)
        Return True
    End Function

    ''' <summary>What a write does to the flash and its control words (from AfterWriteLocked).</summary>
    Private Sub TakeFirmwareWriteLocked(address As UInteger, n As Integer)
        For i = 0 To n - 1
            Dim index As Integer
            Dim buffer = FlashAt(address + CUInt(i), index)
            If buffer IsNot Nothing Then
                buffer(index) = Registers(address + CUInt(i))
                Registers.Remove(address + CUInt(i))
            End If
        Next
        For Each offset In {0UI, AccOffset}
            Dim buffer = If(offset = 0UI, Flash, AccFlash)
            If Written(address, n, &HA3FDUI + offset, &HABCDUS) Then
                For i = 0 To buffer.Length - 1
                    buffer(i) = &HFFFFUS
                Next
                Registers(&HA3FDUI + offset) = 0
            End If
            If Written(address, n, &HA3FCUI + offset, 1) Then
                Dim crc = ImageCrc(buffer)
                Registers(&HA3F8UI + offset) = CUShort(crc And &HFFFFUI)
                Registers(&HA3F9UI + offset) = CUShort(crc >> 16)
                Registers(&HA3FAUI + offset) = buffer(0)
                Registers(&HA3FBUI + offset) = buffer(1)
                Registers(&HA3FCUI + offset) = 0
            End If
            If Written(address, n, &HA3FFUI + offset, ResetKey) Then RestartLocked()
        Next
        If address <= &HA3F7UI AndAlso address + CUInt(n) > &HA3F6UI Then ScheduleRestartLocked()
    End Sub

    Private Function Written(address As UInteger, n As Integer, word As UInteger, value As UShort) As Boolean
        Return word >= address AndAlso word < address + CUInt(n) AndAlso Registers(word) = value
    End Function

    ''' <summary>CRC-32 (zlib) of the image from its byte 4 on, each word high byte first.</summary>
    Public Shared Function ImageCrc(image As UShort()) As UInteger
        Dim crc As UInteger = &HFFFFFFFFUI
        For i = 2 To image.Length - 1
            For Each b In {CInt(image(i) >> 8), CInt(image(i) And &HFF)}
                crc = crc Xor CUInt(b)
                For bit = 0 To 7
                    crc = If((crc And 1UI) = 1UI, (crc >> 1) Xor &HEDB88320UI, crc >> 1)
                Next
            Next
        Next
        Return Not crc
    End Function

    Private Shared Function ImageChecks(image As UShort()) As Boolean
        Return ImageCrc(image) = (image(0) Or (CUInt(image(1)) << 16))
    End Function

    ''' <summary>Installs each checked image and goes silent for RestartTime.</summary>
    Private Sub RestartLocked()
        If ImageChecks(Flash) Then Registers(&HA032UI) = Flash(2) : Registers(&HA3F5UI) = 0
        If ImageChecks(AccFlash) Then Registers(&HA01BUI) = AccFlash(2) : Registers(&HA01CUI) = 0
        Registers(&HA3F6UI) = 0
        Registers(&HA3F7UI) = 0
        ScheduledRestart?.Dispose()
        ScheduledRestart = Nothing
        Restarts += 1
        RestartingUntil = DateTime.Now + RestartTime
        Note("restart")
    End Sub

    ''' <summary>True while a restart keeps the unit silent (ProcessBytes drops what comes in).</summary>
    Private Function Restarting() As Boolean
        Return DateTime.Now < RestartingUntil
    End Function

    ''' <summary>Sets or cancels the restart at the minute of the day held in &amp;HA3F7, by the
    ''' unit's clock.</summary>
    Private Sub ScheduleRestartLocked()
        ScheduledRestart?.Dispose()
        ScheduledRestart = Nothing
        If ReadWordLocked(&HA3F6UI) <> ResetKey Then Return
        Dim unitNow = DateTime.Now + ClockOffset
        Dim due = unitNow.Date.AddMinutes(ReadWordLocked(&HA3F7UI))
        If due <= unitNow Then due = due.AddDays(1)
        ScheduledRestart = New Timer(Sub(state)
                                         SyncLock Registers
                                             RestartLocked()
                                         End SyncLock
                                     End Sub, Nothing, due - unitNow, Timeout.InfiniteTimeSpan)
    End Sub

End Class
