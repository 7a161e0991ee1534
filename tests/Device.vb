' Runs the device stand-in (stubs/AndroidDevice) on 127.0.0.1:21341 beside a Form1 and reads what it prints.
Friend Class Device
    Implements IDisposable

    Private ReadOnly form As Form
    Private ReadOnly process As Process
    Private ReadOnly lines As New List(Of String)
    Public ReadOnly SaveDir As String = NewDir()

    Public Sub New(ByVal form As Form, ByVal ParamArray files() As String)
        Me.form = form
        Dim args As String = String.Join(" ", {"AndroidDevice.exe", SaveDir}.Concat(files).Select(Function(a) """" + a + """"))
        ' The relative name AndroidDevice.exe is found because the process starts in the folder
        ' holding the test assembly.
        process = Process.Start(New ProcessStartInfo("mono", args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Path.GetDirectoryName(GetType(Device).Assembly.Location)})
        ' Output lines arrive on another thread, so lines is locked here and in Printed; a Nothing
        ' line marks the end of output and is skipped.
        AddHandler process.OutputDataReceived, Sub(s, e) If e.Data IsNot Nothing Then SyncLock lines : lines.Add(e.Data) : End SyncLock
        process.BeginOutputReadLine()
        Assert.True(WaitFor(Function() Printed("Listening on 127.0.0.1:21341")))
    End Sub

    Public Function Printed(ByVal line As String) As Boolean
        SyncLock lines
            Return lines.Contains(line)
        End SyncLock
    End Function

    ' Ends the device, then waits until the form has logged the lost connection.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Splitting on Hint gives one more part than there are hints, and only the change in that
        ' count is used.
        Dim hints As Func(Of Integer) = Function() Text(form, "txtLogs").Split({Hint}, StringSplitOptions.None).Length
        Dim before As Integer = hints()
        If Not process.HasExited Then process.Kill()
        process.WaitForExit()
        ' Only a connected form has a loss to log; the result of WaitFor is ignored, so a missing
        ' hint does not fail the test here.
        If Text(form, "lblStatus") = "Connected" Then WaitFor(Function() hints() > before)
    End Sub
End Class
