' Stand-in for the Android device app, which cannot be had here. It listens on 127.0.0.1:21341,
' takes the program's connection, sends each file named after the save folder, then receives
' and saves what the program sends until the program disconnects.
' Usage: mono AndroidDevice.exe <save folder> [file to send ...]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports ICSharpCode.SharpZipLib.Checksum

Module AndroidDevice
    Private Const STREAM_PREFIX As Integer = -2

    Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, 21341)
        listener.Start()
        Console.WriteLine("Listening on 127.0.0.1:21341")
        Dim client As TcpClient = listener.AcceptTcpClient()
        listener.Stop()
        Console.WriteLine("Connected")
        Dim stream As NetworkStream = client.GetStream()
        Dim writer As New BinaryWriter(stream)
        For Each file As String In args.Skip(1)
            Dim data() As Byte = System.IO.File.ReadAllBytes(file)
            Dim name() As Byte = System.Text.Encoding.UTF8.GetBytes(Path.GetFileName(file))
            writer.Write(name.Length)
            writer.Write(name)
            writer.Write(STREAM_PREFIX)
            writer.Write(CLng(data.Length))
            writer.Write(data)
            writer.Write(Checksum(data))
            Console.WriteLine("Sent " + Path.GetFileName(file) + " (" + CStr(data.Length) + " bytes)")
        Next
        Dim reader As New BinaryReader(stream)
        Dim fileName As String = ""
        Try
            While True
                Dim prefix As Integer = reader.ReadInt32()
                If prefix > 0 Then
                    fileName = System.Text.Encoding.UTF8.GetString(reader.ReadBytes(prefix))
                ElseIf prefix = STREAM_PREFIX Then
                    Dim data() As Byte = reader.ReadBytes(CInt(reader.ReadInt64()))
                    Dim matched As Boolean = reader.ReadInt64() = Checksum(data)
                    System.IO.File.WriteAllBytes(Path.Combine(args(0), Path.GetFileName(fileName)), data)
                    Console.WriteLine("Received " + fileName + " (" + CStr(data.Length) + " bytes), checksum " + If(matched, "matched", "does not match"))
                Else
                    Console.WriteLine("Unexpected value: " + CStr(prefix))
                    Exit While
                End If
            End While
        Catch ex As EndOfStreamException
        Catch ex As IOException
        End Try
        client.Close()
        Console.WriteLine("Disconnected")
    End Sub

    Private Function Checksum(ByVal data() As Byte) As Long
        Dim adler As New Adler32()
        adler.Update(data, 0, data.Length)
        Return adler.Value
    End Function
End Module
