Option Strict On
Option Explicit On
Option Infer Off

Imports System.Threading.Thread
Imports System.Threading.Timer
Module mCalcLinkDelays

    Friend WorstCaseLinkPacketisationDelay As Double
    Friend WorstCaseBitsPerLinkPacket As Double
    Friend Const InitialWorstCaseLinkPacketisationDelay As Double = 6000 '
    Friend Const InitialWorstCaseBitsPerLinkPacket As Double = 10 '
    Friend Const LimitingWorstCaseLinkPacketisationDelay As Double = 35 'mSec
    Friend Const LimitingWorstCaseBitsPerLinkPacket As Double = 200 'Bits
    ''' <summary>
    ''' Starts with one default DateTime. A slot holding that default counts as empty, so the first
    ''' logged time overwrites it instead of appending.
    ''' </summary>
    Friend DataPacketStartAndStopTimes As DateTime() = {(New DateTime)}
    Friend RxBufferLengths As Int32() = {0}
    Friend Sub LogPacketStartOrStopTime(ByVal StartSlashStopRecieving As mGLOBALS.enMessageArrival, _
                                        ByVal RXBuffer As Byte())
        Dim Howmanybytes As Int32
        ' For a DateTime, Nothing is the default value, so only the unused initial slot matches.
        ' Every later call grows the array by one, copying it, until the log is cleared.
        If DataPacketStartAndStopTimes(0) = Nothing Then
        Else
            'redim to add one event time
            ReDim Preserve DataPacketStartAndStopTimes(DataPacketStartAndStopTimes.Length)
        End If
        mCalcLinkDelays.DataPacketStartAndStopTimes(DataPacketStartAndStopTimes.Length - 1) = Microsoft.VisualBasic.Now

        Dim StringToLog As String = ""
        Select Case StartSlashStopRecieving
            Case Is = enMessageArrival.StartedRecieving
                StringToLog = "* - Started recieving at:"
            Case Is = enMessageArrival.StoppedRecieving
                StringToLog = "* - Stopped recieving at:"
                ' A zero in slot 0 marks the array as empty, so a zero-length buffer logged there
                ' is overwritten by the next length.
                If RxBufferLengths(0) = 0 Then
                Else
                    ReDim Preserve RxBufferLengths(RxBufferLengths.Length)
                End If
                ' Reads RXBuffer.Length before the Nothing test below, so a stop event needs a
                ' buffer.
                RxBufferLengths(RxBufferLengths.Length - 1) = RXBuffer.Length
        End Select
        If RXBuffer Is Nothing Then
            Howmanybytes = 0
        Else
            Howmanybytes = RXBuffer.Length
        End If
    End Sub

    ''' <summary>
    ''' ReDim to 0 leaves one default element in each array, which both loggers treat as the empty
    ''' marker, as at start-up.
    ''' </summary>
    Friend Sub ClearLogOfPacketStartOrStopTimes()
        ReDim DataPacketStartAndStopTimes(0)
        ReDim RxBufferLengths(0)

    End Sub
    ''' <summary>
    ''' The parameter hides the module constant of the same name, so the floor is the caller's
    ''' value.
    ''' </summary>
    Public Function CalculateWorstCasePacketisationDelay(ByVal LimitingWorstCaseLinkPacketisationDelay As Int32) As Int32
        'Worst case is when BelraRex asks for data and the time between replies (both responding to a request) is the length of 1 SubMessage.DateTime(start).Millisecond
        Dim i32_EventCount As Int32
        Dim i32_MillisecsBetweenReplies As Int32 = 0
        Dim i32_WorstCaseDelaySoFar As Int32 = 0
        Dim i32_IndexToFirstPacketReply As Integer
        Dim i32_IndexToSecondPacketRequest As Integer
        Dim ts_DelayBetweenReplies As TimeSpan
        'Let starting times be t(n) with n = 0,1,2,3,4.... And stopping times be tf(n) with n = 0,1,2,3,4....
        ' 
        '            t(1) | t(2)| t(3)  |  t(4)| t(5)
        '  tf(0)..tf(1)    tf(2)..tf(3)    tf(4)..tf(5)     tf(6)..tf(7)
        'Then elements 0 to 7 of the array DataPacketStartAndStopTimes contain:
        '  tf(0), t(1), tf(1), t(2), tf(2), t(3), tf(3), t(4)
        'Indexes of DataPacketStartAndStopTimes: 0, 1, 2, 3, 4, 5, 6, 7
        '
        For i32_EventCount = 1 To DataPacketStartAndStopTimes.Length - 2 Step 2
            'Does not compare the final stop time of the Spirit board with the start time of the BelraRex as there is no delay by BelraRex then!
            i32_IndexToFirstPacketReply = i32_EventCount + 0
            ' Pairs each odd index with the next even one: 8 entries give (1,2), (3,4), (5,6), and
            ' index 0 and index 7 never count. With 1 or 2 entries the loop does not run and the
            ' floor is returned.
            i32_IndexToSecondPacketRequest = i32_EventCount + 1
            ts_DelayBetweenReplies = DataPacketStartAndStopTimes(i32_IndexToSecondPacketRequest) - DataPacketStartAndStopTimes(i32_IndexToFirstPacketReply)
            ' The whole gap is used in milliseconds, so whole minutes count: 1 min
            ' 2.5 s gives 62500.
            i32_MillisecsBetweenReplies = CInt(ts_DelayBetweenReplies.Ticks \ TimeSpan.TicksPerMillisecond)
            If i32_MillisecsBetweenReplies > i32_WorstCaseDelaySoFar Then
                i32_WorstCaseDelaySoFar = i32_MillisecsBetweenReplies
            End If
        Next
        ' A worst measured gap of 20 ms with a floor of 35 returns 35.
        If i32_WorstCaseDelaySoFar < LimitingWorstCaseLinkPacketisationDelay Then
            Return LimitingWorstCaseLinkPacketisationDelay
        End If
        Return i32_WorstCaseDelaySoFar
    End Function
    Public Function CalculateWorstCaseBitsPerLinkPacketFromRxBufferLength(ByVal LimitingWorstCaseBitsPerLinkPacket As Int32) As Int32
        ' Finds the smallest logged length. After a clear, slot 0 is 0, so the floor is returned.
        Dim i32_WorstCaseBitsPerLinkPacket As Int32 = RxBufferLengths(0)
        Dim i_Count As Integer
        For i_Count = 0 To RxBufferLengths.Length - 1
            If RxBufferLengths(i_Count) < i32_WorstCaseBitsPerLinkPacket Then
                i32_WorstCaseBitsPerLinkPacket = RxBufferLengths(i_Count)
            End If
        Next
        If i32_WorstCaseBitsPerLinkPacket < LimitingWorstCaseBitsPerLinkPacket Then
            Return LimitingWorstCaseBitsPerLinkPacket
        End If
        Return i32_WorstCaseBitsPerLinkPacket
    End Function
End Module
