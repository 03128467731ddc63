' Ties the tray icon and its context menu to the messenger client's sign-in state. Setting
' MessengerClient refreshes the menu at once, and the client's connected, disconnected, sign-in
' completed, sign-in cancelled and signed-out events each refresh it again. Those events are moved
' onto the menu's thread through SynchronizingObject. The menu items and a double click on the
' icon show or hide MainForm, open SignInForm, sign out, cancel a sign-in or exit. Every client
' event handler calls into SynchronizingObject, so it has to be set before the client raises
' anything.
Imports System.ComponentModel

Partial Public Class NotifyIconContainer

    ''' <summary>
    ''' WithEvents lets the Handles clauses below follow whatever client is assigned, detaching from
    ''' the old one and attaching to the new one.
    ''' </summary>
    Protected WithEvents _msgrClient As MsnClient

    Public Sub New()
        InitializeComponent()
        ' Mono's NotifyIcon(IContainer) leaves the container empty, so the icon is added for
        ' Dispose to take it out of the tray; otherwise the finalizer does, after the message loop.
        Me.components.Add(Me.niNotifyIcon)
        niNotifyIcon.Icon = MainForm.Icon
        niNotifyIcon.Text = Application.ProductName
        ' The status submenu reuses MainForm's cmsStatus strip, so both places show the same menu
        ' object.
        miNotifyIconMenuStatus.DropDown = MainForm.cmsStatus
    End Sub

    Public Property SynchronizingObject() As ISynchronizeInvoke
        Get
            Return _syncObject
        End Get
        Set(ByVal value As System.ComponentModel.ISynchronizeInvoke)
            _syncObject = value
        End Set
    End Property
    Protected _syncObject As ISynchronizeInvoke

    Public Property MessengerClient() As MsnClient
        Get
            Return _msgrClient
        End Get
        Set(ByVal value As MsnClient)
            _msgrClient = value
            ' Refreshing here makes the menu match the client's current state without waiting for
            ' its next event.
            UpdateContextMenu()
        End Set
    End Property

    Protected Sub UpdateContextMenu()
        ' Until a client is assigned, the menu keeps its designer layout.
        If _msgrClient Is Nothing Then
            Return
        End If

        If _msgrClient.IsSignedIn Then
            miNotifyIconMenuShow.Visible = True
            ' The bold item is the one a double click on the icon triggers; the new Font copies
            ' the current family and size and only changes the style.
            miNotifyIconMenuShow.Font = New Font(miNotifyIconMenuShow.Font, FontStyle.Bold)
            miNotifyIconMenuHide.Visible = True
            tssNotifyIcon1.Visible = True
            miNotifyIconMenuStatus.Visible = True

            miNotifyIconMenuSignIn.Enabled = False
            miNotifyIconMenuSignIn.Font = New Font(miNotifyIconMenuSignIn.Font, FontStyle.Regular)
            miNotifyIconMenuSignOut.Enabled = True

            miNotifyIconMenuCancelSignIn.Visible = False
        Else
            miNotifyIconMenuShow.Visible = False
            miNotifyIconMenuShow.Font = New Font(miNotifyIconMenuShow.Font, FontStyle.Regular)
            miNotifyIconMenuHide.Visible = False
            tssNotifyIcon1.Visible = False
            miNotifyIconMenuStatus.Visible = False

            miNotifyIconMenuSignIn.Enabled = True
            miNotifyIconMenuSignIn.Font = New Font(miNotifyIconMenuSignIn.Font, FontStyle.Bold)
            miNotifyIconMenuSignOut.Enabled = False

            ' Cancel is offered only while a sign-in is in progress; once the client is fully
            ' signed out, it is hidden.
            miNotifyIconMenuCancelSignIn.Visible = _msgrClient.IsSigningIn
        End If
    End Sub

    Private Sub _notifyIcon_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles niNotifyIcon.DoubleClick
        ' Double click chooses between the same two items that UpdateContextMenu makes bold, and
        ' it needs _msgrClient to be assigned.
        If _msgrClient.IsSignedIn Then
            'double click shows client
            miNotifyIconMenuShow.PerformClick()
        Else
            'double click launches sign in
            miNotifyIconMenuSignIn.PerformClick()
        End If

    End Sub

    Private Sub miNotifyIconMenuShow_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNotifyIconMenuShow.Click
        ' Restoring the window from minimized first lets Show and BringToFront actually surface
        ' it.
        MainForm.WindowState = FormWindowState.Normal
        MainForm.Show()
        MainForm.BringToFront()
    End Sub

    Private Sub miNotifyIconMenuHide_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNotifyIconMenuHide.Click
        MainForm.Hide()
    End Sub

    Private Sub miNotifyIconMenuSignIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNotifyIconMenuSignIn.Click
        SignInForm.WindowState = FormWindowState.Normal
        SignInForm.Show()
        SignInForm.BringToFront()
    End Sub

    Private Sub miNotifyIconMenuSignOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNotifyIconMenuSignOut.Click
        _msgrClient.SignOut()
    End Sub

    Private Sub miNotifyIconMenuCancelSignIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNotifyIconMenuCancelSignIn.Click
        ' Cancelling goes through the sign-in form's own button, so it runs that button's Click
        ' handler.
        SignInForm.bCancelSignIn.PerformClick()
    End Sub

    Private Sub miNotifyIconMenuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miNotifyIconMenuExit.Click
        Application.Exit()
    End Sub

    Private Sub _msgrClient_Connected(ByVal sender As Object, ByVal e As EventArgs) Handles _msgrClient.Connected
        ' Client events may arrive on another thread, and Invoke runs this handler again on the
        ' synchronizing thread. On that second pass InvokeRequired is false, so the call falls
        ' through to UpdateContextMenu, and Invoke waits until it is done.
        If _syncObject.InvokeRequired Then
            _syncObject.Invoke(New EventHandler(Of EventArgs)(AddressOf _msgrClient_Connected), New Object() {sender, e})
        Else
            UpdateContextMenu()
        End If
    End Sub

    Private Sub _client_Disconnected(ByVal sender As Object, ByVal e As DisconnectedEventArgs) Handles _msgrClient.Disconnected
        ' Same marshalling pattern, typed for DisconnectedEventArgs.
        If _syncObject.InvokeRequired Then
            _syncObject.Invoke(New EventHandler(Of DisconnectedEventArgs)(AddressOf _client_Disconnected), New Object() {sender, e})
        Else
            UpdateContextMenu()
        End If
    End Sub

    Private Sub _client_SignInCompleted(ByVal sender As Object, ByVal e As EventArgs) Handles _msgrClient.SignInCompleted
        ' Same marshalling pattern for a finished sign-in.
        If _syncObject.InvokeRequired Then
            _syncObject.Invoke(New EventHandler(Of EventArgs)(AddressOf _client_SignInCompleted), New Object() {sender, e})
        Else
            UpdateContextMenu()
        End If
    End Sub

    Private Sub _client_SignInCancelled(ByVal sender As Object, ByVal e As EventArgs) Handles _msgrClient.SignInCancelled
        ' Same marshalling pattern for a cancelled sign-in, which hides the cancel item again.
        If _syncObject.InvokeRequired Then
            _syncObject.Invoke(New EventHandler(Of EventArgs)(AddressOf _client_SignInCancelled), New Object() {sender, e})
        Else
            UpdateContextMenu()
        End If
    End Sub

    Private Sub _msgrClient_SignedOut(ByVal sender As Object, ByVal e As SignedOutEventArgs) Handles _msgrClient.SignedOut
        ' Same marshalling pattern, typed for SignedOutEventArgs.
        If _syncObject.InvokeRequired Then
            _syncObject.Invoke(New EventHandler(Of SignedOutEventArgs)(AddressOf _msgrClient_SignedOut), New Object() {sender, e})
        Else
            UpdateContextMenu()
        End If
    End Sub
End Class
