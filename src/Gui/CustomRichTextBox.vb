Imports System.Text

Namespace Gui

    ''' <summary>
    ''' A RichTextBox that shows controls inside its text. Mono's RichTextBox has no OLE, so each
    ''' inserted control holds its place with a private-use character of its own and is laid over
    ''' that character whenever the text changes, scrolls or resizes.
    ''' </summary>
    Public Class CustomRichTextBox
        Inherits RichTextBox

        Private ReadOnly _placeholders As New Dictionary(Of Char, Control)
        Private _nextPlaceholder As Integer = &HE000

        ''' <summary>Shows the control, already in Controls, at the given character position.</summary>
        Public Sub InsertControl(ByVal index As Integer, ByVal control As Control)
            Dim placeholder As Char = ChrW(_nextPlaceholder)
            _nextPlaceholder += 1
            _placeholders(placeholder) = control
            Me.Select(index, 0)
            Me.SelectedText = placeholder
        End Sub

        ''' <summary>The text with each inserted control given back as the code in its Tag.</summary>
        Public ReadOnly Property OleText() As String
            Get
                Dim result As New StringBuilder
                For Each character As Char In Me.Text
                    Dim control As Control = Nothing
                    If _placeholders.TryGetValue(character, control) Then
                        result.Append(CStr(control.Tag))
                    Else
                        result.Append(character)
                    End If
                Next
                Return result.ToString()
            End Get
        End Property

        ''' <summary>
        ''' The RTF with each inserted control given back as the code in its Tag: Mono's RTF writer
        ''' writes a private-use character as \'E000, which reads back as other characters.
        ''' </summary>
        Public Shadows ReadOnly Property Rtf() As String
            Get
                Dim result As String = MyBase.Rtf
                For Each placeholder As KeyValuePair(Of Char, Control) In _placeholders
                    result = result.Replace("\'" & Hex(AscW(placeholder.Key)), CStr(placeholder.Value.Tag))
                Next
                Return result
            End Get
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            Me.PlaceControls()
            MyBase.OnTextChanged(e)
        End Sub

        Protected Overrides Sub OnVScroll(ByVal e As EventArgs)
            Me.PlaceControls()
            MyBase.OnVScroll(e)
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            Me.PlaceControls()
            MyBase.OnResize(e)
        End Sub

        ''' <summary>A control whose character is gone from the text goes too.</summary>
        Private Sub PlaceControls()
            Dim text As String = Me.Text
            For Each placeholder As KeyValuePair(Of Char, Control) In _placeholders.ToArray()
                Dim index As Integer = text.IndexOf(placeholder.Key)
                If index = -1 Then
                    _placeholders.Remove(placeholder.Key)
                    Me.Controls.Remove(placeholder.Value)
                    placeholder.Value.Dispose()
                Else
                    placeholder.Value.Location = Me.GetPositionFromCharIndex(index)
                End If
            Next
        End Sub
    End Class

End Namespace
