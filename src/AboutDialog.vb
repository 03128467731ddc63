''' <summary>
''' Fills an about box from the assembly's application info on load and loads embedded rich-text
''' credits. Link clicks in the company label and the credits box open pages through WebHelper. A
''' button toggles the credits box, and its VisibleChanged handler keeps the button caption in step
''' with the new state.
''' </summary>
Public NotInheritable Class AboutDialog

    Private Const _licenseUrl As String = "http://www.gnu.org/copyleft/gpl.html"

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format("About {0}", My.Application.Info.ProductName)
        Me.lProductName.Text = My.Application.Info.ProductName
        Me.lVersion.Text = My.Application.Info.Version.ToString
        Me.lCopyright.Text = My.Application.Info.Copyright
        Me.lCompanyName.Text = My.Application.Info.CompanyName
        Me.tbDescription.Text = My.Application.Info.Description
        ' The resource name is resolved relative to this form type's namespace, so the embedded
        ' Credits.rtf must share that namespace.
        Using s = Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(Me.GetType, "Credits.rtf")
            Me.rtbCredits.LoadFile(s, RichTextBoxStreamType.RichText)
        End Using
    End Sub

    Private Sub lCompanyName_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lCompanyName.LinkClicked
        WebHelper.LaunchWebPage(_licenseUrl)
    End Sub

    Private Sub rtbCredits_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles rtbCredits.LinkClicked
        WebHelper.LaunchWebPage(e.LinkText)
    End Sub

    Private Sub rtbCredits_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rtbCredits.VisibleChanged
        ' Visible gives "Hide &Credits" and hidden gives "Show &Credits"; the ampersand makes C
        ' the button's access key.
        Me.bShowHideCredits.Text = String.Format("{0} &Credits", IIf(Me.rtbCredits.Visible, "Hide", "Show"))
    End Sub

    Private Sub bShowHideCredits_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bShowHideCredits.Click
        ' Toggling here raises VisibleChanged, which updates the caption.
        Me.rtbCredits.Visible = Not (Me.rtbCredits.Visible)
    End Sub

End Class
