Imports System.Threading
Imports test.FileTransfer

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Opens Form1 as the program does and reads its controls by name.
Friend Module FormHelpers
    Public ReadOnly SettingsFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\PELVATOR Systems\SimplyPats7\SimplyPats Wifi App Settings.txt"

    Public Sub WriteSettings(ByVal savePath As String, ByVal ip As String)
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        File.WriteAllLines(SettingsFile, {savePath, ip})
    End Sub

    Public Function OpenForm() As Form1
        Dim form As New Form1()
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Public Function Text(ByVal form As Form, ByVal name As String) As String
        Return form.Controls(name).Text
    End Function

    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not condition()
            If watch.Elapsed.TotalSeconds > 20 Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return True
    End Function
End Module
