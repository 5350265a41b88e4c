Imports NorriRix

''' <summary>
''' Chooses the SQL Server, the authentication and, for SQL Server authentication, the user name and
''' password. OK stores them through Gbl; Cancel changes nothing.
''' </summary>
Public Class ServerSelect

    Private Sub ServerSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cbServer.Items.Clear()
        cbServer.Items.AddRange(Servers)
        cbServer.Text = Server
        cbAuthentication.SelectedIndex = Authentication
        txtUserName.Text = Username
        txtPassword.Text = DecryptText(Password)
    End Sub

    Private Sub cbAuthentication_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAuthentication.SelectedIndexChanged
        ' The user name and password are only for SQL Server authentication.
        Dim bSQL As Boolean = (cbAuthentication.SelectedIndex = eAuthentication.SQLServerAuthentication)
        txtUserName.Enabled = bSQL
        txtPassword.Enabled = bSQL
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim sServer As String = cbServer.Text.Trim

        Server = sServer
        Authentication = cbAuthentication.SelectedIndex
        If Authentication = eAuthentication.SQLServerAuthentication Then
            Username = txtUserName.Text.Trim
            Password = EncryptText(txtPassword.Text)
        Else
            Username = String.Empty
            Password = String.Empty
        End If

        ' A new server goes to the top of the recent servers.
        If sServer.Length > 0 AndAlso Array.FindIndex(Servers, Function(s) String.Compare(s, sServer, True) = 0) < 0 Then
            Dim sList As New List(Of String)(Servers)
            sList.Insert(0, sServer)
            Servers = sList.ToArray
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
