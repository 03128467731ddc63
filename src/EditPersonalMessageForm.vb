''' <summary>
''' Exposes the text box's contents as PersonalMessage, so a caller can preset and read back the
''' message.
''' </summary>
Public Class EditPersonalMessageForm

    Public Property PersonalMessage() As String
        Get
            Return tbPersonalMessage.Text
        End Get
        Set(ByVal value As String)
            tbPersonalMessage.Text = value
        End Set
    End Property

End Class
