Imports System.Reflection

Public Class HelpAndToolsTests

    <Fact>
    Public Sub About_ShowsTheApplicationInfo_AndTogglesTheCredits()
        Dim dialog As AboutDialog = ClientHarness.Ui(Function()
                                                         Dim about As New AboutDialog
                                                         about.Show()
                                                         Return about
                                                     End Function)
        ' The dialog shows the entry assembly's info, which here is the test runner's; the client's own is checked beside it.
        Assert.Equal(My.Application.Info.ProductName, ClientHarness.Ui(Function() dialog.lProductName.Text))
        Dim client As Assembly = GetType(Program).Assembly
        Assert.Equal("Messenger.NET", client.GetCustomAttribute(Of AssemblyProductAttribute)().Product)
        Assert.Equal("Messenger.NET Developers", client.GetCustomAttribute(Of AssemblyCompanyAttribute)().Company)
        Assert.NotEmpty(client.GetCustomAttribute(Of AssemblyDescriptionAttribute)().Description)
        Assert.Contains("http://www.gnu.org/copyleft/gpl.html", ClientHarness.Ui(Function() dialog.rtbCredits.Text))

        Dim before As Boolean = ClientHarness.Ui(Function() dialog.rtbCredits.Visible)
        ClientHarness.Ui(Sub() dialog.bShowHideCredits.PerformClick())
        Assert.Equal(If(before, "Show &Credits", "Hide &Credits"), ClientHarness.Ui(Function() dialog.bShowHideCredits.Text))
        ClientHarness.Ui(Sub() dialog.Close())
    End Sub

    <Fact>
    Public Sub Tools_AlwaysOnTop_AndTheOptionsDialogOpensAndCloses()
        Dim main As MainForm = ClientHarness.MainForm
        ClientHarness.Ui(Sub() main.miMainToolsAlwaysOnTop.PerformClick())
        Assert.Equal(ClientHarness.Ui(Function() main.miMainToolsAlwaysOnTop.Checked), ClientHarness.Ui(Function() main.TopMost))
        ClientHarness.Ui(Sub() main.miMainToolsAlwaysOnTop.PerformClick())
        Assert.False(ClientHarness.Ui(Function() main.TopMost))

        ClientHarness.UiLater(Sub() main.miMainToolsOptions.PerformClick())
        Dim options As OptionsDialog = ClientHarness.WaitForForm(Of OptionsDialog)()
        ClientHarness.Ui(Sub() options.bCancel.PerformClick())
        ClientHarness.WaitFor(Function() ClientHarness.Ui(Function() Not Application.OpenForms.OfType(Of OptionsDialog)().Any()))
    End Sub
End Class
