' Drives the sign-in window of a messenger client. It shows saved passport names, lets the user
' pick a starting status from a drop-down menu, and starts sign-in through
' Program.MessengerClient. It then reacts to client events that may arrive on another thread.
' _signInDetails and the passport combo box are kept in the same order, so one index addresses
' both. Passwords are stored only when the user ticks the save box, encrypted for the current
' Windows user and written to application settings as Base64 text. Successful sign-ins move their
' entry to the front of that list.
Imports System.Xml.Serialization
Imports System.Security.Cryptography
Imports System.Text

Public Class SignInForm
    ''' <summary>
    ''' The form is collapsed while idle and grows to the expanded height during sign-in so that the
    ''' wait message and progress bar fit.
    ''' </summary>
    Protected Const _formHeightCollapsed As Integer = 200
    Protected Const _formHeightExpanded As Integer = 250

    ''' <summary>
    ''' Entry i here always matches item i of cbPassportName, because UpdatePassportNamesList
    ''' rebuilds the combo from this list in order.
    ''' </summary>
    Protected _signInDetails As List(Of SignInDetails)
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below receive client events, but only after Load
    ''' assigns the shared client.
    ''' </summary>
    Protected WithEvents _msgrClient As MsnClient

    ''' <summary>
    ''' This is the status chosen in the menu. It is passed to SignIn and drawn on the status
    ''' button, and it starts as Online.
    ''' </summary>
    Protected _initialStatus As OnlineStatus

    '''   Constructors   '''
    Public Sub New()
        InitializeComponent()
        _initialStatus = OnlineStatus.Online
    End Sub

    '''   Properties   '''
    Public ReadOnly Property PassportName() As String
        Get
            Return cbPassportName.Text
        End Get
    End Property

    '''   Standard Form Events   '''
    Private Sub SignInForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim currentMenuItem As ToolStripMenuItem = Nothing

        Me.Height = _formHeightCollapsed

        _msgrClient = Program.MessengerClient

        ' Each menu item's Tag must hold the name of an OnlineStatus member, because Enum.Parse
        ' throws on anything else.
        For i As Integer = 0 To cmsStatus.Items.Count - 1
            Dim currentStatus As OnlineStatus = CType([Enum].Parse(GetType(OnlineStatus), _
                                                                       cmsStatus.Items(i).Tag), OnlineStatus)
            cmsStatus.Items(i).Text = MsnHelper.GetNameFromStatus(currentStatus)

            If (currentStatus = _initialStatus) Then
                currentMenuItem = cmsStatus.Items(i)
            End If
        Next
        ' Clicking the item for the starting status runs the same ItemClicked handler as a user
        ' choice, which sets the check mark and the button image.
        currentMenuItem.PerformClick()


        ' Settings hold Nothing until the list is first saved, so an empty collection is put there
        ' before it is read.
        If (My.Settings.SignInDetailsList Is Nothing) Then
            My.Settings.SignInDetailsList = New System.Collections.Specialized.StringCollection()
        End If
        _signInDetails = New List(Of SignInDetails)
        ' The stored strings and the empty list are passed together, and UpdatePassportNamesList
        ' then builds the combo from the list.
        SettingsHelper.DeserializeCollection(My.Settings.SignInDetailsList, _signInDetails)
        UpdatePassportNamesList()
    End Sub

    Private Sub SignInForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the sign-in window ends the whole application.
        Application.Exit()
    End Sub

    '''   General Methods   '''
    Protected Sub SaveSignInDetails()
        ' Because combo and list indexes match, the combo search also finds the saved entry to
        ' drop. Inserting at 0 puts the latest sign-in first. For example, with [a, b, c], signing
        ' in as c removes index 2 and gives [c, a, b].
        Dim savedIndex As Integer = cbPassportName.FindStringExact(cbPassportName.Text)
        If (savedIndex <> -1) Then
            _signInDetails.RemoveAt(savedIndex)
        End If
        _signInDetails.Insert(0, New SignInDetails(cbPassportName.Text, _
                                                   IIf(ckbSavePassword.Checked, ProtectPassword(tbPassword.Text), Nothing)))

        ' The list is saved and the combo rebuilt, so index 0, the name just used, becomes
        ' selected.
        My.Settings.SignInDetailsList = SettingsHelper.SerializeCollection(_signInDetails)
        My.Settings.Save()
        UpdatePassportNamesList()

    End Sub

    Private Shared Function ProtectPassword(ByVal password As String) As String
        ' An empty or Nothing password is returned unchanged, so nothing is encrypted and the
        ' entry reads as having no saved password.
        If (String.IsNullOrEmpty(password)) Then Return password
        ' CurrentUser scope means only the same Windows account can decrypt the bytes. No extra
        ' entropy is added, so UnprotectPassword passes Nothing as well.
        Dim protectedBytes As Byte() = ProtectedData.Protect(Encoding.UTF8.GetBytes(password), Nothing, DataProtectionScope.CurrentUser)
        Return Convert.ToBase64String(protectedBytes)
    End Function

    Private Shared Function UnprotectPassword(ByVal storedPassword As String) As String
        If (String.IsNullOrEmpty(storedPassword)) Then Return storedPassword
        ' A stored value that is not valid Base64, or that cannot be decrypted for this user, is
        ' returned as it stands rather than raising an error.
        Try
            Dim plainBytes As Byte() = ProtectedData.Unprotect(Convert.FromBase64String(storedPassword), Nothing, DataProtectionScope.CurrentUser)
            Return Encoding.UTF8.GetString(plainBytes)
        Catch ex As FormatException
            Return storedPassword
        Catch ex As CryptographicException
            Return storedPassword
        End Try
    End Function

    Private Sub UpdatePassportNamesList()
        cbPassportName.Items.Clear()
        For Each currentDetails As SignInDetails In _signInDetails
            cbPassportName.Items.Add(currentDetails.PassportName)
        Next
        ' Selecting the first entry raises SelectedIndexChanged, which fills in the password for
        ' that name.
        If (cbPassportName.Items.Count > 0) Then cbPassportName.SelectedIndex = 0
        cbPassportName.Select()
    End Sub

    '''     Control Events   '''
    Private Sub cbPassportName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPassportName.SelectedIndexChanged
        ' The combo items are built from _signInDetails in the same order, so a combo index is
        ' also the index of the matching saved entry. Mono raises this event with no item selected
        ' when Forget me removes the selected item.
        If cbPassportName.SelectedIndex = -1 Then Return
        ' Uses the shared index to fetch the saved entry that matches the selected name.
        Dim selectedDetails As SignInDetails = _signInDetails(cbPassportName.SelectedIndex)

        tbPassword.Text = UnprotectPassword(selectedDetails.Password)
        ' With no saved password, focus moves to the password box so the user can type it straight
        ' away.
        If (String.IsNullOrEmpty(selectedDetails.Password)) Then tbPassword.Select()

        ' The save box is ticked exactly when a password was stored, so signing in again keeps
        ' that choice.
        ckbSavePassword.Checked = Not String.IsNullOrEmpty(selectedDetails.Password)

        cbPassportName.Tag = True
        llForgetMe.Visible = True
    End Sub

    Private Sub cbPassportName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPassportName.TextChanged
        ' Typed text that matches no selected item clears the password and hides Forget me, so the
        ' link only ever removes a selected saved entry.
        If (cbPassportName.SelectedIndex = -1) Then
            tbPassword.ResetText()
            llForgetMe.Visible = False
        End If
    End Sub

    Private Sub tbPassword_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbPassword.GotFocus
        ' Selecting all the text means that typing replaces the whole password.
        tbPassword.SelectAll()
    End Sub

    Private Sub bUserStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bUserStatus.Click
        ' Opens the status menu directly below the button.
        cmsStatus.Show(bUserStatus, 0, bUserStatus.Height)
    End Sub

    Private Sub bUserStatus_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bUserStatus.GotFocus
        ' Focus is pushed on to the sign-in button, so the status button never keeps keyboard
        ' focus.
        bSignIn.Select()
    End Sub

    Private Sub bUserStatus_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles bUserStatus.Paint
        Dim statusName As String
        Dim textLocation As Point
        Dim imageLocation As Point

        ' When disabled, the button is drawn by hand with a cleared background and a border one
        ' pixel inside the client area.
        If (Not bUserStatus.Enabled) Then
            e.Graphics.Clear(SystemColors.Control)
            ControlPaint.DrawVisualStyleBorder(e.Graphics, _
                                               New Rectangle(bUserStatus.ClientRectangle.X, bUserStatus.ClientRectangle.Y, _
                                                             bUserStatus.ClientRectangle.Width - 1, bUserStatus.ClientRectangle.Height - 1))
        End If

        statusName = MsnHelper.GetNameFromStatus(_initialStatus)
        ' Height / 2 gives a Double that VB rounds to even. With a height of 23, 11.5 becomes 12,
        ' and VerticalCenter centres the text on that line. The text moves right by the image
        ' width when an image is set.
        textLocation = New Point(6, bUserStatus.Height / 2)
        If (bUserStatus.Image IsNot Nothing) Then textLocation.X += bUserStatus.Image.Width
        TextRenderer.DrawText(e.Graphics, statusName, _
                              bUserStatus.Font, textLocation, _
                              IIf(bUserStatus.Enabled, bUserStatus.ForeColor, SystemColors.GrayText), _
                              TextFormatFlags.VerticalCenter)

        ' The arrow sits against the right edge and is centred vertically. With a display height
        ' of 23 and an arrow 8 high, 11.5 - 4 = 7.5, which rounds to 8.
        imageLocation = New Point(bUserStatus.DisplayRectangle.Right - My.Resources.arrow_down.Width, _
                             (bUserStatus.DisplayRectangle.Height / 2) - (My.Resources.arrow_down.Height / 2))
        If (bUserStatus.Enabled) Then
            e.Graphics.DrawImageUnscaled(My.Resources.arrow_down, imageLocation)
        Else
            ControlPaint.DrawImageDisabled(e.Graphics, My.Resources.arrow_down, imageLocation.X, imageLocation.Y, Nothing)
        End If
    End Sub

    Private Sub llForgetMe_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llForgetMe.LinkClicked
        ' The list entry is removed and saved before the combo item, because removing the combo
        ' item changes SelectedIndex.
        _signInDetails.RemoveAt(cbPassportName.SelectedIndex)

        My.Settings.SignInDetailsList = SettingsHelper.SerializeCollection(_signInDetails)
        My.Settings.Save()

        cbPassportName.Items.RemoveAt(cbPassportName.SelectedIndex)
        tbPassword.ResetText()
        cbPassportName.Select()
    End Sub

    Private Sub bSignIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bSignIn.Click
        Console.Clear()

        ' Locks the inputs and shows the wait controls. DoEvents lets the repaint happen before
        ' SignIn is called.
        pDetails.Enabled = False
        bSignIn.Enabled = False
        bCancelSignIn.Enabled = True

        pDetails.Refresh()
        Me.Height = _formHeightExpanded
        lbWaitMessage.Show()
        pbWait.Show()
        Application.DoEvents()

        ' The typed password is used, whether or not it will be saved.
        Program.MessengerClient.SignIn(cbPassportName.Text, tbPassword.Text, _initialStatus)
    End Sub

    Private Sub bCancelSignIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bCancelSignIn.Click
        Program.MessengerClient.SignOut()
    End Sub

    Private Sub cmsStatus_DropDownItemClicked(ByVal sender As System.Object, _
                                              ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsStatus.ItemClicked
        ' The clicked item's Tag gives the new starting status. The loop below requires every menu
        ' item to be a ToolStripMenuItem.
        _initialStatus = [Enum].Parse(GetType(OnlineStatus), e.ClickedItem.Tag)

        Dim clickedSubMenuItem As ToolStripMenuItem = CType(e.ClickedItem, ToolStripMenuItem)

        For Each status As ToolStripMenuItem In cmsStatus.Items
            status.Checked = False
        Next
        clickedSubMenuItem.Checked = True
        ' The button shows the chosen status icon, and its Paint handler draws the status name
        ' next to it.
        bUserStatus.Image = clickedSubMenuItem.Image
    End Sub

    '''   Client Events   '''
    Private Sub _client_Disconnected(ByVal sender As Object, ByVal e As DisconnectedEventArgs) Handles _msgrClient.Disconnected
        ' Each client handler re-invokes itself on the UI thread when raised elsewhere, because
        ' controls may only be changed from that thread.
        If (Me.InvokeRequired()) Then
            Me.Invoke(New EventHandler(Of DisconnectedEventArgs)(AddressOf _client_Disconnected), sender, e)

        Else
            ' Returns the form to its idle layout with the inputs enabled again.
            pDetails.Enabled = True
            bSignIn.Enabled = True
            bCancelSignIn.Enabled = False
            Me.Height = _formHeightCollapsed
            lbWaitMessage.Hide()
            pbWait.Hide()
        End If
    End Sub

    Private Sub _client_SignInCompleted(ByVal sender As Object, ByVal e As EventArgs) Handles _msgrClient.SignInCompleted
        If (Me.InvokeRequired()) Then
            Me.Invoke(New EventHandler(Of EventArgs)(AddressOf _client_SignInCompleted), sender, e)

        Else
            ' Runs only once sign-in succeeds, so details are saved just for accounts that signed
            ' in.
            SaveSignInDetails()
        End If
    End Sub

    Private Sub _client_SignInCancelled(ByVal sender As Object, ByVal e As EventArgs) Handles _msgrClient.SignInCancelled
        If (Me.InvokeRequired()) Then
            Me.Invoke(New EventHandler(Of EventArgs)(AddressOf _client_SignInCancelled), sender, e)

        Else
            ' Only the layout is collapsed here. The enabled state of the inputs and buttons is
            ' left as it is.
            Me.Height = _formHeightCollapsed
            lbWaitMessage.Hide()
            pbWait.Hide()
        End If
    End Sub

    Private Sub _client_AuthenticationFailed(ByVal sender As Object, ByVal e As AuthenticationFailedEventArgs) Handles _msgrClient.AuthenticationFailed
        If (Me.InvokeRequired()) Then
            Me.Invoke(New EventHandler(Of AuthenticationFailedEventArgs)(AddressOf _client_AuthenticationFailed), sender, e)

        Else
            ' Only a message is shown here. The form's layout is not changed by this handler.
            MessageBox.Show("Could not sign in to the MSN messenger service." & Environment.NewLine & _
                            "Invalid passport name/password.", _
                            Application.ProductName, _
                            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    '''  Sub Classes   '''
    <XmlRoot()> _
    Public Structure SignInDetails
        ''' <summary>
        ''' Password holds the Base64 DPAPI text from ProtectPassword, or Nothing when the user
        ''' chose not to save it.
        ''' </summary>
        <XmlElement()> _
        Public PassportName As String
        <XmlElement()> _
        Public Password As String

        Public Sub New(ByVal passportName As String, ByVal password As String)
            Me.PassportName = passportName
            Me.Password = password
        End Sub
    End Structure
End Class
