Option Strict On
Option Explicit On

Imports Microsoft.Win32

''' <summary>
''' Dialog in which the user enters a registration name and key. OK stores them where
''' SoftwareRegister reads them; Cancel changes nothing.
''' </summary>
Public Class SoftwareRegisterEntry

    ''' <summary>
    ''' What the dialog shows and where the registration is kept.
    ''' </summary>
    Public Class ProductInfo
        Public ReadOnly Company As String
        Public ReadOnly CompanyUrl As String
        Public ReadOnly Description As String
        Public ReadOnly ProductUrl As String
        Public ReadOnly RegistryKey As String
        Public ReadOnly ProgramName As String
        Public ReadOnly MajorVersion As String
        Public ReadOnly Seed As String

        Public Sub New(ByVal _Company As String, ByVal _CompanyUrl As String, ByVal _Description As String, ByVal _ProductUrl As String, _
                       ByVal _RegistryKey As String, ByVal _ProgramName As String, ByVal _MajorVersion As String, ByVal _Seed As String)
            Company = _Company
            CompanyUrl = _CompanyUrl
            Description = _Description
            ProductUrl = _ProductUrl
            RegistryKey = _RegistryKey
            ProgramName = _ProgramName
            MajorVersion = _MajorVersion
            Seed = _Seed
        End Sub
    End Class

    Private m_pi As ProductInfo

    ''' <summary>
    ''' Call before showing the dialog. With _ShowStored the stored name and key are filled in;
    ''' otherwise the fields start empty.
    ''' </summary>
    Public Sub Setup(ByVal _ProductInfo As ProductInfo, ByVal _ShowStored As Boolean)
        m_pi = _ProductInfo
        lblProduct.Text = m_pi.ProgramName & " " & m_pi.MajorVersion & " - " & m_pi.Description
        lblCompany.Text = m_pi.Company & "  " & m_pi.CompanyUrl
        lblProductUrl.Text = m_pi.ProductUrl
        txtName.Text = String.Empty
        txtKey.Text = String.Empty
        If _ShowStored Then
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(m_pi.RegistryKey)
                If rk IsNot Nothing Then
                    txtName.Text = CStr(rk.GetValue(SoftwareRegister.c_RegName, String.Empty))
                    txtKey.Text = CStr(rk.GetValue(SoftwareRegister.c_RegKey, String.Empty))
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' True when the name and key entered belong together for this product.
    ''' </summary>
    Public ReadOnly Property IsRegistrationValid() As Boolean
        Get
            Return SoftwareRegister.IsKeyValid(txtName.Text, txtKey.Text, m_pi.ProgramName, m_pi.MajorVersion, m_pi.Seed)
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Using rk As RegistryKey = Registry.CurrentUser.CreateSubKey(m_pi.RegistryKey)
            rk.SetValue(SoftwareRegister.c_RegName, txtName.Text.Trim)
            rk.SetValue(SoftwareRegister.c_RegKey, txtKey.Text.Trim)
        End Using
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
