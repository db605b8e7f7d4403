''' <summary>
''' Keeps a lock-protected queue of clsMessage requests in a plain array, with index 0 as the front.
''' Requests enter at either end through AddRequestToEnd or AddRequestToFront, and the read and
''' write helpers build a clsMessage before calling them. An add is skipped when a message with
''' identical request bytes is already queued. Consumers take or inspect the front with
''' GetRequestFromFront and PeekAtFrontRequest, or drop entries by exact bytes, by the first 8
''' bytes, or by originating section. Each change reallocates the array at its new size, and the
''' methods that shift entries use TXReqBACKUP as scratch space while holding TXLock.
''' </summary>
Class clsSendBuffer
    ''' <summary>
    ''' The queue itself, where index 0 is taken next. Its length changes only through ReDim, which
    ''' allocates a new array each time. After construction and Clear it is an empty array of length
    ''' 0.
    ''' </summary>
    Private TXReq() As clsMessage
    ''' <summary>
    ''' Scratch copy of the queue used while shifting elements. It is reallocated before each use
    ''' and emptied or set to Nothing afterwards, so it holds no entries between calls.
    ''' </summary>
    Private TXReqBACKUP() As clsMessage
    ''' <summary>
    ''' Guards TXReq and TXReqBACKUP. The add, take, peek, remove and Clear methods run inside it.
    ''' The IsInBuffer overloads, IsMessageWithSameHeaderInBuffer, GetLength and the counting
    ''' methods read without it.
    ''' </summary>
    Private ReadOnly TXLock As New Object
    ''' <summary>
    ''' Backs Required; it starts True and no other member of this class reads it.
    ''' </summary>
    Private PacketsRequired As Boolean
    ''' <summary>
    ''' Backs Open; it starts True. The add methods enqueue whatever its value, and FlushTxBuffer
    ''' sets Open to False on TXBuffer before waiting.
    ''' </summary>
    Private IsOpenValue As Boolean

    Public Sub New()
        ReDim TXReq(-1)
        ReDim TXReqBACKUP(-1)
        PacketsRequired = True
        IsOpenValue = True
    End Sub
    Public Sub AddRequestToEnd(ByVal Req As clsMessage)

        SyncLock TXLock
            ' The duplicate check runs under the same lock as the insert, so two threads cannot
            ' both add the same request bytes. A duplicate is dropped without any error.
            If IsInBuffer(Req.GetRequest) Then Exit Sub

            If TXReq Is Nothing Then
                ReDim TXReq(0)
                TXReq(0) = Req
                Exit Sub
            End If

            ' Grows the queue by one. For a queue of length 3, ReDim Preserve TXReq(3) gives
            ' length 4, and the new request lands at index 3.
            ReDim Preserve TXReq(TXReq.Length)
            TXReq(TXReq.Length - 1) = Req
        End SyncLock

    End Sub
    ''' <summary>
    ''' Builds a read request message from the arguments and queues it at the back, subject to the
    ''' same duplicate check.
    ''' </summary>
    Public Sub AddReadRequestToEnd(ByVal StartAddress As UInt32, _
                             ByVal NumOfAddressLocationsToReadMinusOne As Byte, _
                             ByVal SectionOfBELRAREXMakingTheRequest As mGLOBALS.enFrom)
        Dim a As New clsMessage
        a.SetWithCreatedReadRequest(StartAddress, _
                                     NumOfAddressLocationsToReadMinusOne, _
                                     SectionOfBELRAREXMakingTheRequest)
        AddRequestToEnd(a)
    End Sub
    Public Sub AddWriteRequestToEnd(ByVal StartAddress As UInt32, _
                                 ByVal DataToWrite() As UInt16, _
                                 ByVal SectionOfBELRAREXMakingTheRequest As mGLOBALS.enFrom)
        Dim a As New clsMessage
        a.SetWithCreatedWriteRequest(StartAddress, _
                                     DataToWrite, _
                                     SectionOfBELRAREXMakingTheRequest)
        AddRequestToEnd(a)
    End Sub
    ''' <summary>
    ''' Wraps the single word in a one-element array, so it is queued exactly like a one-word write.
    ''' </summary>
    Public Sub AddWriteRequestToEnd(ByVal StartAddress As UInt32, _
                                 ByVal DataToWrite As UInt16, _
                                 ByVal SectionOfBELRAREXMakingTheRequest As mGLOBALS.enFrom)
        AddWriteRequestToEnd(StartAddress, New UInt16() {DataToWrite}, SectionOfBELRAREXMakingTheRequest)
    End Sub
    Public Sub AddRequestToFront(ByVal NewReq As clsMessage)

        SyncLock TXLock
            If IsInBuffer(NewReq.GetRequest) Then Exit Sub

            If TXReq Is Nothing Then

                ReDim TXReq(0)
                TXReq(0) = NewReq

                Exit Sub
            End If

            ' Shifts the queue to insert at the front. With [A, B], the queue grows to [A, B,
            ' Nothing] and the backup takes the two old entries. Copying them back from index 1
            ' gives [A, A, B], and overwriting index 0 gives [New, A, B].
            ReDim Preserve TXReq(TXReq.Length)
            ReDim TXReqBACKUP(TXReq.Length - 1)
            Array.Copy(TXReq, TXReqBACKUP, TXReq.Length - 1)

            Array.Copy(TXReqBACKUP, 0, TXReq, 1, TXReq.Length - 1)
            TXReq(0) = NewReq
            TXReqBACKUP = Nothing

        End SyncLock

    End Sub
    Public Sub AddReadRequestToFront(ByVal StartAddress As UInt32, _
                               ByVal NumOfAddressLocationsToReadMinusOne As Byte, _
                               ByVal SectionOfBELRAREXMakingTheRequest As mGLOBALS.enFrom)
        Dim a As New clsMessage
        a.SetWithCreatedReadRequest(StartAddress, _
                                     NumOfAddressLocationsToReadMinusOne, _
                                     SectionOfBELRAREXMakingTheRequest)
        AddRequestToFront(a)
    End Sub
    Public Sub AddWriteRequestToFront(ByVal StartAddress As UInt32, _
                             ByVal DataToWrite() As UInt16, _
                             ByVal SectionOfBELRAREXMakingTheRequest As mGLOBALS.enFrom)
        Dim a As New clsMessage
        a.SetWithCreatedWriteRequest(StartAddress, _
                                     DataToWrite, _
                                     SectionOfBELRAREXMakingTheRequest)
        AddRequestToFront(a)
    End Sub
    ''' <summary>
    ''' Removes and returns the front message, or returns Nothing when the queue is empty.
    ''' </summary>
    Public Function GetRequestFromFront() As clsMessage
        SyncLock TXLock
            Dim req As New clsMessage
            If TXReq.Length = 0 Then
                req = Nothing
                Return req
            End If
            ' Copies the whole queue aside, shrinks TXReq by one and copies entries 1 onward back.
            ' [A, B, C] returns A and leaves [B, C]. A single entry leaves an empty array through
            ' ReDim TXReq(-1).
            ReDim TXReqBACKUP(TXReq.Length - 1)
            Array.Copy(TXReq, TXReqBACKUP, TXReq.Length)
            req = TXReq(0)
            ReDim TXReq(TXReq.Length - 2)
            Array.Copy(TXReqBACKUP, 1, TXReq, 0, TXReq.Length)
            ReDim TXReqBACKUP(-1)
            Return req
        End SyncLock
    End Function
    ''' <summary>
    ''' Works on the array passed in, not on TXReq, and takes no lock. With a = [A, B, C, D] and
    ''' index 1, the copy moves C and D down to give [A, C, D, D], and the ReDim trims the last slot
    ''' to leave [A, C, D].
    ''' </summary>
    Public Sub RemoveAt(Of T)(ByRef a() As T, ByVal index As Integer)
        Array.Copy(a, index + 1, a, index, UBound(a) - index)
        ReDim Preserve a(UBound(a) - 1)
    End Sub
    ''' <summary>
    ''' Returns the front message without removing it, or Nothing when the queue is empty. The
    ''' returned object is the same one still queued.
    ''' </summary>
    Public Function PeekAtFrontRequest() As clsMessage
        SyncLock TXLock
            Dim req As New clsMessage
            If TXReq.Length = 0 Then
                req = Nothing
                Return req
            End If
            req = TXReq(0)
            Return req
        End SyncLock
    End Function
    ''' <summary>
    ''' Removes only the first queued message whose request bytes equal req and returns it. Returns
    ''' Nothing if none matches or the queue is empty.
    ''' </summary>
    Public Function RemoveRequest(ByVal req() As Byte) As clsMessage
        SyncLock TXLock
            Dim i As Integer = 0
            Dim return_req As New clsMessage
            If TXReq.Length = 0 Then
                return_req = Nothing
                Return return_req
            End If
            Do While i < TXReq.Length
                If fnCompareByteArray(TXReq(i).GetRequest, req) Then
                    ReDim TXReqBACKUP(TXReq.Length - 1)
                    Array.Copy(TXReq, TXReqBACKUP, TXReq.Length)
                    return_req = TXReq(i)
                    ReDim TXReq(TXReq.Length - 2)
                    ' Rebuilds the shorter array around index i. For [A, B, C, D] with i = 2, the
                    ' first copy takes A and B, and the second moves D from index 3 into index 2,
                    ' giving [A, B, D].
                    Array.Copy(TXReqBACKUP, TXReq, i)
                    Array.Copy(TXReqBACKUP, i + 1, TXReq, i, TXReq.Length - i)
                    ReDim TXReqBACKUP(-1)
                    Return return_req
                Else
                    i = i + 1
                End If
            Loop
            Return Nothing
        End SyncLock
    End Function
    ''' <summary>
    ''' Works like RemoveRequest but compares only the first 8 bytes of each request.
    ''' </summary>
    Public Function RemoveRequestWithMatchingHeader(ByVal req() As Byte) As clsMessage
        SyncLock TXLock
            Dim i As Integer = 0
            Dim return_req As New clsMessage
            If TXReq.Length = 0 Then
                return_req = Nothing
                Return return_req
            End If
            Do While i < TXReq.Length
                Dim BufferedReq() As Byte = TXReq(i).GetRequest
                ' Array.Resize truncates longer arrays and pads shorter ones with zero bytes, so a
                ' 5-byte request is compared as those 5 bytes plus three zeros. Resize assigns any
                ' new array to the local variable, so the caller's array and the message's stored
                ' bytes keep their original length.
                Array.Resize(BufferedReq, 8)
                Array.Resize(req, 8)
                If fnCompareByteArray(BufferedReq, req) Then
                    ReDim TXReqBACKUP(TXReq.Length - 1)
                    Array.Copy(TXReq, TXReqBACKUP, TXReq.Length)
                    return_req = TXReq(i)
                    ReDim TXReq(TXReq.Length - 2)
                    Array.Copy(TXReqBACKUP, TXReq, i)
                    Array.Copy(TXReqBACKUP, i + 1, TXReq, i, TXReq.Length - i)
                    ReDim TXReqBACKUP(-1)
                    Return return_req
                Else
                    i = i + 1
                End If
            Loop
            Return Nothing
        End SyncLock
    End Function
    ''' <summary>
    ''' Removes every queued message whose GetFrom equals FROM.
    ''' </summary>
    Public Sub RemoveRequests(ByVal FROM As mGLOBALS.enFrom)
        SyncLock TXLock
            Dim i As Integer = 0
            If TXReq.Length = 0 Then Exit Sub
            Do While i < TXReq.Length
                ' After a removal, i is not advanced, because the next entry has shifted into slot
                ' i. For [X, Y, X] removing X, the first X goes, Y is checked at index 0 and kept,
                ' and the last X is removed at index 1.
                If TXReq(i).GetFrom = FROM Then
                    ReDim TXReqBACKUP(TXReq.Length - 1)
                    Array.Copy(TXReq, TXReqBACKUP, TXReq.Length)
                    ReDim TXReq(TXReq.Length - 2)
                    Array.Copy(TXReqBACKUP, TXReq, i)
                    Array.Copy(TXReqBACKUP, i + 1, TXReq, i, TXReq.Length - i)
                    ReDim TXReqBACKUP(-1)
                Else
                    i = i + 1
                End If
            Loop
            Exit Sub
        End SyncLock
    End Sub
    ''' <summary>
    ''' Searches by exact request bytes and takes no lock of its own. The add methods call it inside
    ''' TXLock, so the check and the insert happen together.
    ''' </summary>
    Public Function IsInBuffer(ByVal req() As Byte) As Boolean
        Dim i As Integer = 0
        If TXReq.Length = 0 Then Return False
        Do While i < TXReq.Length
            If fnCompareByteArray(TXReq(i).GetRequest, req) Then
                Return True
            Else
                i = i + 1
            End If
        Loop
        Return False
    End Function
    ''' <summary>
    ''' Returns True when any queued message came from the given section.
    ''' </summary>
    Public Function IsInBuffer(ByVal FROM As mGLOBALS.enFrom) As Boolean
        Dim i As Integer = 0
        If TXReq.Length = 0 Then Return False
        Do While i < TXReq.Length
            If TXReq(i).GetFrom = FROM Then
                Return True
            Else
                i = i + 1
            End If
        Loop
        Return False
    End Function
    ''' <summary>
    ''' Header-only counterpart of IsInBuffer. It uses the same 8-byte truncate-or-zero-pad
    ''' comparison as RemoveRequestWithMatchingHeader.
    ''' </summary>
    Public Function IsMessageWithSameHeaderInBuffer(ByVal req() As Byte) As Boolean
        Dim i As Integer = 0
        If TXReq.Length = 0 Then Return False
        Do While i < TXReq.Length
            Dim BufferedReq() As Byte = TXReq(i).GetRequest
            Array.Resize(BufferedReq, 8)
            Array.Resize(req, 8)
            If fnCompareByteArray(BufferedReq, req) Then
                Return True
            Else
                i = i + 1
            End If
        Loop
        Return False
    End Function
    ''' <summary>
    ''' Sets Open to False on TXBuffer, then waits while TXBuffer still holds messages and the
    ''' connection is not Disconnected. Each pass pumps the message loop with Application.DoEvents
    ''' and sleeps 50 ms. A TimeoutInMs of 0 or less waits with no time limit, while 500 stops once
    ''' 500 ms have passed, about ten passes. Open is left False on exit.
    ''' </summary>
    Public Sub FlushTxBuffer(Optional ByVal TimeoutInMs As Integer = 0)
        Dim StartTime As Date = Now
        TXBuffer.Open = False
        Do While (TXBuffer.GetLength > 0 And (ConnectionStatus <> mGLOBALS.enConnectionStatus.Disconnected))
            Application.DoEvents()
            D2XX_Unit_NET.Sleep(50)
            If TimeoutInMs > 0 And (Now - StartTime).TotalMilliseconds > TimeoutInMs Then
                Exit Do ' get out of here
            End If
        Loop
    End Sub
    Property Required() As Boolean
        Get
            Return PacketsRequired
        End Get
        Set(ByVal value As Boolean)
            PacketsRequired = value
        End Set
    End Property
    Property Open() As Boolean
        Get
            Return IsOpenValue
        End Get
        Set(ByVal value As Boolean)
            IsOpenValue = value
        End Set
    End Property
    ''' <summary>
    ''' Empties both arrays under the lock; Required and Open keep their values.
    ''' </summary>
    Public Sub Clear()
        SyncLock TXLock
            ReDim TXReq(-1)
            ReDim TXReqBACKUP(-1)
        End SyncLock
    End Sub
    ''' <summary>
    ''' Reads without the lock, so the count can change before the caller acts on it.
    ''' </summary>
    Public Function GetLength() As Integer
        Return TXReq.Length
    End Function
    ''' <summary>
    ''' Counts queued messages for which GetAttempts reports at least one attempt.
    ''' </summary>
    Public Function GetLength_SentMessages() As Integer
        Dim count As Integer = 0
        For q = 0 To TXReq.Length - 1
            If TXReq(q).GetAttempts > 0 Then
                count = count + 1
            End If
        Next q
        Return count
    End Function

    ''' <summary>
    ''' Counts queued messages attempted more than once.
    ''' </summary>
    Public Function GetLength_ReSentMessages() As Integer
        Dim count As Integer = 0
        For q = 0 To TXReq.Length - 1
            If TXReq(q).GetAttempts > 1 Then
                count = count + 1
            End If
        Next q
        Return count
    End Function
End Class
