Imports System.Windows.Forms
Imports System.ComponentModel

Public Class WebHelper
    Public Shared Sub LaunchWebPage(ByVal url As String)
        Try
            ' The shell opens the URL with its registered handler; only Win32Exception is caught,
            ' other exceptions propagate.
            System.Diagnostics.Process.Start(url)
        Catch ex As Win32Exception
            MessageBox.Show("The application could not launch the web page because an error occurred." & Environment.NewLine & Environment.NewLine & ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
