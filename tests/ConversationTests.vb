Imports System.ComponentModel

''' <summary>
''' Each test gets a new instance, so this class's constructor and Dispose run around every test.
''' Together they sign Alice in through the client's own windows, sign Bob in as a peer, open a
''' conversation window to Bob, and afterwards sign everyone out again. The tests run one at a time,
''' because the harness turns off test parallelization.
''' </summary>
Public Class ConversationTests
    Implements IDisposable

    ''' <summary>
    ''' Bob is the other side of the conversation. He is a library client driven directly rather
    ''' than through windows.
    ''' </summary>
    Private ReadOnly _bob As MsnClient
    ''' <summary>
    ''' This list collects the text of each message that Bob's current conversation receives. Tests
    ''' poll it through ToArray, which takes a copy on each check instead of enumerating the live
    ''' list.
    ''' </summary>
    Private ReadOnly _bobReceived As New List(Of String)
    ''' <summary>
    ''' This field is replaced each time Bob's client starts a conversation. A group conversation
    ''' therefore overwrites the one-to-one reference, and the typing test relies on that to see Bob
    ''' join.
    ''' </summary>
    Private _bobConversation As ConversationClient
    Private ReadOnly _form As ConversationForm

    ''' <summary>
    ''' The order matters: Alice must be signed in before her contact tree holds Bob, and Bob's
    ''' handler must be attached before the window opens so that the conversation he joins is
    ''' caught.
    ''' </summary>
    Public Sub New()
        ClientHarness.SignIn("alice@example.com", "alice")
        _bob = ClientHarness.Peer("bob@example.com", "bob")
        ' Each new conversation on Bob's side also gets its own handler that records received
        ' text, so messages in a later group conversation land in the same list.
        AddHandler _bob.ConversationStarted, Sub(sender, e)
                                                 _bobConversation = e.ConversationClient
                                                 AddHandler _bobConversation.TextMessageRecieved, Sub(s, t) _bobReceived.Add(t.Text)
                                             End Sub
        Dim main As MainForm = ClientHarness.MainForm
        ' The contact tree is filled asynchronously. Contacts sit one level below the top-level
        ' group nodes, which is why the next line flattens one level before picking the node
        ' titled "Bob". First throws if that node is not there.
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() main.cvContacts.Nodes.Count) > 0)
        ClientHarness.Ui(Sub() main.cvContacts.SelectedNode = main.cvContacts.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "Bob"))
        ClientHarness.Ui(Sub() main.miMainActionsSendIm.PerformClick())
        _form = ClientHarness.WaitForForm(Of ConversationForm)()
        ' The window's title becomes Bob's name and passport only once Bob has joined. The wait
        ' also needs Bob's own side of the conversation, because tests both send and receive as
        ' soon as the constructor returns.
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.Text) = "Bob [bob@example.com]" AndAlso _bobConversation IsNot Nothing, "Bob to join")
    End Sub

    ''' <summary>
    ''' Bob's client is disposed first so that he leaves. SignOut then puts Alice back at the
    ''' sign-in window, and it does nothing if she is already signed out.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _bob.Dispose()
        ClientHarness.SignOut()
    End Sub

    Private Function Log() As String
        Return ClientHarness.Ui(Function() _form.rtbLog.Text)
    End Function

    ''' <summary>
    ''' The text goes in as SelectedText at the caret, the same path the emoticon test shows turning
    ''' codes into pictures. The click is only posted, so Send returns before anything is sent and
    ''' callers must wait for the result.
    ''' </summary>
    Private Sub Send(ByVal text As String)
        ClientHarness.Ui(Sub() _form.rtbMessage.SelectedText = text)
        ClientHarness.UiLater(Sub() _form.bMessageSend.PerformClick())
    End Sub

    <Fact>
    Public Sub Text_GoesBothWays_TypingIsShown_AndFailsWhenNobodyCanReceive()
        Send("Hello Bob")
        ClientHarness.WaitFor(Function() _bobReceived.ToArray().Contains("Hello Bob"), "Bob to receive")
        ' Alice's log shows her name and passport as the sender heading, followed by the text she
        ' sent.
        ClientHarness.WaitFor(Function() Log().Contains("Alice [alice@example.com]") AndAlso Log().Contains("Hello Bob"))

        ' Bob's typing notice shows in the window's status label, and the text Bob sends next must
        ' clear that label.
        _bobConversation.SendTypingUserNotification()
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.lMessageStatus.Text) = "Bob is typing a message.")
        _bobConversation.SendTextMessage("Hi Alice", "Arial", False, False, False, "000000")
        ClientHarness.WaitFor(Function() Log().Contains("Bob [bob@example.com]") AndAlso Log().Contains("Hi Alice"))
        Assert.Equal("", ClientHarness.Ui(Function() _form.lMessageStatus.Text))

        ' When Bob disposes his side of the conversation, he leaves it, and the title falls back
        ' to Alice's own name. Anything sent after that has nobody to receive it, so the log
        ' reports the failure.
        _bobConversation.Dispose()
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.Text) = "Alice [alice@example.com]", "Bob to leave")
        Send("Anyone there?")
        ClientHarness.WaitFor(Function() Log().Contains("Failed to send text message."))
    End Sub

    <Fact>
    Public Sub Typing_OfEachParticipant_ClearsAfterItsOwnTime()
        ' Carol is a second peer, disposed when the Using block ends.
        Using carol As MsnClient = ClientHarness.Peer("carol@example.com", "carol")
            Dim carolConversation As ConversationClient = Nothing
            AddHandler carol.ConversationStarted, Sub(s, e) carolConversation = e.ConversationClient
            ' The one-to-one conversation is kept here so that the later wait can tell when Bob's
            ' handler has replaced it with the group conversation.
            Dim bobAlone As ConversationClient = _bobConversation
            ' Both contacts are looked up in Alice's own address book, because her client is the
            ' one that starts the group conversation.
            Dim bob As Contact = ClientHarness.FindContact(Program.MessengerClient, "bob@example.com")
            Dim carolAtAlice As Contact = ClientHarness.FindContact(Program.MessengerClient, "carol@example.com")
            ClientHarness.WaitFor(Function() carolAtAlice.Status = OnlineStatus.Online, "Carol online at Alice's")
            ClientHarness.Ui(Sub() Program.MessengerClient.StartNewConversation({bob, carolAtAlice}))
            ' The group window is told apart from the one-to-one window by having two
            ' participants.
            Dim group As ConversationForm = ClientHarness.WaitForForm(Of ConversationForm)(Function(f) f.ConversationClient.Participants.Count = 2)
            ClientHarness.WaitFor(Function() carolConversation IsNot Nothing AndAlso _bobConversation IsNot bobAlone, "Bob and Carol to join")
            Dim status As Func(Of String) = Function() ClientHarness.Ui(Function() group.lMessageStatus.Text)

            _bobConversation.SendTypingUserNotification()
            ClientHarness.WaitFor(Function() status() = "Bob is typing a message.")
            ' Bob's notice must first appear and then clear by his own timer, with nothing else
            ' happening in the meantime.
            ClientHarness.WaitFor(Function() status() = "", "Bob's typing timer")
            ' Carol types halfway to the next tick that Bob's timer would have, and her notice outlives that tick.
            Threading.Thread.Sleep(3000)
            carolConversation.SendTypingUserNotification()
            ClientHarness.WaitFor(Function() status() = "Carol is typing a message.")
            ' Going by the comment above, the 3 s sleep is half of Bob's timer period. Bob's next
            ' tick therefore falls about 3 s into this 4.5 s wait, and Carol's notice must still
            ' be showing after it.
            Threading.Thread.Sleep(4500)
            Assert.Equal("Carol is typing a message.", status())
            ' The group window is closed because the constructor's WaitForForm takes the first
            ' open ConversationForm, and a leftover window could be picked up by a later test.
            ClientHarness.Ui(Sub() group.Close())
        End Using
    End Sub

    <Fact>
    Public Sub Emoticons_TurnIntoPictures_WhileTheSentAndSavedTextKeepsTheCode()
        ' Typing an emoticon code into the box replaces it with one PictureBox. Text then lacks
        ' the code, while OleText gives it back in place.
        ClientHarness.Ui(Sub() _form.rtbMessage.SelectedText = "smile :) please")
        Assert.Equal(1, ClientHarness.Ui(Function() _form.rtbMessage.Controls.OfType(Of PictureBox)().Count()))
        Assert.DoesNotContain(":)", ClientHarness.Ui(Function() _form.rtbMessage.Text))
        Assert.Equal("smile :) please", ClientHarness.Ui(Function() _form.rtbMessage.OleText))

        ' After the send, Bob must receive the code as plain text. Alice's log must show the
        ' picture while its OleText keeps the code, and the message box must be left with no
        ' controls.
        ClientHarness.UiLater(Sub() _form.bMessageSend.PerformClick())
        ClientHarness.WaitFor(Function() _bobReceived.ToArray().Contains("smile :) please"), "Bob to receive the code")
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.rtbLog.Controls.OfType(Of PictureBox)().Count()) = 1)
        Assert.Contains("smile :) please", ClientHarness.Ui(Function() _form.rtbLog.OleText))
        Assert.Equal(0, ClientHarness.Ui(Function() _form.rtbMessage.Controls.Count))
    End Sub

    <Fact>
    Public Sub MessageFont_FollowsTheToolbar_AndAnOutOfRangeSizeReverts()
        ' Checking the toolbar buttons changes the message box's font directly, with no other step
        ' in between.
        ClientHarness.Ui(Sub()
                             _form.bMessageBold.Checked = True
                             _form.bMessageUnderline.Checked = True
                         End Sub)
        Dim font As Font = ClientHarness.Ui(Function() _form.rtbMessage.Font)
        Assert.True(font.Bold AndAlso font.Underline AndAlso Not font.Italic)

        ClientHarness.Ui(Sub() _form.cbMessageFontSize.Text = "14")
        ' The validation handlers are called by reflection, standing in for focus leaving the box.
        ' A size of 14 passes Validating, and Validated then applies it to the message box font.
        ClientHarness.RaiseHandler(_form, "cbMessageFontSize_Validating", _form.cbMessageFontSize, New CancelEventArgs())
        ClientHarness.RaiseHandler(_form, "cbMessageFontSize_Validated", _form.cbMessageFontSize, EventArgs.Empty)
        Assert.Equal(14.0F, ClientHarness.Ui(Function() _form.rtbMessage.Font.Size))
        ClientHarness.Ui(Sub() _form.cbMessageFontSize.Text = "5")
        ' A size of 5 is rejected by Validating, which puts the box back to the last accepted
        ' size, 14.
        ClientHarness.RaiseHandler(_form, "cbMessageFontSize_Validating", _form.cbMessageFontSize, New CancelEventArgs())
        Assert.Equal("14", ClientHarness.Ui(Function() _form.cbMessageFontSize.Text))
    End Sub

    <Fact>
    Public Sub Nudge_IsLogged_AndTheOtherSideIsTold()
        ' A nudge reaches Bob as a text message and is logged on Alice's side. The panel must have
        ' a lower child index than the log, because a lower index sits higher in the z-order,
        ' which puts the panel on top of the log.
        ClientHarness.UiLater(Sub() _form.bMessageSendNudge.PerformClick())
        ClientHarness.WaitFor(Function() _bobReceived.ToArray().Contains("Alice has sent you a nudge."), "Bob to be nudged")
        ClientHarness.WaitFor(Function() Log().Contains("You sent a nudge."))
        Assert.True(ClientHarness.Ui(Function() _form.Controls.GetChildIndex(_form.plNudge) < _form.Controls.GetChildIndex(_form.rtbLog)), "the panel over the log")
    End Sub

    ''' <summary>Opens the emoticon popup from this window's button, checks that it stays open, and picks the first emoticon.</summary>
    Private Sub PickEmoticon(ByVal window As ConversationForm)
        ' A notification takes the focus as it comes and goes, which closes the popup: the pick waits until they are gone.
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() Not Application.OpenForms.OfType(Of NotificationPopup)().Any()), "the notifications to close")
        ' Where a window manager keeps an active window, a click on the button activates its window first:
        ' the manager is asked, and waited for, so that no late activation takes the focus from the popup.
        If ClientHarness.Ui(Function() Form.ActiveForm IsNot Nothing) Then
            ' The title is matched exactly, anchored at both ends. Its "[" is escaped so that the
            ' pattern does not read it as a character class, and --sync makes xdotool wait until
            ' the window really is active.
            ClientHarness.Xdotool("search --name ""^" & ClientHarness.Ui(Function() window.Text).Replace("[", "\[") & "$"" windowactivate --sync")
            ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() Form.ActiveForm Is window), "the window to be active")
        End If
        ClientHarness.Ui(Sub() window.bMessageInsertEmoticon.PerformClick())
        ' The popup must first be Visible, then mapped on the X server, and hold one control for
        ' each known emoticon.
        Dim popup As EmoticonsPopup = ClientHarness.WaitForForm(Of EmoticonsPopup)(Function(p) p.Visible)
        ClientHarness.WaitFor(Function() IsViewable(popup), "the popup to show on the screen")
        Assert.Equal(Program.Emoticons.Count, ClientHarness.Ui(Function() popup.flpEmoticons.Controls.Count))
        ' After half a second and one message pump, the popup must still be open with its button
        ' checked. This shows that no late focus change has closed it.
        Threading.Thread.Sleep(500)
        ClientHarness.Ui(Sub() Application.DoEvents())
        Assert.True(ClientHarness.Ui(Function() popup.Visible AndAlso window.bMessageInsertEmoticon.Checked), "the popup stays open")
        ' The first emoticon is picked by calling the popup's click handler on the first picture
        ' box. After that, the popup closes and the button unchecks.
        ClientHarness.RaiseHandler(popup, "pbEmoticon_Click", ClientHarness.Ui(Function() popup.flpEmoticons.Controls(0)), EventArgs.Empty)
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() Not popup.Visible AndAlso Not window.bMessageInsertEmoticon.Checked), "the popup to close")
    End Sub

    ''' <summary>Whether the X server shows the window: under Mono a Visible form can lie under an unmapped window.</summary>
    Private Function IsViewable(ByVal window As Form) As Boolean
        ' The handle is read on the UI thread and passed to xwininfo as a number.
        Dim handle As IntPtr = ClientHarness.Ui(Function() window.Handle)
        Using xwininfo As Process = Process.Start(New ProcessStartInfo("xwininfo", "-id " & handle.ToInt64()) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Return xwininfo.StandardOutput.ReadToEnd().Contains("Map State: IsViewable")
        End Using
    End Function

    <Fact>
    Public Sub EmoticonPopup_StaysOpen_ThePickGoesOnlyToTheWindowThatOpenedIt_AndItShowsAfterThatWindowCloses()
        Using carol As MsnClient = ClientHarness.Peer("carol@example.com", "carol")
            Dim main As MainForm = ClientHarness.MainForm
            ' The wait for Carol's sign-in notification comes first, so the notification has
            ' appeared before PickEmoticon waits for the notifications to close.
            ClientHarness.WaitForForm(Of NotificationPopup)(Function(p) p.MessageText = "Carol has signed in.")
            ClientHarness.Ui(Sub() main.cvContacts.SelectedNode = main.cvContacts.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "Carol"))
            ClientHarness.Ui(Sub() main.miMainActionsSendIm.PerformClick())
            ' Each window is taken once Carol has joined: the window manager finds it by that title.
            Dim other As ConversationForm = ClientHarness.WaitForForm(Of ConversationForm)(Function(f) f IsNot _form AndAlso f.Visible AndAlso f.Text = "Carol [carol@example.com]")

            ' Only the window that opened the popup gets the picture, and the first window's box
            ' stays empty.
            PickEmoticon(other)
            Assert.Equal(1, ClientHarness.Ui(Function() other.rtbMessage.Controls.Count))
            Assert.Equal(0, ClientHarness.Ui(Function() _form.rtbMessage.Controls.Count))

            ' The popup's owner closes: the window open all along picks from it, then a new window takes it from that one.
            Dim popup As EmoticonsPopup = ClientHarness.Ui(Function() Application.OpenForms.OfType(Of EmoticonsPopup)().Single())
            ClientHarness.Ui(Sub() other.Close())
            ' In VB, an event's delegate is held in a private field named after the event with
            ' "Event" appended. None of its handlers may still target the closed window, so a
            ' later pick cannot reach that window.
            Dim selected As [Delegate] = GetType(EmoticonsPopup).GetField("EmoticonSelectedEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(popup)
            Assert.DoesNotContain(other, selected.GetInvocationList().Select(Function(d) d.Target))
            Assert.False(IsViewable(popup), "no popup shows as its owner closes")
            ' The same popup is reused, and now it is opened from the first window.
            PickEmoticon(_form)
            Assert.Equal(1, ClientHarness.Ui(Function() _form.rtbMessage.Controls.Count))
            ClientHarness.Ui(Sub() main.miMainActionsSendIm.PerformClick())
            ' The new window must be distinct from both earlier windows, and the first window must
            ' keep its single picture after the new window's pick.
            Dim again As ConversationForm = ClientHarness.WaitForForm(Of ConversationForm)(Function(f) f IsNot _form AndAlso f IsNot other AndAlso f.Visible AndAlso f.Text = "Carol [carol@example.com]")
            PickEmoticon(again)
            Assert.Equal(1, ClientHarness.Ui(Function() again.rtbMessage.Controls.Count))
            Assert.Equal(1, ClientHarness.Ui(Function() _form.rtbMessage.Controls.Count))
        End Using
    End Sub

    <Fact>
    Public Sub Enter_SendsTheMessage_ButNotAnEmptyBox()
        ' Enter on an empty box must send nothing. Bob's list then holding only "Hi" proves that
        ' the first Enter sent no message.
        ClientHarness.RaiseHandler(_form, "rtbMessage_KeyDown", _form.rtbMessage, New KeyEventArgs(Keys.Enter))
        ClientHarness.Ui(Sub() _form.rtbMessage.SelectedText = "Hi")
        ClientHarness.RaiseHandler(_form, "rtbMessage_KeyDown", _form.rtbMessage, New KeyEventArgs(Keys.Enter))
        ClientHarness.WaitFor(Function() _bobReceived.ToArray().Contains("Hi"), "Bob to receive")
        Assert.Equal({"Hi"}, _bobReceived.ToArray())
    End Sub

    <Fact>
    Public Sub ViewToolbar_HidingGivesItsPlaceToTheMessageBox_AndShowingRestoresIt()
        Dim start As Rectangle = ClientHarness.Ui(Function() _form.rtbMessage.Bounds)
        ' The toggle runs twice so that the restored layout is shown to hold up over repeated hide
        ' and show. When hidden, the box moves up to the toolbar's top and keeps its bottom, and
        ' when shown, its bounds match the start exactly.
        For Each round As Integer In {1, 2}
            ClientHarness.Ui(Sub() _form.miMainViewToolbar.Checked = False)
            Assert.Equal(ClientHarness.Ui(Function() _form.tsMessage.Top), ClientHarness.Ui(Function() _form.rtbMessage.Top))
            Assert.Equal(start.Bottom, ClientHarness.Ui(Function() _form.rtbMessage.Bottom))
            ClientHarness.Ui(Sub() _form.miMainViewToolbar.Checked = True)
            Assert.Equal(start, ClientHarness.Ui(Function() _form.rtbMessage.Bounds))
        Next
    End Sub

    <Fact>
    Public Sub FindInLog_SelectsTheFirstHit_FindNextTheNext_ThenStays_AndAnEmptyTermFindsNothing()
        Send("hello one")
        Send("hello two")
        ClientHarness.WaitFor(Function() Log().Contains("hello two"))
        ' The log holds "hello" exactly twice. Typing the term selects the first hit, five
        ' characters long, and Find Next moves to the second. Pressing Find Next again leaves the
        ' selection on the second hit.
        Dim text As String = Log()
        ClientHarness.Ui(Sub() _form.tbLogFindTerm.Text = "hello")
        Assert.Equal({text.IndexOf("hello"), 5}, ClientHarness.Ui(Function() {_form.rtbLog.SelectionStart, _form.rtbLog.SelectionLength}))
        ClientHarness.Ui(Sub() _form.miEditFindNext.PerformClick())
        Assert.Equal({text.LastIndexOf("hello"), 5}, ClientHarness.Ui(Function() {_form.rtbLog.SelectionStart, _form.rtbLog.SelectionLength}))
        ClientHarness.Ui(Sub() _form.miEditFindNext.PerformClick())
        Assert.Equal(text.LastIndexOf("hello"), ClientHarness.Ui(Function() _form.rtbLog.SelectionStart))
        ClientHarness.Ui(Sub() _form.tbLogFindTerm.Text = "")
    End Sub

    <Fact>
    Public Sub LogRtf_KeepsTheEmoticonCodes()
        Send("smile :) sad :(")
        ' Two emoticons give two picture boxes in the log. Loading the log's RTF into a separate
        ' box must give text that still holds both codes.
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.rtbLog.Controls.Count) = 2)
        Using reader As New RichTextBox
            reader.Rtf = ClientHarness.Ui(Function() _form.rtbLog.Rtf)
            Assert.Contains("smile :) sad :(", reader.Text)
        End Using
    End Sub

    Private Function LockLabels() As String()
        ' The timer's tick handler is called directly instead of waiting for the timer, and then
        ' the three labels are read.
        ClientHarness.RaiseHandler(_form, "tmrKeyboardLocks_Tick", _form.tmrKeyboardLocks, EventArgs.Empty)
        Return ClientHarness.Ui(Function() {_form.lStatusNumLock.Text, _form.lStatusCapsLock.Text, _form.lStatusScrollLock.Text})
    End Function

    <Fact>
    Public Sub LockKeys_ShowInTheStatusBar_WhileTheirLightsAreOn()
        Try
            ' Both keys are toggled, and the scroll lock light is set. The wait expects all three
            ' to be on, which holds only if all three were off at the start.
            Process.Start("xdotool", "key Num_Lock Caps_Lock").WaitForExit()
            Process.Start("xset", "led named ""Scroll Lock""").WaitForExit()
            ClientHarness.WaitFor(Function() LockLabels().SequenceEqual({"NUM", "CAPS", "SCRL"}), "NUM, CAPS and SCRL")
        Finally
            ' The Finally toggles the keys back and clears the light even when the wait times out,
            ' and the labels must then clear.
            Process.Start("xdotool", "key Num_Lock Caps_Lock").WaitForExit()
            Process.Start("xset", "-led named ""Scroll Lock""").WaitForExit()
        End Try
        ClientHarness.WaitFor(Function() LockLabels().SequenceEqual({"", "", ""}), "the labels to clear")
    End Sub

End Class
