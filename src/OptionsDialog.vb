''' <summary>
''' Declares the options dialog class; this declaration adds no members.
''' </summary>
Public Class OptionsDialog

End Class
