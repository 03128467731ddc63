' Stand-in for the messenger protocol library: its enumerations, event arguments and helpers.

Public Enum OnlineStatus
    Offline
    Online
    Busy
    Idle
    BeRightBack
    Away
    OnThePhone
    OutToLunch
    Hidden
End Enum

<Flags()> _
Public Enum ListFlag
    None = 0
    Contact = 1
    Allow = 2
    Block = 4
    Reverse = 8
    Pending = 16
End Enum

Public Enum SignOutCause
    UserRequest
    SignedInOutside
    ConnectionLost
End Enum

Public NotInheritable Class MsnHelper
    Private Sub New()
    End Sub

    Public Shared Function GetNameFromStatus(ByVal status As OnlineStatus) As String
        Select Case status
            Case OnlineStatus.BeRightBack
                Return "Be Right Back"
            Case OnlineStatus.OnThePhone
                Return "On The Phone"
            Case OnlineStatus.OutToLunch
                Return "Out To Lunch"
            Case OnlineStatus.Hidden
                Return "Appear Offline"
            Case Else
                Return status.ToString()
        End Select
    End Function
End Class

Public Class MailData
    Public Property InboxUnreadMessages As Integer
End Class

Public Class UserInitialData
    Public Property PostUrl As String
    Public Property FoldersUrl As String
    Public Property InboxUrl As String
    Public ReadOnly Property MailData As New MailData
End Class

Public Class DisconnectedEventArgs
    Inherits EventArgs
End Class

Public Class AuthenticationFailedEventArgs
    Inherits EventArgs
End Class

Public Class SignedOutEventArgs
    Inherits EventArgs
    Public Sub New(ByVal cause As SignOutCause)
        Me.Cause = cause
    End Sub
    Public ReadOnly Property Cause As SignOutCause
End Class

Public Class ContactEventArgs
    Inherits EventArgs
    Public Sub New(ByVal contact As Contact)
        Me.Contact = contact
    End Sub
    Public ReadOnly Property Contact As Contact
End Class

Public Class OnlineStatusChangedEventArgs
    Inherits ContactEventArgs
    Public Sub New(ByVal contact As Contact, ByVal previousStatus As OnlineStatus, ByVal isInitialNotification As Boolean)
        MyBase.New(contact)
        Me.PreviousStatus = previousStatus
        Me.IsInitialNotification = isInitialNotification
    End Sub
    Public ReadOnly Property PreviousStatus As OnlineStatus
    Public ReadOnly Property IsInitialNotification As Boolean
End Class

Public Class MembershipListContactsEventArgs
    Inherits EventArgs
    Public ReadOnly Property Contacts As New List(Of KeyValuePair(Of ListFlag, Contact))
End Class

Public Class NewConversationStartedEventArgs
    Inherits EventArgs
    Public Sub New(ByVal conversationClient As ConversationClient)
        Me.ConversationClient = conversationClient
    End Sub
    Public ReadOnly Property ConversationClient As ConversationClient
End Class

Public Class TextMessageReceivedEventArgs
    Inherits EventArgs
    Public Sub New(ByVal sender As Contact, ByVal text As String)
        Me.Sender = sender
        Me.Text = text
    End Sub
    Public ReadOnly Property Sender As Contact
    Public ReadOnly Property Text As String
End Class

Public Class ControlMessageReceivedEventArgs
    Inherits EventArgs
    Public Sub New(ByVal sender As Contact)
        Me.Sender = sender
    End Sub
    Public ReadOnly Property Sender As Contact
End Class

Public Class TextMessageSendFailedEventArgs
    Inherits EventArgs
End Class
