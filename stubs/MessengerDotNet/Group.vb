''' <summary>Stand-in for the messenger protocol library's address-book group.</summary>
Public Class Group

    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub

    Friend Property Id As String
    Public Property Name As String

    Public Shared Function FindByName(ByVal groups As IEnumerable(Of Group), ByVal name As String) As Group
        Return groups.FirstOrDefault(Function(g) String.Equals(g.Name, name, StringComparison.OrdinalIgnoreCase))
    End Function
End Class
