' Wraps one per-user registry key, a company and program subkey under HKEY_CURRENT_USER\Software,
' for reading and writing named values. SetRegistryKey creates the key, keeps it open and records
' its path. GetValue and SetValue reopen the key from that path whenever it has been closed, and
' each call can close it afterwards through Close.
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.Win32

Public Class myRegistry

#Region " Member Variables "

    Private Const c_Software As String = "Software"
    Private Const c_KeyNotSet As String = "Registry Key Not Set"

    ''' <summary>
    ''' Open key handle, or Nothing after Close; the value methods reopen it on demand.
    ''' </summary>
    Private m_regMe As Microsoft.Win32.RegistryKey = Nothing    ' Use this for the actual opened registry key object.

#End Region

#Region " Properties "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' RegistryKey
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private _RegistryKey As String
    ''' <summary>
    ''' Path relative to HKEY_CURRENT_USER; an empty or unset path makes every value method throw.
    ''' </summary>
    Public Property RegistryKey() As String
        Get
            Return _RegistryKey
        End Get
        Set(ByVal value As String)
            _RegistryKey = value
        End Set
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' C-Tor
    ''' </summary>
    Public Sub New()
        ' With no path set, value calls throw until SetRegistryKey runs or RegistryKey is
        ' assigned.
        Me.m_regMe = Nothing
        Me.RegistryKey = Nothing
    End Sub

    ''' <summary>
    ''' C-Tor
    ''' </summary>
    Public Sub New(ByVal _CompanyName As String, ByVal _ProgramName As String, ByVal _CloseAfter As Boolean)
        Me.m_regMe = Nothing

        Me.SetRegistryKey(_CompanyName, _ProgramName, _CloseAfter)
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Set Registry Key
    ''' </summary>
    Public Sub SetRegistryKey(ByVal _CompanyName As String, ByVal _ProgramName As String, ByVal _CloseAfter As Boolean)
        Dim regSoftware As Microsoft.Win32.RegistryKey

        ' Software is opened writable because the subkey is created beneath it.
        regSoftware = Registry.CurrentUser.OpenSubKey(c_Software, True)
        ' RegistryKey first holds the path relative to Software for CreateSubKey, then gets the
        ' Software prefix so later reopening works from HKEY_CURRENT_USER; for example, "Co" and
        ' "App" give "Software\Co\App".
        RegistryKey = _CompanyName & "\" & _ProgramName
        Me.m_regMe = regSoftware.CreateSubKey(RegistryKey)

        RegistryKey = c_Software & "\" & RegistryKey
        regSoftware.Close()

        If _CloseAfter = True Then
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Get the Value of the specified Registry Entry.
    ''' </summary>
    Public Overloads Function GetValue(ByVal _Name As String, ByVal _CloseAfter As Boolean) As Object
        If (Me.RegistryKey Is Nothing OrElse _
            Me.RegistryKey.Length = 0) Then
            Throw New Exception(c_KeyNotSet)
        End If

        ' CreateSubKey opens the key writable, creating it again if it was deleted, so a closed
        ' handle is restored before the read.
        If (Me.m_regMe Is Nothing) Then
            Me.m_regMe = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.RegistryKey)
        End If

        Dim value As Object
        ' RegistryKey.GetValue returns Nothing when the name is absent.
        value = Me.m_regMe.GetValue(_Name)

        If _CloseAfter = True Then
            Me.Close()
        End If

        Return value
    End Function

    ''' <summary>
    ''' Get the Value of the specified Registry Entry.
    ''' </summary>
    Public Overloads Function GetValue(ByVal _Name As String, ByVal _DefaultValue As Object, ByVal _CloseAfter As Boolean) As Object
        If (Me.RegistryKey Is Nothing OrElse _
            Me.RegistryKey.Length = 0) Then
            Throw New Exception(c_KeyNotSet)
        End If

        If (Me.m_regMe Is Nothing) Then
            Me.m_regMe = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.RegistryKey)
        End If

        ' The default is returned when the name is absent.
        Dim value As Object = Me.m_regMe.GetValue(_Name, _DefaultValue)

        If _CloseAfter = True Then
            Me.Close()
        End If

        Return value
    End Function

    ''' <summary>
    ''' Set the Value of the specified Registry Entry.
    ''' </summary>
    Public Overloads Sub SetValue(ByVal _Name As String, ByVal _Value As Object, ByVal _CloseAfter As Boolean)
        If (Me.RegistryKey Is Nothing OrElse _
            Me.RegistryKey.Length = 0) Then
            Throw New Exception(c_KeyNotSet)
        End If

        If (Me.m_regMe Is Nothing) Then
            Me.m_regMe = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.RegistryKey)
        End If

        ' Without an explicit kind, the registry value kind is inferred from the object's type.
        Me.m_regMe.SetValue(_Name, _Value)

        If _CloseAfter = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Set the Value of the specified Registry Entry.
    ''' </summary>
    Public Overloads Sub SetValue(ByVal _Name As String, ByVal _Value As Object, ByVal _ValueKind As RegistryValueKind, ByVal _CloseAfter As Boolean)
        If (Me.RegistryKey Is Nothing OrElse _
            Me.RegistryKey.Length = 0) Then
            Throw New Exception(c_KeyNotSet)
        End If

        If (Me.m_regMe Is Nothing) Then
            Me.m_regMe = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(Me.RegistryKey)
        End If

        Me.m_regMe.SetValue(_Name, _Value, _ValueKind)

        If _CloseAfter = True Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Close
    ''' </summary>
    Public Sub Close()
        If Not Me.m_regMe Is Nothing Then
            Me.m_regMe.Close()
        End If
        ' Clearing the field makes the next value call reopen the key.
        Me.m_regMe = Nothing
    End Sub

#End Region

End Class
