''' <summary>
''' Carries the emoticon clicked in EmoticonsPopup to EmoticonSelected handlers. It is set once at
''' construction and is read-only.
''' </summary>
Public Class EmoticonSelectedEventArgs
    Inherits System.EventArgs

    Protected _emotInfo As EmoticonInfo

    Public ReadOnly Property EmoticonInfo() As EmoticonInfo
        Get
            Return _emotInfo
        End Get
    End Property

    Public Sub New(ByVal emoticonInfo As EmoticonInfo)
        MyBase.New()
        _emotInfo = emoticonInfo
    End Sub

End Class
