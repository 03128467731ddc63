''' <summary>
''' Paints a button-like control as a vertical red gradient that darkens while the pointer is over
''' it and turns upside down while the mouse is captured. Mouse enter and leave set _state, which is
''' the only stored visual state. Mouse down and up only repaint, because OnPaint reads Capture
''' itself. GetPreferredSize sizes the control from its text and padding for auto-sizing.
''' </summary>
Public Class CustomButton

    Protected Enum ButtonState As Integer
        Normal = 0
        Hover = 1
    End Enum

    Protected _state As ButtonState = ButtonState.Normal
    Protected _autoSize As Boolean

#Region "Designer properties"

    ''' <summary>
    ''' The attributes show AutoSize in the property grid and have the designer serialize it.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always)> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property AutoSize() As Boolean
        Get
            Return MyBase.AutoSize
        End Get
        Set(ByVal value As Boolean)
            MyBase.AutoSize = value
        End Set
    End Property

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always)> _
    <System.ComponentModel.Bindable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            Return MyBase.Text
        End Get
        Set(ByVal value As String)
            MyBase.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The result comes only from the text and padding, and proposedSize is ignored. For example,
    ''' text measuring 60x13 with Padding 3 on every side gives 66x19.
    ''' </summary>
    Public Overrides Function GetPreferredSize(ByVal proposedSize As System.Drawing.Size) As System.Drawing.Size
        Dim result As Size = System.Windows.Forms.TextRenderer.MeasureText(Me.Text, Me.Font)
        result += New Size(Me.Padding.Horizontal, Me.Padding.Vertical)

        Return result
    End Function

#End Region

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)

        ' Repaints with the darker top colour until the pointer leaves.
        Me._state = ButtonState.Hover
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        Me._state = ButtonState.Normal
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' No state is stored for a press, so the repaint lets OnPaint pick up the current Capture
    ''' value.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseDown(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseUp(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)


        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim color2 As Color = Color.NavajoWhite
        ' The hover colour is darker so the gradient visibly changes under the pointer.
        Dim color1 As Color = IIf(Me._state = ButtonState.Hover, Color.DarkRed, Color.IndianRed)


        ' Vertical mode puts the first colour at the top. Normally red fades down to NavajoWhite,
        ' and while captured the two swap so the face looks pressed in.
        Using b As New System.Drawing.Drawing2D.LinearGradientBrush(Me.ClientRectangle, If(Me.Capture, color1, color2), If(Me.Capture, color2, color1), Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, Me.ClientRectangle)
        End Using
        e.Graphics.DrawString(Me.Text, Me.Font, Brushes.White, Me.ClientRectangle, sf)
        ' The border is drawn last so the fill and text never cover it.
        System.Windows.Forms.ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, Color.DarkGray, ButtonBorderStyle.Solid)
        sf.Dispose()
    End Sub

End Class
