''' <summary>
''' Dialog that asks what to do about one contact and exposes the answer through read-only
''' properties. The constructor fills placeholders in the designer-set title, message and
''' default-option texts with the contact's passport name and viewable name. The caller reads
''' AllowBlockList and AddToContactList after the dialog closes. Both buttons only close the form.
''' </summary>
Public Class PendingContactDialog

    Public Enum AllowBlockListType
        Allow
        Block
        [Default]
    End Enum

    Protected _contact As Contact

    Public Sub New(ByVal contact As Contact)
        MyBase.New()

        InitializeComponent()

        _contact = contact

        Me.Text = String.Format(Me.Text, _contact.PassportName)
        Me.lbMessage.Text = String.Format(Me.lbMessage.Text, _contact.GetViewableName & " (" & contact.PassportName & ")")

        ' The default option's label states the current policy, "Allow" or "Block", taken from the
        ' client's AllowUnknownUsers at construction time; it is not refreshed later.
        Me.rbListDefault.Text = String.Format(Me.rbListDefault.Text, IIf(_contact.ContactList.MessengerClient.AllowUnknownUsers, "Allow", "Block"))
    End Sub

    Public ReadOnly Property Contact() As Contact
        Get
            Return _contact
        End Get
    End Property

    Public ReadOnly Property AllowBlockList() As AllowBlockListType
        Get
            ' If no radio button is checked, the getter ends without a Return and yields the
            ' enum's zero value, which is Allow.
            If rbListAllow.Checked Then
                Return AllowBlockListType.Allow
            ElseIf rbListBlock.Checked Then
                Return AllowBlockListType.Block
            ElseIf rbListDefault.Checked Then
                Return AllowBlockListType.Default
            End If
        End Get
    End Property

    Public ReadOnly Property AddToContactList() As Boolean
        Get
            Return cbAddToContactList.Checked
        End Get
    End Property

    Private Sub bOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bOk.Click
        Me.Close()
    End Sub

    Private Sub bCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bCancel.Click
        Me.Close()
    End Sub

End Class
