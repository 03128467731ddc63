''' <summary>
''' Holds one emoticon: its name, quick text, image and, optionally, the stream its image came from.
''' The constructors chain from three arguments to two to none, so each one leaves the fields it is
''' not given as Nothing. EmoticonsPopup keeps the info in each picture box's Tag and disposes the
''' stream when it closes.
''' </summary>
Public Class EmoticonInfo

    Public _name As String
    Public _quickText As String
    Public _image As System.Drawing.Image
    ''' <summary>
    ''' EmoticonsPopup disposes this stream, if set, when the popup closes.
    ''' </summary>
    Public _imageResourceStream As IO.Stream

    Public Property Name() As String
        Get
            Return _name
        End Get
        Set(ByVal value As String)
            _name = value
        End Set
    End Property

    Public Property QuickText() As String
        Get
            Return _quickText
        End Get
        Set(ByVal value As String)
            _quickText = value
        End Set
    End Property

    Public Property Image() As System.Drawing.Image
        Get
            Return _image
        End Get
        Set(ByVal value As System.Drawing.Image)
            _image = value
        End Set
    End Property

    Public Property ImageResourceStream() As IO.Stream
        Get
            Return _imageResourceStream
        End Get
        Set(ByVal value As IO.Stream)
            _imageResourceStream = value
        End Set
    End Property

    Public Sub New(ByVal name As String, ByVal quickText As String, ByVal image As System.Drawing.Image)
        Me.new(name, quickText)
        Me._image = image
    End Sub

    Public Sub New(ByVal name As String, ByVal quickText As String)
        Me.New()
        Me._name = name
        Me._quickText = quickText
    End Sub

    Public Sub New()
    End Sub
End Class
