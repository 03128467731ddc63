Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO

#Region " Class MessageLogWriter "

''' <summary>
''' Represents a log text box as a TextWriter instance.
''' </summary>
Public Class MessageLogWriter : Inherits TextWriter

#Region " Fields and Constructor "

    ''' <summary>
    ''' All output goes through SelectedText, so text lands at the current selection and takes
    ''' the Selection styles set just before it.
    ''' </summary>
    Protected _logTextBox As RichTextBox

    Public Sub New(ByRef textBox As RichTextBox)
        Me._logTextBox = textBox
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Provides explicit support for Unicode.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property Encoding() As System.Text.Encoding
        Get
            Return System.Text.Encoding.Unicode
        End Get
    End Property

    Public ReadOnly Property LogTextBox() As RichTextBox
        Get
            Return Me._logTextBox
        End Get
    End Property
#End Region

    Public Sub WriteNotification(ByVal message As String, ByVal color As Color)
        ' Every write returns silently once the box is disposed, so log calls made after it is
        ' gone are dropped.
        If _logTextBox.IsDisposed Then Return

        ' The separator is added only when the log already has text, so the log never starts
        ' blank. This method writes at the current selection and does not move the caret to
        ' the end.
        If _logTextBox.TextLength <> 0 Then Me.WriteLine()
        ' Resetting first stops the bullet or the 10-pixel indent of the previous entry from
        ' carrying over.
        Me.ResetSelectionStyle()

        Me._logTextBox.SelectionColor = color
        Me._logTextBox.SelectionBullet = True

        Me.Write(message)
    End Sub

    ''' <summary>
    ''' Writes a new message to the log box.
    ''' </summary>
    ''' <remarks>Redraw are temporary suspended to avoid flickering.</remarks>
    Public Sub WriteMessage(ByVal messageSender As String, ByVal messageText As String)
        If _logTextBox.IsDisposed Then Return

        ' The box must sit on a form, because a Nothing result here makes the next line throw.
        Dim capturedForm As Form = _logTextBox.FindForm()

        ' This control gets focus back near the end, so appending leaves focus where it was.
        Dim capturedControl As Control = capturedForm.ActiveControl
        Dim capturedFormEventHandling As Integer = WinApi.SuspendEventHandling(capturedForm)
        Dim capturedControlEventHandling As Integer = WinApi.SuspendEventHandling(_logTextBox)
        WinApi.SuspendPainting(_logTextBox)

        ' Moving the caret to the end makes the message append even when the user has text
        ' selected elsewhere.
        _logTextBox.SelectionStart = _logTextBox.TextLength

        If _logTextBox.TextLength <> 0 Then Me.WriteLine()
        Me.ResetSelectionStyle()

        'Write the header
        Me._logTextBox.SelectionColor = Color.Navy
        Me._logTextBox.SelectionIndent = 0
        Me.Write("[" + Date.Now.ToLongTimeString + "] ")
        Me._logTextBox.SelectionColor = Color.Blue
        ' The newline ends the header, so the indented body starts on its own line.
        Me.Write(messageSender + Me.NewLine)

        'Write the message text
        Me._logTextBox.SelectionColor = Control.DefaultForeColor
        Me._logTextBox.SelectionIndent = 10
        Me.Write(messageText)

        WinApi.ScrollToEnd(Me._logTextBox)
        If capturedForm.CanFocus Then capturedForm.ActiveControl = capturedControl
        WinApi.ResumeEventHandling(capturedForm, capturedFormEventHandling)
        WinApi.ResumeEventHandling(_logTextBox, capturedControlEventHandling)
        ' Painting resumes last, and Invalidate then redraws everything written while it was
        ' suspended.
        WinApi.ResumePainting(_logTextBox)
        Me._logTextBox.Invalidate()
    End Sub

#Region "Standard Overrides"

    ''' <summary>
    ''' Writes a new block of text to the log box.
    ''' </summary>
    Public Overrides Sub WriteLine(ByVal message As String)
        If _logTextBox.IsDisposed Then
            Return
        End If

        ' The newline comes before the text, unlike the usual TextWriter order, so the caret
        ' ends right after the message.
        Me.Write(Me.NewLine + message)
    End Sub

    ''' <summary>
    ''' Writes an empty new line to the log box.
    ''' </summary>
    Public Overrides Sub WriteLine()
        If _logTextBox.IsDisposed Then
            Return
        End If

        _logTextBox.SelectedText = Me.NewLine
    End Sub

    ''' <summary>
    ''' Writes the specified string to the log box.
    ''' </summary>
    ''' <param name="value">The string to write.</param>
    Public Overrides Sub Write(ByVal value As String)
        If _logTextBox.IsDisposed Then
            Return
        End If

        _logTextBox.SelectedText = value
    End Sub


#End Region

    ''' <summary>
    ''' Resets the current selection settings.
    ''' </summary>
    Protected Sub ResetSelectionStyle()
        Me._logTextBox.SelectionColor = Control.DefaultForeColor
        Me._logTextBox.SelectionBullet = False
        Me._logTextBox.SelectionIndent = 0
    End Sub

End Class

#End Region
