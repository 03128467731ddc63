''' <summary>
''' Shows a grid of picture boxes, one for each entry in Program.Emoticons, built once on the first
''' Load. The window is sized for 8 columns by 6 rows. Hovering a box records its emoticon in
''' _activeEmoticon, and that box's paint handler draws a dark blue border for it. Clicking a box
''' hides the popup and raises EmoticonSelected. Closing the form disposes every emoticon's resource
''' stream.
''' </summary>
Public Class EmoticonsPopup

    Public Event EmoticonSelected As EventHandler(Of EmoticonSelectedEventArgs)

    Protected _activeEmoticon As EmoticonInfo

    Private Sub EmoticonsPopup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Mono raises Load again for each new window (see ParentChanged): the grid is built once.
        If flpEmoticons.Controls.Count > 0 Then Exit Sub
        Dim emotSize As Size = Program.EmoticonsSize
        Dim flpPadding As New Padding(2)
        Dim pbPadding As New Padding(4)

        flpEmoticons.Padding = flpPadding
        ' Columns by rows: the grid is 8 wide and 6 high.
        Dim gridSize As New Size(8, 6)

        ' Each cell is the image plus the box padding (8) plus its margins (4). The panel's
        ' padding (4) is added once. For 24x24 emoticons this gives (36*8)+4 = 292 by 6*36+4 =
        ' 220.
        Me.ClientSize = New Size( _
            ((emotSize.Width + pbPadding.Horizontal + flpPadding.Horizontal) * gridSize.Width) _
            + flpEmoticons.Padding.Horizontal, _
                gridSize.Height * (emotSize.Height + pbPadding.Vertical + flpPadding.Vertical) _
                + flpEmoticons.Padding.Vertical)

        For Each emotInfo As EmoticonInfo In Program.Emoticons
            Dim pb As New PictureBox
            pb.Margin = flpPadding
            pb.Padding = pbPadding
            ' The box size adds its own padding, so the image area stays emotSize.
            pb.Size = emotSize + New Size(pb.Padding.Horizontal, pb.Padding.Vertical)
            pb.SizeMode = PictureBoxSizeMode.StretchImage
            pb.BorderStyle = BorderStyle.None
            pb.Image = emotInfo.Image
            ' The Tag links the box back to its emoticon for the click, hover and paint handlers.
            pb.Tag = emotInfo
            AddHandler pb.Click, AddressOf pbEmoticon_Click
            AddHandler pb.MouseEnter, AddressOf pbEmoticon_MouseEnter
            AddHandler pb.MouseLeave, AddressOf pbEmoticon_MouseLeave
            AddHandler pb.Paint, AddressOf pbEmoticon_Paint

            flpEmoticons.Controls.Add(pb)
        Next
    End Sub

    Private Sub EmoticonsPopup_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        For Each emot As EmoticonInfo In Program.Emoticons
            If Not emot.ImageResourceStream Is Nothing Then
                emot.ImageResourceStream.Dispose()
            End If
        Next
    End Sub

    Private Sub EmoticonsPopup_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ParentChanged
        ' Mono moves a form's X window under a hidden, unmapped window when its owner lets it go (a new
        ' owner, or the owner closing) and never moves it back: the popup takes a new window, at once
        ' while it shows, else at its next Show.
        If Me.Visible Then
            Me.RecreateHandle()
        ElseIf Me.IsHandleCreated Then
            Me.DestroyHandle()
        End If
    End Sub

    Private Sub flpEmoticons_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles flpEmoticons.Paint
        ' Draws the popup's gray frame on the panel's surface, using the form's client rectangle.
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, Color.Gray, ButtonBorderStyle.Solid)
    End Sub

    Private Sub pbEmoticon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim pb As PictureBox = CType(sender, PictureBox)

        ' The popup is hidden before handlers run, so any UI they open is not behind it.
        Me.Hide()

        RaiseEvent EmoticonSelected(Me, New EmoticonSelectedEventArgs(CType(pb.Tag, EmoticonInfo)))
    End Sub

    Private Sub pbEmoticon_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pb As PictureBox = CType(sender, PictureBox)

        ' Only one emoticon is active at a time. The box being left clears it in its own
        ' MouseLeave, so only this box needs repainting.
        _activeEmoticon = CType(pb.Tag, EmoticonInfo)

        pb.Invalidate()
    End Sub

    Private Sub pbEmoticon_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pb As PictureBox = CType(sender, PictureBox)

        _activeEmoticon = Nothing

        pb.Invalidate()
    End Sub


    Private Sub pbEmoticon_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pb As PictureBox = CType(sender, PictureBox)

        ' Compares by reference with the Tag, so only the box holding that exact EmoticonInfo is
        ' highlighted.
        Dim active As Boolean = _activeEmoticon Is pb.Tag

        ControlPaint.DrawBorder(e.Graphics, pb.ClientRectangle, IIf(active, Color.DarkBlue, Color.LightGray), ButtonBorderStyle.Solid)


    End Sub

End Class
