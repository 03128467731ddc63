''' <summary>
''' Exposes the passport name typed into the dialog's text box to callers.
''' </summary>
Public Class AddContactDialog

    Public ReadOnly Property ContactPassportName() As String
        Get
            Return Me.tbPassportName.Text
        End Get
    End Property

End Class
