Imports System.Windows.Forms
Imports System.ComponentModel

Public Class WebHelper
    Public Shared Sub LaunchWebPage(ByVal url As String)
        Try
            ' The desktop's opener (xdg-open) opens the URL, because Mono's Process.Start(url) never
            ' hands a URL to it; only Win32Exception is caught, other exceptions propagate.
            System.Diagnostics.Process.Start(New ProcessStartInfo("xdg-open", """" & url & """") With {.UseShellExecute = False})
        Catch ex As Win32Exception
            MessageBox.Show("The application could not launch the web page because an error occurred." & Environment.NewLine & Environment.NewLine & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
