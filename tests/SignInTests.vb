Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Tests start from the harness's shared sign-in window and sign in only where they need to;
''' Dispose signs out after each test, so the next one finds the window ready again.
''' </summary>
Public Class SignInTests
    Implements IDisposable

    Private ReadOnly _form As SignInForm = ClientHarness.SignInForm

    Public Sub Dispose() Implements IDisposable.Dispose
        ClientHarness.SignOut()
    End Sub

    <Fact>
    Public Sub SignIn_ShowsTheMainWindow_AndSavesTheDetails()
        ' A successful sign-in hides the sign-in window, shows the display name, and saves the
        ' details as the first settings entry, which holds the passport name but not the password
        ' as a plain Password element.
        ClientHarness.SignIn("alice@example.com", "alice")

        Assert.Equal("Alice", ClientHarness.Ui(Function() ClientHarness.MainForm.tbUserDisplayName.Text))
        Assert.False(ClientHarness.Ui(Function() _form.Visible))
        Dim saved As String = MessengerDotNet.Client.My.MySettings.Default.SignInDetailsList(0)
        Assert.Contains("alice@example.com", saved)
        Assert.DoesNotContain("<Password>alice</Password>", saved)

        ' Signing out brings the sign-in window back, filled from those saved details.
        ClientHarness.SignOut()
        Assert.False(ClientHarness.Ui(Function() ClientHarness.MainForm.Visible))
        Assert.Equal("alice@example.com", ClientHarness.Ui(Function() _form.cbPassportName.Text))
        Assert.Equal("alice", ClientHarness.Ui(Function() _form.tbPassword.Text))
    End Sub

    <Fact>
    Public Sub WrongPassword_ShowsTheMessage_AndTheWindowIsUsableAgain()
        ' The click is queued with UiLater so that the test can answer the message box the failed
        ' sign-in raises.
        ClientHarness.UiLater(Sub()
                                  ClientHarness.TypePassportName("bob@example.com")
                                  _form.tbPassword.Text = "wrong"
                                  _form.bSignIn.PerformClick()
                              End Sub)

        Assert.StartsWith("Could not sign in", ClientHarness.AnswerMessageBox())
        ' The sign-in button and the details panel are disabled while signing in and must both be
        ' enabled again afterwards.
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.bSignIn.Enabled AndAlso _form.pDetails.Enabled))
    End Sub

    <Fact>
    Public Sub NoServer_TheWindowIsUsableAgain()
        ' Port 0 lets the system pick a free port; stopping the listener leaves nothing there, so
        ' connecting to it is refused.
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = DirectCast(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        Environment.SetEnvironmentVariable("MESSENGER_SERVER", "127.0.0.1:" & port)
        Try
            ClientHarness.UiLater(Sub() _form.bSignIn.PerformClick())
            ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.bSignIn.Enabled AndAlso Not _form.pbWait.Visible))
        Finally
            ' MESSENGER_SERVER is set back to the harness's server in Finally, so later tests
            ' connect even if the wait fails.
            Environment.SetEnvironmentVariable("MESSENGER_SERVER", "127.0.0.1:" & ClientHarness.Port)
        End Try
        Assert.False(Program.MessengerClient.IsSignedIn)
    End Sub

    <Fact>
    Public Sub Cancel_StopsTheSignIn_AndCollapsesTheWindow()
        ' This listener accepts the connection but never answers, which keeps the client signing
        ' in until cancelled; the accept is started before the click.
        Dim silent As New TcpListener(IPAddress.Loopback, 0)
        silent.Start()
        Dim accepted = silent.AcceptTcpClientAsync()
        Environment.SetEnvironmentVariable("MESSENGER_SERVER", "127.0.0.1:" & DirectCast(silent.LocalEndpoint, IPEndPoint).Port)
        Try
            ClientHarness.UiLater(Sub() _form.bSignIn.PerformClick())
            ClientHarness.WaitFor(Function() Program.MessengerClient.IsSigningIn)
            ' The tray menu's Cancel item is expected to be available while the sign-in is in
            ' progress.
            Dim tray As NotifyIconContainer = ClientHarness.ProgramField("_notifyIconContainer")
            ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() tray.miNotifyIconMenuCancelSignIn.Available))

            ClientHarness.UiLater(Sub() _form.bCancelSignIn.PerformClick())
            ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.bSignIn.Enabled AndAlso Not _form.pbWait.Visible))
        Finally
            ' Result waits for the accepted connection before it and the listener are closed.
            accepted.Result.Close()
            silent.Stop()
            Environment.SetEnvironmentVariable("MESSENGER_SERVER", "127.0.0.1:" & ClientHarness.Port)
        End Try
        Assert.False(Program.MessengerClient.IsSigningIn)
    End Sub

    <Fact>
    Public Sub SavedNames_FillTheirPassword_AndForgetMeRemovesThem()
        ' Bob is saved without his password and Alice with hers, so selecting each name shows
        ' whether the password and its checkbox follow that saved entry.
        ClientHarness.SignIn("bob@example.com", "bob", savePassword:=False)
        ClientHarness.SignOut()
        ClientHarness.SignIn("alice@example.com", "alice")
        ClientHarness.SignOut()

        Dim bob As Integer = ClientHarness.Ui(Function() _form.cbPassportName.Items.IndexOf("bob@example.com"))
        ClientHarness.Ui(Sub() _form.cbPassportName.SelectedIndex = bob)
        Assert.Equal("", ClientHarness.Ui(Function() _form.tbPassword.Text))
        Assert.False(ClientHarness.Ui(Function() _form.ckbSavePassword.Checked))
        ClientHarness.Ui(Sub() _form.cbPassportName.SelectedIndex = _form.cbPassportName.Items.IndexOf("alice@example.com"))
        Assert.Equal("alice", ClientHarness.Ui(Function() _form.tbPassword.Text))
        Assert.True(ClientHarness.Ui(Function() _form.ckbSavePassword.Checked))

        ' Forget me, with Alice selected, must remove her from both the drop-down list and the
        ' saved settings.
        ClientHarness.RaiseHandler(_form, "llForgetMe_LinkClicked", _form.llForgetMe, Nothing)
        Assert.DoesNotContain("alice@example.com", ClientHarness.Ui(Function() _form.cbPassportName.Items.Cast(Of String)().ToArray()))
        Assert.DoesNotContain(MessengerDotNet.Client.My.MySettings.Default.SignInDetailsList.Cast(Of String)(), Function(s) s.Contains("alice@example.com"))
    End Sub

    <Fact>
    Public Sub SignedInElsewhere_ShowsTheMessage_AndReturnsToSignIn()
        ClientHarness.SignIn("alice@example.com", "alice")
        ' A second client process signs in as Alice from the command line with usr, pwd and asi;
        ' the first client must then report that it was signed in elsewhere and return to the
        ' sign-in window.
        Using elsewhere As Process = ClientHarness.StartClient("usr:alice@example.com pwd:alice asi")
            Assert.Equal("Another client has signed in using your account.", ClientHarness.AnswerMessageBox())
            ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.Visible AndAlso Not ClientHarness.MainForm.Visible))
            elsewhere.Kill()
        End Using
    End Sub
End Class
