''' <summary>
''' Shows the program's title, version, description and company.
''' </summary>
Public Class About

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With My.Application.Info
            Me.Text = "About " & .Title
            lblTitle.Text = .Title
            ' My.Resources.Version is used as a format text that gets the major version as
            ' argument 0 and the minor as argument 1; the build and revision numbers are left out.
            lblVersion.Text = String.Format(My.Resources.Version, .Version.Major, .Version.Minor)
            lblDescription.Text = .Description
            lblCompany.Text = .CompanyName
        End With
    End Sub

End Class
