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

    ''' <summary>
    ''' The README's start command in a process of its own: usr/pwd/asi sign it in; Ctrl+C is
    ''' ignored and SIGTERM ends Main cleanly.
    ''' </summary>
    <Fact>
    Public Sub CommandLine_SignsIn_AndConsoleControlEventsAreHandled()
        Dim watcher As MsnClient = ClientHarness.Peer("alice@example.com", "alice")
        Using client As Process = ClientHarness.StartClient("usr:carol@example.com pwd:carol asi")
            ClientHarness.WaitFor(Function() ClientHarness.FindContact(watcher, "carol@example.com").Status = OnlineStatus.Online, "carol online")

            Process.Start("kill", "-INT " & client.Id).WaitForExit()
            Assert.False(client.WaitForExit(1500))
            Process.Start("kill", "-TERM " & client.Id).WaitForExit()
            Assert.True(client.WaitForExit(15000))
            Assert.Equal(0, client.ExitCode)
        End Using
        watcher.Dispose()
    End Sub
End Class
