Imports System.Diagnostics
Imports System.IO
Imports ZModem

''' <summary>
''' Sends a file with ZModemSender to a real ZMODEM receiver, rz from Debian's lrzsz package,
''' over its standard input and output, and checks that rz wrote the same bytes.
''' </summary>
Public Class ZModemSenderTests

    ''' <summary>A Fact that is skipped when rz is not on PATH.</summary>
    Public Class RzFactAttribute
        Inherits FactAttribute
        Public Sub New()
            Dim Found = (If(Environment.GetEnvironmentVariable("PATH"), "")).Split(Path.PathSeparator).
                Any(Function(Folder) Folder <> "" AndAlso File.Exists(Path.Combine(Folder, "rz")))
            If Not Found Then Skip = "rz is not on PATH: install Debian's lrzsz package (apt-get install -y lrzsz)"
        End Sub
    End Class

    <RzFact>
    Public Sub SendsFileToRzByteForByte()
        Dim Folder = Path.Combine(Path.GetTempPath(), "zmodem-test-" & Guid.NewGuid().ToString("N"))
        Dim SourceFolder = Path.Combine(Folder, "source")
        Dim TargetFolder = Path.Combine(Folder, "target")
        Directory.CreateDirectory(SourceFolder)
        Directory.CreateDirectory(TargetFolder)
        Try
            ' 300 KB of random bytes with runs of the bytes that must be escaped (ZDLE, DLE, XON,
            ' XOFF, with and without bit 7) and "@" CR pairs.
            Dim Data(300 * 1024 + 123) As Byte
            Dim Random As New Random(1234)
            Random.NextBytes(Data)
            Dim Special As Byte() = {&H18, &H10, &H11, &H13, &H90, &H91, &H93, &H98, &H40, &HD, &H7F, &HFF, &H2A}
            For i = 0 To 4095
                Data(i) = Special(i Mod Special.Length)
            Next
            Dim SourceFile = Path.Combine(SourceFolder, "firmware.bin")
            File.WriteAllBytes(SourceFile, Data)

            Dim Info As New ProcessStartInfo("rz", "-b -y") With {
                .WorkingDirectory = TargetFolder, .UseShellExecute = False,
                .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Using Receiver = Process.Start(Info)
                Dim ErrorText As New Text.StringBuilder
                AddHandler Receiver.ErrorDataReceived, Sub(s, e)
                                                           SyncLock ErrorText
                                                               ErrorText.AppendLine(e.Data)
                                                           End SyncLock
                                                       End Sub
                Receiver.BeginErrorReadLine()
                Try
                    Dim Sender As New ZModemSender(SourceFile)
                    Sender.SendOver(Receiver.StandardOutput.BaseStream, Receiver.StandardInput.BaseStream)
                    Assert.True(Receiver.WaitForExit(30000), "rz did not exit")
                    Receiver.WaitForExit()
                    Assert.True(Receiver.ExitCode = 0, "rz exit code " & Receiver.ExitCode & ": " & ErrorText.ToString())
                Finally
                    If Not Receiver.HasExited Then Receiver.Kill()
                End Try
            End Using

            Assert.Equal(Data, File.ReadAllBytes(Path.Combine(TargetFolder, "firmware.bin")))
        Finally
            Directory.Delete(Folder, True)
        End Try
    End Sub

End Class
