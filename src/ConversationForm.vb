' A chat window for one conversation. The user writes formatted text in rtbMessage; it is sent
' through the ConversationClient and echoed into rtbLog. Client events for text, typing and
' participants may arrive on other threads, so they are marshalled back with Invoke before they
' touch any control. ConvertTextToObjects swaps emoticon quick texts in either box for inline
' PictureBox controls, and rtbMessage_TextChanged tracks the selection between changes so that
' only the edited span is scanned. The shared EmoticonsPopup is subscribed on Load and released on
' FormClosed, and the client is disposed at that point too.
Imports MessengerDotNet.Client.Gui

Public Class ConversationForm

    ''' <summary>Contains the current instance of <see cref="MessageLogWriter"/>.</summary>
    Protected _messageLogWriter As MessageLogWriter
    ''' <summary>Contains the previous selection start during conversion of text to images.</summary>
    Protected _prevSelectionStart As Integer
    ''' <summary>Contains the previous selection end during conversion of text to images.</summary>
    Protected _prevSelectionEnd As Integer

#Region " Constructors/Form Events/Accessors "

    ''' <summary>Creates a new instance of the <see cref="ConversationForm"/> class.</summary>
    ''' <param name="msgrClient">Owner <see cref="MsnClient"/>.</param>
    ''' <param name="convClient">Conversation received.</param>
    Public Sub New(ByVal msgrClient As MsnClient, ByVal convClient As ConversationClient)
        MyBase.New()

        InitializeComponent()

        ' Layout stays suspended from here until ConversationForm_Shown calls ResumeLayout.
        ' Everything set in the constructor and in Load is therefore laid out in one pass.
        Me.SuspendLayout()

        ' Every notification and message shown in rtbLog goes through this writer.
        Me._messageLogWriter = New MessageLogWriter(Me.rtbLog)
        ' The value -1 makes the first TextChanged take Math.Min down to -1. ConvertTextToObjects
        ' then clamps its first search start to 0, so the first scan begins at the start of the
        ' text.
        Me._prevSelectionStart = -1
        Me._prevSelectionEnd = -1

        ' The contact list is taken from the client once; its UserContact is the sender used for
        ' this user's own messages and nudges.
        Me._msgrClient = msgrClient
        Me._contactList = Me._msgrClient.ContactList
        Me._convClient = convClient

        ' The title is set before the form is shown. It is refreshed again on each
        ' SessionAuthenticated, ParticipantJoined and ParticipantLeft event.
        Me.UpdateParticipantsList()
    End Sub

#Region " Protected Members "

    ''' <summary>
    ''' Assigning these WithEvents fields in the constructor is what connects the Handles clauses
    ''' below, such as those for _convClient.
    ''' </summary>
    Protected WithEvents _msgrClient As MsnClient
    Protected WithEvents _contactList As UserContactList
    Protected WithEvents _convClient As ConversationClient

#End Region

#Region " Public Members "

    Public ReadOnly Property MsnpClient() As MsnClient
        Get
            Return Me._msgrClient
        End Get
    End Property

    Public ReadOnly Property ConversationClient() As ConversationClient
        Get
            Return Me._convClient
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Mono's ContainerControl.Validate is an empty stub, so the controls are validated here while
    ''' one of them is active, as Windows validates the active control.
    ''' </summary>
    Public Shadows Function Validate() As Boolean
        If Me.ActiveControl Is Nothing Then Return True
        ' The combos' SelectedIndexChanged handlers call this, so a choice picked from a list runs
        ' Validating and Validated at once instead of waiting for focus to leave.
        Return Me.ValidateChildren()
    End Function

    Private Sub ConversationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono's default font is wider than the designer's, so the fixed-width lock labels are
        ' sized to their designer texts before those are cleared.
        For Each label As ToolStripStatusLabel In New ToolStripStatusLabel() {Me.lStatusNumLock, Me.lStatusCapsLock, Me.lStatusScrollLock}
            label.Width = TextRenderer.MeasureText(label.Text, label.Font).Width + label.Padding.Horizontal
        Next
        Me.lMessageStatus.Text = String.Empty
        Me.lStatusNumLock.Text = String.Empty
        Me.lStatusCapsLock.Text = String.Empty
        Me.lStatusScrollLock.Text = String.Empty

        ' The save dialog opens in the user's Personal folder.
        Me.dlgSaveLog.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        ' Mono lays a ToolStripTextBox out at width 0 whatever its Size, so its box keeps the
        ' designed width of 150.
        Me.tbLogFindTerm.Control.MinimumSize = New Size(150, 0)
        ' Mono registers a menu item's shortcut key when the item is added with it, or when it is set
        ' on an item with a parent, which the Edit menu's items lack in InitializeComponent; and it
        ' finds the window of an item in a ContextMenuStrip only through a control that held the
        ' strip. Without both, the Edit menu's keys (Ctrl+F, F3) do nothing.
        For Each item As ToolStripMenuItem In Me.cmsEdit.Items.OfType(Of ToolStripMenuItem)().ToArray()
            ' The loop walks a ToArray copy because the collection changes inside it. Each item
            ' goes back in at its own index, so the menu order is kept.
            Dim index As Integer = Me.cmsEdit.Items.IndexOf(item)
            Me.cmsEdit.Items.Remove(item)
            Me.cmsEdit.Items.Insert(index, item)
        Next
        ' Attaching the strip and clearing it at once satisfies the need for a control that held
        ' it. The right-click menus are still opened by the MouseDown handlers below.
        Me.rtbLog.ContextMenuStrip = Me.cmsEdit
        Me.rtbLog.ContextMenuStrip = Nothing

        ' The name list holds every installed family, which the Validating handler uses to reject
        ' names that are not listed.
        For Each family As FontFamily In Drawing.FontFamily.Families
            Me.cbMessageFontName.Items.Add(family.Name)
        Next family
        Me.cbMessageFontName.Text = Me.rtbMessage.Font.Name
        Me.cbMessageFontSize.Text = Me.rtbMessage.Font.Size
        ' The colour button shows a solid swatch of the message box's current text colour.
        Me.bMessageFontColor.Image = Me.CreateImageFromColor(Me.rtbMessage.ForeColor, Me.bMessageFontColor.Size)

        ' Each Tag holds the last accepted value. The Validating handlers restore it when the
        ' typed text is rejected.
        Me.cbMessageFontName.Tag = Me.cbMessageFontName.Text
        Me.cbMessageFontSize.Tag = Me.cbMessageFontSize.Text

        ' The name and size were just read from rtbMessage's own font, so this mainly applies the
        ' Bold, Italic and Underline toggles.
        Me.UpdateTextFonts()

        ' EmoticonsPopup is one default instance shared by every conversation window. Each window
        ' subscribes here when it loads, and unsubscribes when it closes.
        AddHandler EmoticonsPopup.EmoticonSelected, AddressOf Me.EmoticonsPopup_EmoticonSelected
        AddHandler EmoticonsPopup.GotFocus, AddressOf Me.EmoticonsPopup_GotFocus
        AddHandler EmoticonsPopup.LostFocus, AddressOf Me.EmoticonsPopup_LostFocus

        Me.rtbMessage.Select()

        ' A window that loads while another form is active is flashed. The same test is used when
        ' a message arrives.
        If Form.ActiveForm IsNot Me Then
            WinApi.StartFlashing(Me, True)
        End If
    End Sub

    Private Sub ConversationForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The same delegates must be removed here. Otherwise the shared popup keeps a reference to
        ' this closed form and keeps invoking its handlers.
        RemoveHandler EmoticonsPopup.EmoticonSelected, AddressOf Me.EmoticonsPopup_EmoticonSelected
        RemoveHandler EmoticonsPopup.GotFocus, AddressOf Me.EmoticonsPopup_GotFocus
        RemoveHandler EmoticonsPopup.LostFocus, AddressOf Me.EmoticonsPopup_LostFocus
        ' The form owns its conversation client and disposes it when the window closes.
        If Me._convClient IsNot Nothing Then
            Me._convClient.Dispose()
        End If
    End Sub

    Private Sub ConversationForm_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.ResumeLayout()
    End Sub

#End Region

    Private Sub miMainFileSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainFileSaveLog.Click
        ' FilterIndex is 1-based. Entry 1 saves the plain text as UTF-16 (Encoding.Unicode), and
        ' entry 2 saves the RTF markup as ASCII bytes.
        Dim dr As DialogResult = Me.dlgSaveLog.ShowDialog()

        If dr = DialogResult.OK Then
            Try
                ' FileMode.Create truncates an existing file of the same name. Only an IOException
                ' is turned into the error box below.
                Dim fs As New System.IO.FileStream(Me.dlgSaveLog.FileName, IO.FileMode.Create, IO.FileAccess.Write)

                Dim data As Byte()

                data = Nothing
                Select Case Me.dlgSaveLog.FilterIndex
                    Case 1
                        data = System.Text.Encoding.Unicode.GetBytes(Me.rtbLog.OleText)
                    Case 2
                        data = System.Text.Encoding.ASCII.GetBytes(Me.rtbLog.Rtf)
                End Select

                fs.Write(data, 0, data.Length)
                fs.Dispose()
            Catch ioex As IO.IOException
                MessageBox.Show("Error saving log file." + Environment.NewLine + ioex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    Private Sub miFileClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainFileClose.Click
        Me.Close()
    End Sub

    Private Sub miViewToolbar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miMainViewToolbar.CheckedChanged
        ' Example: the message box bottom is 300 and the toolbar spans 200 to 225. When the
        ' toolbar is shown, Height is 75 and Top is 225. When it is hidden, Height is 100 and Top
        ' is 200.
        Me.tsMessage.Visible = Me.miMainViewToolbar.Checked
        Dim ibottom As Integer = Me.rtbMessage.Bottom
        ' The message box keeps its bottom edge and grows into the toolbar's space when the
        ' toolbar is hidden.
        Me.rtbMessage.Height = ibottom - IIf(Me.tsMessage.Visible, Me.tsMessage.Bottom, Me.tsMessage.Top)
        Me.rtbMessage.Top = ibottom - Me.rtbMessage.Height
    End Sub

    Protected Function FindTermInLog(ByVal nextTerm As Boolean) As Integer
        ' Mono's Find throws on an empty term, where .NET finds nothing.
        If Me.tbLogFindTerm.Text.Length = 0 Then Return -1
        ' For a next search, the start is one past the current selection, capped at TextLength. If
        ' a match is selected at 10, the next search begins at 11, so the same hit is not found
        ' again. A plain search starts at 0. A miss returns -1.
        Dim foundIndex As Integer = Me.rtbLog.Find(Me.tbLogFindTerm.Text, IIf(nextTerm, Math.Min(Me.rtbLog.SelectionStart + 1, Me.rtbLog.TextLength), 0), RichTextBoxFinds.None)
        ' Mono's Find only returns the index; .NET's also selects the text it finds.
        If foundIndex <> -1 Then Me.rtbLog.Select(foundIndex, Me.tbLogFindTerm.Text.Length)
        Return foundIndex
    End Function

    Private Sub tbLogFindTerm_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tbLogFindTerm.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter and every edit of the term search from the top, so typing narrows to the
                ' first match. Find Next (F3) continues from there.
                Me.FindTermInLog(False)
        End Select
    End Sub

    Private Sub tbLogFindTerm_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbLogFindTerm.TextChanged
        Me.FindTermInLog(False)
    End Sub

    Protected Function CreateImageFromColor(ByVal color As Drawing.Color, ByVal buttonSize As Drawing.Size) As Drawing.Image
        ' The bitmap is the size of the button and filled with the colour. The caller takes the
        ' returned image.
        Dim image As New Drawing.Bitmap(buttonSize.Width, buttonSize.Height)
        Using g As Drawing.Graphics = Graphics.FromImage(image)
            g.Clear(color)
        End Using

        Return image
    End Function

    ''' <summary>
    ''' Applies the toolbar's font name, size and Bold, Italic and Underline states to the message box.
    ''' </summary>
    Protected Sub UpdateTextFonts()
        Dim style As FontStyle = FontStyle.Regular
        If Me.bMessageBold.Checked Then style = style Or FontStyle.Bold
        If Me.bMessageItalic.Checked Then style = style Or FontStyle.Italic
        If Me.bMessageUnderline.Checked Then style = style Or FontStyle.Underline

        ' The name and size come from the combo text. The Validating handlers keep that text to a
        ' listed family and a number from 8 to 72.
        Me.rtbMessage.Font = New Font(Me.cbMessageFontName.Text, CSng(Me.cbMessageFontSize.Text), style)
    End Sub

    Protected Sub PerformNudge()
        Using soundPlayer As New Media.SoundPlayer(My.Resources.nudgeSound)
            soundPlayer.Play()
        End Using

        ' The panel is centred over the log. Example: a log at Left 10 and Width 400, with a panel
        ' Width of 100, gives X = 10 + 200 − 50 = 160.
        Dim nudgeInitLocation As New Drawing.Point(Me.rtbLog.Left + (Me.rtbLog.Width / 2) - (Me.plNudge.Width / 2), Me.rtbLog.Top + (Me.rtbLog.Height / 2) - (Me.plNudge.Height / 2))
        Me.plNudge.Location = nudgeInitLocation
        ' The designer adds the panel last, under the log, so it is brought to the front.
        Me.plNudge.BringToFront()
        Me.plNudge.Visible = True

        Dim sw As Stopwatch = Stopwatch.StartNew()
        Dim rand As New Random
        ' For 500 ms the panel jumps to random offsets within −10 to +9 pixels of the centre;
        ' Random.Next's upper bound is exclusive. DoEvents repaints between jumps. Afterwards the
        ' panel is recentred and painted, the thread sleeps 500 ms, and the panel is hidden, so
        ' the call blocks for about a second.
        Do While sw.ElapsedMilliseconds < 500
            Me.plNudge.Left = rand.Next(nudgeInitLocation.X - 10, nudgeInitLocation.X + 10)
            Me.plNudge.Top = rand.Next(nudgeInitLocation.Y - 10, nudgeInitLocation.Y + 10)
            Application.DoEvents()
        Loop
        Me.plNudge.Location = nudgeInitLocation
        Application.DoEvents()
        Threading.Thread.Sleep(500)

        Me.plNudge.Visible = False
    End Sub

    Protected Sub DeselectToolStripControlsText()
        ' When reached from the pool thread started in cbMessageFontName_LostFocus, the method
        ' re-invokes itself on the UI thread before touching the combos.
        If Me.InvokeRequired Then
            Me.Invoke(New MethodInvoker(AddressOf DeselectToolStripControlsText))
        Else
            Me.cbMessageFontName.SelectionLength = 0
            Me.cbMessageFontSize.SelectionLength = 0
            Me.cbMessageFontSize.EndUpdate()
        End If
    End Sub

    Protected Function GetTextForPicture(ByVal index As Integer) As String
        ' The Tag is the quick text that ConvertTextToObjects stored on each emoticon picture, so
        ' a picture can be mapped back to its text. The index counts all child controls of
        ' rtbMessage.
        Return CStr(Me.rtbMessage.Controls.Item(index).Tag)
    End Function

    Private Sub cbMessageFontName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMessageFontName.LostFocus
        ' The delegate's BeginInvoke runs DeselectToolStripControlsText on a thread-pool thread,
        ' later than this handler, so the deselection happens after LostFocus returns.
        Dim md As New MethodInvoker(AddressOf DeselectToolStripControlsText)
        md.BeginInvoke(Nothing, Nothing)
    End Sub

    Private Sub cbMessageFontName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMessageFontName.SelectedIndexChanged
        Me.Validate()
    End Sub

    Private Sub cbMessageFontName_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbMessageFontName.Validating
        ' FindStringExact returns −1 when the text matches no listed family, and the last accepted
        ' name is put back. Cancel is left False, so Validated still runs and re-applies the
        ' restored name.
        If Me.cbMessageFontName.FindStringExact(Me.cbMessageFontName.Text) = -1 Then
            Me.cbMessageFontName.Text = CStr(Me.cbMessageFontName.Tag)
            Exit Sub
        End If
    End Sub

    Private Sub cbMessageFontName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMessageFontName.Validated
        Me.cbMessageFontName.Tag = Me.cbMessageFontName.Text

        Me.UpdateTextFonts()
        Me.rtbMessage.Select()
    End Sub

    Private Sub cbMessageFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMessageFontSize.SelectedIndexChanged
        Me.Validate()
    End Sub

    Private Sub cbMessageFontSize_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cbMessageFontSize.Validating
        Dim trySize As Single = Single.MinValue
        ' TryParse sets trySize to 0 on failure, so non-numeric text falls below 8 and is rolled
        ' back. For example, "100" is rolled back as over 72, while "12" is kept.
        Single.TryParse(Me.cbMessageFontSize.Text, trySize)

        If trySize < 8 OrElse trySize > 72 Then
            Me.cbMessageFontSize.Text = CStr(Me.cbMessageFontSize.Tag)
            Exit Sub
        End If
    End Sub

    Private Sub cbMessageFontSize_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbMessageFontSize.Validated
        ' Only text that passed Validating reaches here, so it becomes the new rollback value.
        Me.cbMessageFontSize.Tag = Me.cbMessageFontSize.Text

        Me.UpdateTextFonts()
        Me.rtbMessage.Select()
    End Sub

    Private Sub bMessageBoldItalicUnderline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bMessageBold.CheckedChanged, bMessageItalic.CheckedChanged, bMessageUnderline.CheckedChanged
        ' Any of the three toggles rebuilds the whole style from all three states.
        Me.UpdateTextFonts()
        Me.rtbMessage.Select()
    End Sub

    Private Sub bMessageInsertEmoticon_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bMessageInsertEmoticon.Click
        ' A click only flips Checked; CheckedChanged shows or hides the popup.
        Me.bMessageInsertEmoticon.Checked = Not Me.bMessageInsertEmoticon.Checked
    End Sub

    Private Sub bMessageInsertEmoticon_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bMessageInsertEmoticon.CheckedChanged
        If Me.bMessageInsertEmoticon.Checked Then
            ' The button's screen point is the toolbar's location plus the item's bounds,
            ' converted from form client coordinates. The popup opens directly below the button.
            Dim loc As Point = Me.PointToScreen(Me.bMessageInsertEmoticon.Owner.Location + Me.bMessageInsertEmoticon.Bounds.Location)
            ' Setting Owner to this form marks which window the popup serves. The shared
            ' EmoticonSelected and LostFocus handlers check it to ignore other windows.
            EmoticonsPopup.Owner = Me
            EmoticonsPopup.Location = loc + New Size(0, Me.bMessageInsertEmoticon.Height)
            If EmoticonsPopup.Right > Screen.PrimaryScreen.Bounds.Right Then
                EmoticonsPopup.Left = Screen.PrimaryScreen.Bounds.Right - EmoticonsPopup.Width
            End If
            ' Example: the button top is 700, its height 25, the popup height 200, and the screen
            ' bottom 768. Top 725 would end at 925, so Top becomes 725 − 225 = 500 and the popup
            ' sits just above the button.
            If EmoticonsPopup.Bottom > Screen.PrimaryScreen.Bounds.Bottom Then
                EmoticonsPopup.Top -= EmoticonsPopup.Height + Me.bMessageInsertEmoticon.Height
            End If
            EmoticonsPopup.Show()
            EmoticonsPopup.BringToFront()
        Else
            EmoticonsPopup.Hide()
        End If
    End Sub

    Private Sub bMessageSendNudge_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bMessageSendNudge.Click
        ' The nudge is logged locally, sent to the others as an action message carrying this
        ' user's display name, and then animated here.
        Me._messageLogWriter.WriteNotification("You sent a nudge.", Drawing.Color.DarkGreen)
        Me._convClient.SendActionMessage(String.Format("{0} has sent you a nudge.", Me._contactList.UserContact.DisplayName))

        Me.PerformNudge()
    End Sub

    Private Sub bMessageSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bMessageSend.Click
        ' The text is read before Clear empties the box.
        Dim message As String = Me.rtbMessage.OleText

        Me.rtbMessage.Clear()
        ' Stopping the timer lets the next keystroke send a new typing notification at once, since
        ' rtbMessage_TextChanged sends only while the timer is stopped.
        Me.tmrTypingNotification.Stop()

        ' The colour is sent as six hex digits in RGB order; red 255,0,0 gives "FF0000". The font
        ' name, styles and colour are sent, but not the size.
        Dim colorHex As String = String.Format("{0:X2}{1:X2}{2:X2}", Me.rtbMessage.ForeColor.R, Me.rtbMessage.ForeColor.G, Me.rtbMessage.ForeColor.B)
        Me._convClient.SendTextMessage(message, Me.rtbMessage.Font.Name, Me.rtbMessage.Font.Bold, Me.rtbMessage.Font.Italic, Me.rtbMessage.Font.Underline, colorHex)
        ' The sent text is echoed into this window's log, with this user as the sender.
        WriteTextMessageToLog(Me._contactList.UserContact, message)
    End Sub

    Private Sub bMessageFontColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bMessageFontColor.Click
        Dim dr As DialogResult = Me.dlgColor.ShowDialog

        If dr = Windows.Forms.DialogResult.OK Then
            ' The new swatch takes the size of the current image.
            Me.bMessageFontColor.Image = Me.CreateImageFromColor(Me.dlgColor.Color, Me.bMessageFontColor.Image.Size)

            Me.rtbMessage.ForeColor = Me.dlgColor.Color
        End If
    End Sub

    Private Sub tmrKeyboardLocks_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrKeyboardLocks.Tick
        ' The timer polls the three lock keys and shows or clears each label.
        If My.Computer.Keyboard.NumLock Then
            Me.lStatusNumLock.Text = "NUM"
        Else
            Me.lStatusNumLock.Text = String.Empty
        End If

        If My.Computer.Keyboard.CapsLock Then
            Me.lStatusCapsLock.Text = "CAPS"
        Else
            Me.lStatusCapsLock.Text = String.Empty
        End If

        If My.Computer.Keyboard.ScrollLock Then
            Me.lStatusScrollLock.Text = "SCRL"
        Else
            Me.lStatusScrollLock.Text = String.Empty
        End If
    End Sub

    Protected Sub UpdateEditMenu()
        ' The Edit items follow whichever text box holds focus, and any other control disables
        ' them all. Paste also needs a writable box and text on the clipboard. Both the timer and
        ' the strip's Opening event call this method.
        Dim tbb As System.Windows.Forms.TextBoxBase = TryCast(Me.ActiveControl, System.Windows.Forms.TextBoxBase)

        If tbb Is Nothing Then
            Me.miEditCut.Enabled = False
            Me.miEditCopy.Enabled = False
            Me.miEditPaste.Enabled = False
            Me.miEditDelete.Enabled = False
        Else
            Me.miEditCut.Enabled = tbb.SelectionLength > 0
            Me.miEditCopy.Enabled = tbb.SelectionLength > 0
            Me.miEditPaste.Enabled = Not tbb.ReadOnly AndAlso Clipboard.ContainsText
            Me.miEditDelete.Enabled = tbb.SelectionLength > 0
        End If
    End Sub

    Private Sub tmrEditMenu_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrEditMenu.Tick
        Me.UpdateEditMenu()
    End Sub

    Private Sub cmsEdit_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsEdit.Opening
        Me.UpdateEditMenu()
    End Sub

    Private Sub miEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditCut.Click
        ' Cut is Copy followed by Delete through PerformClick, so both steps apply the same
        ' active-control checks.
        Me.miEditCopy.PerformClick()
        Me.miEditDelete.PerformClick()
    End Sub

    Private Sub miEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditCopy.Click
        Dim tbb As System.Windows.Forms.TextBoxBase = TryCast(Me.ActiveControl, System.Windows.Forms.TextBoxBase)

        If tbb Is Nothing Then
        Else
            ' Clipboard.SetText rejects an empty string, so only a non-empty selection is copied.
            If tbb.SelectedText.Length > 0 Then
                Clipboard.SetText(tbb.SelectedText)
            End If
        End If

    End Sub

    Private Sub miEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditPaste.Click
        Dim tbb As System.Windows.Forms.TextBoxBase = TryCast(Me.ActiveControl, System.Windows.Forms.TextBoxBase)

        If tbb Is Nothing Then
        Else
            If tbb.ReadOnly Then
            Else
                ' Setting SelectedText replaces the selection, or inserts at the caret when
                ' nothing is selected.
                tbb.SelectedText = Clipboard.GetText
            End If
        End If
    End Sub

    Private Sub miEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditDelete.Click
        Dim tbb As System.Windows.Forms.TextBoxBase = TryCast(Me.ActiveControl, System.Windows.Forms.TextBoxBase)

        If tbb Is Nothing Then
        Else
            tbb.SelectedText = String.Empty
        End If
    End Sub

    Private Sub miEditFindInLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditFindInLog.Click
        ' Selecting all lets a new term overwrite the old one. Each change then searches from the
        ' top through TextChanged.
        Me.tbLogFindTerm.SelectAll()
        Me.tbLogFindTerm.Focus()
    End Sub

    Private Sub miEditFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditFindNext.Click
        Dim foundIndex As Integer = Me.FindTermInLog(True)
        ' FindTermInLog also returns −1 for an empty term, so that case plays the sound too.
        If foundIndex = -1 Then
            System.Media.SystemSounds.Hand.Play()
        End If
    End Sub

    Protected Sub UpdateParticipantsList()
        ' With no participants, the title shows the initiator or a placeholder. Otherwise the
        ' title lists each participant as "name [passport]", separated by commas, such as "A [a],
        ' B [b]".
        If Me._convClient.Participants.Count = 0 Then
            If Me._convClient.Initiator Is Nothing Then
                Me.Text = "[No participants]"
            Else
                Me.Text = String.Format("{0} [{1}]", Me._convClient.Initiator.GetViewableName, Me._convClient.Initiator.PassportName)
            End If
        Else
            Dim participantsLine As String = String.Empty
            Dim participantsIndex As Integer = 0
            For Each participant As Contact In Me._convClient.Participants
                If participantsIndex > 0 Then participantsLine += ", "
                participantsLine += String.Format("{0} [{1}]", participant.DisplayName, participant.PassportName)
                participantsIndex += 1
            Next

            Me.Text = participantsLine
        End If
    End Sub

    Protected Sub WriteTextMessageToLog(ByVal sender As Contact, ByVal message As String)
        ' The length before writing marks where the new entry begins. Only the appended text, up
        ' to its last character, is scanned for emoticons.
        Dim beforeLength As Integer = rtbLog.Text.Length

        Me._messageLogWriter.WriteMessage(String.Format("{0} [{1}]", sender.DisplayName, sender.PassportName), message)
        ConvertTextToObjects(rtbLog, beforeLength, rtbLog.Text.Length - 1)
    End Sub

    Protected Sub ConvertTextToObjects(ByVal richTextBox As CustomRichTextBox, ByVal startIndex As Integer, ByVal endIndex As Integer)
        WinApi.SuspendPainting(richTextBox)

        ' ReadOnly is lifted so the quick text can be removed and pictures inserted in the
        ' read-only log. The original state and selection are restored afterwards.
        Dim isReadOnly As Boolean = richTextBox.ReadOnly
        richTextBox.ReadOnly = False

        Dim selStart As Integer = richTextBox.SelectionStart
        Dim selLength As Integer = richTextBox.SelectionLength

        ' Each emoticon's matches are replaced before the next emoticon scans, so entries earlier
        ' in Program.Emoticons win where quick texts overlap.
        For Each emoticon As EmoticonInfo In Program.Emoticons
            Dim findStartPos As Integer
            Dim findEndPos As Integer = startIndex - 1
            Do
                ' The search starts QuickText.Length − 1 characters before the last position, so a
                ' quick text that straddles startIndex is still found. Example: for ":)" with
                ' startIndex 10 and endIndex 20, findStartPos is 8 and the count is Min(14,
                ' TextLength − 8).
                findStartPos = Math.Max(findEndPos - emoticon.QuickText.Length + 1, 0)
                ' The case-insensitive search is capped at the text's end, and −1 ends the scan
                ' for this emoticon.
                findEndPos = richTextBox.Text.IndexOf(emoticon.QuickText, findStartPos, Math.Min(endIndex - findEndPos + emoticon.QuickText.Length + emoticon.QuickText.Length - 1, richTextBox.Text.Length - findStartPos), StringComparison.InvariantCultureIgnoreCase)

                If findEndPos = -1 Then
                    Exit Do
                Else
                    richTextBox.Select(findEndPos, emoticon.QuickText.Length)
                    richTextBox.SelectedText = String.Empty

                    Dim picture As New PictureBox
                    picture.SizeMode = PictureBoxSizeMode.AutoSize
                    ' The picture starts far outside the visible area, and InsertControl places it
                    ' at the index where the quick text was removed.
                    picture.Location = New Point(Short.MaxValue, Short.MaxValue)
                    picture.Image = emoticon.Image
                    ' The Tag keeps the quick text so that GetTextForPicture can recover it.
                    picture.Tag = emoticon.QuickText
                    richTextBox.Controls.Add(picture)
                    richTextBox.InsertControl(findEndPos, picture)
                End If
            Loop
        Next emoticon

        richTextBox.SelectionStart = selStart
        richTextBox.SelectionLength = selLength
        richTextBox.ReadOnly = isReadOnly

        WinApi.ResumePainting(richTextBox)
        richTextBox.Invalidate()
    End Sub

    Private Sub rtbLog_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles rtbLog.KeyPress
        ' An unmodified key press in the log is discarded, and focus moves to the message box.
        ' Shortcuts such as Ctrl+C still act on the log.
        If Control.ModifierKeys = Keys.None Then
            e.Handled = True
            Me.rtbMessage.Select()
        End If
    End Sub

    Private Sub rtbLog_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbLog.MouseDown
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                Me.rtbLog.Select()
                ' The strip also serves as a menu item's drop-down. Its OwnerItem is cleared only
                ' while Show opens it at the click point, then put back.
                Dim oiTemp As ToolStripItem = Me.cmsEdit.OwnerItem
                Me.cmsEdit.OwnerItem = Nothing
                Me.cmsEdit.Show(Me.rtbLog, e.Location)
                Me.cmsEdit.OwnerItem = oiTemp
                Exit Select
        End Select
    End Sub

    Private Sub rtbMessage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbMessage.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter sends, and Shift+Enter falls through as a normal line break. While signed
                ' out, Enter is also left to insert a line break.
                If Not e.Shift Then
                    If Not Me._msgrClient.IsSignedIn Then Exit Select
                    e.SuppressKeyPress = True
                    ' Mono's PerformClick clicks a disabled item too, so an empty box is not sent.
                    If Me.bMessageSend.Enabled Then Me.bMessageSend.PerformClick()
                End If
                Exit Select
        End Select

    End Sub

    Private Sub rtbMessage_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbMessage.MouseDown
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Right
                Me.rtbMessage.Select()
                Dim oiTemp As ToolStripItem = Me.cmsEdit.OwnerItem
                Me.cmsEdit.OwnerItem = Nothing
                Me.cmsEdit.Show(Me.rtbMessage, e.Location)
                Me.cmsEdit.OwnerItem = oiTemp
                Exit Select
        End Select
    End Sub

    Private Sub rtbMessage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rtbMessage.TextChanged
        ' The scan runs from the lower of the previous and current caret to the higher of the
        ' current selection end and the previous caret, capped at the length. Typing one character
        ' after a caret at 5 gives 5 to 6, and pasting ten characters there gives 5 to 15.
        Dim conversionStartIndex As Integer = Math.Min(Me.rtbMessage.SelectionStart, Me._prevSelectionStart)
        Dim conversionEndIndex As Integer = Math.Min(Math.Max(Me.rtbMessage.SelectionStart + Me.rtbMessage.SelectionLength, Me._prevSelectionStart), Me.rtbMessage.Text.Length)

        Me.ConvertTextToObjects(Me.rtbMessage, conversionStartIndex, conversionEndIndex)

        Me._prevSelectionStart = Me.rtbMessage.SelectionStart
        Me._prevSelectionEnd = Me.rtbMessage.SelectionStart + Me.rtbMessage.SelectionLength

        ' The typing notice and the Send button state are updated only while the client is
        ' connected.
        If Not Me._convClient.IsConnected Then Exit Sub

        ' Start on a running timer does not reset it. While typing continues, one notification
        ' goes out per timer interval, after each Tick stops the timer.
        If Not Me.tmrTypingNotification.Enabled Then Me._convClient.SendTypingUserNotification()
        Me.tmrTypingNotification.Start()

        Me.bMessageSend.Enabled = Me.rtbMessage.TextLength > 0
    End Sub

    Private Sub tmrTypingNotification_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTypingNotification.Tick
        ' Stopping the timer re-arms the notification in rtbMessage_TextChanged.
        Me.tmrTypingNotification.Stop()
    End Sub

    Private Sub tmrTypingUser_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The sender is the per-contact timer, so the status clears once. The timer stays in
        ' components until the next control message from that passport name replaces it.
        DirectCast(sender, Timer).Stop()
        Me.lMessageStatus.Text = String.Empty
    End Sub

    Private Sub EmoticonsPopup_EmoticonSelected(ByVal sender As Object, ByVal e As EmoticonSelectedEventArgs)
        ' Every window that was loaded is subscribed; only the one that opened the popup owns it.
        If EmoticonsPopup.Owner IsNot Me Then Exit Sub
        ' Without a window manager, Mono raises no LostFocus when the popup hides itself.
        Me.bMessageInsertEmoticon.Checked = False
        ' The quick text is inserted at the caret, and the resulting TextChanged converts it into
        ' a picture.
        Me.rtbMessage.SelectedText = e.EmoticonInfo.QuickText
    End Sub

    Private Sub EmoticonsPopup_GotFocus(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Private Sub EmoticonsPopup_LostFocus(ByVal sender As Object, ByVal e As EventArgs)
        ' Under a window manager, Mono raises LostFocus on the popup as it is shown, while it is
        ' still the active window or holds the focus.
        If EmoticonsPopup.Owner IsNot Me OrElse Form.ActiveForm Is EmoticonsPopup OrElse EmoticonsPopup.ContainsFocus Then Exit Sub
        ' Unchecking the button hides the popup through its CheckedChanged handler.
        Me.bMessageInsertEmoticon.Checked = False
    End Sub

#Region " Client Message Events "

    Protected Friend Sub RaiseTextMessageReceived(ByVal sender As Object, ByVal e As TextMessageReceivedEventArgs)
        ' Other code can feed a message into this window as if its client had raised it, and the
        ' message takes the same Invoke path.
        Me._convClient_TextMessageRecieved(sender, e)
    End Sub

    Private Sub tmrKeepAlive_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrKeepAlive.Tick
        If Not Me._convClient.IsConnected Then Exit Sub

        ' Keep-alives are sent only while connected.
        Me._convClient.SendKeepAliveMessage()
    End Sub

    Private Sub _convClient_SessionAuthenticated(ByVal sender As Object, ByVal e As EventArgs) Handles _convClient.SessionAuthenticated
        ' Client events may be raised on another thread. Invoke re-enters this handler on the UI
        ' thread, where InvokeRequired is False, and blocks the raising thread until it returns.
        ' The handlers below follow the same pattern.
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(Of EventArgs)(AddressOf _convClient_SessionAuthenticated), sender, e)
        Else
            Me.UpdateParticipantsList()
        End If
    End Sub

    Private Sub _convClient_ParticipantJoined(ByVal sender As Object, ByVal e As ContactEventArgs) Handles _convClient.ParticipantJoined
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(Of ContactEventArgs)(AddressOf _convClient_ParticipantJoined), sender, e)
        Else
            Me.UpdateParticipantsList()
        End If
    End Sub

    Private Sub _convClient_ParticipantLeft(ByVal sender As Object, ByVal e As ContactEventArgs) Handles _convClient.ParticipantLeft
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(Of ContactEventArgs)(AddressOf _convClient_ParticipantLeft), sender, e)
        Else
            Me.UpdateParticipantsList()
        End If
    End Sub

    Private Sub _convClient_ControlMessageRecieved(ByVal sender As Object, ByVal e As ControlMessageReceivedEventArgs) Handles _convClient.ControlMessageRecieved
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(Of ControlMessageReceivedEventArgs)(AddressOf _convClient_ControlMessageRecieved), sender, e)
        Else
            Me.lMessageStatus.Text = String.Format("{0} is typing a message.", e.Sender.DisplayName)

            ' Each sender gets one typing timer, kept in components under the passport name. Any
            ' earlier timer for that sender is stopped, disposed and removed first. The new timer
            ' clears the status once, after the same 6000 ms used by the outgoing typing timer.
            Dim tmr As Timer = DirectCast(Me.components.Components.Item(e.Sender.PassportName), Timer)
            If tmr IsNot Nothing Then
                tmr.Stop()
                tmr.Dispose()
                Me.components.Remove(tmr)
            End If
            tmr = New Timer
            tmr.Interval = Me.tmrTypingNotification.Interval
            tmr.Start()
            Me.components.Add(tmr, e.Sender.PassportName)
            ' The Tick handler is attached after Start. Ticks arrive only through this thread's
            ' message loop, so none can be missed.
            AddHandler tmr.Tick, AddressOf tmrTypingUser_Tick
        End If
    End Sub

    Private Sub _convClient_TextMessageSendFailed(ByVal sender As Object, ByVal e As TextMessageSendFailedEventArgs) Handles _convClient.TextMessageSendFailed
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(Of TextMessageSendFailedEventArgs)(AddressOf _convClient_TextMessageSendFailed), sender, e)
        Else
            Me._messageLogWriter.WriteNotification("Failed to send text message.", Drawing.Color.Red)
        End If
    End Sub

    Private Sub _convClient_TextMessageRecieved(ByVal sender As Object, ByVal e As TextMessageReceivedEventArgs) Handles _convClient.TextMessageRecieved
        If Me.InvokeRequired Then
            Me.Invoke(New EventHandler(Of TextMessageReceivedEventArgs)(AddressOf _convClient_TextMessageRecieved), sender, e)
        Else
            ' An incoming message flashes the window when it is not active, and it clears any
            ' typing status.
            If Form.ActiveForm IsNot Me Then
                WinApi.StartFlashing(Me, True)
            End If

            Me.lMessageStatus.Text = String.Empty

            Me.WriteTextMessageToLog(e.Sender, e.Text)

            ' The Using block disposes the player after Play is called.
            Dim soundPlayer As New Media.SoundPlayer(My.Resources.newMessageSound)
            Using soundPlayer
                soundPlayer.Play()
            End Using
        End If
    End Sub

#End Region

End Class
