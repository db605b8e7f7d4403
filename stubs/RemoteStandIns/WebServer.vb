' A plain stand-in for the maker's web site on this machine: an HTTPS server that answers a GET with
' the file at that path under its folder (the query is ignored), or 404 Not Found.
Imports System.IO
Imports System.Net.Security
Imports System.Text

Public Class WebServer
    Inherits StandInServer

    Public Property Folder As String

    Public Sub New(folder As String, port As Integer, Optional certificateFile As String = DefaultCertificateFile)
        MyBase.New(port, certificateFile)
        Me.Folder = folder
    End Sub

    Protected Overrides Sub Serve(tls As SslStream)
        Dim request As New StringBuilder
        Do Until request.ToString.EndsWith(vbCrLf & vbCrLf)
            Dim b = tls.ReadByte()
            If b < 0 Then Exit Sub
            request.Append(ChrW(b))
        Loop
        Dim words = request.ToString.Split(" "c)
        Dim file = Path.Combine(Folder, Uri.UnescapeDataString(words(1).Split("?"c)(0).TrimStart("/"c)))
        Note(words(0) & " " & words(1))
        Dim found = words(0) = "GET" AndAlso Not words(1).Contains("..") AndAlso IO.File.Exists(file)
        Dim body = If(found, IO.File.ReadAllBytes(file), Encoding.ASCII.GetBytes("Not Found"))
        Dim head = Encoding.ASCII.GetBytes(If(found, "HTTP/1.1 200 OK", "HTTP/1.1 404 Not Found") & vbCrLf &
            "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        tls.Write(head, 0, head.Length)
        tls.Write(body, 0, body.Length)
    End Sub

End Class
