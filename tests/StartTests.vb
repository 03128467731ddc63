Imports System.Diagnostics
Imports System.IO

Public Class StartTests

    <Fact>
    Public Sub Start_LoadsEmoticonsAndShowsTheSignInWindow()
        Dim form As SignInForm = ClientHarness.SignInForm
        Assert.Equal(8, Program.Emoticons.Count)
        Assert.All(Program.Emoticons, Sub(emoticon) Assert.Equal(New Size(19, 19), emoticon.Image.Size))
        Assert.Equal(New Size(19, 19), Program.EmoticonsSize)
        Assert.True(ClientHarness.Ui(Function() form.Visible))
        Assert.Equal("Online", ClientHarness.Ui(Function() form.cmsStatus.Items(0).Text))
    End Sub

    Private Declare Function posix_openpt Lib "libc" (ByVal flags As Integer) As Integer
    Private Declare Function grantpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function unlockpt Lib "libc" (ByVal fd As Integer) As Integer
    Private Declare Function ptsname Lib "libc" (ByVal fd As Integer) As IntPtr
    Private Declare Function read Lib "libc" (ByVal fd As Integer, ByVal buffer As Byte(), ByVal count As IntPtr) As IntPtr
    Private Declare Function close Lib "libc" (ByVal fd As Integer) As Integer

    ''' <summary>
    ''' The README's start command in a process of its own, on a terminal (a pseudo-terminal whose
    ''' other side this test holds): usr/pwd/asi sign it in and it titles the terminal; Ctrl+C is
    ''' ignored; SIGTERM, and closing the terminal while signed in, end Main cleanly.
    ''' </summary>
    <Fact>
    Public Sub CommandLine_SignsIn_AndConsoleControlEventsAreHandled()
        Dim watcher As MsnClient = ClientHarness.Peer("alice@example.com", "alice")
        For Each closeTerminal As Boolean In {False, True}
            Dim terminal As Integer = posix_openpt(&H80102) ' O_RDWR, O_NOCTTY, O_CLOEXEC
            grantpt(terminal)
            unlockpt(terminal)
            Dim start As New ProcessStartInfo("setsid", String.Format("-w sh -c 'exec mono MessengerDotNetClient.exe usr:carol@example.com pwd:carol asi <{0} >{0} 2>&1'", Runtime.InteropServices.Marshal.PtrToStringAnsi(ptsname(terminal)))) With {
                .WorkingDirectory = Path.GetDirectoryName(GetType(Program).Assembly.Location), .UseShellExecute = False}
            ' Mono's console swallows write errors on a terminal type it knows, and not on a dumb one.
            start.EnvironmentVariables("TERM") = If(closeTerminal, "dumb", "xterm")
            Using client As Process = Process.Start(start)
                ClientHarness.WaitFor(Function() ClientHarness.FindContact(watcher, "carol@example.com").Status = OnlineStatus.Online, "carol online")
                Dim output(65535) As Byte
                Dim count As Integer = read(terminal, output, New IntPtr(output.Length)).ToInt32()
                Assert.Contains(If(closeTerminal, ">> USR carol", ChrW(27) & "]0;Trace - Messenger.NET" & ChrW(7)), Text.Encoding.UTF8.GetString(output, 0, count))

                Process.Start("kill", "-INT " & client.Id).WaitForExit()
                Assert.False(client.WaitForExit(1500))
                If closeTerminal Then close(terminal) Else Process.Start("kill", "-TERM " & client.Id).WaitForExit()
                Assert.True(client.WaitForExit(30000))
                Assert.Equal(0, client.ExitCode)
            End Using
            If Not closeTerminal Then close(terminal)
            ClientHarness.WaitFor(Function() ClientHarness.FindContact(watcher, "carol@example.com").Status = OnlineStatus.Offline, "carol signed out")
        Next
        watcher.Dispose()
    End Sub

    ''' <summary>
    ''' With a system tray on the display (tests/run.sh starts one), File > Exit ends the client's
    ''' process, which Mono's finalizer would otherwise keep alive or end with an error.
    ''' </summary>
    <Fact>
    Public Sub FileExit_EndsTheProcess_WithATrayOnTheDisplay()
        Dim watcher As MsnClient = ClientHarness.Peer("alice@example.com", "alice")
        Using client As Process = ClientHarness.StartClient("usr:carol@example.com pwd:carol asi")
            ClientHarness.WaitFor(Function() ClientHarness.FindContact(watcher, "carol@example.com").Status = OnlineStatus.Online, "carol online")
            ' The mail popup shares the main window's title and takes the focus while it shows:
            ' the keys go to the main window once the popup has come and gone.
            Dim windows As String() = Nothing
            ClientHarness.WaitFor(Function() ClientHarness.Xdotool("search --onlyvisible --name ^Messenger.NET$").Length = 2, "the mail popup")
            ClientHarness.WaitFor(Function()
                                      windows = ClientHarness.Xdotool("search --onlyvisible --name ^Messenger.NET$")
                                      Return windows.Length = 1
                                  End Function, "the main window alone")
            ' Mono's menu is an unnamed window of its own; x goes to it once it shows.
            Dim unnamed As Integer = ClientHarness.Xdotool("search --onlyvisible --name ^$").Length
            ClientHarness.Xdotool("windowactivate --sync " & windows(0) & " key alt+f")
            ClientHarness.WaitFor(Function() ClientHarness.Xdotool("search --onlyvisible --name ^$").Length > unnamed, "the File menu")
            ClientHarness.Xdotool("key x")
            Assert.True(client.WaitForExit(30000))
            Assert.Equal(0, client.ExitCode)
        End Using
        watcher.Dispose()
    End Sub
End Class
