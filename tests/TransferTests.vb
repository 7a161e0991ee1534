Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

Public Class TransferTests
    <Fact>
    Public Sub ConnectFailsWithNothingListeningThenConnects()
        WriteSettings(NewDir(), "127.0.0.1")
        Using form = OpenForm()
            ' Nothing is listening yet, so the connect is refused, and the form logs the error and
            ' Hint and stays Disconnected.
            Click(form, "btnConnect2")
            Assert.True(WaitFor(Function() Text(form, "txtLogs").Contains(Hint)))
            Assert.Contains("refused", Text(form, "txtLogs"))
            Assert.Equal("Disconnected", Text(form, "lblStatus"))

            ' Starting the device afterwards on the same form shows that the form can connect
            ' again after a failure.
            Using device As New Device(form)
                Assert.True(Connect(form))
                Assert.Contains("Connected!", Text(form, "txtLogs"))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ReceivesTheDevicesFilesIntoTheSavePath()
        Dim saveDir As String = NewDir(), sourceDir As String = NewDir()
        ' The sizes 20000 and 5 cover a larger file and a tiny one.
        Dim files() As String = {NewFile(sourceDir, "one.dat", 20000), NewFile(sourceDir, "two.txt", 5)}
        WriteSettings(saveDir, "127.0.0.1")
        Using form = OpenForm(), device As New Device(form, files)
            Assert.True(Connect(form))
            For Each sent As String In files
                Dim received As String = Path.Combine(saveDir, Path.GetFileName(sent))
                ' The log names the full path in the save folder, and the check waits for each
                ' file in turn.
                Assert.True(WaitFor(Function() Text(form, "txtLogs").Contains("File " + received + " received successfully.")))
                Assert.Equal(File.ReadAllBytes(sent), File.ReadAllBytes(received))
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Each case hand-writes one frame: name length and name, then either the stream marker -2, a
    ''' length, three bytes and a checksum, or just a bad prefix; checksum 0 is a wrong checksum,
    ''' "../x" points outside the save folder, -5 is neither a name length nor -2, and length 100
    ''' with only 3 bytes runs out when the connection closes.
    ''' </summary>
    <Theory>
    <InlineData("bad.txt", 3, 0, "Checksum does not match.")>
    <InlineData("../x", 3, 1, "Invalid file name: ")>
    <InlineData("bad.txt", 3, -5, "Unexpected value: -5")>
    <InlineData("cut.txt", 100, 0, "Attempted to read past the end of the stream.")>
    Public Sub ReceiveErrorsDisconnect(ByVal name As String, ByVal length As Long, ByVal checksumOrPrefix As Integer, ByVal message As String)
        ' The save folder sits alone in a new parent, so the check at the end shows that nothing
        ' was written beside it, which is where "../x" would land.
        Dim saveDir As String = Path.Combine(NewDir(), "save")
        Directory.CreateDirectory(saveDir)
        WriteSettings(saveDir, "127.0.0.1")
        ' The test plays the device itself, and the listener is bound before the form opens so
        ' that the form's connect reaches it.
        Dim listener As New TcpListener(IPAddress.Loopback, 21341)
        listener.Start()
        Using form = OpenForm()
            Click(form, "btnConnect2")
            ' Pending turns true once the form's connection is queued, so AcceptTcpClient does not
            ' block.
            Assert.True(WaitFor(Function() listener.Pending()))
            ' Buffered, so that the frame goes out whole before the form closes the connection.
            Using client As TcpClient = listener.AcceptTcpClient(), writer As New BinaryWriter(New BufferedStream(client.GetStream()))
                listener.Stop()
                ' name.Length counts characters, which equals the UTF-8 byte count only for ASCII
                ' names such as these.
                writer.Write(name.Length)
                writer.Write(System.Text.Encoding.UTF8.GetBytes(name))
                If checksumOrPrefix < 0 Then
                    writer.Write(checksumOrPrefix)
                Else
                    writer.Write(-2)
                    ' length is a Long, so it goes out as the 8-byte length field.
                    writer.Write(length)
                    writer.Write(New Byte() {1, 2, 3})
                    ' CLng makes the checksum 8 bytes as well.
                    writer.Write(CLng(checksumOrPrefix))
                End If
            End Using
            ' The end of the Using block closes the connection after the frame, and the form then
            ' logs the error and Hint.
            Assert.True(WaitFor(Function() Text(form, "txtLogs").Contains(Hint)))
            Assert.Contains(message, Text(form, "txtLogs"))
            Assert.Equal("Disconnected", Text(form, "lblStatus"))
            ' Only the save folder itself may exist in its parent, and its contents are not listed
            ' here.
            Assert.Equal({saveDir}, Directory.GetFileSystemEntries(Path.GetDirectoryName(saveDir)))
        End Using
    End Sub

    <Fact>
    Public Sub DroppedFilesReachTheDevice()
        Dim sourceDir As String = NewDir()
        Dim files() As String = {NewFile(sourceDir, "a.dat", 9000), NewFile(sourceDir, "b.dat", 1)}
        WriteSettings(NewDir(), "127.0.0.1")
        Using form = OpenForm(), device As New Device(form)
            Assert.True(Connect(form))
            ' A FileDrop DataObject carries the path array, as a drop of files from the desktop
            ' shell would.
            Dim drop As New DragEventArgs(New DataObject(DataFormats.FileDrop, files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
            ' OnDragDrop is not public, so it is called by reflection to raise the form's DragDrop
            ' without a real drag.
            GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {drop})
            For Each sent As String In files
                Dim name As String = Path.GetFileName(sent)
                Assert.True(WaitFor(Function() device.Printed("Received " + name + " (" + CStr(New FileInfo(sent).Length) + " bytes), checksum matched")))
                Assert.Equal(File.ReadAllBytes(sent), File.ReadAllBytes(Path.Combine(device.SaveDir, name)))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub SendFileButtonSendsTheChosenFile()
        Dim sent As String = NewFile(NewDir(), "chosen.dat", 300)
        WriteSettings(NewDir(), "127.0.0.1")
        Using form = OpenForm(), device As New Device(form)
            Assert.True(Connect(form))
            ' Set up before the click, because PerformClick blocks while the modal open-file
            ' dialog is shown.
            AnswerDialog(Sub(dialog)
                             ' The editable ComboBox is taken as the file-name box; the full path
                             ' is typed into it and then accepted with Open.
                             dialog.Controls.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = sent
                             Click(dialog, "Open")
                         End Sub)
            Click(form, "btnSend2")
            Assert.True(WaitFor(Function() device.Printed("Received chosen.dat (300 bytes), checksum matched")))
            ' The button is disabled while a send is running and must come back on once the send
            ' is done.
            Assert.True(WaitFor(Function() form.Controls("btnSend2").Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub SavePathButtonChoosesWhereFilesLand()
        Dim chosen As String = NewDir()
        Dim sent As String = NewFile(NewDir(), "landed.dat", 10)
        WriteSettings(NewDir(), "127.0.0.1")
        Using form = OpenForm()
            AnswerDialog(Sub(dialog)
                             ' The dialog's folder tree is not driven; SelectedPath is set on the
                             ' form's non-public FolderBrowserDialog1, read by reflection, and
                             ' then OK accepts it.
                             CType(form.GetType().GetProperty("FolderBrowserDialog1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form), FolderBrowserDialog).SelectedPath = chosen
                             Click(dialog, "OK")
                         End Sub)
            Click(form, "btnPath")
            ' The label already shows the chosen folder by the time the click returns.
            Assert.Equal(chosen, Text(form, "lblPath"))
            Using device As New Device(form, sent)
                Assert.True(Connect(form))
                ' The device sends landed.dat as soon as it is connected, so its arrival in the
                ' chosen folder proves that the new path is used.
                Assert.True(WaitFor(Function() File.Exists(Path.Combine(chosen, "landed.dat"))))
            End Using
        End Using
    End Sub
End Class
