Imports System.Threading
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports ICSharpCode.SharpZipLib.Checksum

''' <summary>
''' The main window links this PC to a phone app over TCP. A background thread receives named files
''' into the chosen save folder, and send threads write files back over the same stream using the
''' same framing. The settings file keeps the save folder and the last IP address between runs.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' A text box that asks Windows for its built-in IP address control by window class, so the
    ''' user types four octets instead of free text.
    ''' </summary>
    Public Class IPTextBox
        Inherits TextBox

        Protected Overrides ReadOnly Property CreateParams() As CreateParams
            Get
                Dim cp As CreateParams = MyBase.CreateParams
                cp.ClassName = "SysIPAddress32"
                Return cp
            End Get
        End Property

        Public Overrides Property Font() As Font
            Get
                Return MyBase.Font
            End Get
            Set(ByVal value As Font)
                ' Stores a clone of the font, so later changes to the caller's Font object don't
                ' reach this control.
                MyBase.Font = CType(value.Clone(), Font)
            End Set
        End Property

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            ' Marks Left and Right as input keys, so the arrows move between octets inside the
            ' control instead of moving focus to another control.
            Return MyBase.IsInputKey(keyData) OrElse keyData = Keys.Left OrElse keyData = Keys.Right
        End Function

    End Class

    Dim connector As Thread
    Dim client As TcpClient
    Dim stream As NetworkStream
    Dim ip As IPAddress
    Dim connectorRunning As Boolean
    ''' <summary>
    ''' The listening side must use this same number, because it is never read from settings.
    ''' </summary>
    Private ReadOnly port As Integer = 21341 'will always use this port - Have to make sure that the Android Device has the same port number
    ''' <summary>
    ''' Negative, so it can never be mistaken for a file-name length, which is always greater than
    ''' zero.
    ''' </summary>
    Private ReadOnly STREAM_PREFIX As Integer = -2
    Dim MySavePath As String
    Dim MyWiFiAppSettingsFile As String
    ''' <summary>
    ''' Shared with sendFile, which reads it on its own thread, so only one send should run at a
    ''' time.
    ''' </summary>
    Dim fileToSend As String

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Private Sub Form1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop
        ' Reads the label that SetStatus maintains instead of a separate connection flag.
        If lblStatus.Text = "Disconnected" Then
            MessageBox.Show("You must Connect to the android device before dragging files on to this program.", "Not Connected", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim files() As String = CType(e.Data.GetData(DataFormats.FileDrop), String())
        For Each FileName As String In files
            btnSend2.Enabled = False
            fileToSend = FileName
            Dim SendThread As New Threading.Thread(AddressOf sendFile)
            SendThread.Name = "SendThread"
            SendThread.IsBackground = True
            SendThread.Start()

            ' Waits for each send to finish before starting the next, while still pumping UI
            ' messages so log and BeginInvoke calls can run. Without the wait, the next file name
            ' would overwrite fileToSend mid-send.
            While SendThread.IsAlive
                Application.DoEvents()
            End While
        Next

    End Sub

    Private Sub Form1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.FromArgb(&HEF, &HEE, &HE9)  'Set the form background to grey
        SetStatus(False)
        Me.Text = "WIFI To SPSPatApp"

        ' Builds a fixed path under the user's local application data folder.
        MyWiFiAppSettingsFile = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\PELVATOR Systems\SimplyPats7\SimplyPats Wifi App Settings.txt"
        ReadIni()
        Me.AllowDrop = True  'required to drag files on to form.

    End Sub


    Private Sub ReadIni()
        If System.IO.File.Exists(MyWiFiAppSettingsFile) Then
            ' The file holds the save folder on line one and the IP address on line two, the order
            ' SaveIni writes.
            Dim sr As New StreamReader(MyWiFiAppSettingsFile)
            MySavePath = sr.ReadLine()
            IpTextBox1.Text = sr.ReadLine()
            sr.Close()
            lblPath.Text = MySavePath
        Else
            ' With no settings file, it falls back to the Desktop and a sample address.
            MySavePath = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            IpTextBox1.Text = "192.168.0.10"
            lblPath.Text = MySavePath
        End If
    End Sub

    Private Sub SaveIni()
        ' Creates the folder chain first, because StreamWriter fails if the folder is missing.
        Directory.CreateDirectory(Path.GetDirectoryName(MyWiFiAppSettingsFile))
        Dim sw As New StreamWriter(MyWiFiAppSettingsFile)
        sw.WriteLine(MySavePath)
        sw.WriteLine(IpTextBox1.Text)
        sw.Close()
    End Sub

    Private Sub btnConnect2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect2.Click
        If connectorRunning Then
            log("Connector is already running.")
        Else
            Try
                ' Parses on the UI thread, so a bad address is logged and no thread starts.
                ip = IPAddress.Parse(IpTextBox1.Text)
            Catch ex As Exception
                log(ex.Message)
                Exit Sub
            End Try

            ' Set before the thread starts, so a second click while connecting is refused.
            connectorRunning = True
            connector = New Thread(AddressOf startConnection)
            connector.Name = "Connector"
            connector.IsBackground = True
            connector.Start()
        End If
    End Sub
    Private Sub SetStatus(ByVal connected As Boolean)
        Dim method As New MethodInvoker(
        Sub()
            btnSend2.Enabled = connected
            btnConnect2.Enabled = Not connected
            lblStatus.Text = If(connected, "Connected", "Disconnected")
        End Sub)
        ' Always marshals through BeginInvoke, so it needs the window handle to exist, even when
        ' called from Form1_Load.
        Me.BeginInvoke(method)
    End Sub
    Private Sub log(ByVal msg As String)
        Dim method As New MethodInvoker(
       Sub()
           txtLogs.AppendText(msg)
           txtLogs.AppendText(vbNewLine)
           txtLogs.SelectionStart = txtLogs.Text.Length
           txtLogs.ScrollToCaret()
       End Sub)
        ' Runs directly on the UI thread and queues the update otherwise, so worker threads never
        ' touch txtLogs.
        If Me.InvokeRequired Then
            Me.BeginInvoke(method)
        Else
            method.Invoke()
        End If
    End Sub
    Private Sub startConnection()
        Try
            client = New TcpClient()
            client.Connect(ip, port)
            log("Connected!")
            SetStatus(True)
            stream = client.GetStream()
            Dim reader As New BinaryReader(stream)
            ' Kept across loop passes: a name frame sets it, and the next data frame writes to it.
            Dim fileName As String = ""
            While connectorRunning
                ' Each frame starts with a little-endian Int32. A positive value is a UTF-8 name
                ' length. STREAM_PREFIX is followed by an Int64 length, the raw bytes and an Int64
                ' Adler-32 checksum.
                Dim prefix As Integer = reader.ReadInt32()
                If prefix > 0 Then
                    Dim dataBytes() As Byte = reader.ReadBytes(prefix)
                    fileName = System.Text.Encoding.UTF8.GetString(dataBytes)
                ElseIf prefix = STREAM_PREFIX Then
                    Dim fileLength As Long = reader.ReadInt64()
                    ' The trailing separator makes the prefix test match whole folder names. With
                    ' save folder C:\Data, "a.txt" gives C:\Data\a.txt and passes, while "..\x"
                    ' gives C:\x and throws. An empty name resolves to C:\Data, which lacks the
                    ' separator and also throws.
                    Dim basePath As String = Path.GetFullPath(MySavePath).TrimEnd(Path.DirectorySeparatorChar) + Path.DirectorySeparatorChar
                    fileName = Path.GetFullPath(Path.Combine(MySavePath, fileName))
                    If Not fileName.StartsWith(basePath, StringComparison.OrdinalIgnoreCase) Then
                        Throw New Exception("Invalid file name: " + fileName)
                    End If
                    Dim checksum As New Adler32()
                    Using fileRaw As FileStream = New FileStream(fileName, FileMode.Create)
                        Dim buffer(8191) As Byte
                        Dim totalRead As Long = 0
                        While totalRead < fileLength
                            ' Asks for at most 8192 bytes or what is left. A 20000-byte file at
                            ' full reads takes 8192, 8192, then 3616 bytes. A read can return
                            ' fewer bytes, and the loop only counts what arrived.
                            Dim count As Integer = stream.Read(buffer, 0, Math.Min(buffer.Length, CInt(fileLength - totalRead)))
                            If count = 0 Then Throw New EndOfStreamException()
                            fileRaw.Write(buffer, 0, count)
                            checksum.Update(buffer, 0, count)
                            totalRead += count
                        End While
                    End Using
                    ' The checksum is compared only after the whole file is written, so a mismatch
                    ' leaves the file on disk.
                    Dim computedChecksum As Long = reader.ReadInt64()
                    If Not computedChecksum = checksum.Value Then
                        Throw New Exception("Checksum does not match.")
                    End If
                    log("File " + fileName + " received successfully.")
                Else
                    Throw New Exception("Unexpected value: " + CStr(prefix))
                End If
            End While
        Catch exc As Exception
            log(exc.Message)
            client.Close()
            SetStatus(False)
            connectorRunning = False
            log(vbNewLine + "Check You are on the WiFi to PC screen on your android app and you have entered the correct IP address from that screen above.")

        End Try
    End Sub
    Private Sub btnSend2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend2.Click
        ' Clears the last selection so the dialog opens without a preset name.
        openFileDialog1.FileName = ""
        Dim dr As DialogResult = openFileDialog1.ShowDialog(Me)
        If dr = DialogResult.OK Then
            btnSend2.Enabled = False
            fileToSend = openFileDialog1.FileName
            Dim SendThread As New Threading.Thread(AddressOf sendFile)
            SendThread.Name = "SendThread"
            SendThread.IsBackground = True
            SendThread.Start()
        End If
    End Sub
    Private Sub sendFile()
        Try
            Dim checksum As New Adler32()
            log("Sending: " + fileToSend)
            Using fileStream As New FileStream(fileToSend, FileMode.Open)
                Dim dataBytes() As Byte = System.Text.Encoding.UTF8.GetBytes(Path.GetFileName(fileToSend))
                ' Writes to the stream that startConnection opened, so sending needs a live
                ' connection. The frames match what startConnection reads.
                Dim writer As New BinaryWriter(stream)
                writer.Write(dataBytes.Length)
                writer.Write(dataBytes)
                writer.Write(STREAM_PREFIX)
                Dim fileLength As Long = New FileInfo(fileToSend).Length
                writer.Write(fileLength)
                Dim totalRead As Long = 0
                Dim buffer(8191) As Byte
                While totalRead < fileLength
                    ' Sends exactly the length taken from FileInfo up front, 8192 bytes at most
                    ' per pass.
                    Dim bytesRead As Integer = fileStream.Read(buffer, 0, Math.Min(CInt(fileLength - totalRead), buffer.Length))
                    stream.Write(buffer, 0, bytesRead)
                    checksum.Update(buffer, 0, bytesRead)
                    totalRead += bytesRead
                End While
                ' The Adler-32 value follows the data, where the receiver reads its Int64
                ' checksum.
                writer.Write(checksum.Value)
                log("File sent successfully.")
            End Using
        Catch exc As Exception
            log(exc.Message)
        End Try

        Dim method As New MethodInvoker(
        Sub()
            ' Re-enables Send only if the Connect button is disabled, which SetStatus does only
            ' while connected.
            btnSend2.Enabled = Not btnConnect2.Enabled
        End Sub)
        Me.BeginInvoke(method)
    End Sub

    Private Sub InitializeComponent2()
        Me.SuspendLayout()
        ' 
        ' Form1
        ' 
        ClientSize = New System.Drawing.Size(284, 262)
        Name = "Form1"
        ResumeLayout(False)
    End Sub

    Private Sub btnQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuit.Click
        ' Settings are saved only on this button, so closing the window another way keeps the old
        ' values.
        SaveIni()
        Application.Exit()
    End Sub

    Private Sub btnPath_Click(sender As System.Object, e As System.EventArgs) Handles btnPath.Click
        FolderBrowserDialog1.Description = "Select the path to the shared network or cloud folder containing SimplyPats Files to Import"
        FolderBrowserDialog1.ShowNewFolderButton = False
        FolderBrowserDialog1.RootFolder = System.Environment.SpecialFolder.MyComputer
        If FolderBrowserDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The receive thread reads MySavePath for each file, so the new folder applies from the
        ' next file received.
        MySavePath = FolderBrowserDialog1.SelectedPath
        lblPath.Text = MySavePath
    End Sub

End Class
