''' <summary>
''' Shows a notification window at the right edge of the screen's working area that slides open
''' upward and later slides shut. Load positions the form with zero height and records its bottom
''' edge in _formBottom. Each tmrAnimate tick then moves the top edge 10 px while the bottom stays
''' fixed. At full height, tmrAnimate hands over to tmrCloseForm, whose tick reverses _isExpanding
''' so the form shrinks back and closes itself. Paint draws the title bar, and a left click on the
''' message raises MessageClicked.
''' </summary>
Public Class NotificationPopup

    Event MessageClicked As EventHandler(Of EventArgs)

    Protected _notifType As PopupNotificationType
    Protected _titleBarPadding As Padding
    Protected _titleBarBounds As Rectangle
    Protected _iconSize As Size
    ''' <summary>
    ''' _formHeight is the designer's full height that the animation grows to; _formBottom is the
    ''' fixed bottom edge that each animation step keeps in place.
    ''' </summary>
    Protected _formHeight, _formBottom As Integer
    Protected _isExpanding As Boolean

    Enum PopupNotificationType
        ContactSignedIn
        InitialEmailCount
        NewEmailReceived
        NewMessage
    End Enum

    Sub New(ByVal notificationType As PopupNotificationType, ByVal messageText As String)
        InitializeComponent()

        Me._notifType = notificationType

        ' The layout comes from the designer: the full form height, a title bar across the top
        ' above lbMessage, and a 16x16 icon inside a small padding.
        Me._formHeight = Me.Height
        Me._titleBarBounds = New Rectangle(0, 0, Me.ClientSize.Width, Me.lbMessage.Top)
        Me._titleBarPadding = New Padding(4)
        Me._iconSize = New Size(16, 16)
        ' The popup starts out growing; only tmrCloseForm_Tick sets this to False.
        Me._isExpanding = True

        ' This text is drawn as the title in the Paint handler.
        Me.Text = Application.ProductName

        Me.MessageText = messageText
    End Sub

    Public Property NotificationType() As PopupNotificationType
        Get
            Return Me._notifType
        End Get
        Set(ByVal value As PopupNotificationType)
            Me._notifType = value
        End Set
    End Property

    Public Property MessageText() As String
        Get
            Return Me.lbMessage.Text
        End Get
        Set(ByVal value As String)
            Me.lbMessage.Text = value
        End Set
    End Property


    Private Sub NotificationPopup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The count starts at -1, so a count that includes this form gives the number of other
        ' popups.
        Dim popupCount As Integer = -1
        For Each openForm As Form In Application.OpenForms
            If TypeOf openForm Is NotificationPopup Then
                popupCount += 1
            End If
        Next

        Dim desktopRectangle As Rectangle = Screen.GetWorkingArea(Me.Bounds)

        ' Height is zeroed before positioning, so Top equals the bottom edge and the animation
        ' starts from nothing.
        Me.Height = 0
        ' Each popup already open moves this one up by the full height, so they stack from the
        ' working-area bottom and wrap around at its top.
        Me.Top = desktopRectangle.Bottom - (popupCount * _formHeight + desktopRectangle.Height) Mod desktopRectangle.Height - Me.Height
        Me.Left = desktopRectangle.Right - (popupCount * Me.Width + desktopRectangle.Height) \ desktopRectangle.Height - Me.Width

        ' Captured while the height is zero; tmrAnimate_Tick derives every later height from this
        ' fixed bottom.
        _formBottom = Bottom


        'LOAD GRAPHICS
        Dim rectIconSize As New Size(_titleBarBounds.Height - _titleBarPadding.Vertical, _titleBarBounds.Height - _titleBarPadding.Vertical)

        ' The close button is a square, the title bar height minus vertical padding, at its right
        ' end: a 24 px bar with padding 4 gives a 16x16 button at Right-20, y 4.
        Me.bClose.Bounds = New Rectangle( _
           Me._titleBarBounds.Right - rectIconSize.Width - _titleBarPadding.Right, _
           Me._titleBarBounds.Top + Me._titleBarPadding.Top, _
           rectIconSize.Width, rectIconSize.Height)

        ' This centres the label below the title bar, capped at _formHeight - Top - 1: with Top
        ' 24, form height 100 and label height 20, it gives 24+38-10 = 52.
        Me.lbMessage.Location = New Point(lbMessage.Left, Math.Min(lbMessage.Top + (_formHeight - lbMessage.Top) / 2 - lbMessage.Height / 2, _formHeight - lbMessage.Top - 1))

    End Sub

    Private Sub NotificationPopup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.BringToFront()
    End Sub

    Private Sub NotificationPopup_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim fontTitle As New Font(Me.Font.FontFamily, 9.0F, FontStyle.Bold)

        Dim brushTitleBar As New SolidBrush(Color.FromArgb(223, 223, 223))
        e.Graphics.FillRectangle(brushTitleBar, _titleBarBounds)
        e.Graphics.DrawIcon(Me.Icon, New Rectangle(_titleBarPadding.Left, _titleBarPadding.Top, _iconSize.Width, _iconSize.Height))
        e.Graphics.DrawString(Me.Text, fontTitle, Brushes.DarkSlateBlue, _titleBarBounds.X + _titleBarPadding.Left + _iconSize.Width + 2, _titleBarPadding.Top)
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, Color.DarkGray, ButtonBorderStyle.Solid)
        e.Graphics.DrawLine(Pens.DarkGray, Me.ClientRectangle.Left, _titleBarBounds.Bottom, Me.ClientRectangle.Right, _titleBarBounds.Bottom)
        ' The font and brush are created on every paint, so they are disposed here each time.
        fontTitle.Dispose()
        brushTitleBar.Dispose()
    End Sub

    Private Sub bClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bClose.Click
        Me.Close()
    End Sub

    Private Sub lbMessage_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbMessage.MouseClick
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                ' The event is raised before Close, so handlers still see an open popup; a right
                ' click closes it without raising the event.
                RaiseEvent MessageClicked(Me, New EventArgs)
                Me.Close()

            Case Windows.Forms.MouseButtons.Right
                Me.Close()
        End Select
    End Sub

    Private Sub tmrAnimate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrAnimate.Tick
        ' Positive steps move the top edge down and shrink the form.
        Dim nextYPos As Integer = Me.Top + 10 * IIf(_isExpanding, -1, 1)

        ' With bottom 760 and full height 120, a step to 630 would give 130, so it clamps to 640
        ' and waits for tmrCloseForm.
        If _formBottom - nextYPos >= _formHeight Then
            nextYPos = _formBottom - _formHeight

            tmrAnimate.Stop()
            tmrCloseForm.Start()
        ElseIf _formBottom - nextYPos < 0 Then
            Me.Close()
            Return
        End If

        Me.Bounds = New Rectangle(Me.Bounds.X, nextYPos, Me.Bounds.Width, _formBottom - nextYPos)

        Me.Invalidate()
    End Sub

    Private Sub tmrCloseForm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCloseForm.Tick
        _isExpanding = False
        tmrAnimate.Start()
    End Sub

End Class
