''' <summary>
''' Exposes the current text of tbName as the read-only GroupName, read afresh on each access.
''' </summary>
Public Class AddGroupDialog

    Public ReadOnly Property GroupName() As String
        Get
            Return tbName.Text
        End Get
    End Property
End Class
