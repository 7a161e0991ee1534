Imports System.Threading
Imports test.FileTransfer

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Opens Form1 as the program does, works its controls by name and answers its dialogs.
Friend Module FormHelpers
    ''' <summary>
    ''' WriteSettings puts the save path on the first line of this file and the IP on the second,
    ''' which is how the form reads them at start.
    ''' </summary>
    Public ReadOnly SettingsFile As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) + "\PELVATOR Systems\SimplyPats7\SimplyPats Wifi App Settings.txt"
    ''' <summary>
    ''' The form adds this text to txtLogs when a connect fails or a connection ends, so tests wait
    ''' for it or count it.
    ''' </summary>
    Public Const Hint As String = "Check You are on the WiFi to PC screen"

    Public Sub WriteSettings(ByVal savePath As String, ByVal ip As String)
        ' The folder is created first because File.WriteAllLines does not create missing folders,
        ' and one test deletes it.
        Directory.CreateDirectory(Path.GetDirectoryName(SettingsFile))
        File.WriteAllLines(SettingsFile, {savePath, ip})
    End Sub

    Public Function OpenForm() As Form1
        Dim form As New Form1()
        form.Show()
        ' Lets the form's Load and queued messages run, so the controls hold the loaded settings
        ' before a test reads them.
        Application.DoEvents()
        Return form
    End Function

    Public Function Text(ByVal form As Form, ByVal name As String) As String
        ' Looks only at the form's direct children; a name not found gives Nothing, and reading
        ' its Text then throws.
        Return form.Controls(name).Text
    End Function

    Public Sub Click(ByVal form As Form, ByVal name As String)
        ' Matching by caption as well as by name lets dialog buttons such as "Open" or "OK" be
        ' clicked; First throws if nothing matches, and the cast throws if the match is not a
        ' Button.
        CType(form.Controls.Cast(Of Control).First(Function(c) c.Name = name OrElse c.Text = name), Button).PerformClick()
    End Sub

    Public Function NewDir() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Function

    Public Function NewFile(ByVal dir As String, ByVal name As String, ByVal size As Integer) As String
        Dim data(size - 1) As Byte
        ' Seeding with the size makes the contents repeatable for a given size.
        Call New Random(size).NextBytes(data)
        Dim file As String = Path.Combine(dir, name)
        IO.File.WriteAllBytes(file, data)
        Return file
    End Function

    ''' <summary>
    ''' Pumps messages every 10 ms so work the form does on the UI thread keeps running while the
    ''' test waits; returns False after 20 seconds instead of throwing.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        While Not condition()
            If watch.Elapsed.TotalSeconds > 20 Then Return False
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Return True
    End Function

    Public Function Connect(ByVal form As Form) As Boolean
        Click(form, "btnConnect2")
        Return WaitFor(Function() Text(form, "lblStatus") = "Connected")
    End Function

    ' Runs answer on the first modal dialog that opens over the form.
    Public Sub AnswerDialog(ByVal answer As Action(Of Form))
        ' A Windows Forms timer ticks on the UI thread, and the modal dialog's own message loop
        ' keeps it ticking, so it must be started before the click that opens the dialog, because
        ' that click only returns once the dialog closes.
        Dim timer As New System.Windows.Forms.Timer() With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Any open form that is not a Form1 is taken as the dialog.
                Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) TypeOf f IsNot Form1)
                If dialog IsNot Nothing Then
                    ' Disposing the timer before answering stops further ticks, so answer runs
                    ' only once.
                    timer.Dispose()
                    answer(dialog)
                End If
            End Sub
        timer.Start()
    End Sub
End Module
