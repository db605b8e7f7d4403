' Stand-in, for this machine, for the Windows Script Host shell object ("WScript.Shell") that the
' program creates with CreateObject to make shortcuts. Only the members the program calls: it
' writes a real Windows shortcut (.lnk) file that points at the target.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

<ProgId("WScript.Shell")>
Public Class WScriptShell

    Public Function CreateShortcut(ByVal PathName As String) As WshShortcut
        Return New WshShortcut(PathName)
    End Function

End Class

Public Class WshShortcut

    Public ReadOnly FullName As String
    Public TargetPath As String = ""
    Public WorkingDirectory As String = ""
    Public WindowStyle As Integer = 1

    Public Sub New(ByVal PathName As String)
        FullName = PathName
    End Sub

    ''' <summary>
    ''' Writes the shell link: the 76-byte header, a LinkInfo that holds the target as a local
    ''' path, and the working directory as a counted Unicode string.
    ''' </summary>
    Public Sub Save()
        Dim Target() As Byte = Encoding.Default.GetBytes(TargetPath & vbNullChar)
        Dim LinkInfo As New MemoryStream
        Using Info As New BinaryWriter(LinkInfo)
            Dim VolumeId() As Byte = {17, 0, 0, 0, 3, 0, 0, 0, 0, 0, 0, 0, 16, 0, 0, 0, 0}
            Dim HeaderSize As Integer = 28
            Info.Write(HeaderSize + VolumeId.Length + Target.Length + 1)
            Info.Write(HeaderSize)
            Info.Write(1)
            Info.Write(HeaderSize)
            Info.Write(HeaderSize + VolumeId.Length)
            Info.Write(0)
            Info.Write(HeaderSize + VolumeId.Length + Target.Length)
            Info.Write(VolumeId)
            Info.Write(Target)
            Info.Write(CByte(0))
        End Using
        Using Link As New BinaryWriter(File.Create(FullName))
            Link.Write(&H4C)
            Link.Write(New Guid("00021401-0000-0000-C000-000000000046").ToByteArray)
            Link.Write(&H2 Or &H10)
            Link.Write(New Byte(35) {})
            Link.Write(WindowStyle)
            Link.Write(New Byte(11) {})
            Link.Write(LinkInfo.ToArray)
            Link.Write(CShort(WorkingDirectory.Length))
            Link.Write(Encoding.Unicode.GetBytes(WorkingDirectory))
            Link.Write(0)
        End Using
    End Sub

End Class
