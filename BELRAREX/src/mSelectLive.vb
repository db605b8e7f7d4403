' Talks to a relay server over TLS using CRLF-terminated text lines. SelectLiveLogin opens the TCP
' connection, checks the server certificate, waits for a LOGIN prompt and sends the credentials.
' Every later call reuses the module-level SSLClient and SelectLiveSslStream it sets, so a login
' must have run first. Writers send commands such as LIST SITES, LIST DEVICES or CONNECT. Readers
' pull 2048-byte chunks and decode them as UTF-8 until a line end, an announced item count or a
' time limit is reached. GetSelectLiveSiteList fills SelectLiveSiteList and resizes controls on
' fclsMain, while GetSelectLiveDeviceList returns serials directly.
Imports System.Net.Sockets
Imports System.Net.Security
Imports System.Security
Imports System.Security.Authentication
Imports System.Security.Cryptography.X509Certificates
Imports System.Text


Module mSelectLive

    ''' <summary>
    ''' This is the size of every read buffer here. GetSelectLiveSiteList treats a completely filled
    ''' buffer as a sign that more data may follow.
    ''' </summary>
    Friend Const BufferSize As Integer = 2048
    ''' <summary>
    ''' This connection state is shared: SelectLiveLogin writes it and every send and receive
    ''' routine in this module reads it.
    ''' </summary>
    Friend SelectLiveSslStream As SslStream
    Friend SSLClient As TcpClient

    ''' <summary>
    ''' Each entry pairs a device serial with its name, or with "{No Name}" when the relay sends
    ''' serials only.
    ''' </summary>
    Friend SelectLiveSiteList As List(Of Tuple(Of String, String))
    Friend SelectLiveSiteListRevision As SelectLiveListRevision

    Friend SelectLiveServerAddress As String = "relay.example"
    Friend SelectLive2ServerAddress As String = "link-api.monitoring.example"
    Friend SelectLive2UATServerAddress As String = "link-api.nonprod.monitoring.example"
    Friend SelectLiveServerPort As Integer = 7528

    Friend certificateErrors As New Hashtable()
    ''' <summary>
    ''' Cleared at each login. It is filled only when TLS authentication fails with RAndDModeEnabled
    ''' set, and then holds a new line followed by the exception message in brackets.
    ''' </summary>
    Friend ExceptionMessage As String = ""

    Friend Enum SelectLiveListRevision As UInt16
        None = 0
        SerialsOnly = 1
        SerialsAndSites = 2
    End Enum

    ''' <summary>
    ''' Accepts the certificate only when no policy errors are reported. A name mismatch, an
    ''' untrusted chain or a missing certificate therefore makes AuthenticateAsClient throw
    ''' AuthenticationException.
    ''' </summary>
    Friend Function ValidateServerCertificate(sender As Object, certificate As X509Certificate, chain As X509Chain, policyErrors As SslPolicyErrors) As Boolean
        'If the certificate is a valid, signed certificate, return true.
        If (policyErrors = SslPolicyErrors.None) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns the error code for the first step that fails: connect, TLS, a cancelled wait, a
    ''' missing LOGIN prompt, no reply to the credentials, or rejection. Any reply to the
    ''' credentials that lacks REJECTED counts as Ok.
    ''' </summary>
    Friend Function SelectLiveLogin(ByVal ServerAddress As String, ByVal ServerPort As Integer, ByVal Username As String, ByVal Password As String) As mGLOBALS.enConnectionError
        Dim LoginString As String
        Dim ReturnData As String
        Dim data As Byte()

        ExceptionMessage = ""

        Try
            SSLClient = New TcpClient(ServerAddress, ServerPort)
            SSLClient.NoDelay = False
        Catch ex As Exception
            SSLClient = Nothing
            Return mGLOBALS.enConnectionError.ServerNotFound
        End Try

        ' Passing False for leaveInnerStreamOpen makes closing the SslStream also close the
        ' network stream. The callback makes the handshake use the check above.
        SelectLiveSslStream = New SslStream(SSLClient.GetStream(), False, New RemoteCertificateValidationCallback(AddressOf ValidateServerCertificate), Nothing)
        ' Gives each blocking Read 2000 ms more than ReadMessage's deadline; for example, 7000 ms
        ' when MaxWaitTimeSelectLive is 5000. A silent server then ends a read with an exception
        ' instead of blocking indefinitely.
        SelectLiveSslStream.ReadTimeout = fclsMain.MaxWaitTimeSelectLive + 2000

        Try
            ' The host name is also the TLS target name the certificate must match. Only
            ' AuthenticationException is caught here; other exceptions reach the caller.
            SelectLiveSslStream.AuthenticateAsClient(ServerAddress)
            Dim t2 = SelectLiveSslStream.IsSigned
            Dim t3 = SelectLiveSslStream.IsEncrypted
            Dim t4 = SelectLiveSslStream.IsAuthenticated
            fclsCommunicationsSystemPerformance.AddMessage("SelectLiveServerAddress: " & ServerAddress)
            fclsCommunicationsSystemPerformance.AddMessage("SelectLiveServerPort: " & ServerPort.ToString)
            fclsCommunicationsSystemPerformance.AddMessage("SslProtocol: " & SelectLiveSslStream.SslProtocol.ToString)
            fclsCommunicationsSystemPerformance.AddMessage("HashStrength: " & SelectLiveSslStream.HashStrength.ToString)
            fclsCommunicationsSystemPerformance.AddMessage("HashAlgorithm: " & SelectLiveSslStream.HashAlgorithm.ToString)
            fclsCommunicationsSystemPerformance.AddMessage("KeyExchangeAlgorithm: " & SelectLiveSslStream.KeyExchangeAlgorithm.ToString)
        Catch ex As AuthenticationException
            If RAndDModeEnabled Then ExceptionMessage = vbCrLf & "(" & ex.Message & ")"
            SSLClient.Close()
            Return mGLOBALS.enConnectionError.Authenticationfailed
        End Try

        mGLOBALS.WaitAWhile(300, False)
        ReturnData = ""

        ReturnData = ReadMessage(SelectLiveSslStream)

        ' An empty greeting counts as Cancelled only when ConnectionStatus is already
        ' Disconnected. Otherwise an empty or unexpected greeting fails the LOGIN check and
        ' returns HostNotFound.
        If ReturnData = "" And ConnectionStatus = enConnectionStatus.Disconnected Then Return mGLOBALS.enConnectionError.Cancelled

        If Not ReturnData.Contains("LOGIN") Then
            Return mGLOBALS.enConnectionError.HostNotFound
        End If

        ' Credentials go out as one colon-separated line, for example USER:name:pass followed by
        ' CRLF.
        LoginString = "USER:" & Username & ":" & Password & vbCrLf

        data = Encoding.UTF8.GetBytes(LoginString)
        WriteBytes(data)

        ReturnData = ReadMessage(SelectLiveSslStream)
        If ReturnData = "" Then Return mGLOBALS.enConnectionError.ServerNoResponse
        If ReturnData.Contains("REJECTED") Then Return mGLOBALS.enConnectionError.CredentialsFailed

        Return mGLOBALS.enConnectionError.Ok
    End Function

    ''' <summary>
    ''' If the client or stream is missing, closed or not writable, or the write throws, the data is
    ''' dropped. The message boxes need both RAndDModeEnabled and the local flag, and the local flag
    ''' starts False.
    ''' </summary>
    Friend Sub WriteBytes(ByVal Message As Byte(), ByVal Offset As Integer, ByVal Length As Integer)
        Dim blnRandDMode As Boolean = False
        Try
            If SSLClient Is Nothing OrElse Not SSLClient.Connected OrElse SelectLiveSslStream Is Nothing OrElse Not SelectLiveSslStream.CanWrite Then
                If RAndDModeEnabled And blnRandDMode Then
                    MsgBox("SendMessage: Socket is closed")
                End If
            Else
                SelectLiveSslStream.Write(Message, Offset, Length)
                SelectLiveSslStream.Flush()
            End If
        Catch ex As Exception
            If RAndDModeEnabled And blnRandDMode Then
                MsgBox("SendMessage: Error Sending to Socket")
            End If
        End Try
    End Sub

    Friend Sub WriteBytes(ByVal Message As Byte())
        Dim blnRandDMode As Boolean = False
        Try
            If SSLClient Is Nothing OrElse Not SSLClient.Connected OrElse SelectLiveSslStream Is Nothing OrElse Not SelectLiveSslStream.CanWrite Then
                If RAndDModeEnabled And blnRandDMode Then
                    MsgBox("SendMessage: Socket is closed")
                End If
            Else
                SelectLiveSslStream.Write(Message)
                SelectLiveSslStream.Flush()
            End If
        Catch ex As Exception
            If RAndDModeEnabled And blnRandDMode Then
                MsgBox("SendMessage: Error Sending to Socket")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Unlike WriteBytes, this has no exception handler and no Nothing checks. It needs a session
    ''' from SelectLiveLogin, and write failures reach the caller.
    ''' </summary>
    Friend Sub WriteString(ByVal Message As String)
        Dim t As Integer
        If Not SSLClient.Connected OrElse Not SelectLiveSslStream.CanWrite Then
            Exit Sub
        End If

        Dim data As [Byte]() = System.Text.Encoding.UTF8.GetBytes(Message)
        SelectLiveSslStream.Write(data)
        SelectLiveSslStream.Flush()
        t = SelectLiveSslStream.WriteTimeout
    End Sub

    ''' <summary>
    ''' Returns the bytes that have arrived, an empty array when none have; it does not wait.
    ''' </summary>
    Friend Function ReadBytes(ByVal secureStream As SslStream) As Byte()
        ' Available counts bytes waiting on the socket, so Read runs only when data is present.
        Dim inBuffer As [Byte]() = New [Byte](BufferSize - 1) {}
        Dim bytes = 0

        If SSLClient.Available > 0 Then
            bytes = secureStream.Read(inBuffer, 0, inBuffer.Length)
        End If
        ' Trims the buffer to the bytes read. With none read, the upper bound becomes -1, which
        ' gives a zero-length array.
        ReDim Preserve inBuffer(bytes - 1)

        Return inBuffer
    End Function

    ''' <summary>
    ''' Accumulates chunks until the text ends in CRLF, the deadline passes, or a Read throws. It
    ''' returns whatever text it gathered, which may be empty.
    ''' </summary>
    Friend Function ReadMessage(ByVal secureStream As SslStream) As String
        Dim inBuffer As [Byte]() = New [Byte](BufferSize - 1) {}
        Dim sb As StringBuilder = New StringBuilder()
        Dim bytes = -1
        Dim blnDone As Boolean

        WaitAWhile(100, False)
        Dim MaxWait As Date = Now.AddMilliseconds(fclsMain.MaxWaitTimeSelectLive)
        ' A single decoder is used across reads, so a multi-byte UTF-8 character split between two
        ' chunks is still decoded whole.
        Dim textDecoder As Decoder = Encoding.UTF8.GetDecoder()

        Do
            blnDone = False
            Try
                bytes = secureStream.Read(inBuffer, 0, inBuffer.Length)
            Catch ex As Exception
                blnDone = True
                Exit Do
            End Try

            Dim resultChars As Char() = New Char(textDecoder.GetCharCount(inBuffer, 0, bytes) - 1) {}
            textDecoder.GetChars(inBuffer, 0, bytes, resultChars, 0)

            sb.Append(resultChars)

            ' Only the last two characters of the accumulated text are tested, so earlier lines in
            ' the same chunk do not end the read.
            If (sb.Length > 1 AndAlso (sb(sb.Length - 2) = vbCr And sb(sb.Length - 1) = vbLf)) Then blnDone = True
            ' The deadline is checked only after a Read returns, so the total wait can exceed it
            ' by up to one ReadTimeout.
            If Now > MaxWait Then
                Exit Do
            End If

            If blnDone Then Exit Do
        Loop

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Returns early, with the list empty and the layout untouched, on a read failure, a closed
    ''' stream or a zero count before the header is parsed.
    ''' </summary>
    Friend Sub GetSelectLiveSiteList()
        Dim NumberOfSites As Integer = 0
        Dim NumReceivedSites As Integer = 0
        Dim inBuffer As [Byte]() = New [Byte](BufferSize - 1) {}
        Dim sb As StringBuilder = New StringBuilder()
        Dim bytes = -1
        Dim blnListIncomplete As Boolean
        Dim textDecoder As Decoder = Encoding.UTF8.GetDecoder()
        Dim receivedText As String
        Dim SitesHeader As String = "DEVICES:"
        Dim SiteTemplate As String = "DEVICE:"

        WriteString("LIST SITES" & vbCrLf)

        SelectLiveSiteList = Nothing
        SelectLiveSiteList = New List(Of Tuple(Of String, String))
        SelectLiveSiteListRevision = SelectLiveListRevision.None
        ' With chkDoNotLogin ticked, the wide layout is used; no later step lowers the revision.
        If fclsMain.chkDoNotLogin.Checked Then SelectLiveSiteListRevision = SelectLiveListRevision.SerialsAndSites
        Do
            blnListIncomplete = False
            Try
                ' sb is cleared for each chunk here, so a chunk without both the header and a CRLF
                ' is discarded.
                bytes = SelectLiveSslStream.Read(inBuffer, 0, inBuffer.Length)
            Catch ex As Exception
                blnListIncomplete = True
                Return
            End Try
            If bytes = 0 Then Return

            Dim resultChars As Char() = New Char(textDecoder.GetCharCount(inBuffer, 0, bytes) - 1) {}
            textDecoder.GetChars(inBuffer, 0, bytes, resultChars, 0)

            sb.Clear()
            sb.Append(resultChars)
            receivedText = sb.ToString

            ' Drops any text before the header so the header starts at position 1, which the
            ' offsets below assume.
            Dim i As Integer = InStr(receivedText, SitesHeader)
            If i > 1 Then
                receivedText = receivedText.Remove(0, i - 1)
                i = 1
            End If

            Dim j = InStr(receivedText, vbCrLf)
            If i > 0 And j > 0 Then
                ' The count lies between the 8-character DEVICES: and the first CRLF. For
                ' DEVICES:3 then CRLF, i=1 and j=10, so Mid reads 1 character from position 9,
                ' giving 3. Val turns a non-numeric count into 0.
                NumberOfSites = CInt(Val(Mid(receivedText, i + 8, j - i - 8)))
                If NumberOfSites = 0 Then Return
                ' j is the 1-based position of CR, so removing j+1 characters drops the header
                ' line and its LF.
                receivedText = receivedText.Remove(0, (j + 1))
                Exit Do
            End If
        Loop

ProcessReceivedLines:
        Do Until receivedText.Length = 0
            Dim n As Integer = InStr(receivedText, vbCrLf)
            ' A line needs at least 7 characters to count. A shorter line, or a partial line with
            ' no CRLF yet, stops parsing and stays in receivedText.
            If n > 7 Then
                If SelectLiveSiteListRevision = SelectLiveListRevision.None Then SelectLiveSiteListRevision = SelectLiveListRevision.SerialsOnly
                Dim item = Microsoft.VisualBasic.Left(receivedText, n - 1)
                Dim SerialNo As String = ""
                Dim FunctionalName As String = ""
                Dim br As Integer = InStr(item, "|")
                ' st is the position just after DEVICE:. For DEVICE:A123|North, st=8 and br=12,
                ' giving the serial A123 and at most 30 characters of name.
                Dim st As Integer = InStr(item, SiteTemplate) + 7
                If br > 7 Then
                    SelectLiveSiteListRevision = SelectLiveListRevision.SerialsAndSites
                    SerialNo = Mid(item, st, br - st)
                    FunctionalName = Mid(item, br + 1, 30)
                Else
                    SerialNo = Mid(item, st)
                    FunctionalName = "{No Name}"
                End If
                NumReceivedSites += 1
                SelectLiveSiteList.Add(Tuple.Create(SerialNo, FunctionalName))
                receivedText = receivedText.Remove(0, n + 1)
            Else
                Exit Do
            End If
        Loop

        ' True here means stop reading. A short read ends the list unless fewer sites than
        ' announced have arrived, in which case another chunk is read and appended to any leftover
        ' partial line.
        If bytes < inBuffer.Length Then blnListIncomplete = True

        If NumReceivedSites < NumberOfSites Then blnListIncomplete = False

        If blnListIncomplete Then GoTo NextStage

        Try
            bytes = SelectLiveSslStream.Read(inBuffer, 0, inBuffer.Length)
        Catch ex As Exception
            blnListIncomplete = True
            GoTo NextStage
        End Try
        If bytes = 0 Then GoTo NextStage

        Dim moreChars As Char() = New Char(textDecoder.GetCharCount(inBuffer, 0, bytes) - 1) {}
        textDecoder.GetChars(inBuffer, 0, bytes, moreChars, 0)
        sb.Clear()
        sb.Append(moreChars)
        receivedText += sb.ToString
        GoTo ProcessReceivedLines

NextStage:

        ' SerialsAndSites gets a wider list box and a smaller font to fit serial plus name.
        fclsMain.SuspendLayout()
        Select Case SelectLiveSiteListRevision
            Case SelectLiveListRevision.None, SelectLiveListRevision.SerialsOnly
                fclsMain.lbSelectLiveSerials.Font = New Font("Consolas", 12, FontStyle.Regular, GraphicsUnit.Point, 0)
                fclsMain.lbSelectLiveSerials.Size = New Size(90, 137)
                fclsMain.btnSortSelectLiveSerial.Size = New Size(62, 19)
            Case SelectLiveListRevision.SerialsAndSites
                fclsMain.lbSelectLiveSerials.Font = New Font("Consolas", 9.75, FontStyle.Regular, GraphicsUnit.Point, 0)
                fclsMain.lbSelectLiveSerials.Size = New Size(290, 139)
                fclsMain.btnSortSelectLiveSerial.Size = New Size(50, 19)
        End Select
        fclsMain.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Returns the serials with the DEVICE: prefix removed. It returns Nothing for a zero count, or
    ''' when a read failure or closed stream comes before the reply completes.
    ''' </summary>
    Friend Function GetSelectLiveDeviceList() As String()
        Dim DevicesHeader As String = "DEVICES:"
        Dim DeviceTemplate As String = "DEVICE:"
        Dim SerialNumberList As String() = Nothing
        Dim NumberOfDevices As Integer = 0
        Dim NumReceivedDevices As Integer = 0
        Dim inBuffer As [Byte]() = New [Byte](BufferSize - 1) {}
        Dim sb As StringBuilder = New StringBuilder()
        Dim bytes = -1
        Dim blnListIncomplete As Boolean

        WriteString("LIST DEVICES" & vbCrLf)

        Do
            blnListIncomplete = False
            Try
                ' sb keeps every chunk here, so each pass re-parses the whole reply from its
                ' start.
                bytes = SelectLiveSslStream.Read(inBuffer, 0, inBuffer.Length)
            Catch ex As Exception
                blnListIncomplete = True
                Exit Do
            End Try
            If bytes = 0 Then Exit Do
            Dim textDecoder As Decoder = Encoding.UTF8.GetDecoder()
            Dim resultChars As Char() = New Char(textDecoder.GetCharCount(inBuffer, 0, bytes) - 1) {}
            textDecoder.GetChars(inBuffer, 0, bytes, resultChars, 0)

            sb.Append(resultChars)
            Dim receivedText As String = sb.ToString

            Dim i = InStr(receivedText, DevicesHeader)
            Dim j = InStr(receivedText, vbCrLf)
            If i > 0 And j > 0 Then
                NumberOfDevices = CInt(Val(Mid(receivedText, i + 8, j - i - 8)))
                If NumberOfDevices = 0 Then Return Nothing
                If i > 1 Then receivedText = receivedText.Remove(0, i - 1)
                ' j was measured before the prefix was cut, so the prefix length is subtracted.
                ' For xxDEVICES:2 then CRLF, i=3 and j=12: removing 2 and then 11 characters takes
                ' exactly the header line.
                receivedText = receivedText.Remove(0, (j + 1) - (i - 1))
            End If

            If sb.Length > 1 AndAlso sb(sb.Length - 2) = vbCr AndAlso sb(sb.Length - 1) = vbLf Then
                blnListIncomplete = True
            End If

            ' Counts DEVICE: occurrences by how much the text shrinks when they are removed; 14
            ' characters lost means 2 devices. The DEVICES: header does not match.
            NumReceivedDevices = CInt((receivedText.Length - receivedText.Replace(DeviceTemplate, "").Length) / DeviceTemplate.Length)
            ' Finishes only when the text ends in CRLF and at least the announced number of
            ' devices has arrived.
            If NumReceivedDevices < NumberOfDevices Then blnListIncomplete = False

            If blnListIncomplete Then
                receivedText = receivedText.Replace(vbLf, "")
                SerialNumberList = receivedText.Split({vbCr}, StringSplitOptions.RemoveEmptyEntries)
                For i = 0 To SerialNumberList.Length - 1
                    SerialNumberList(i) = SerialNumberList(i).Replace(DeviceTemplate, "")
                Next
                GoTo ExitFunction
            End If
        Loop
ExitFunction:

        Return SerialNumberList
    End Function

    ''' <summary>
    ''' The reply must be exactly a keyword plus CRLF, so an empty, timed-out or multi-line reply
    ''' gives NOANSWER. In any other connection state nothing is sent, and the function ends without
    ''' a Return, yielding the enum's default value.
    ''' </summary>
    Friend Function SelectDevice(ByVal SerialToSelect As String) As mGLOBALS.enConnectResult
        Dim ReturnData As String
        If ConnectionStatus = enConnectionStatus.Connecting_InitialisingConnection Then
            WriteString("CONNECT:" & SerialToSelect & vbCrLf)

            ReturnData = ReadMessage(SelectLiveSslStream)
            If ReturnData = "READY" & vbCrLf Then
                Return mGLOBALS.enConnectResult.READY
            ElseIf ReturnData = "REJECTED" & vbCrLf Then
                Return mGLOBALS.enConnectResult.REJECTED
            ElseIf ReturnData = "OFFLINE" & vbCrLf Then
                Return mGLOBALS.enConnectResult.OFFLINE
            ElseIf ReturnData = "BUSY" & vbCrLf Then
                Return mGLOBALS.enConnectResult.BUSY
            Else
                Return mGLOBALS.enConnectResult.NOANSWER
            End If
        End If
    End Function

End Module
