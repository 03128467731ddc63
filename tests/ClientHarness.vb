Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports System.Diagnostics

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the server stand-in and the client's own Program.Main once for the whole test run, the way
''' the README starts them; tests act on the client's windows on its UI thread.
''' </summary>
Public NotInheritable Class ClientHarness

    Public Shared ReadOnly Port As Integer = StartServer()
    Public Shared ReadOnly SignInForm As SignInForm = StartProgram()
    Public Shared ReadOnly MainForm As MainForm = ProgramField("_mainForm")

    Private Shared Function StartServer() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim freePort As Integer = DirectCast(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Environment.SetEnvironmentVariable("MESSENGER_SERVER", "127.0.0.1:" & freePort)
        StartThread(Sub() MessengerServer.Server.Main(New String() {freePort.ToString()}))
        Return freePort
    End Function

    Private Shared Function StartProgram() As SignInForm
        StartThread(AddressOf Program.Main)
        WaitFor(Function() ProgramField("_notifyIconContainer") IsNot Nothing)
        Dim form As SignInForm = ProgramField("_signInForm")
        WaitFor(Function() form.IsHandleCreated)
        Return form
    End Function

    Private Shared Sub StartThread(ByVal start As ThreadStart)
        Dim thread As New Thread(start) With {.IsBackground = True}
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
    End Sub

    Public Shared Function ProgramField(ByVal name As String) As Object
        Return GetType(Program).GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
    End Function

    ''' <summary>Runs on the client's UI thread.</summary>
    Public Shared Function Ui(Of T)(ByVal work As Func(Of T)) As T
        Return DirectCast(SignInForm.Invoke(work), T)
    End Function

    Public Shared Sub Ui(ByVal work As Action)
        SignInForm.Invoke(work)
    End Sub

    ''' <summary>
    ''' Starts work on the UI thread without waiting, for what opens a modal window or pumps
    ''' messages itself (under Mono, a DoEvents inside an Invoke loses later Invokes).
    ''' </summary>
    Public Shared Sub UiLater(ByVal work As Action)
        SignInForm.BeginInvoke(work)
    End Sub

    ''' <summary>Calls a handler that the first commit wires to a control event.</summary>
    Public Shared Sub RaiseHandler(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object())
        Ui(Sub() target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args))
    End Sub

    ''' <summary>Waits long enough for another client process to start on a busy machine.</summary>
    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal what As String = "condition")
        Dim deadline As Date = Date.Now.AddSeconds(60)
        Do Until condition()
            If Date.Now > deadline Then
                Dim open As String = String.Join(", ", Ui(Function() Application.OpenForms.Cast(Of Form)().Select(Function(f) f.GetType().Name & " " & f.Text).ToArray()))
                Throw New TimeoutException("Timed out waiting for " & what & "; open windows: " & open)
            End If
            Thread.Sleep(20)
        Loop
    End Sub

    ''' <summary>Waits for an open window of type T that matches, on the UI thread.</summary>
    Public Shared Function WaitForForm(Of T As Form)(Optional ByVal match As Func(Of T, Boolean) = Nothing) As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = Ui(Function() Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) match Is Nothing OrElse match(f)))
                    Return found IsNot Nothing
                End Function, GetType(T).Name)
        Return found
    End Function

    ''' <summary>Answers the message box that is open with the button of that text; returns its message.</summary>
    Public Shared Function AnswerMessageBox(Optional ByVal button As String = "OK") As String
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Ui(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm"))
                    Return box IsNot Nothing
                End Function, "a message box")
        Dim message As String = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
        box.BeginInvoke(New Action(Sub() box.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()))
        Return message
    End Function

    ''' <summary>
    ''' A saved name is picked from the list; another is typed, which under Mono leaves no item
    ''' selected without raising SelectedIndexChanged.
    ''' </summary>
    Public Shared Sub TypePassportName(ByVal passport As String)
        Dim box As ComboBox = SignInForm.cbPassportName
        Dim index As Integer = box.Items.IndexOf(passport)
        If index = -1 Then
            GetType(ComboBox).GetField("selected_index", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(box, -1)
            box.Text = passport
        Else
            box.SelectedIndex = index
        End If
    End Sub

    Public Shared Sub SignIn(ByVal passport As String, ByVal password As String, Optional ByVal savePassword As Boolean = True)
        WaitFor(Function() Ui(Function() SignInForm.bSignIn.Enabled), "the sign-in window")
        UiLater(Sub()
                    TypePassportName(passport)
                    SignInForm.tbPassword.Text = password
                    SignInForm.ckbSavePassword.Checked = savePassword
                    SignInForm.bSignIn.PerformClick()
                End Sub)
        WaitFor(Function() Ui(Function() MainForm.Visible AndAlso MainForm.tbUserDisplayName.Text = Program.MessengerClient.DisplayName), "the main window")
    End Sub

    Public Shared Sub SignOut()
        If Not Program.MessengerClient.IsSignedIn Then Return
        Ui(Sub() MainForm.miMainFileSignOut.PerformClick())
        WaitFor(Function() Ui(Function() SignInForm.Visible AndAlso SignInForm.bSignIn.Enabled), "the sign-in window")
    End Sub

    ''' <summary>Another account's client: the library stand-in driven directly, as the other side.</summary>
    Public Shared Function Peer(ByVal passport As String, ByVal password As String) As MsnClient
        Dim client As New MsnClient()
        Dim completed As Boolean
        AddHandler client.SignInCompleted, Sub() completed = True
        client.SignIn(passport, password, OnlineStatus.Online)
        WaitFor(Function() completed, "the peer's sign-in")
        Return client
    End Function

    ''' <summary>Starts another client process the way the README does, with these arguments.</summary>
    Public Shared Function StartClient(ByVal arguments As String) As Process
        Dim start As New ProcessStartInfo("mono", "MessengerDotNetClient.exe " & arguments) With {
            .WorkingDirectory = IO.Path.GetDirectoryName(GetType(Program).Assembly.Location), .UseShellExecute = False,
            .RedirectStandardOutput = True, .RedirectStandardError = True}
        Dim client As Process = Process.Start(start)
        client.BeginOutputReadLine()
        client.BeginErrorReadLine()
        Return client
    End Function

    Public Shared Function Xdotool(ByVal arguments As String) As String()
        Do
            Using run As Process = Process.Start(New ProcessStartInfo("xdotool", arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
                Dim lines As String() = run.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
                ' A window that goes away while xdotool walks the windows ends it with an X error: it is run again.
                Dim errors As String = run.StandardError.ReadToEnd()
                run.WaitForExit()
                If Not errors.Contains("X Error") Then Return lines
            End Using
        Loop
    End Function

    Public Shared Function FindContact(ByVal client As MsnClient, ByVal passport As String) As Contact
        Return Contact.FindByPassportName(client.ContactList.AddressBookContacts, passport)
    End Function
End Class
