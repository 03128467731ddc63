Imports System.Reflection

''' <summary>
''' These tests use the shared harness without a per-test sign-in. Only the links test signs in, and
''' it signs out in its Finally.
''' </summary>
Public Class HelpAndToolsTests

    <Fact>
    Public Sub About_ShowsTheApplicationInfo_AndTogglesTheCredits()
        ' The dialog is created and shown on the UI thread and then handed back to the test.
        Dim dialog As AboutDialog = ClientHarness.Ui(Function()
                                                         Dim about As New AboutDialog
                                                         about.Show()
                                                         Return about
                                                     End Function)
        ' The dialog shows the entry assembly's info, which here is the test runner's; the client's own is checked beside it.
        Assert.Equal(My.Application.Info.ProductName, ClientHarness.Ui(Function() dialog.lProductName.Text))
        Dim client As Assembly = GetType(Program).Assembly
        ' The client assembly's product and company attributes must equal fixed strings, and its
        ' description must not be empty.
        Assert.Equal("Messenger.NET", client.GetCustomAttribute(Of AssemblyProductAttribute)().Product)
        Assert.Equal("Messenger.NET Developers", client.GetCustomAttribute(Of AssemblyCompanyAttribute)().Company)
        Assert.NotEmpty(client.GetCustomAttribute(Of AssemblyDescriptionAttribute)().Description)
        ' The credits text must carry the license link.
        Assert.Contains("http://www.gnu.org/copyleft/gpl.html", ClientHarness.Ui(Function() dialog.rtbCredits.Text))

        ' The button's text after the click depends on the starting state: if the credits were
        ' visible, the button now offers to show them.
        Dim before As Boolean = ClientHarness.Ui(Function() dialog.rtbCredits.Visible)
        ClientHarness.Ui(Sub() dialog.bShowHideCredits.PerformClick())
        Assert.Equal(If(before, "Show &Credits", "Hide &Credits"), ClientHarness.Ui(Function() dialog.bShowHideCredits.Text))
        ClientHarness.Ui(Sub() dialog.Close())
    End Sub

    <Fact>
    Public Sub Tools_AlwaysOnTop_AndTheOptionsDialogOpensAndCloses()
        Dim main As MainForm = ClientHarness.MainForm
        ' The first click makes TopMost follow the menu item's check, and the second click clears
        ' it again.
        ClientHarness.Ui(Sub() main.miMainToolsAlwaysOnTop.PerformClick())
        Assert.Equal(ClientHarness.Ui(Function() main.miMainToolsAlwaysOnTop.Checked), ClientHarness.Ui(Function() main.TopMost))
        ClientHarness.Ui(Sub() main.miMainToolsAlwaysOnTop.PerformClick())
        Assert.False(ClientHarness.Ui(Function() main.TopMost))

        ' The click is only posted because the Options dialog is modal. Its Cancel button is
        ' reached through Invoke while the dialog's loop runs, and the test then waits for the
        ' dialog to be gone.
        ClientHarness.UiLater(Sub() main.miMainToolsOptions.PerformClick())
        Dim options As OptionsDialog = ClientHarness.WaitForForm(Of OptionsDialog)()
        ClientHarness.Ui(Sub() options.bCancel.PerformClick())
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() Not Application.OpenForms.OfType(Of OptionsDialog)().Any()))
    End Sub

    ''' <summary>The menus' links go through WebHelper.LaunchWebPage to an xdg-open on PATH that records them.</summary>
    <Fact>
    Public Sub Links_AreHandedToTheDesktopsOpener_AfterASignIn()
        ' A fresh temp folder holds a shell script named xdg-open that appends its first argument
        ' as a line to the "opened" file. Putting that folder first on PATH makes the client's
        ' launches find this script.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim opened As String = IO.Path.Combine(folder, "opened")
        IO.File.WriteAllText(IO.Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> " & opened & vbLf)
        Process.Start("chmod", "+x " & IO.Path.Combine(folder, "xdg-open")).WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", folder & ":" & path)
        Try
            ClientHarness.SignIn("alice@example.com", "alice")
            Dim main As MainForm = ClientHarness.MainForm
            ' The four clicks are posted together, and each launch writes its own line. Their
            ' order is not fixed, so the test waits for four lines and sorts them before
            ' comparing.
            ClientHarness.UiLater(Sub()
                                 main.miMainFileGoToMsnHome.PerformClick()
                                 main.miMainFileGoToEmailInbox.PerformClick()
                                 main.miMainHelpSupportForums.PerformClick()
                                 main.miMainHelpSubmitBug.PerformClick()
                             End Sub)
            ClientHarness.WaitFor(Function() IO.File.Exists(opened) AndAlso IO.File.ReadAllLines(opened).Length = 4, "four links opened")
            Assert.Equal({"http://forums.example/support", "http://localhost/mail/folders.aspx", "http://localhost/mail/inbox.aspx", "http://tracker.example/submit-bug"}, IO.File.ReadAllLines(opened).OrderBy(Function(url) url))
        Finally
            ' PATH is restored and Alice is signed out even if a wait or an assertion fails.
            Environment.SetEnvironmentVariable("PATH", path)
            ClientHarness.SignOut()
        End Try
    End Sub

    <Fact>
    Public Sub UrlSettings_KeepTheirDefaults_AcrossASave()
        ' The client's default settings instance is saved and reloaded, and afterwards the URL
        ' settings must still equal their expected values.
        Dim settings As MessengerDotNet.Client.My.MySettings = MessengerDotNet.Client.My.MySettings.Default
        ' On the UI thread, where the client saves them (under Mono, a read of the settings on another thread can fail).
        ClientHarness.Ui(Sub()
                             settings.Save()
                             settings.Reload()
                         End Sub)
        Assert.Equal("http://forums.example/support", settings.UrlSupportForums)
        Assert.Equal("http://tracker.example/submit-bug", settings.UrlSubmitBug)
    End Sub
End Class
