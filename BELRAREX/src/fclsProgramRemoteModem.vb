' Sets up a serial modem for remote use by sending it a fixed script of AT commands chosen by the
' modem model picked on the form. The load handler fills the port list and default choices. The
' button handler opens SerialPort1, runs the script for the chosen model, then runs a shared check
' that the modem still answers OK. A progress box owned by the form shows the outcome. Every wait
' is a loop of 50 ms sleeps with DoEvents between them, so the form keeps repainting while the UI
' thread waits.
Imports System.Threading.Thread
Imports System.IO.Ports

Public Class fclsProgramRemoteModem

    Private Sub fclsProgramRemoteModem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        cbComPort.Items.Clear()
        Dim intLoopCounter As Short

        ' The list holds only the port names present when the form loads; ports added later appear
        ' only after the form is opened again.
        For intLoopCounter = 0 To My.Computer.Ports.SerialPortNames.Count - 1
            cbComPort.Items.Add(My.Computer.Ports.SerialPortNames(intLoopCounter))
        Next

        ' With no serial ports, the port box stays empty, and the button handler then stops at its
        ' empty-port check.
        If My.Computer.Ports.SerialPortNames.Count > 0 Then
            cbComPort.Text = My.Computer.Ports.SerialPortNames(0)
        End If

        cbModem.Text = "NetComm Roadster V.92"
        ' The integer is turned into the text "9600", which the button handler later reads back
        ' with Val.
        cbBaudrate.Text = 9600

        ' Appends to whatever title the designer gave the form, so the form title must already end
        ' as it should before this text.
        Me.Text = Me.Text & "BELRAREX"

    End Sub

    ''' <summary>
    ''' Runs on the UI thread from start to end, so the form is busy for the whole script; a failed
    ''' baud scan alone takes about a minute.
    ''' </summary>
    Private Sub btnProgramModem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProgramModem.Click

        Dim intx As Integer
        Dim intLoopCounter As Integer

        Dim strModemReply As String = ""

        Dim _ModemProgProgress As String
        Dim _ModemProgProgress_Ellipses As String
        Dim Splash_ModemProgProgress As New splashShowProgress

        _ModemProgProgress = ""
        _ModemProgProgress_Ellipses = ""

        ' Milliseconds to wait after most commands in the first Case: 2500 / 50 gives 50 sleeps of
        ' 50 ms each.
        Dim intTimeout As Integer
        intTimeout = 2500

        Splash_ModemProgProgress.Owner = Me
        Splash_ModemProgProgress.Show()
        ' Called with an empty message and DoEvents afterwards, so the box is drawn before any
        ' serial work blocks the thread.
        Splash_ModemProgProgress.ReportModemProgProgress("", 100)
        Application.DoEvents()

        Try

            ' Exit Sub inside Try still runs the Finally block, so the port close and one-second
            ' wait happen even here.
            If cbComPort.Text = "" Then
                Splash_ModemProgProgress.ReportModemProgFailure("Please specify COM Port, and try again")
                Exit Sub
            End If

            SerialPort1.PortName = cbComPort.Text
            SerialPort1.Parity = IO.Ports.Parity.None
            SerialPort1.DataBits = 8
            SerialPort1.StopBits = IO.Ports.StopBits.One

            ' Val gives 9600 for "9600" and 0 for text that is not a number; the BaudRate setter
            ' rejects 0 with an exception, which lands in the Catch.
            SerialPort1.BaudRate = Val(cbBaudrate.Text)

            If SerialPort1.IsOpen = False Then
                SerialPort1.Open()
            End If

            SerialPort1.DtrEnable = True
            SerialPort1.RtsEnable = True

            ' A model text that matches no Case skips straight to the shared OK check after End
            ' Select.
            Select Case cbModem.Text

                Case "NetComm Roadster V.92"

                    ' Each command ends in CR LF. No reply is checked until the read after the
                    ' wait, and that read also clears the buffer before the next commands.
                    SerialPort1.Write("AT" & Chr(13) & Chr(10))

                    For intx = 0 To intTimeout - 1 Step 50

                        Sleep(50)
                        Application.DoEvents()
                    Next
                    strModemReply = SerialPort1.ReadExisting.ToString

                    SerialPort1.Write("AT&F0" & Chr(13) & Chr(10))
                    ' Waits 15 s (300 sleeps of 50 ms) after this command, six times the usual
                    ' wait, before the next command is sent.
                    For intx = 0 To 14999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT&K0" & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT+MS=V34" & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT+MR=0" & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATM0" & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATS0=2" & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    ' Sends the baud box text as typed, while the port itself was set from Val of
                    ' the same text.
                    SerialPort1.Write("AT+IPR=" & cbBaudrate.Text & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATE0" & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATQ1" & Chr(13) & Chr(10))
                    For intx = 0 To intTimeout - 1 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next
                    ' No fixed wait loop follows this write; the next read gets whatever arrived
                    ' while the progress report ran.
                    SerialPort1.Write("AT&W0&W1" & Chr(13) & Chr(10))
                    _ModemProgProgress = "Saving Settings..."
                    Splash_ModemProgProgress.ReportModemProgProgress(_ModemProgProgress, 1000)
                    Application.DoEvents()

                    ' The buffer was last emptied right after the first AT, so this text holds
                    ' every reply since then, and an ERROR from any earlier command in this script
                    ' fails the run.
                    strModemReply = SerialPort1.ReadExisting.ToString

                    If strModemReply.Contains("ERROR") Then
                        Splash_ModemProgProgress.ReportModemProgFailure("Error programming the modem")
                        ' Throwing lands in the Catch, which keeps the failure message already
                        ' shown, and then Finally, which closes the port.
                        Throw New Exception
                    End If

                Case "modmax 3G/NextG"

                    ' The rates are tried in this order until one gets an OK, so 115200 is tried
                    ' first and 38400 last.
                    Dim _MaxonModmaxBaudRates() As Integer = {115200, 2400, 57600, 9600, 1200, 4800, 19200, 45, 50, 75, 110, 150, 300, 600, 38400}

                    For intLoopCounter = 0 To _MaxonModmaxBaudRates.Length - 1
                        ' On the first pass the port is still open from before the Select, so it
                        ' is closed here; the rate is only changed while the port is closed.
                        If SerialPort1.IsOpen = True Then
                            SerialPort1.Close()
                            For intx = 0 To 999 Step 50
                                Sleep(50)
                                Application.DoEvents()
                            Next
                        End If

                        SerialPort1.BaudRate = _MaxonModmaxBaudRates(intLoopCounter)
                        For intx = 0 To 999 Step 50
                            Sleep(50)
                            Application.DoEvents()
                        Next

                        If SerialPort1.IsOpen = False Then
                            SerialPort1.Open()
                        End If
                        For intx = 0 To 999 Step 50
                            Sleep(50)
                            Application.DoEvents()
                        Next

                        ' Clears any stale input so that the next read holds only the reply to
                        ' ATQ0, which turns result codes on so that OK can come back.
                        strModemReply = SerialPort1.ReadExisting.ToString

                        SerialPort1.Write("ATQ0" & Chr(13) & Chr(10))
                        For intx = 0 To 999 Step 50
                            Sleep(50)
                            Application.DoEvents()
                        Next
                        strModemReply = SerialPort1.ReadExisting.ToString

                        ' InStr returns the position of the match, and any value above zero counts
                        ' as True, so any reply that contains OK ends the scan at the current
                        ' rate.
                        If InStr(strModemReply, "OK") Then
                            Exit For
                        Else
                            ' Only the last rate's failure gives up. Each attempt waits about 4 s
                            ' (1 s after Close, 1 s after the rate change, 1 s after Open, 1 s
                            ' after ATQ0), so 15 failed rates take about a minute.
                            If intLoopCounter = _MaxonModmaxBaudRates.Length - 1 Then
                                'Give Up
                                Splash_ModemProgProgress.ReportModemProgFailure("Check that the modem is turned on and connected to COM Port: " & cbComPort.Text & Chr(13) & Chr(10) & "and that the port is not in use by another program")
                                Throw New Exception
                            End If
                        End If
                    Next
                    ' Empties the buffer again so that the next read holds only the reply to ATI4.
                    strModemReply = SerialPort1.ReadExisting.ToString

                    ' Sent with CR only, and it waits a single 200 ms sleep rather than the loop
                    ' used elsewhere.
                    SerialPort1.Write("ATI4" & Chr(13))
                    Sleep(200)
                    Application.DoEvents()
                    strModemReply = SerialPort1.ReadExisting.ToString

                    ' InStr returns 0 when the model string is missing from the identification
                    ' reply, which is taken to mean the wrong model is attached.
                    If InStr(strModemReply, "MM-6280") = 0 Then
                        Splash_ModemProgProgress.ReportModemProgFailure("Maxon Modmax 3G/NextG modem has not been detected." & Chr(13) & Chr(10) & "Please check that the Modem Model matches the connected modem.")
                        Throw New Exception
                    End If


                    'We detected the correct modem - now set to desired baud rate

                    SerialPort1.Write("AT+IPR=" & cbBaudrate.Text & Chr(13) & Chr(10))
                    For intx = 0 To 199 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    ' After the rate change is sent, the port is closed, set to the chosen rate
                    ' and opened again. Each step waits one second, so the later commands go out
                    ' at the new rate.
                    If SerialPort1.IsOpen = True Then
                        SerialPort1.Close()
                    End If
                    For intx = 0 To 999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.BaudRate = Val(cbBaudrate.Text)
                    For intx = 0 To 999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    If SerialPort1.IsOpen = False Then
                        SerialPort1.Open()
                    End If
                    For intx = 0 To 999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    ' Discards whatever arrived while the rate was being switched, before the
                    ' settings commands start.
                    strModemReply = SerialPort1.ReadExisting.ToString

                    ' Only 100 ms (two 50 ms sleeps) follow this command, and its reply is never
                    ' read.
                    SerialPort1.Write("AT" & Chr(13) & Chr(10))
                    For intx = 0 To 99 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT+ICF=3,3" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT+IFC=0,0" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT&D2" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATS0=1" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATE0" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT&C1" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATQ1" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    'Store as Profile 1
                    SerialPort1.Write("AT&W1" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    'Always load Profile 1
                    SerialPort1.Write("AT&F1" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                ' Follows the same steps as the previous Case: the baud scan, the identification
                ' check, the rate switch and a settings script. It differs in its model string, in
                ' waiting 1 s after the plain AT, in sending AT&C2, and in ending with AT&W then
                ' ATZ.
                Case "intermax 3G/NextG"

                    Dim _IntermaxBaudRates() As Integer = {115200, 2400, 57600, 9600, 1200, 4800, 19200, 45, 50, 75, 110, 150, 300, 600, 38400}

                    ' Uses the same 15 rates in the same order as the previous Case, so a failed
                    ' scan takes about a minute here too.
                    For intLoopCounter = 0 To _IntermaxBaudRates.Length - 1
                        If SerialPort1.IsOpen = True Then
                            SerialPort1.Close()
                            For intx = 0 To 999 Step 50
                                Sleep(50)
                                Application.DoEvents()
                            Next
                        End If

                        SerialPort1.BaudRate = _IntermaxBaudRates(intLoopCounter)
                        For intx = 0 To 999 Step 50
                            Sleep(50)
                            Application.DoEvents()
                        Next

                        If SerialPort1.IsOpen = False Then
                            SerialPort1.Open()
                        End If
                        For intx = 0 To 999 Step 50
                            Sleep(50)
                            Application.DoEvents()
                        Next

                        strModemReply = SerialPort1.ReadExisting.ToString

                        SerialPort1.Write("ATQ0" & Chr(13) & Chr(10))
                        For intx = 0 To 999 Step 50
                            Sleep(50)
                            Application.DoEvents()
                        Next
                        strModemReply = SerialPort1.ReadExisting.ToString

                        If InStr(strModemReply, "OK") Then
                            Exit For
                        Else
                            If intLoopCounter = _IntermaxBaudRates.Length - 1 Then
                                'Give Up
                                Splash_ModemProgProgress.ReportModemProgFailure("Check that the modem is turned on and connected to COM Port: " & cbComPort.Text & Chr(13) & Chr(10) & "and that the port is not in use by another program")
                                Throw New Exception
                            End If
                        End If
                    Next

                    strModemReply = SerialPort1.ReadExisting.ToString

                    SerialPort1.Write("ATI4" & Chr(13))
                    ' Here the wait after ATI4 is the looped 200 ms (four 50 ms sleeps) with
                    ' DoEvents, and not a single sleep.
                    For intx = 0 To 199 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next


                    strModemReply = SerialPort1.ReadExisting.ToString

                    ' A missing model string gives 0, which fails the check exactly as in the
                    ' previous Case.
                    If InStr(strModemReply, "EM770") = 0 Then
                        Splash_ModemProgProgress.ReportModemProgFailure("Maxon Intermax 3G/NextG modem has not been detected." & Chr(13) & Chr(10) & "Please check that the Modem Model matches the connected modem.")
                        Throw New Exception
                    End If

                    'We detected the correct modem - now set to desired baud rate

                    SerialPort1.Write("AT+IPR=" & cbBaudrate.Text & Chr(13) & Chr(10))
                    For intx = 0 To 199 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    ' The same close, set rate and reopen sequence as the previous Case, with a
                    ' one-second wait after each step, so the settings that follow go out at the
                    ' chosen rate.
                    If SerialPort1.IsOpen = True Then
                        SerialPort1.Close()
                    End If
                    For intx = 0 To 999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.BaudRate = Val(cbBaudrate.Text)
                    For intx = 0 To 999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    If SerialPort1.IsOpen = False Then
                        SerialPort1.Open()
                    End If
                    For intx = 0 To 999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    strModemReply = SerialPort1.ReadExisting.ToString

                    SerialPort1.Write("AT" & Chr(13) & Chr(10))
                    For intx = 0 To 999 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT+ICF=3,3" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT+IFC=0,0" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT&D2" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATS0=1" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATE0" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("AT&C2" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATQ1" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    ' Stores the settings with no profile number, and the ATZ that follows is
                    ' given 500 ms before the shared check starts.
                    SerialPort1.Write("AT&W" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

                    SerialPort1.Write("ATZ" & Chr(13) & Chr(10))
                    For intx = 0 To 499 Step 50
                        Sleep(50)
                        Application.DoEvents()
                    Next

            End Select

            ' Every path that reaches here, including an unmatched model, clears the buffer and
            ' then turns result codes on with ATQ0. The modem must then answer OK within one
            ' second.
            strModemReply = SerialPort1.ReadExisting.ToString
            SerialPort1.Write("ATQ0" & Chr(13) & Chr(10))
            For intx = 0 To 999 Step 50
                Sleep(50)
                Application.DoEvents()
            Next
            strModemReply = SerialPort1.ReadExisting.ToString

            ' InStr gives 0 when OK is absent, so the run fails here even after a full script if
            ' the modem does not answer at the port's current rate.
            If InStr(strModemReply, "OK") = 0 Then
                'Give Up
                Splash_ModemProgProgress.ReportModemProgFailure("Check that the modem is turned on and connected to COM Port: " & cbComPort.Text & Chr(13) & Chr(10) & "and that the port is not in use by another program")
                Throw New Exception
            End If

            'Switch to quiet mode but not to verbose mode - therefore single digit answers
            SerialPort1.Write("ATQ1" & Chr(13) & Chr(10))
            ' Quiet mode is sent again, so every run that succeeds leaves the modem with result
            ' codes off, whatever the script set before.
            For intx = 0 To 999 Step 50
                Sleep(50)
                Application.DoEvents()
            Next

            If SerialPort1.IsOpen = True Then
                SerialPort1.Close()
            End If
            For intx = 0 To 999 Step 50
                Sleep(50)
                Application.DoEvents()
            Next


            ' The progress box is closed and disposed only on this success path; the failure paths
            ' leave it open with their message.
            Splash_ModemProgProgress.ReportModemProgSuccess("", 4000)
            Splash_ModemProgProgress.Close()
            Splash_ModemProgProgress.Dispose()

            Application.DoEvents()

        Catch ex As Exception
            ' A failure not reported above (the port cannot be opened, or fails) is reported
            ' here, so the progress box does not stay on "Please wait".
            If Not Splash_ModemProgProgress.btnCancel.Visible Then Splash_ModemProgProgress.ReportModemProgFailure("Check that the modem is turned on and connected to COM Port: " & cbComPort.Text & Chr(13) & Chr(10) & "and that the port is not in use by another program")
        Finally
            ' Runs after success, after a failure caught above, and after the early Exit Sub, so
            ' SerialPort1 is closed whenever the handler ends; the one-second wait that follows
            ' runs every time too.
            If SerialPort1.IsOpen = True Then
                SerialPort1.Close()
            End If
            For intx = 0 To 999 Step 50
                Sleep(50)
                Application.DoEvents()
            Next
        End Try

    End Sub

    ''' <summary>
    ''' Only closes the form. The port is already closed, because the programming handler always
    ''' closes it before it returns.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCloseModemProgrammer.Click
        Me.Close()
    End Sub
End Class
