' Application entry point. It sets up a trace console, migrates settings, creates the shared
' messenger client, loads emoticons and shows the sign-in form. It then runs a message loop with
' no main form until Application.Exit is called. Client events for sign-in and sign-out swap
' between the sign-in and main forms, and both handlers marshal onto the sign-in form's thread.
' The forms must therefore be assigned before any sign-in starts. Emoticon size and list are
' filled once from embedded XML and shared through read-only properties.
Imports System.IO

Public NotInheritable Class Program

#Region "Messenger Client"
    ''' <summary>
    ''' WithEvents makes the Handles clauses below attach automatically when Main assigns the
    ''' client.
    ''' </summary>
    Private Shared WithEvents _msgrClient As MsnClient

    Public Shared ReadOnly Property MessengerClient() As MsnClient
        Get
            Return _msgrClient
        End Get
    End Property
#End Region

#Region "Emoticons"
    Private Shared _emoticonsSize As Size
    Private Shared _emoticons As List(Of EmoticonInfo)

    Public Shared ReadOnly Property EmoticonsSize() As Size
        Get
            Return _emoticonsSize
        End Get
    End Property

    Public Shared ReadOnly Property Emoticons() As List(Of EmoticonInfo)
        Get
            Return _emoticons
        End Get
    End Property
#End Region

    Private Shared _notifyIconContainer As NotifyIconContainer
    Private Shared _signInForm As SignInForm
    Private Shared _mainForm As MainForm

    ''' <summary>
    ''' May be raised off the UI thread, so it re-invokes itself through the sign-in form. It then
    ''' hides the wait indicators, restores the form's height to 200 so it is ready for a later
    ''' sign-out, and switches to the main form.
    ''' </summary>
    Private Shared Sub _client_SignInCompleted(ByVal sender As Object, ByVal e As EventArgs) Handles _msgrClient.SignInCompleted
        If _signInForm.InvokeRequired Then
            _signInForm.Invoke(New EventHandler(Of EventArgs)(AddressOf _client_SignInCompleted), sender, e)
        Else
            _signInForm.lbWaitMessage.Hide()
            _signInForm.pbWait.Hide()
            _signInForm.Height = 200
            _signInForm.Hide()
            _mainForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Only SignedInOutside shows a message; every other cause returns to the sign-in form
    ''' silently.
    ''' </summary>
    Private Shared Sub _client_SignedOut(ByVal sender As Object, ByVal e As SignedOutEventArgs) Handles _msgrClient.SignedOut
        If _signInForm.InvokeRequired Then
            _signInForm.Invoke(New EventHandler(Of SignedOutEventArgs)(AddressOf _client_SignedOut), sender, e)
        Else
            _mainForm.Hide()
            Select Case e.Cause
                Case SignOutCause.SignedInOutside
                    MessageBox.Show("Another client has signed in using your account.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
            _signInForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' The root element must carry EmoticonWidth and EmoticonHeight, and each child element must
    ''' carry Name, QuickText and ImageFileName. A missing attribute makes .Value throw
    ''' NullReferenceException. Each child becomes one entry, in document order.
    ''' </summary>
    Private Shared Sub LoadEmoticons()
        Dim xdocEmoticons As New Xml.XmlDocument
        Using emoticonsDoc As Stream = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(Program), "Emoticons.xml")
            xdocEmoticons.Load(emoticonsDoc)
        End Using

        _emoticonsSize.Width = Integer.Parse(xdocEmoticons.DocumentElement.Attributes("EmoticonWidth").Value)
        _emoticonsSize.Height = Integer.Parse(xdocEmoticons.DocumentElement.Attributes("EmoticonHeight").Value)

        Dim emoticons As Xml.XmlNodeList = xdocEmoticons.DocumentElement.ChildNodes
        _emoticons = New List(Of EmoticonInfo)
        For Each xnodeEmoticon As Xml.XmlNode In emoticons
            Dim emoticon As New EmoticonInfo
            emoticon.Name = xnodeEmoticon.Attributes("Name").Value
            emoticon.QuickText = xnodeEmoticon.Attributes("QuickText").Value
            Dim imageFileName As String = xnodeEmoticon.Attributes("ImageFileName").Value
            Try
                ' A missing image resource leaves Image unset, but the emoticon is still added.
                ' ImageResourceStream receives the open stream so it is kept with the bitmap.
                emoticon.Image = GetEmoticonImage(imageFileName, emoticon.ImageResourceStream)
            Catch ex As IOException
            End Try
            _emoticons.Add(emoticon)
        Next
    End Sub

    Private Shared Function GetEmoticonImage(ByVal name As String, ByRef resourceStream As Stream) As Image
        Dim assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        ' The type overload prefixes the name with Program's namespace when resolving the embedded
        ' resource.
        resourceStream = assembly.GetManifestResourceStream(GetType(Program), name)

        If resourceStream Is Nothing Then
            Throw New IOException(String.Format("Cannot find resource stream with name '{0}'.", name))
        Else
            ' Don't dispose resourceStream because the bitmap needs it.
            Return Image.FromStream(resourceStream)
        End If
    End Function

    ''' <summary>
    ''' Returning True marks the event handled. Ctrl+C and Ctrl+Break are swallowed so they do not
    ''' end the process. Close, logoff and shutdown end the message loop so Main can run its
    ''' cleanup. Returning False passes any other event on to the next handler.
    ''' </summary>
    Friend Shared Function Console_ConsoleCtrlHandler(ByVal ctrlEventType As WinApi.ConsoleControlEventType) As Boolean
        Select Case ctrlEventType
            Case WinApi.ConsoleControlEventType.CTRL_C_EVENT, _
                WinApi.ConsoleControlEventType.CTRL_BREAK_EVENT
                Return True
            Case WinApi.ConsoleControlEventType.CTRL_CLOSE_EVENT, _
                WinApi.ConsoleControlEventType.CTRL_LOGOFF_EVENT, _
                WinApi.ConsoleControlEventType.CTRL_SHUTDOWN_EVENT
                Application.Exit()
                Return True
            Case Else
                Return False
        End Select
    End Function

    <STAThread()> _
    Friend Shared Sub Main()
        ConsoleManager.Create()
        Console.Title = String.Format("Trace - {0}", Application.ProductName)
        ' Mono's terminal console sets a title only for xterm-like terminal types; tmux and screen
        ' take the same sequence.
        If Environment.GetEnvironmentVariable("TERM") Like "tmux*" OrElse Environment.GetEnvironmentVariable("TERM") Like "screen*" Then Console.Write(ChrW(27) & "]0;{0}" & ChrW(7), Console.Title)
        ' The window is 60 columns by 40 rows.
        Console.SetWindowSize(60, 40)
        ' Width matches the window; Short.MaxValue - 1 gives 32766 lines of trace history.
        ' Mono's terminal console driver throws NotImplementedException here; the terminal keeps
        ' its own buffer then.
        Try
            Console.SetBufferSize(Console.WindowWidth, Short.MaxValue - 1)
        Catch ex As NotImplementedException
        End Try

        Dim handlerFn As New WinApi.ConsoleCtrlHandlerDelegate(AddressOf Console_ConsoleCtrlHandler)
        WinApi.ConsoleAddCtrlHandler(handlerFn)
        Trace.Listeners.Add(New ConsoleListener)

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        ' Upgrade user settings so that preferences will survive/migrate to a new application version/build.
        My.Settings.Upgrade()
        ' Mono's settings provider saves a setting that still holds its default as an empty value,
        ' so each one is set to its own value once.
        For Each setting As Configuration.SettingsProperty In My.Settings.Properties
            My.Settings(setting.Name) = My.Settings(setting.Name)
        Next

        ' The client name and version are set on the shared members before the client instance is
        ' created.
        MsnClient.ClientName = GetType(Program).Namespace
        MsnClient.ClientVersion = My.Application.Info.Version
        _msgrClient = New MsnClient()

        LoadEmoticons()

        ' These are the My.Forms default instances, so later My.Forms.SignInForm references reach
        ' the same object.
        _signInForm = My.Forms.SignInForm
        _mainForm = My.Forms.MainForm

        _notifyIconContainer = New NotifyIconContainer
        _notifyIconContainer.SynchronizingObject = _signInForm
        _notifyIconContainer.MessengerClient = _msgrClient

        _signInForm.Show()

        ' Arguments are usr:value and pwd:value, which prefill the sign-in fields, and the bare
        ' flag asi. Keys are matched case-insensitively. An argument with more than one colon
        ' splits into three or more parts and is ignored. A path such as "C:\app.exe" in args(0)
        ' splits into two parts with key "c", which matches nothing.
        Dim args As String() = Environment.GetCommandLineArgs()
        'Args(0) is the name and path of the executable.
        Dim isAutoSignIn As Boolean = False
        If args.Length >= 2 Then
            For Each arg As String In args
                Dim keyValue As String() = arg.Split(New Char() {":"c})

                If keyValue.Length = 2 Then
                    Select Case keyValue(0).ToLower
                        Case "usr"
                            My.Forms.SignInForm.cbPassportName.Text = keyValue(1)
                        Case "pwd"
                            My.Forms.SignInForm.tbPassword.Text = keyValue(1)
                    End Select
                Else
                    Select Case arg.ToLower
                        Case "asi" 'asi = auto sign in
                            isAutoSignIn = True
                    End Select
                End If

            Next
        End If

        If isAutoSignIn Then
            ' The click is simulated only after the fields are filled and the form is shown, so it
            ' uses the supplied credentials.
            My.Forms.SignInForm.bSignIn.PerformClick()
        End If

        ' Application.Run without a form blocks until Application.Exit. The client and notify
        ' container are disposed afterwards, before the console is torn down.
        Application.Run()
        _msgrClient.Dispose()
        _notifyIconContainer.Dispose()

        ConsoleManager.Destroy()
    End Sub

End Class
