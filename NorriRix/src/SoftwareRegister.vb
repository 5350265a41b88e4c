Option Strict On
Option Explicit On

Imports System.Security.Cryptography
Imports System.Text
Imports Microsoft.Win32

''' <summary>
''' Checks the registration stored under a program's registry key. A registration key is the
''' maker's RSA signature of the name, program, major version and seed; only the public half of the
''' maker's key is here, so a key can be checked but not made.
''' </summary>
Public Class SoftwareRegister

    Friend Const c_RegName As String = "RegisteredName"
    Friend Const c_RegKey As String = "RegistrationKey"

    Private Const c_PublicKey As String = "<RSAKeyValue><Modulus>wZLGYspcrr5QT+VERz+Iti5DAWfU2HcGIPUrPuKWgxiPbz/JRJ/vsFA0SyU/S6d7Rf0sgZs1YlnSh1aaZHrpfGaCc1jVvGXv+07sz5uT/RLpsWB0oOjYzgsW5T0jfdyq27rUlFvSrsgDundb8HnoNzns1yRjckDZinQnlkOTx1E=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"

    Private m_sRegistryKey As String
    Private m_sProgramName As String
    Private m_sMajorVersion As String
    Private m_sSeed As String

    ''' <param name="_RegistryKey">Key under HKEY_CURRENT_USER that holds the registration.</param>
    Public Sub New(ByVal _RegistryKey As String, ByVal _ProgramName As String, ByVal _MajorVersion As String, ByVal _Seed As String)
        m_sRegistryKey = _RegistryKey
        m_sProgramName = _ProgramName
        m_sMajorVersion = _MajorVersion
        m_sSeed = _Seed
    End Sub

    ''' <summary>
    ''' True when the stored name and key belong together for this program, version and seed.
    ''' </summary>
    Public ReadOnly Property IsRegistrationValid() As Boolean
        Get
            Dim sName As String = String.Empty
            Dim sKey As String = String.Empty
            Using rk As RegistryKey = Registry.CurrentUser.OpenSubKey(m_sRegistryKey)
                If rk Is Nothing Then Return False
                sName = CStr(rk.GetValue(c_RegName, String.Empty))
                sKey = CStr(rk.GetValue(c_RegKey, String.Empty))
            End Using
            Return IsKeyValid(sName, sKey, m_sProgramName, m_sMajorVersion, m_sSeed)
        End Get
    End Property

    Friend Shared Function IsKeyValid(ByVal _Name As String, ByVal _Key As String, ByVal _ProgramName As String, _
                                      ByVal _MajorVersion As String, ByVal _Seed As String) As Boolean
        If _Name.Trim.Length = 0 OrElse _Key.Trim.Length = 0 Then Return False
        Dim signature() As Byte
        Try
            signature = Convert.FromBase64String(_Key.Trim)
        Catch ex As FormatException
            Return False
        End Try
        Dim message() As Byte = Encoding.UTF8.GetBytes(_Name.Trim & "|" & _ProgramName & "|" & _MajorVersion & "|" & _Seed)
        Using rsa As New RSACryptoServiceProvider
            rsa.FromXmlString(c_PublicKey)
            Return rsa.VerifyData(message, New SHA1CryptoServiceProvider, signature)
        End Using
    End Function

End Class
