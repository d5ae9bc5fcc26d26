Imports System.IO
Imports Xunit

' Runs the built program as its users do, under xvfb-run and Mono, against the stand-in relay in
' stubs/ on 127.0.0.1 port 25. One class, so the tests run one after another.
Public Class SendTests
    Implements IDisposable

    Private Shared ReadOnly Root As String = FindRoot(AppContext.BaseDirectory)
    Private ReadOnly work As String = Directory.CreateTempSubdirectory("email2008").FullName
    Private ReadOnly mail As String = Path.Combine(work, "mail")
    Private relay As Process

    Private Shared Function FindRoot(folder As String) As String
        Do Until File.Exists(Path.Combine(folder, "src", "email2008.vbproj"))
            folder = Path.GetDirectoryName(folder)
        Loop
        Return folder
    End Function

    ' Runs email2008.exe from a copy of the build output pointed at 127.0.0.1; returns its exit code.
    Private Function RunProgram(ParamArray args As String()) As Integer
        Dim program = Directory.CreateDirectory(Path.Combine(work, "program")).FullName
        For Each built In Directory.GetFiles(Path.Combine(Root, "src", "bin", "Debug", "net48"))
            File.Copy(built, Path.Combine(program, Path.GetFileName(built)), True)
        Next
        Dim config = Path.Combine(program, "email2008.exe.config")
        File.WriteAllText(config, File.ReadAllText(config).Replace("<value>pro.eu.turbo-smtp.com</value>", "<value>127.0.0.1</value>"))
        ' -noreset: Mono opens and closes a first X connection at start; an X server resetting after it
        ' refuses the next one when the machine is busy.
        Dim start As New ProcessStartInfo("xvfb-run", {"-a", "-s", "-noreset", "mono", Path.Combine(program, "email2008.exe")}.Concat(args))
        Using run = Process.Start(start)
            Assert.True(run.WaitForExit(60000), "the program did not end by itself")
            Return run.ExitCode
        End Using
    End Function

    Private Sub StartRelay()
        Dim dll = Path.Combine(Root, "stubs", "SmtpRelay", "bin", "Debug", "net10.0", "SmtpRelay.dll")
        relay = Process.Start(New ProcessStartInfo("dotnet", {dll, mail}) With {.RedirectStandardOutput = True})
        Assert.StartsWith("Listening", relay.StandardOutput.ReadLine())
    End Sub

    Private Function Messages() As String()
        If Not Directory.Exists(mail) Then Return {}
        Return Directory.GetFiles(mail, "*.eml").Select(Function(f) File.ReadAllText(f)).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If relay IsNot Nothing Then relay.Kill(True) : relay.WaitForExit()
        Directory.Delete(work, True)
    End Sub

    <Fact>
    Public Sub SendsEverythingGivenOnTheCommandLine()
        StartRelay()
        Dim note = Path.Combine(work, "note.txt")
        File.WriteAllText(note, "attached text")
        Assert.Equal(0, RunProgram("-f", "a@example.test", "-c", "c@example.test", "-t", "b@example.test", "-s", "Two words", "-b", "<b>Hi</b>", "-p", note))
        Dim message = Assert.Single(Messages())
        Assert.Contains("From: a@example.test", message)
        Assert.Contains("To: b@example.test", message)
        Assert.Contains("Cc: c@example.test", message)
        Assert.Contains("Subject: Two words", message)
        Assert.Contains("text/html", message)
        Assert.Contains("<b>Hi</b>", message)
        Assert.Contains("filename=note.txt", message)
        Assert.Contains(Convert.ToBase64String(Text.Encoding.ASCII.GetBytes("attached text")), message)
    End Sub

    <Fact>
    Public Sub OptionalLettersMayBeLeftOutAndStrayTextIsIgnored()
        StartRelay()
        Assert.Equal(0, RunProgram("stray", "-f", "a@example.test", "-x", "unknown", "-t", "b@example.test", "-s", "Hi", "-b", "Hello"))
        Dim message = Assert.Single(Messages())
        Assert.Contains("From: a@example.test", message)
        Assert.Contains("To: b@example.test", message)
        Assert.Contains("Subject: Hi", message)
        Assert.Contains("Hello", message)
        Assert.DoesNotContain("Cc:", message)
        Assert.DoesNotContain("attachment", message)
        Assert.DoesNotContain("unknown", message)
        Assert.DoesNotContain("stray", message)
    End Sub

    <Fact>
    Public Sub EndsByItselfWhenTheRelayIsDown()
        Assert.Equal(0, RunProgram("-f", "a@example.test", "-t", "b@example.test", "-s", "Hi", "-b", "Hello"))
        Assert.Empty(Messages())
        ' A missing attachment is an error shown like any other: the window stays until its 4 s timer ends.
        Dim clock = Stopwatch.StartNew()
        Assert.Equal(0, RunProgram("-f", "a@example.test", "-t", "b@example.test", "-s", "Hi", "-b", "Hello", "-p", Path.Combine(work, "missing.txt")))
        Assert.True(clock.ElapsedMilliseconds >= 4000, "the program ended without showing its result")
    End Sub
End Class
