''' <summary>
''' Holds one framed request for a device together with its bookkeeping: return time, send time,
''' transmit time, attempt count and the section that made it. The two builders produce a read frame
''' ('Q') or a write frame ('W') that starts with a 6-byte head: the command, the word count minus
''' one, and four address bytes lowest first, followed by a 2-byte CRC of that head. A write frame
''' then adds its data words and a second CRC. The getters decode the address and the sizes from
''' those fixed byte positions. The shared helpers turn any frame, or the data words inside it, into
''' comma-separated or line-separated text. A request must be set through setRequestField,
''' SetRequest or a builder before any getter that reads Request is called, because they index the
''' array directly.
''' </summary>
Public Class clsMessage

    Private Request() As Byte '- a fully formulated request, including CRCs.

    ''' <summary>
    ''' Builders set ReturnTime to DateTime.MinValue, and setReturnTime also stamps SendTime with
    ''' the current time, so both change together.
    ''' </summary>
    Private ReturnTime As DateTime
    Private SendTime As DateTime
    ''' <summary>
    ''' Held as a Byte, so setAttempts with a value above 255 fails when the Integer is narrowed.
    ''' </summary>
    Private Attempts As Byte
    Private From As enFrom

    Private TransmitTime As DateTime
    ''' <summary>
    ''' Returns the stored array itself rather than a copy, so a caller that changes its bytes
    ''' changes this request.
    ''' </summary>
    Friend Function GetRequest() As Byte()
        Return Request
    End Function
    Friend Function GetRequestAsHorizontalListString() As String
        Return fnGetRequestOrresponseAsHorizontalListString(Request)
    End Function
    Friend Function GetRequestAsVerticalListString() As String
        Return fnGetRequestOrresponseAsVerticalListString(Request)
    End Function
    Friend Function GetRequestDataWordsAsHorizontalListString() As String

        Return fnGetRequestOrresponseDataWordsAsHorizontalListString(fnGetRequestOrresponseDataWords(Request))

    End Function
    Friend Function GetRequestDataWordsAsVerticalListString() As String

        Return fnGetRequestOrresponseDataWordsAsVerticalListString(fnGetRequestOrresponseDataWords(Request))

    End Function
    ''' <summary>
    ''' Element 0 seeds the string before the loop, so an empty array throws on that read; a
    ''' single-element array gives just that number, for example {81, 3} gives "81 , 3".
    ''' </summary>
    Public Shared Function fnGetRequestOrresponseAsHorizontalListString(ByVal RequestOrresponseArray() As Byte) As String
        Dim pRequestOrresponseAsHorizontalListString As String = RequestOrresponseArray(0)
        For LoopVariable = 1 To RequestOrresponseArray.Length - 1 Step 1
            pRequestOrresponseAsHorizontalListString &= " , " & RequestOrresponseArray(LoopVariable)

        Next LoopVariable
        Return pRequestOrresponseAsHorizontalListString
    End Function
    Public Shared Function fnGetRequestOrresponseAsVerticalListString(ByVal RequestOrresponseArray() As Byte) As String
        Dim pRequestOrresponseAsVerticalListString As String = RequestOrresponseArray(0)
        For LoopVariable = 1 To RequestOrresponseArray.Length - 1 Step 1
            pRequestOrresponseAsVerticalListString = _
            pRequestOrresponseAsVerticalListString & (vbCrLf) & RequestOrresponseArray(LoopVariable)
        Next LoopVariable
        Return pRequestOrresponseAsVerticalListString
    End Function
    Public Shared Function fnGetRequestOrresponseDataWordsAsHorizontalListString(ByVal RequestOrresponseData() As UShort) As String
        ' Nothing yields an empty string, but an empty array still throws at index 0 below.
        If RequestOrresponseData Is Nothing Then Return ""
        Dim pRequestOrresponseAsHorizontalListString As String = RequestOrresponseData(0)
        For LoopVariable = 1 To RequestOrresponseData.Length - 1 Step 1
            pRequestOrresponseAsHorizontalListString &= " , " & RequestOrresponseData(LoopVariable)

        Next LoopVariable
        Return pRequestOrresponseAsHorizontalListString
    End Function
    Public Shared Function fnGetRequestOrresponseDataWordsAsVerticalListString(ByVal RequestOrresponseData() As UShort) As String
        If RequestOrresponseData Is Nothing Then Return ""
        Dim pRequestOrresponseAsVerticalListString As String = RequestOrresponseData(0)
        For LoopVariable = 1 To RequestOrresponseData.Length - 1 Step 1
            pRequestOrresponseAsVerticalListString = _
            pRequestOrresponseAsVerticalListString & (vbCrLf) & RequestOrresponseData(LoopVariable)
        Next LoopVariable
        Return pRequestOrresponseAsVerticalListString
    End Function
    ''' <summary>
    ''' An 8-byte frame starting with 'Q' is a bare read request with no data words, so Nothing is
    ''' returned, which the list formatters turn into "".
    ''' </summary>
    Public Shared Function fnGetRequestOrresponseDataWords(ByVal RequestOrresponseArray() As Byte) As UShort()
        If RequestOrresponseArray(0) = Asc("Q") And RequestOrresponseArray.Length = 8 Then
            ' If we get here then the request we have been passed was probably a request to send a request
            Return Nothing
        End If
        Dim ReqOrResp() As UShort
        ReqOrResp = fnConvertByteArrayToUShortArray_BigEndian(RequestOrresponseArray)
        ' The bounds 0 To Length - 6 give Length - 5 words, which skips the first four words (head
        ' and head CRC) and the last one (data CRC). For a 7-word frame, words 4 and 5 are copied.
        Dim RequestOrresponseData(0 To ReqOrResp.Length - 6) As UShort
        Array.Copy(ReqOrResp, 4, RequestOrresponseData, 0, ReqOrResp.Length - 5)
        Return RequestOrresponseData
    End Function
    Friend Function getTransmitTime() As DateTime
        Return TransmitTime
    End Function

    Friend Function getSendTime() As DateTime
        Return SendTime
    End Function

    Friend Function GetReturnTime() As DateTime
        Return ReturnTime
    End Function

    Friend Function GetAttempts() As Byte
        Return Attempts
    End Function

    Friend Function GetFrom() As enFrom
        Return From
    End Function

    ''' <summary>
    ''' Pads the enum name with spaces and then cuts it to FixedLength, so with a width of 6 a
    ''' 3-letter name gains three spaces and a longer name is truncated.
    ''' </summary>
    Friend Function GetFrom(ByVal FixedLength As Integer) As String
        Return Left(From.ToString & Space(FixedLength), FixedLength)
    End Function

    ''' <summary>
    ''' Rebuilds the address from bytes 2 to 5, lowest byte first, which reverses the split done by
    ''' the builders; bytes 78h, 56h, 34h, 12h give 12345678h.
    ''' </summary>
    Friend Function GetAddress() As UInteger
        Dim pAddress, A, B, C, D As UInteger
        A = Request(2)
        B = Request(3)
        C = Request(4)
        D = Request(5)

        pAddress = A + (B << 8) + (C << 16) + (D << 24)

        Return pAddress

    End Function

    Friend Function GetRequestLengthInBytes() As Integer
        Return Request.Length
    End Function
    ''' <summary>
    ''' Byte 1 holds the word count minus one, so 0 means 2 bytes and 255 means 512. Adding 1
    ''' promotes the value to Integer, so 255 does not overflow.
    ''' </summary>
    Friend Function GetDataLengthInBytes() As Integer
        Return (Request(1) + 1) * 2
    End Function
    Friend Function GetResponseLengthInBytes() As Integer

        Dim pResponseLength As Integer

        ' The command byte decides the expected reply size; any other command leaves the result at
        ' 0.
        Select Case Request(0)
            Case Asc("Q")
                Dim NumberOfWordsPerResponse As Integer = Request(1) + 1
                Dim BytesPerWord As Integer = 2
                Dim OverheadBytes As Integer = 2
                ' A read reply echoes the request and then carries the words plus 2 bytes of CRC:
                ' an 8-byte request with byte 1 = 3 expects 8 + 4*2 + 2 = 18 bytes.
                pResponseLength = Request.Length + (NumberOfWordsPerResponse * BytesPerWord) + OverheadBytes
            Case Asc("W")
                ' A write reply is expected to be as long as the request.
                pResponseLength = Request.Length
            Case Else
                If RAndDModeEnabled Then
                    MessageBox.Show("There is an error condition in clsReadOrWriteRequest!" & vbCrLf & vbCrLf & "The request we are dealing with does not start with a 'Q' or a 'W'." & vbCrLf & "check the GetresponseLength function.", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
        End Select

        Return pResponseLength
    End Function

    Friend Function GetRequestLengthInBits(ByVal NumberOfBitsPerByte As Byte) As Integer
        Return Request.Length * NumberOfBitsPerByte
    End Function
    Friend Function GetResponseLengthInBits(ByVal NumberOfBitsPerByte As Byte) As Integer
        Dim pResponseLength As Integer
        pResponseLength = GetResponseLengthInBytes() * NumberOfBitsPerByte
        Return pResponseLength
    End Function

    Friend Sub setRequestField(ByVal NewRequest() As Byte)
        Request = NewRequest
    End Sub

    Friend Sub setReturnTime(ByVal NewReturnTime As DateTime)
        ReturnTime = NewReturnTime
        ' SendTime is taken from the clock here rather than from a parameter.
        SendTime = Now()
    End Sub

    Friend Sub LogTransmitTime()
        TransmitTime = Now()
    End Sub

    Friend Sub setAttempts(ByVal NewAttempts As Integer)
        Attempts = NewAttempts
    End Sub

    ''' <summary>
    ''' CByte throws for values outside 0 to 255 before the result is stored as enFrom.
    ''' </summary>
    Friend Sub setFrom(ByVal NewFrom As Integer)
        From = CByte(NewFrom)
    End Sub

    ''' <summary>
    ''' Unlike the builders, this keeps the given array as is and leaves SendTime untouched.
    ''' </summary>
    Friend Sub SetRequest(ByVal NewFullyFormulatedRequestWithCRCs() As Byte, ByVal NewReturnTime As DateTime, ByVal NewAttempts As Integer, ByVal NewFrom As Integer)

        Request = NewFullyFormulatedRequestWithCRCs
        ReturnTime = NewReturnTime
        Attempts = NewAttempts
        From = CByte(NewFrom)
    End Sub

    Friend Sub SetWithCreatedReadRequest(ByVal StartAddress As UInteger, ByVal NumOfAddressLocationsToReadMinusOne As Byte, ByVal SectionOfBELRAREXMakingTheRequest As enFrom)
        Dim A, B, C, D As Byte
        ' Each mask keeps one byte of the address before shifting it down, so the frame carries
        ' the address lowest byte first at positions 2 to 5.
        A = StartAddress And 255
        B = (StartAddress And 65280) >> 8
        C = (StartAddress And 16711680) >> 16
        D = (StartAddress And &HFF000000) >> 24

        ' The count travels as count minus one, so a Byte covers 1 to 256 locations.
        Dim tempRequestOrResponse() As Byte = New Byte() {Asc("Q"), NumOfAddressLocationsToReadMinusOne, A, B, C, D}
        Dim CRCInTwoBytes() As Byte

        ' The CRC covers only the 6 head bytes; ReDim Preserve then grows the array to 8 bytes and
        ' the CRC is placed in the last two.
        CRCInTwoBytes = CalculateCRC(tempRequestOrResponse)

        '- Enlarge the array by the additional bytes for the CRC.
        ReDim Preserve tempRequestOrResponse(0 To tempRequestOrResponse.Length + 1)

        '- Attach the 2 bytes of the CRC at the end.
        tempRequestOrResponse(tempRequestOrResponse.Length - 2) = CRCInTwoBytes(0)
        tempRequestOrResponse(tempRequestOrResponse.Length - 1) = CRCInTwoBytes(1)

        Me.setAttempts(0)
        ' Besides clearing ReturnTime, this call stamps SendTime with the current time.
        Me.setReturnTime(DateTime.MinValue)

        Me.setRequestField(tempRequestOrResponse)
        Me.setFrom(SectionOfBELRAREXMakingTheRequest)

    End Sub
    Friend Sub SetWithCreatedWriteRequest(ByVal StartAddress As UInteger, ByVal DataToWrite() As UShort, ByVal SectionOfBELRAREXMakingTheRequest As enFrom)


        Dim A, B, C, D As Byte
        A = StartAddress And 255
        B = (StartAddress And 65280) >> 8
        C = (StartAddress And 16711680) >> 16
        D = (StartAddress And &HFF000000) >> 24

        ' At most 256 words fit, because Length - 1 must fit the count byte: 256 words are sent as
        ' 255. An empty array gives -1, which does not fit in a Byte.
        If DataToWrite.Length <= 0 + 256 Then


            Dim NumOfAdressLocationsToWriteMinus1 As Byte = DataToWrite.Length - 1

            Dim pRequestHead() As Byte = New Byte() {Asc("W"), NumOfAdressLocationsToWriteMinus1, A, B, C, D}
            Dim pRequestHeadCRC() As Byte = CalculateCRC(pRequestHead)

            '- Enlarge the array by the additional bytes for the CRC.
            ReDim Preserve pRequestHead(0 To pRequestHead.Length + 1)

            '- Attach the 2 bytes of the CRC at the end.
            pRequestHead(pRequestHead.Length - 2) = pRequestHeadCRC(0)
            pRequestHead(pRequestHead.Length - 1) = pRequestHeadCRC(1)

            ' The data block gets its own CRC, separate from the head's. Two words become 4 data
            ' bytes plus 2 CRC bytes.
            Dim pRequestData() As Byte = fnConvertShortArrayToByteArray(DataToWrite)
            Dim pRequestDataCRC() As Byte = CalculateCRC(pRequestData)
            '- Enlarge the array by the additional bytes for the CRC.
            ReDim Preserve pRequestData(0 To pRequestData.Length + 1)

            '- Attach the 2 bytes of the CRC at the end.
            pRequestData(pRequestData.Length - 2) = pRequestDataCRC(0)
            pRequestData(pRequestData.Length - 1) = pRequestDataCRC(1)


            ' pRequest first refers to the head array; ReDim Preserve makes a longer copy of it,
            ' and the data block is then copied in after the 8 head bytes. With 2 words the frame
            ' is 8 + 6 = 14 bytes.
            Dim pRequest() As Byte = pRequestHead
            ReDim Preserve pRequest(0 To (pRequestHead.Length + pRequestData.Length) - 1)
            Array.Copy(pRequestData, 0, pRequest, pRequestHead.Length, pRequestData.Length)

            Me.setAttempts(0)
            Me.setReturnTime(DateTime.MinValue)

            Me.setRequestField(pRequest)
            Me.setFrom(SectionOfBELRAREXMakingTheRequest)

        Else
            ' When the data is too long, no field is changed, so the object keeps whatever request
            ' it held before.
            If RAndDModeEnabled Then
                MessageBox.Show("The Write which we are trying to perform is too long" & vbCrLf & vbCrLf & _
                "Refer to the SetWithCreatedWriteRequest method within clsReadOrWriteRequest to fix this bug", "BELRAREX", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If



    End Sub


End Class
