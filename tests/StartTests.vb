Public Class StartTests
    <Fact>
    Public Sub OpensWithSettingsFileElseDefaults()
        Dim saveDir As String = Path.GetTempPath()
        WriteSettings(saveDir, "127.0.0.1")
        Using form = OpenForm()
            ' WaitFor gives btnSend2 up to 20 seconds to become disabled, rather than requiring
            ' that right after OpenForm.
            Assert.True(WaitFor(Function() Not form.Controls("btnSend2").Enabled))
            Assert.Equal("WIFI To SPSPatApp", form.Text)
            Assert.Equal(saveDir, Text(form, "lblPath"))
            Assert.Equal("127.0.0.1", Text(form, "IpTextBox1"))
            Assert.Equal("Disconnected", Text(form, "lblStatus"))
        End Using

        ' With the file gone, the second form has to fall back to its defaults.
        File.Delete(SettingsFile)
        Using form = OpenForm()
            Assert.Equal(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Text(form, "lblPath"))
            Assert.Equal("192.168.0.10", Text(form, "IpTextBox1"))
            Assert.Equal("Disconnected", Text(form, "lblStatus"))
        End Using
    End Sub

    <Fact>
    Public Sub QuitKeepsSavePathAndIpForTheNextStart()
        ' Removing the whole folder makes the quit create it; with no settings read, the save path
        ' is the Desktop default.
        If Directory.Exists(Path.GetDirectoryName(SettingsFile)) Then Directory.Delete(Path.GetDirectoryName(SettingsFile), True)
        Dim form = OpenForm()
        form.Controls("IpTextBox1").Text = "127.0.0.1"
        Click(form, "btnQuit")
        ' The quit button closes and disposes the form before PerformClick returns.
        Assert.True(form.IsDisposed)
        Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Assert.Equal({desktop, "127.0.0.1"}, File.ReadAllLines(SettingsFile))
        Using form2 = OpenForm()
            Assert.Equal(desktop, Text(form2, "lblPath"))
            Assert.Equal("127.0.0.1", Text(form2, "IpTextBox1"))
        End Using
    End Sub
End Class
