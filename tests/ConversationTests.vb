Imports System.ComponentModel

Public Class ConversationTests
    Implements IDisposable

    Private ReadOnly _bob As MsnClient
    Private ReadOnly _bobReceived As New List(Of String)
    Private _bobConversation As ConversationClient
    Private ReadOnly _form As ConversationForm

    Public Sub New()
        ClientHarness.SignIn("alice@example.com", "alice")
        _bob = ClientHarness.Peer("bob@example.com", "bob")
        AddHandler _bob.ConversationStarted, Sub(sender, e)
                                                 _bobConversation = e.ConversationClient
                                                 AddHandler _bobConversation.TextMessageRecieved, Sub(s, t) _bobReceived.Add(t.Text)
                                             End Sub
        Dim main As MainForm = ClientHarness.MainForm
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() main.cvContacts.Nodes.Count) > 0)
        ClientHarness.Ui(Sub() main.cvContacts.SelectedNode = main.cvContacts.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).First(Function(n) n.Text = "Bob"))
        ClientHarness.Ui(Sub() main.miMainActionsSendIm.PerformClick())
        _form = ClientHarness.WaitForForm(Of ConversationForm)()
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.Text) = "Bob [bob@example.com]" AndAlso _bobConversation IsNot Nothing, "Bob to join")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _bob.Dispose()
        ClientHarness.SignOut()
    End Sub

    Private Function Log() As String
        Return ClientHarness.Ui(Function() _form.rtbLog.Text)
    End Function

    Private Sub Send(ByVal text As String)
        ClientHarness.Ui(Sub() _form.rtbMessage.SelectedText = text)
        ClientHarness.UiLater(Sub() _form.bMessageSend.PerformClick())
    End Sub

    <Fact>
    Public Sub Text_GoesBothWays_TypingIsShown_AndFailsWhenNobodyCanReceive()
        Send("Hello Bob")
        ClientHarness.WaitFor(Function() _bobReceived.ToArray().Contains("Hello Bob"), "Bob to receive")
        ClientHarness.WaitFor(Function() Log().Contains("Alice [alice@example.com]") AndAlso Log().Contains("Hello Bob"))

        _bobConversation.SendTypingUserNotification()
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.lMessageStatus.Text) = "Bob is typing a message.")
        _bobConversation.SendTextMessage("Hi Alice", "Arial", False, False, False, "000000")
        ClientHarness.WaitFor(Function() Log().Contains("Bob [bob@example.com]") AndAlso Log().Contains("Hi Alice"))
        Assert.Equal("", ClientHarness.Ui(Function() _form.lMessageStatus.Text))

        _bobConversation.Dispose()
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.Text) = "Alice [alice@example.com]", "Bob to leave")
        Send("Anyone there?")
        ClientHarness.WaitFor(Function() Log().Contains("Failed to send text message."))
    End Sub

    <Fact>
    Public Sub Emoticons_TurnIntoPictures_WhileTheSentAndSavedTextKeepsTheCode()
        ClientHarness.Ui(Sub() _form.rtbMessage.SelectedText = "smile :) please")
        Assert.Equal(1, ClientHarness.Ui(Function() _form.rtbMessage.Controls.OfType(Of PictureBox)().Count()))
        Assert.DoesNotContain(":)", ClientHarness.Ui(Function() _form.rtbMessage.Text))
        Assert.Equal("smile :) please", ClientHarness.Ui(Function() _form.rtbMessage.OleText))

        ClientHarness.UiLater(Sub() _form.bMessageSend.PerformClick())
        ClientHarness.WaitFor(Function() _bobReceived.ToArray().Contains("smile :) please"), "Bob to receive the code")
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() _form.rtbLog.Controls.OfType(Of PictureBox)().Count()) = 1)
        Assert.Contains("smile :) please", ClientHarness.Ui(Function() _form.rtbLog.OleText))
        Assert.Equal(0, ClientHarness.Ui(Function() _form.rtbMessage.Controls.Count))
    End Sub

    <Fact>
    Public Sub MessageFont_FollowsTheToolbar_AndAnOutOfRangeSizeReverts()
        ClientHarness.Ui(Sub()
                             _form.bMessageBold.Checked = True
                             _form.bMessageUnderline.Checked = True
                         End Sub)
        Dim font As Font = ClientHarness.Ui(Function() _form.rtbMessage.Font)
        Assert.True(font.Bold AndAlso font.Underline AndAlso Not font.Italic)

        ClientHarness.Ui(Sub() _form.cbMessageFontSize.Text = "14")
        ClientHarness.RaiseHandler(_form, "cbMessageFontSize_Validating", _form.cbMessageFontSize, New CancelEventArgs())
        ClientHarness.RaiseHandler(_form, "cbMessageFontSize_Validated", _form.cbMessageFontSize, EventArgs.Empty)
        Assert.Equal(14.0F, ClientHarness.Ui(Function() _form.rtbMessage.Font.Size))
        ClientHarness.Ui(Sub() _form.cbMessageFontSize.Text = "5")
        ClientHarness.RaiseHandler(_form, "cbMessageFontSize_Validating", _form.cbMessageFontSize, New CancelEventArgs())
        Assert.Equal("14", ClientHarness.Ui(Function() _form.cbMessageFontSize.Text))
    End Sub

    <Fact>
    Public Sub Nudge_IsLogged_AndTheOtherSideIsTold()
        ClientHarness.UiLater(Sub() _form.bMessageSendNudge.PerformClick())
        ClientHarness.WaitFor(Function() _bobReceived.ToArray().Contains("Alice has sent you a nudge."), "Bob to be nudged")
        ClientHarness.WaitFor(Function() Log().Contains("You sent a nudge."))
    End Sub

End Class
