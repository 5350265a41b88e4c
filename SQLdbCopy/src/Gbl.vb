' Holds the tool's application-wide state in one module: command-line switch values, saved backup
' options, the recent-server list, the log file, and helpers that open SQL Server connections and
' read database, table and column metadata. Initialize must run first. It builds the per-user
' folder tree, creates m_buo and m_myReg, and loads the saved options, and the option properties
' depend on all three. Most saved options have two forms: a plain property that reads m_buo and
' saves through m_myReg on set, and an overload taking a RecordScriptHdr that reads or writes that
' header instead when one is passed. Connection details come either from those properties or from
' a script header, pass through GetSQLConnectInfo into GetSQLConnection, and the table reader
' calls the column reader once per table. Messages appear in a message box unless Quiet is set,
' and go to a log under BackupFolder that opens on first use when LogMessages is set.
Imports System.IO
Imports System.Data.SqlClient
Imports NorriRix

Module Gbl

#Region "Constants, Enums, and Types"

#Region "Constants"
    ''' <summary>
    ''' GetDisplayTablename uses this to join schema and table, so schema "dbo" and table "Orders"
    ''' give the display name "dbo_Orders".
    ''' </summary>
    Public Const cDisplayNameSeparator As String = "_"
    ''' <summary>
    ''' Length limit for a display name; GetDisplayTablename cuts any longer name and appends a
    ''' sequence suffix.
    ''' </summary>
    Public Const cAccessNameMax As Integer = 64

#End Region 'Constants

#Region "Enumerations"

    ''' <summary>
    ''' Identifies the columns of the ListView.
    ''' </summary>
    Public Enum eLVColumns
        ''' <summary>
        ''' Indexes into a ListViewItem's SubItems; LoggingTables reads each checked row's cells by
        ''' these values, so they must match the order in which the ListView columns are laid out.
        ''' </summary>
        TableName = 0
        Columns = 1
        RowCount = 2
        Copied = 3
        PrimaryKey = 4
    End Enum 'eLVColumns

    ''' <summary>
    ''' Identifies the type of backup to be performed.
    ''' </summary>
    Public Enum eBackupType
        AccessDatabase = 0
        CSVFlatFile = 1
        SQLInsertFlatFile = 2

        ' Order the values and reference them in the resource file
        MinimumBackupType = AccessDatabase
        ''' <summary>
        ''' Aliases for the lowest and highest real values, 0 and 2, giving a range to check or
        ''' iterate; they are not extra backup types, so a type added after SQLInsertFlatFile needs
        ''' MaximumBackupType moved to it.
        ''' </summary>
        MaximumBackupType = SQLInsertFlatFile
    End Enum 'eBackupType

    ''' <summary>
    ''' Identifies the authentication used to connect to SQL
    ''' </summary>
    Public Enum eAuthentication
        ''' <summary>
        ''' Initialize falls back to this value when the saved setting is missing or out of range,
        ''' and GetSQLConnection adds the trusted clause only for this value; any other value takes
        ''' the user name and password path.
        ''' </summary>
        WindowsAuthentication = 0 '  DEFAULT authentication
        SQLServerAuthentication = 1
    End Enum 'eAuthentication

    ''' <summary>
    ''' Identifies the different indexes returned from a SQL GetTableInfo call.
    ''' </summary>
    Public Enum eIndexes
        TableName = 0
        IndexName = 1
        IndexColumnNum = 2
        ColumnName = 3

        ''' <summary>
        ''' ArraySize equals ColumnName, the highest position (3), so it works as an upper bound: an
        ''' array declared with ArraySize as its bound has four slots, 0 through 3.
        ''' </summary>
        ArraySize = ColumnName
    End Enum 'eIndexes
#End Region 'Enumerations

#End Region 'Constants, Enums, and Types

#Region "Private Members"
    Private m_sCompanyName As String
    Private m_sProgramName As String
    ''' <summary>
    ''' Taken from the process's current working directory in Initialize, with a trailing separator
    ''' added.
    ''' </summary>
    Private m_sExeDir As String
    Private m_sUserDir As String
    Private m_sUserDefaultDir As String
    ''' <summary>
    ''' LoggingInit opens the stream and its writer together, and LoggingClose clears both;
    ''' LoggingInit tests m_fsLogFile, while DisplayMsg and LoggingTables test m_swLogFile.
    ''' </summary>
    Private m_fsLogFile As FileStream
    Private m_swLogFile As StreamWriter
    ''' <summary>
    ''' Current option values behind the saved properties; Initialize assigns a new instance before
    ''' loading any option into it.
    ''' </summary>
    Private m_buo As BUOptions

#End Region

#Region "Properties"

    ''' <summary>
    ''' Default Command Line parameters
    ''' </summary>
    Public Const cCmdAll As String = "-a"
    ''' <summary>
    ''' Switch text for command-line options; each has a matching private field further down.
    ''' </summary>
    Public Const cCmdDB As String = "-db"
    Public Const cCmdLogMessages As String = "-l"
    Public Const cCmdPassword As String = "-pwd"
    Public Const cCmdQuiet As String = "-q"
    Public Const cCmdStopAfterBackup As String = "-s"
    Public Const cCmdServer As String = "-srv"
    Public Const cCmdType As String = "-t"
    Public Const cCmdTbl As String = "-tbl"
    Public Const cCmdUserID As String = "-uid"

    Public Const cCmdScriptFile As String = "-scr"

    ''' <summary>
    ''' Switch values start off or empty; m_sTbls starts as an empty array so Table can grow it from
    ''' length 0.
    ''' </summary>
    Private m_bAll As Boolean = False
    Private m_sDB As String = String.Empty
    Private m_bLogMessages As Boolean = False
    Private m_sPWD As String = String.Empty
    Private m_bQuiet As Boolean = False
    Private m_bStopAfterBackup As Boolean = False
    Private m_nType As Integer
    Private m_sServer As String = String.Empty
    Private m_sTbls() As String = {}
    Private m_sUID As String = String.Empty

    ''' <summary>
    ''' Nothing means no script file; the ScriptFile setter keeps this field, UseScriptFile and
    ''' dbScript in step.
    ''' </summary>
    Private m_sScriptFile As String = Nothing

    ''' <summary>
    ''' When True, DisplayMsg shows no message box but can still write the message to the log.
    ''' </summary>
    Public Property Quiet() As Boolean
        Get
            Return m_bQuiet
        End Get
        Set(ByVal Value As Boolean)
            m_bQuiet = Value
        End Set
    End Property

    Public Property StopAfterBackup() As Boolean
        Get
            Return m_bStopAfterBackup
        End Get
        Set(ByVal Value As Boolean)
            m_bStopAfterBackup = Value
        End Set
    End Property

    ''' <summary>
    ''' Turns on the log file; DisplayMsg opens the log on first use while this is True, and
    ''' LoggingInit does nothing while it is False.
    ''' </summary>
    Public Property LogMessages() As Boolean
        Get
            Return m_bLogMessages
        End Get
        Set(ByVal Value As Boolean)
            m_bLogMessages = Value
        End Set
    End Property

    Public Property All() As Boolean
        Get
            Return m_bAll
        End Get
        Set(ByVal Value As Boolean)
            m_bAll = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the array itself, not a copy, so a caller that changes its elements changes m_sTbls.
    ''' </summary>
    Public ReadOnly Property Tables() As String()
        Get
            Return m_sTbls
        End Get
    End Property

    ''' <summary>
    ''' Write-only and additive: each set adds one name to Tables, and nothing in this module
    ''' removes names.
    ''' </summary>
    Public WriteOnly Property Table() As String
        Set(ByVal Value As String)
            ' With an empty array Length is 0, so ReDim Preserve makes the upper bound 0 and the
            ' value goes into slot 0; the next set uses Length 1 as the new bound.
            Dim nNewUpperBound As Integer = m_sTbls.Length
            ReDim Preserve m_sTbls(nNewUpperBound)
            m_sTbls(nNewUpperBound) = Value
        End Set
    End Property

    Public Property ScriptFile() As String
        Get
            Return m_sScriptFile
        End Get
        Set(ByVal Value As String)
            m_sScriptFile = Value
            ' Nothing and an empty string both turn script mode off and drop the script object;
            ' any other value turns it on and builds a new DBBUScript from the value, replacing
            ' the previous one.
            If Value Is Nothing OrElse Value.Length = 0 Then
                UseScriptFile = False
                dbScript = Nothing
            Else
                UseScriptFile = True
                dbScript = New DBBUScript(Value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set by ScriptFile; GetSQLConnectInfo and LoggingTables branch on it.
    ''' </summary>
    Private m_bUseScriptFile As Boolean = False
    Public Property UseScriptFile() As Boolean
        Get
            Return m_bUseScriptFile
        End Get
        Set(ByVal Value As Boolean)
            m_bUseScriptFile = Value
        End Set
    End Property

    ''' <summary>
    ''' GetSQLConnectInfo reads HdrRecord from this object, so it must be set whenever UseScriptFile
    ''' is True.
    ''' </summary>
    Private m_dbScript As DBBUScript = Nothing
    Public Property dbScript() As DBBUScript
        Get
            Return m_dbScript
        End Get
        Set(ByVal Value As DBBUScript)
            m_dbScript = Value
        End Set
    End Property
#End Region

#Region "Registry Properties"
    ''' <summary>
    ''' Stays Nothing until Initialize creates it from the company and program names; every saving
    ''' setter below calls SetValue on it, so those setters need Initialize to have run.
    ''' </summary>
    Private m_myReg As myRegistry = Nothing
    ''' <summary>
    ''' Recent servers, empty until Initialize splits the saved string or Servers is set.
    ''' </summary>
    Private m_sServers() As String = {}

    Public ReadOnly Property myReg() As NorriRix.myRegistry
        Get
            Return m_myReg
        End Get
    End Property

#Region "Read/Write"

    Public ReadOnly Property CompanyName() As String
        Get
            Return m_sCompanyName
        End Get
    End Property

    Public ReadOnly Property ProgramName() As String
        Get
            Return m_sProgramName
        End Get
    End Property

    Public ReadOnly Property ExecutableFolder() As String
        Get
            Return m_sExeDir
        End Get
    End Property

    ''' <summary>
    ''' The user's Documents folder with a trailing separator, so paths can be built by plain
    ''' concatenation.
    ''' </summary>
    Public ReadOnly Property UserFolder() As String
        Get
            Return m_sUserDir
        End Get
    End Property

    ''' <summary>
    ''' Documents folder, then company name, then program name, each ending in a separator; the
    ''' default backup, script and override folders sit beneath it.
    ''' </summary>
    Public ReadOnly Property UserDefaultDirectory() As String
        Get
            Return m_sUserDefaultDir
        End Get
    End Property

    ''' <summary>
    ''' These strings are the names the values are saved under; changing one leaves an earlier saved
    ''' value unread under the new name.
    ''' </summary>
    Public Const cServers As String = "Servers"
    Public Property Servers() As String()
        Get
            Return m_sServers
        End Get
        Set(ByVal Value() As String)
            ' The list is saved as one comma-joined string, so {"A", "B"} becomes "A,B".
            ' Initialize splits on commas again, so a server name that contains a comma comes back
            ' as two entries.
            m_sServers = Value
            m_myReg.SetValue(cServers, String.Join(",", m_sServers), True)
        End Set
    End Property

    Public Const cServer As String = "Server"
    ''' <summary>
    ''' Reads from m_buo and saves each set through m_myReg under cServer, which Initialize reads
    ''' back, so the value carries into the next run.
    ''' </summary>
    Public Property Server() As String
        Get
            Return m_buo.Server
        End Get
        Set(ByVal Value As String)
            m_buo.Server = Value
            m_myReg.SetValue(cServer, m_buo.Server, True)
        End Set
    End Property

    ''' <summary>
    ''' Overload for script headers. With _rsh Nothing it reads and writes the module-level Server,
    ''' including the saving set; with a header it touches only that header and leaves the saved
    ''' setting alone. The other per-header overloads below follow the same rule.
    ''' </summary>
    Public Property Server(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.Server Else Return _rsh.Server
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                Server = Value
            Else
                _rsh.Server = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the SQL version from the given connection
    ''' </summary>
    ''' <param name="_connSQL">SqlConnection to SQL server.</param>
    ''' <remarks>If a problem occurs accessing the connection (null connection, bad connection, bad server version) then 0 will be returned.</remarks>
    Public ReadOnly Property ConnectionServerVersion(ByVal _connSQL As SqlConnection) As Integer
        Get
            ' Starts at 0, so every failed check falls through to 0; the callers in this module
            ' treat any result below 9 as the older catalog path.
            ConnectionServerVersion = 0
            If Not _connSQL Is Nothing Then
                Dim sVersion As String = _connSQL.ServerVersion
                If sVersion.Length > 0 Then
                    ' Only the major part is kept: a ServerVersion of "10.50.1600" splits into
                    ' "10", "50" and "1600", and the result is 10.
                    Dim sParts() As String = sVersion.Split("."c)
                    ' A first part that is not numeric leaves the result at 0.
                    If IsNumeric(sParts(0)) Then
                        ConnectionServerVersion = Convert.ToInt32(sParts(0))
                    End If
                End If
            End If
        End Get
    End Property

    Public Const cDatabase As String = "Database"
    ''' <summary>
    ''' LoggingInit also uses this value in the log file name, and an empty value drops that prefix.
    ''' </summary>
    Public Property Database() As String
        Get
            Return m_buo.Database
        End Get
        Set(ByVal Value As String)
            m_buo.Database = Value
            m_myReg.SetValue(cDatabase, m_buo.Database, True)
        End Set
    End Property

    ''' <summary>
    ''' In script mode GetSQLConnectInfo reads HdrRecord.Database directly rather than through this
    ''' overload.
    ''' </summary>
    Public Property Database(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.Database Else Return _rsh.Database
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                Database = Value
            Else
                _rsh.Database = Value
            End If
        End Set
    End Property

    Public Const cAuthentication As String = "Authentication"
    ''' <summary>
    ''' Kept as an Integer, not as eAuthentication; GetSQLConnection compares it with
    ''' WindowsAuthentication, and any other value means a SQL Server login.
    ''' </summary>
    Public Property Authentication() As Integer
        Get
            Return m_buo.Authentication
        End Get
        Set(ByVal Value As Integer)
            m_buo.Authentication = Value
            m_myReg.SetValue(cAuthentication, m_buo.Authentication, True)
        End Set
    End Property

    Public Property Authentication(ByVal _rsh As RecordScriptHdr) As Integer
        Get
            If _rsh Is Nothing Then Return Gbl.Authentication Else Return _rsh.Authentication
        End Get
        Set(ByVal Value As Integer)
            If _rsh Is Nothing Then
                Authentication = Value
            Else
                _rsh.Authentication = Value
            End If
        End Set
    End Property

    Public Const cUserName As String = "UserName"
    ''' <summary>
    ''' GetSQLConnection reads this only when Authentication is not WindowsAuthentication, and an
    ''' empty name there ends the connection attempt.
    ''' </summary>
    Public Property Username() As String
        Get
            Return m_buo.UserName
        End Get
        Set(ByVal Value As String)
            m_buo.UserName = Value
            m_myReg.SetValue(cUserName, m_buo.UserName, True)
        End Set
    End Property

    Public Property Username(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.Username Else Return _rsh.UserName
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                Username = Value
            Else
                _rsh.UserName = Value
            End If
        End Set
    End Property

    Public Const cPassword As String = "Password"
    ''' <summary>
    ''' Holds the value as saved; GetSQLConnection passes it through Utilities.DecryptText before
    ''' adding it to the connection string, so a value set here is decrypted at connection time.
    ''' </summary>
    Public Property Password() As String
        Get
            Return m_buo.Password
        End Get
        Set(ByVal Value As String)
            m_buo.Password = Value
            m_myReg.SetValue(cPassword, m_buo.Password, True)
        End Set
    End Property

    Public Property Password(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.Password Else Return _rsh.Password
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                Password = Value
            Else
                _rsh.Password = Value
            End If
        End Set
    End Property

    Public Const cBackupType As String = "BackupType"
    ''' <summary>
    ''' Holds an eBackupType value as an Integer; Initialize uses AccessDatabase when nothing is
    ''' saved.
    ''' </summary>
    Public Property BackupType() As Integer
        Get
            Return m_buo.BackupType
        End Get
        Set(ByVal Value As Integer)
            m_buo.BackupType = Value
            m_myReg.SetValue(cBackupType, m_buo.BackupType, True)
        End Set
    End Property

    Public Property BackupType(ByVal _rsh As RecordScriptHdr) As Integer
        Get
            If _rsh Is Nothing Then Return Gbl.BackupType Else Return _rsh.BackupType
        End Get
        Set(ByVal Value As Integer)
            If _rsh Is Nothing Then
                BackupType = Value
            Else
                _rsh.BackupType = Value
            End If
        End Set
    End Property

    Public Const cBackupFolder As String = "BackupFolder"
    ''' <summary>
    ''' Initialize keeps the saved folder only if it still exists and otherwise uses the default;
    ''' LoggingInit writes the log file here and throws if the folder is missing.
    ''' </summary>
    Public Property BackupFolder() As String
        Get
            Return m_buo.BackupFolder
        End Get
        Set(ByVal Value As String)
            m_buo.BackupFolder = Value
            m_myReg.SetValue(cBackupFolder, m_buo.BackupFolder, True)
        End Set
    End Property

    Public Property BackupFolder(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.BackupFolder Else Return _rsh.BackupFolder
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                BackupFolder = Value
            Else
                _rsh.BackupFolder = Value
            End If
        End Set
    End Property

    Public Const cScriptFolder As String = "ScriptFolder"
    ''' <summary>
    ''' Unlike most options, this one has no per-header overload.
    ''' </summary>
    Public Property ScriptFolder() As String
        Get
            Return m_buo.ScriptFolder
        End Get
        Set(ByVal Value As String)
            m_buo.ScriptFolder = Value
            m_myReg.SetValue(cScriptFolder, m_buo.ScriptFolder, True)
        End Set
    End Property

    Public Const cIncludeDateTime As String = "IncludeDateTime"
    ''' <summary>
    ''' Initialize loads this as True and IncludeServerName as False when nothing is saved.
    ''' </summary>
    Public Property IncludeDateTime() As Boolean
        Get
            Return m_buo.IncludeDateTime
        End Get
        Set(ByVal Value As Boolean)
            m_buo.IncludeDateTime = Value
            m_myReg.SetValue(cIncludeDateTime, m_buo.IncludeDateTime, True)
        End Set
    End Property

    Public Property IncludeDateTime(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.IncludeDateTime Else Return _rsh.IncludeDateTime
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                IncludeDateTime = Value
            Else
                _rsh.IncludeDateTime = Value
            End If
        End Set
    End Property

    Public Const cIncludeServerName As String = "IncludeServerName"
    Public Property IncludeServerName() As Boolean
        Get
            Return m_buo.IncludeServerName
        End Get
        Set(ByVal Value As Boolean)
            m_buo.IncludeServerName = Value
            m_myReg.SetValue(cIncludeServerName, m_buo.IncludeServerName, True)
        End Set
    End Property

    Public Property IncludeServerName(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.IncludeServerName Else Return _rsh.IncludeServerName
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                IncludeServerName = Value
            Else
                _rsh.IncludeServerName = Value
            End If
        End Set
    End Property

    Public Const cFFCreateSubFolder As String = "FFCreateSubFolder"
    ''' <summary>
    ''' Flat-file options; when nothing is saved, Initialize sets CreateSubFolder, OutputIndividual,
    ''' WriteHeaders and Delimited to True and ColumnDetail to False.
    ''' </summary>
    Public Property FFCreateSubFolder() As Boolean
        Get
            Return m_buo.FFCreateSubFolder
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFCreateSubFolder = Value
            m_myReg.SetValue(cFFCreateSubFolder, m_buo.FFCreateSubFolder, True)
        End Set
    End Property

    Public Property FFCreateSubFolder(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFCreateSubFolder Else Return _rsh.FFCreateSubFolder
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFCreateSubFolder = Value
            Else
                _rsh.FFCreateSubFolder = Value
            End If
        End Set
    End Property

    Public Const cFFOutputIndividual As String = "FFOutputIndividual"
    Public Property FFOutputIndividual() As Boolean
        Get
            Return m_buo.FFOutputIndividual
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFOutputIndividual = Value
            m_myReg.SetValue(cFFOutputIndividual, m_buo.FFOutputIndividual, True)
        End Set
    End Property

    Public Property FFOutputIndividual(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFOutputIndividual Else Return _rsh.FFOutputIndividual
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFOutputIndividual = Value
            Else
                _rsh.FFOutputIndividual = Value
            End If
        End Set
    End Property

    Public Const cFFWriteHeaders As String = "FFWriteHeaders"
    Public Property FFWriteHeaders() As Boolean
        Get
            Return m_buo.FFWriteHeaders
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFWriteHeaders = Value
            m_myReg.SetValue(cFFWriteHeaders, m_buo.FFWriteHeaders, True)
        End Set
    End Property

    Public Property FFWriteHeaders(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFWriteHeaders Else Return _rsh.FFWriteHeaders
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFWriteHeaders = Value
            Else
                _rsh.FFWriteHeaders = Value
            End If
        End Set
    End Property

    Public Const cFFColumnDetail As String = "FFColumnDetail"
    Public Property FFColumnDetail() As Boolean
        Get
            Return m_buo.FFColumnDetail
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFColumnDetail = Value
            m_myReg.SetValue(cFFColumnDetail, m_buo.FFColumnDetail, True)
        End Set
    End Property

    Public Property FFColumnDetail(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFColumnDetail Else Return _rsh.FFColumnDetail
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFColumnDetail = Value
            Else
                _rsh.FFColumnDetail = Value
            End If
        End Set
    End Property

    Public Const cFFDelimited As String = "FFDelimited"
    Public Property FFDelimited() As Boolean
        Get
            Return m_buo.FFDelimited
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFDelimited = Value
            m_myReg.SetValue(cFFDelimited, m_buo.FFDelimited, True)
        End Set
    End Property

    Public Property FFDelimited(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFDelimited Else Return _rsh.FFDelimited
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFDelimited = Value
            Else
                _rsh.FFDelimited = Value
            End If
        End Set
    End Property

    Public Const cFFDelimiter As String = "FFDelimiter"
    ''' <summary>
    ''' A String, so it can hold more than one character; Initialize uses a comma when nothing is
    ''' saved.
    ''' </summary>
    Public Property FFDelimiter() As String
        Get
            Return m_buo.FFDelimiter
        End Get
        Set(ByVal Value As String)
            m_buo.FFDelimiter = Value
            m_myReg.SetValue(cFFDelimiter, m_buo.FFDelimiter, True)
        End Set
    End Property

    Public Property FFDelimiter(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.FFDelimiter Else Return _rsh.FFDelimiter
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                FFDelimiter = Value
            Else
                _rsh.FFDelimiter = Value
            End If
        End Set
    End Property

    Public Const cFFQualifier As String = "FFQualifier"
    ''' <summary>
    ''' Initialize uses a single double-quote character when nothing is saved.
    ''' </summary>
    Public Property FFQualifier() As String
        Get
            Return m_buo.FFQualifier
        End Get
        Set(ByVal Value As String)
            m_buo.FFQualifier = Value
            m_myReg.SetValue(cFFQualifier, m_buo.FFQualifier, True)
        End Set
    End Property

    Public Property FFQualifier(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.FFQualifier Else Return _rsh.FFQualifier
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                FFQualifier = Value
            Else
                _rsh.FFQualifier = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The saved name is "FFFileExtension", not the property name; keep the string unchanged so
    ''' earlier saved values still load. The extension defaults to "txt".
    ''' </summary>
    Public Const cFFCSVExtension As String = "FFFileExtension"
    Public Property FFCSVExtension() As String
        Get
            Return m_buo.FFCSVExtension
        End Get
        Set(ByVal Value As String)
            m_buo.FFCSVExtension = Value
            m_myReg.SetValue(cFFCSVExtension, m_buo.FFCSVExtension, True)
        End Set
    End Property

    Public Property FFCSVExtension(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.FFCSVExtension Else Return _rsh.FFCSVExtension
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                FFCSVExtension = Value
            Else
                _rsh.FFCSVExtension = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saved under "FFSQLExtension"; the extension defaults to "sql".
    ''' </summary>
    Public Const cFFSQLInsertExtension As String = "FFSQLExtension"
    Public Property FFSQLInsertExtension() As String
        Get
            Return m_buo.FFSQLInsertExtension
        End Get
        Set(ByVal Value As String)
            m_buo.FFSQLInsertExtension = Value
            m_myReg.SetValue(cFFSQLInsertExtension, m_buo.FFSQLInsertExtension, True)
        End Set
    End Property

    Public Property FFSQLInsertExtension(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.FFSQLInsertExtension Else Return _rsh.FFSQLInsertExtension
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                FFSQLInsertExtension = Value
            Else
                _rsh.FFSQLInsertExtension = Value
            End If
        End Set
    End Property

    Public Const cFFSQLInsertTruncate As String = "FFSQLTruncate"
    ''' <summary>
    ''' Initialize loads this as False when nothing is saved, while SetIdentityInsert and
    ''' FFSQLInsertUse default to True.
    ''' </summary>
    Public Property FFSQLInsertTruncate() As Boolean
        Get
            Return m_buo.FFSQLInsertTruncate
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFSQLInsertTruncate = Value
            m_myReg.SetValue(cFFSQLInsertTruncate, m_buo.FFSQLInsertTruncate, True)
        End Set
    End Property

    Public Property FFSQLInsertTruncate(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFSQLInsertTruncate Else Return _rsh.FFSQLInsertTruncate
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFSQLInsertTruncate = Value
            Else
                _rsh.FFSQLInsertTruncate = Value
            End If
        End Set
    End Property

    Public Const cFFSQLInsertSetIdentityInsert As String = "FFSQLInsertSetIdentityInsert"
    Public Property FFSQLInsertSetIdentityInsert() As Boolean
        Get
            Return m_buo.FFSQLInsertSetIdentityInsert
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFSQLInsertSetIdentityInsert = Value
            m_myReg.SetValue(cFFSQLInsertSetIdentityInsert, m_buo.FFSQLInsertSetIdentityInsert, True)
        End Set
    End Property

    Public Property FFSQLInsertSetIdentityInsert(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFSQLInsertSetIdentityInsert Else Return _rsh.FFSQLInsertSetIdentityInsert
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFSQLInsertSetIdentityInsert = Value
            Else
                _rsh.FFSQLInsertSetIdentityInsert = Value
            End If
        End Set
    End Property

    Public Const cFFSQLInsertUse As String = "FFSQLInsertUse"
    Public Property FFSQLInsertUse() As Boolean
        Get
            Return m_buo.FFSQLInsertUse
        End Get
        Set(ByVal Value As Boolean)
            m_buo.FFSQLInsertUse = Value
            m_myReg.SetValue(cFFSQLInsertUse, m_buo.FFSQLInsertUse, True)
        End Set
    End Property

    Public Property FFSQLInsertUse(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.FFSQLInsertUse Else Return _rsh.FFSQLInsertUse
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                FFSQLInsertUse = Value
            Else
                _rsh.FFSQLInsertUse = Value
            End If
        End Set
    End Property

    Public Const cFFOverrideFolder As String = "FFOverrideFolder"
    ''' <summary>
    ''' Like BackupFolder, Initialize replaces this with the default override folder when the saved
    ''' path no longer exists.
    ''' </summary>
    Public Property FFOverrideFolder() As String
        Get
            Return m_buo.FFOverrideFolder
        End Get
        Set(ByVal Value As String)
            m_buo.FFOverrideFolder = Value
            m_myReg.SetValue(cFFOverrideFolder, m_buo.FFOverrideFolder, True)
        End Set
    End Property

    Public Property FFOverrideFolder(ByVal _rsh As RecordScriptHdr) As String
        Get
            If _rsh Is Nothing Then Return Gbl.FFOverrideFolder Else Return _rsh.FFOverrideFolder
        End Get
        Set(ByVal Value As String)
            If _rsh Is Nothing Then
                FFOverrideFolder = Value
            Else
                _rsh.FFOverrideFolder = Value
            End If
        End Set
    End Property

    Public Const cAccessSP As String = "AccessSP"
    ''' <summary>
    ''' The three Access options all default to True in Initialize.
    ''' </summary>
    Public Property AccessSP() As Boolean
        Get
            Return m_buo.AccessSP
        End Get
        Set(ByVal Value As Boolean)
            m_buo.AccessSP = Value
            m_myReg.SetValue(cAccessSP, m_buo.AccessSP, True)
        End Set
    End Property

    Public Property AccessSP(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.AccessSP Else Return _rsh.AccessSP
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                AccessSP = Value
            Else
                _rsh.AccessSP = Value
            End If
        End Set
    End Property

    Public Const cAccessSPClean As String = "AccessSPClean"
    Public Property AccessSPClean() As Boolean
        Get
            Return m_buo.AccessSPClean
        End Get
        Set(ByVal Value As Boolean)
            m_buo.AccessSPClean = Value
            m_myReg.SetValue(cAccessSPClean, m_buo.AccessSPClean, True)
        End Set
    End Property

    Public Property AccessSPClean(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.AccessSPClean Else Return _rsh.AccessSPClean
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                AccessSPClean = Value
            Else
                _rsh.AccessSPClean = Value
            End If
        End Set
    End Property

    Public Const cAccessPK As String = "AccessPK"
    Public Property AccessPK() As Boolean
        Get
            Return m_buo.AccessPK
        End Get
        Set(ByVal Value As Boolean)
            m_buo.AccessPK = Value
            m_myReg.SetValue(cAccessPK, m_buo.AccessPK, True)
        End Set
    End Property

    Public Property AccessPK(ByVal _rsh As RecordScriptHdr) As Boolean
        Get
            If _rsh Is Nothing Then Return Gbl.AccessPK Else Return _rsh.AccessPK
        End Get
        Set(ByVal Value As Boolean)
            If _rsh Is Nothing Then
                AccessPK = Value
            Else
                _rsh.AccessPK = Value
            End If
        End Set
    End Property

    Public Const cMRUSeparator As String = "MRUSeparator"
    ''' <summary>
    ''' A Char; Initialize uses '~' when nothing is saved and converts the saved value with CChar,
    ''' which keeps only the first character of a longer string.
    ''' </summary>
    Public Property MRUSeparator() As Char
        Get
            Return m_buo.MRUSeparator
        End Get
        Set(ByVal Value As Char)
            m_buo.MRUSeparator = Value
            m_myReg.SetValue(cMRUSeparator, m_buo.MRUSeparator, True)
        End Set
    End Property

    Public Const cDisplayTablesOnLoad As String = "DisplayTablesOnLoad"
    ''' <summary>
    ''' Initialize loads this as False when nothing is saved.
    ''' </summary>
    Public Property DisplayTablesOnLoad() As Boolean
        Get
            Return m_buo.DisplayTablesOnLoad
        End Get
        Set(ByVal Value As Boolean)
            m_buo.DisplayTablesOnLoad = Value
            m_myReg.SetValue(cDisplayTablesOnLoad, m_buo.DisplayTablesOnLoad, True)
        End Set
    End Property

#End Region 'Read/Write

#End Region ' Registry Properties

#Region "Public Methods"

    ''' <summary>
    ''' Builds the connection details from the module settings, never from a script header, and uses
    ''' _DataBase instead of the saved Database; the default empty name leaves the database clause
    ''' out, so the login's default database applies.
    ''' </summary>
    Public Function GetSQLConnection(Optional ByVal _DataBase As String = "", Optional ByVal _ShowErrors As Boolean = False) As SqlConnection
        Return GetSQLConnection(New SQLConnectInfo With {.Server = Server, .Database = _DataBase, .UserName = Username, .Password = Password, .Authentication = Authentication}, _ShowErrors)
    End Function

    ''' <summary>
    ''' Builds a connection string from resource templates and returns an open connection, or
    ''' Nothing when the server is empty, a SQL login has no user name, or the connection cannot be
    ''' built or opened. Messages appear only when _ShowErrors is True, and the caller owns the
    ''' returned connection and must close it.
    ''' </summary>
    Public Function GetSQLConnection(ByVal _connectInfo As SQLConnectInfo, Optional ByVal _ShowErrors As Boolean = False) As SqlConnection
        Dim sConnection As String
        Dim nAuthentication As Integer
        Dim sUsername As String
        Dim sPassword As String

        Dim connSQL As SqlConnection = Nothing

        Dim sServer As String = _connectInfo.Server
        nAuthentication = _connectInfo.Authentication
        sUsername = _connectInfo.UserName
        ' The password is decrypted here, so callers pass the saved form.
        sPassword = Utilities.DecryptText(_connectInfo.Password)

        ' Checked before anything is built, so a missing server returns Nothing without creating a
        ' connection.
        If sServer.Length = 0 Then
            If _ShowErrors Then
                DisplayMsg(My.Resources.MsgNoServer)
            End If
            Return Nothing
        End If

        sConnection = String.Format(My.Resources.CSServer, sServer)

        ' Database is read through Length with no Nothing test, so callers must pass at least an
        ' empty string.
        If _connectInfo.Database.Length > 0 Then
            sConnection += String.Format(My.Resources.CSDatabase, _connectInfo.Database)
        End If

        ' Windows authentication adds only the trusted clause and ignores the user name and
        ' password.
        If nAuthentication = eAuthentication.WindowsAuthentication Then
            sConnection += My.Resources.CSTrusted
        Else
            If sUsername.Length = 0 Then
                If _ShowErrors Then
                    DisplayMsg(My.Resources.MsgNoUid)
                End If
                Return Nothing
            End If
            sConnection += String.Format(My.Resources.CSUid, sUsername)
            ' An empty password adds no password clause, leaving only the user id.
            If sPassword.Length > 0 Then
                sConnection += String.Format(My.Resources.CSPwd, sPassword)
            End If
        End If

        ' Both the constructor, which parses the string, and Open sit inside Try, so a malformed
        ' string and an unreachable server both end as Nothing.
        Try
            connSQL = New SqlConnection(sConnection)
            connSQL.Open()

        Catch ex As Exception
            If _ShowErrors Then
                DisplayMsg("Error: " + ex.Message)
            End If
            Return Nothing
        End Try

        Return connSQL
    End Function


    ''' <summary>
    ''' Lists the database names on an open connection, sorted with the default string comparison; a
    ''' query with no rows gives an empty array.
    ''' </summary>
    Public Function GetSQLDataBaseList(ByVal _connSQL As SqlConnection) As String()
        Dim sDBs() As String = {}
        Dim nIndex As Integer = 0

        Dim sqlc As New SqlClient.SqlCommand
        sqlc.CommandType = CommandType.Text
        ' Servers with a major version below 9, including the 0 that ConnectionServerVersion
        ' returns on failure, query dbo.sysdatabases; newer ones query sys.sysdatabases.
        If ConnectionServerVersion(_connSQL) < 9 Then
            sqlc.CommandText = String.Format(My.Resources.SQLSelectAllDBList, "dbo.sysdatabases")
        Else
            sqlc.CommandText = String.Format(My.Resources.SQLSelectAllDBList, "sys.sysdatabases")
        End If

        sqlc.Connection = _connSQL
        Dim sdrdr As SqlClient.SqlDataReader = sqlc.ExecuteReader()
        While sdrdr.Read()
            ' The array grows by one slot per row, so n rows copy the array n times.
            ReDim Preserve sDBs(nIndex)
            sDBs(nIndex) = sdrdr("name").ToString
            nIndex += 1
        End While

        ' Cleanup
        sdrdr.Close()
        sqlc = Nothing

        Array.Sort(sDBs)

        Return sDBs
    End Function

    ''' <summary>
    ''' Two passes: the first reads every table row into SQLTableInfo entries, and the second, after
    ''' that reader is closed, fetches each table's columns with a separate query on the same
    ''' connection.
    ''' </summary>
    Public Function GetSQLTableList(ByVal _connSQL As SqlConnection) As SQLTableInfo()
        Dim sTables() As SQLTableInfo = {}
        Dim nIndex As Integer = 0

        Dim sqlc As New SqlClient.SqlCommand
        Dim sdrdr As SqlClient.SqlDataReader

        Dim sSelectCommand As String = ""
        sqlc.CommandType = CommandType.Text
        sqlc.Connection = _connSQL

        If ConnectionServerVersion(_connSQL) < 9 Then
            sSelectCommand = My.Resources.SQLTableList8
        Else
            sSelectCommand = My.Resources.SQLTableList9
        End If
        sqlc.CommandText = sSelectCommand

        sdrdr = sqlc.ExecuteReader()
        While sdrdr.Read()
            ReDim Preserve sTables(nIndex)

            sTables(nIndex).api = Nothing

            sTables(nIndex).Schema = sdrdr("SchemaName").ToString
            sTables(nIndex).Table = sdrdr("TableName").ToString

            sTables(nIndex).SetIdentity = CBool(sdrdr("SetIdentity"))

            ' TableNumber is the row's position in the query result, starting at 0.
            sTables(nIndex).TableNumber = nIndex
            sTables(nIndex).NumOfColumns = 0
            sTables(nIndex).NumOfRows = 0
            sTables(nIndex).InfoMsg = ""
            ' GetDisplayTablename can advance the shared truncation counter, so calling this
            ' method again can give long names new suffix numbers.
            sTables(nIndex).DisplayName = GetDisplayTablename(sTables(nIndex).Schema, sTables(nIndex).Table)

            nIndex += 1
        End While

        ' Cleanup
        sdrdr.Close()
        sqlc = Nothing

        ' Columns are fetched only after sdrdr is closed, because SqlClient allows one open reader
        ' per connection unless multiple active result sets are enabled.
        For I As Integer = 0 To sTables.GetUpperBound(0)
            sTables(I).scis = GetSQLColumnList(_connSQL, sTables(I).Schema, sTables(I).Table)
            ' Replaces the 0 set in the first pass with the real column count.
            sTables(I).NumOfColumns = sTables(I).scis.Length
        Next I

        Return sTables
    End Function

    ''' <summary>
    ''' Shared by all calls for the life of the process and never reset, so each truncated name
    ''' takes the next number.
    ''' </summary>
    Private m_nAccessNameSequence As Integer = 0

    ''' <summary>
    ''' A name of 64 characters or fewer is returned unchanged. A 70-character schema_table name is
    ''' over the limit, so the counter goes up by one, the name is cut to cAccessNameMax minus the
    ''' length of the AccessSequence format string, and the formatted sequence is appended.
    ''' </summary>
    Public Function GetDisplayTablename(ByVal _Schema As String, ByVal _Table As String) As String
        GetDisplayTablename = _Schema & cDisplayNameSeparator & _Table
        If GetDisplayTablename.Length > cAccessNameMax Then
            m_nAccessNameSequence += 1
            Dim sSeq As String = My.Resources.AccessSequence
            GetDisplayTablename = GetDisplayTablename.Substring(0, cAccessNameMax - sSeq.Length) + String.Format(sSeq, m_nAccessNameSequence)
        End If
    End Function

    ''' <summary>
    ''' Picks the catalog query for the server version, puts schema and table into it with
    ''' String.Format, and hands the reader to the overload below.
    ''' </summary>
    Public Function GetSQLColumnList(ByVal _connSQL As SqlConnection, ByVal _Schema As String, ByVal _Table As String) As SQLColumnInfo()
        Dim sqlc As New SqlClient.SqlCommand
        Dim sdrdr As SqlClient.SqlDataReader
        Dim sci() As SQLColumnInfo

        Dim sSelectCommand As String = ""
        Dim nVersion As Integer


        sqlc.CommandType = CommandType.Text
        sqlc.Connection = _connSQL
        nVersion = ConnectionServerVersion(_connSQL)

        If nVersion < 9 Then
            sSelectCommand = String.Format(My.Resources.SQLColumnList8, _Schema, _Table)
        Else
            sSelectCommand = String.Format(My.Resources.SQLColumnList9, _Schema, _Table)
        End If
        sqlc.CommandText = sSelectCommand
        sdrdr = sqlc.ExecuteReader()

        ' Load the columns array
        sci = GetSQLColumnList(sdrdr)

        ' Clean up
        sdrdr.Close()
        ' The reader is closed here, after the overload has read it to the end, which frees the
        ' connection for the next table's query.
        sdrdr = Nothing
        sqlc = Nothing

        Return sci
    End Function

    ''' <summary>
    ''' Reads every remaining row of the given reader into SQLColumnInfo entries; the caller keeps
    ''' the reader and closes it.
    ''' </summary>
    Public Function GetSQLColumnList(ByVal _Columns As SqlClient.SqlDataReader) As SQLColumnInfo()
        Dim index As Integer = 0
        Dim ColumnsInfo() As SQLColumnInfo = {}

        While _Columns.Read()
            ReDim Preserve ColumnsInfo(index)

            ColumnsInfo(index).ID = CInt(_Columns(My.Resources.ConstColumnID))
            ColumnsInfo(index).Column = _Columns(My.Resources.ConstColumnName).ToString
            ColumnsInfo(index).DataType = _Columns(My.Resources.ConstDataType).ToString
            ColumnsInfo(index).MaxLength = CInt(_Columns(My.Resources.ConstMaxLength))

            ' NULL precision and scale become 0, so types without them still get a number.
            If _Columns(My.Resources.ConstColumnPrec) Is DBNull.Value Then
                ColumnsInfo(index).ColumnPrec = 0
            Else
                ColumnsInfo(index).ColumnPrec = CInt(_Columns(My.Resources.ConstColumnPrec))
            End If

            If _Columns(My.Resources.ConstColumnScale) Is DBNull.Value Then
                ColumnsInfo(index).ColumnScale = 0
            Else
                ColumnsInfo(index).ColumnScale = CInt(_Columns(My.Resources.ConstColumnScale))
            End If

            ColumnsInfo(index).FlatFileFieldWidth = 0  ' Will be determined as data is read

            ' Only text types whose name starts with "n" are halved: nvarchar with MaxLength 100
            ' becomes 50, while varchar 100 stays 100. A MaxLength of 0 or below, such as -1, is
            ' left as it is.
            If IsColumnText(ColumnsInfo(index)) AndAlso ColumnsInfo(index).DataType.StartsWith("n") AndAlso ColumnsInfo(index).MaxLength > 0 Then
                ' max_length really means number of bytes for character data. Therefore for each character stored 2 bytes are allocated, 
                ColumnsInfo(index).MaxLength = ColumnsInfo(index).MaxLength \ 2
            End If

            index += 1
        End While

        Return ColumnsInfo
    End Function

    ''' <summary>
    ''' Case-insensitive substring test of DataType against the ConstChar, ConstText and ConstXML
    ''' resource strings; a match on any one counts the column as text.
    ''' </summary>
    Public Function IsColumnText(ByVal _sci As SQLColumnInfo) As Boolean
        IsColumnText = False
        If _sci.DataType.ToLower.Contains(My.Resources.ConstChar.ToLower) OrElse _
            _sci.DataType.ToLower.Contains(My.Resources.ConstText.ToLower) OrElse _
            _sci.DataType.ToLower.Contains(My.Resources.ConstXML.ToLower) Then
            IsColumnText = True
        End If
    End Function


#Region "Initialization, message, and logging routines"

    ''' <summary>
    ''' Must run before the option properties are used. The default folders are created first so
    ''' they can serve as fallbacks, then m_myReg is opened and each saved value is read, and saved
    ''' folders that no longer exist are replaced with those defaults.
    ''' </summary>
    Public Sub Initialize()
        Dim sTemp As String

        ' Make sure executable and user directories end with a pathseparator
        m_sExeDir = System.Environment.CurrentDirectory
        If Not m_sExeDir.EndsWith(Path.DirectorySeparatorChar) Then
            m_sExeDir += Path.DirectorySeparatorChar
        End If

        m_sUserDir = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        If Not m_sUserDir.EndsWith(Path.DirectorySeparatorChar) Then
            m_sUserDir += Path.DirectorySeparatorChar
        End If

        m_sProgramName = My.Application.Info.ProductName
        m_sCompanyName = My.Application.Info.CompanyName

        m_buo = New BUOptions

        ' Setup default directory for other files (registry, user created backup files, etc.)
        m_sUserDefaultDir = m_sUserDir + m_sCompanyName + Path.DirectorySeparatorChar
        ' The company folder is created first, then the program folder inside it.
        If Not Directory.Exists(m_sUserDefaultDir) Then
            Directory.CreateDirectory(m_sUserDefaultDir)
        End If
        m_sUserDefaultDir = m_sUserDefaultDir + m_sProgramName + Path.DirectorySeparatorChar
        If Not Directory.Exists(m_sUserDefaultDir) Then
            Directory.CreateDirectory(m_sUserDefaultDir)
        End If

        ' Set the default backup folder
        m_buo.BackupFolder = m_sUserDefaultDir + My.Resources.ConstBackups + Path.DirectorySeparatorChar
        If Not Directory.Exists(m_buo.BackupFolder) Then
            Directory.CreateDirectory(m_buo.BackupFolder)
        End If

        ' Set the default scripts folder
        m_buo.ScriptFolder = m_sUserDefaultDir + My.Resources.ConstScripts + Path.DirectorySeparatorChar
        If Not Directory.Exists(m_buo.ScriptFolder) Then
            Directory.CreateDirectory(m_buo.ScriptFolder)
        End If

        ' Set the default override folder
        m_buo.FFOverrideFolder = m_sUserDefaultDir + My.Resources.ConstOverride + Path.DirectorySeparatorChar
        If Not Directory.Exists(m_buo.FFOverrideFolder) Then
            Directory.CreateDirectory(m_buo.FFOverrideFolder)
        End If

        ' Open the registry
        m_myReg = New myRegistry(m_sCompanyName, m_sProgramName, False)

        ' Retrieve backup type.
        m_buo.BackupType = CInt(m_myReg.GetValue(cBackupType, eBackupType.AccessDatabase, False))

        ' retrieve the last backup date/time and server name switches
        m_buo.IncludeDateTime = CBool(m_myReg.GetValue(cIncludeDateTime, True, False))
        m_buo.IncludeServerName = CBool(m_myReg.GetValue(cIncludeServerName, False, False))

        ' Retrieve the last serves from registry
        sTemp = m_myReg.GetValue(cServers, "", False).ToString
        If sTemp.Length > 0 Then
            ' Splits on commas to undo the join done in the Servers setter; an empty saved string
            ' leaves the list as the empty array.
            m_sServers = sTemp.Split(","c)
        End If

        ' Retrieve the last used server, authentication, username and password from the registry
        m_buo.MRUSeparator = CChar(m_myReg.GetValue(cMRUSeparator, "~"c, False))
        m_buo.DisplayTablesOnLoad = CBool(m_myReg.GetValue(cDisplayTablesOnLoad, False, False))
        m_buo.Server = m_myReg.GetValue(cServer, "", False).ToString
        m_buo.Authentication = CInt(m_myReg.GetValue(cAuthentication, eAuthentication.WindowsAuthentication, False))
        ' Values below WindowsAuthentication or above 2 are reset to WindowsAuthentication.
        If m_buo.Authentication < eAuthentication.WindowsAuthentication Or m_buo.Authentication > 2 Then m_buo.Authentication = eAuthentication.WindowsAuthentication
        m_buo.UserName = m_myReg.GetValue(cUserName, "", False).ToString
        m_buo.Password = m_myReg.GetValue(cPassword, "", False).ToString
        m_buo.Database = m_myReg.GetValue(cDatabase, "", False).ToString

        ' Retrieve the last used backup folder from the registry
        m_buo.BackupFolder = m_myReg.GetValue(cBackupFolder, m_buo.BackupFolder, False).ToString
        ' The trailing separator is added before the existence test, so later code can append file
        ' names directly.
        If Not m_buo.BackupFolder.EndsWith(Path.DirectorySeparatorChar) Then
            m_buo.BackupFolder += Path.DirectorySeparatorChar
        End If
        ' A saved folder that has since been removed falls back to the default backup folder built
        ' at the top.
        If Not Directory.Exists(m_buo.BackupFolder) Then
            m_buo.BackupFolder = m_sUserDefaultDir + My.Resources.ConstBackups + Path.DirectorySeparatorChar
        End If

        ' Retrieve the last used scripts folder from the registry
        m_buo.ScriptFolder = m_myReg.GetValue(cScriptFolder, m_buo.ScriptFolder, False).ToString
        If Not m_buo.ScriptFolder.EndsWith(Path.DirectorySeparatorChar) Then
            m_buo.ScriptFolder += Path.DirectorySeparatorChar
        End If
        If Not Directory.Exists(m_buo.ScriptFolder) Then
            m_buo.ScriptFolder = m_sUserDefaultDir + My.Resources.ConstScripts + Path.DirectorySeparatorChar
        End If

        ' Same rule as the backup folder: add a trailing separator, then use the default override
        ' folder if the saved one is gone.
        m_buo.FFOverrideFolder = m_myReg.GetValue(cFFOverrideFolder, m_buo.FFOverrideFolder, False).ToString
        If Not m_buo.FFOverrideFolder.EndsWith(Path.DirectorySeparatorChar) Then
            m_buo.FFOverrideFolder += Path.DirectorySeparatorChar
        End If
        If Not Directory.Exists(m_buo.FFOverrideFolder) Then
            m_buo.FFOverrideFolder = m_sUserDefaultDir + My.Resources.ConstOverride + Path.DirectorySeparatorChar
        End If

        ' Get the flatfile options stored in the registry
        m_buo.FFCreateSubFolder = CBool(m_myReg.GetValue(cFFCreateSubFolder, True, False))
        m_buo.FFOutputIndividual = CBool(m_myReg.GetValue(cFFOutputIndividual, True, False))
        m_buo.FFWriteHeaders = CBool(m_myReg.GetValue(cFFWriteHeaders, True, False))
        m_buo.FFColumnDetail = CBool(m_myReg.GetValue(cFFColumnDetail, False, False))
        m_buo.FFDelimited = CBool(m_myReg.GetValue(cFFDelimited, True, False))
        m_buo.FFDelimiter = m_myReg.GetValue(cFFDelimiter, ",", False).ToString
        m_buo.FFQualifier = m_myReg.GetValue(cFFQualifier, """", False).ToString
        m_buo.FFCSVExtension = m_myReg.GetValue(cFFCSVExtension, "txt", False).ToString
        m_buo.FFSQLInsertExtension = m_myReg.GetValue(cFFSQLInsertExtension, "sql", False).ToString
        m_buo.FFSQLInsertTruncate = CBool(m_myReg.GetValue(cFFSQLInsertTruncate, False, False))
        m_buo.FFSQLInsertSetIdentityInsert = CBool(m_myReg.GetValue(cFFSQLInsertSetIdentityInsert, True, False))
        m_buo.FFSQLInsertUse = CBool(m_myReg.GetValue(cFFSQLInsertUse, True, False))

        ' Get the access options stored in the registry
        m_buo.AccessSP = CBool(m_myReg.GetValue(cAccessSP, True, False))
        m_buo.AccessSPClean = CBool(m_myReg.GetValue(cAccessSPClean, True, False))
        m_buo.AccessPK = CBool(m_myReg.GetValue(cAccessPK, True, False))

        ' Close the registry
        m_myReg.Close()
        ' Both start empty, so the first DisplayMsg with LogMessages set opens a new log.
        m_fsLogFile = Nothing
        m_swLogFile = Nothing
    End Sub

    ''' <summary>
    ''' Shows the message unless Quiet is set, and separately logs it with a timestamp when
    ''' LogMessages is set; the flush after each line keeps the log current if the program stops.
    ''' </summary>
    Public Sub DisplayMsg(ByVal _Msg As String)
        If Not Quiet Then
            MessageBox.Show(_Msg, ProgramName)
        End If

        If LogMessages Then
            ' LoggingInit can throw when BackupFolder is missing, and that exception reaches the
            ' caller of DisplayMsg.
            If m_swLogFile Is Nothing Then LoggingInit()
            m_swLogFile.WriteLine(String.Format(My.Resources.FormatDateTimeFilename, Now) & ": " & _Msg)
            m_swLogFile.Flush()
        End If
    End Sub

    ''' <summary>
    ''' Opens a new log only when logging is on and no log is open, so repeat calls do nothing. The
    ''' name is BackupFolder, then the database name and an underscore when one is set, then the
    ''' formatted current time and ".log"; FileMode.Create overwrites a file of the same name.
    ''' </summary>
    Public Sub LoggingInit()
        Dim sLogFile As String
        Dim sDB As String

        If LogMessages AndAlso m_fsLogFile Is Nothing Then
            If Not Directory.Exists(BackupFolder) Then
                Throw New Exception(My.Resources.MsgOFNT)
            End If

            sLogFile = BackupFolder

            sDB = Database
            If sDB.Length > 0 Then
                sLogFile += sDB + "_"
            End If
            sLogFile += String.Format(My.Resources.FormatDateTimeFilename, Now) + ".log"

            m_fsLogFile = File.Open(sLogFile, FileMode.Create)
            m_swLogFile = New StreamWriter(m_fsLogFile)

            ' The first line records the server and database set when the log opens.
            Dim sLogStart As String = String.Format(My.Resources.FormatDateTimeFilename, Now) + ": Backup started for " + Server + " | " + Database
            m_swLogFile.WriteLine(sLogStart)
            m_swLogFile.Flush()
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per checked ListView row, reading cells by eLVColumns; nothing is written in
    ''' script mode or when no log is open.
    ''' </summary>
    Public Sub LoggingTables(ByVal _lv As Windows.Forms.ListView)
        If Not UseScriptFile AndAlso Not m_swLogFile Is Nothing Then
            For Each lvItem As System.Windows.Forms.ListViewItem In _lv.CheckedItems
                ' Write to log
                Dim sLogMessage As String = String.Format(My.Resources.FormatDateTimeFilename, Now) + _
                ": " + lvItem.SubItems(eLVColumns.TableName).Text + " | Columns: " + lvItem.SubItems(eLVColumns.Columns).Text + _
                " | Rows: " + lvItem.SubItems(eLVColumns.RowCount).Text + " | Copied: " + lvItem.SubItems(eLVColumns.Copied).Text + _
                " | Key: " + lvItem.SubItems(eLVColumns.PrimaryKey).Text
                m_swLogFile.WriteLine(sLogMessage)
            Next
            m_swLogFile.Flush()
        End If
    End Sub

    Public Sub LoggingClose()
        If Not m_swLogFile Is Nothing Then
            ' Closing the writer also closes the stream beneath it, so only the writer is closed
            ' here.
            m_swLogFile.Flush()
            m_swLogFile.Close()
            m_swLogFile.Dispose()
            m_swLogFile = Nothing
            ' Must destroy this variable. We never delete the log file.
            ' if it stays around, the Backup files will open the log file
            ' even if the user isn't choosing that option.
            m_fsLogFile = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Adds a CRLF only when the original is not empty: "" plus "A" gives "A", and "A" plus "B"
    ''' gives "A", CRLF, "B".
    ''' </summary>
    Public Function AppendMessage(ByVal _OriginalMessage As String, ByVal _MessageToAdd As String) As String
        AppendMessage = _OriginalMessage

        If AppendMessage.Length > 0 Then
            AppendMessage += vbCrLf
        End If

        AppendMessage += _MessageToAdd
    End Function
#End Region

    ''' <summary>
    ''' Chooses the connection details for the current mode: the script header when UseScriptFile is
    ''' True, otherwise the saved module settings. The password is passed on as saved, and
    ''' GetSQLConnection decrypts it.
    ''' </summary>
    Public Function GetSQLConnectInfo() As SQLConnectInfo
        GetSQLConnectInfo = Nothing

        If UseScriptFile Then
            ' In script mode a missing or invalid header throws; nothing falls back to the module
            ' settings.
            If dbScript.HdrRecord Is Nothing Then
                Throw New Exception(My.Resources.MsgHdrNotFound)
            End If
            If Not dbScript.ValidHeader(dbScript.HdrRecord) Then
                Throw New Exception(My.Resources.MsgHdrNotValid)
            End If
            GetSQLConnectInfo.Server = dbScript.HdrRecord.Server
            GetSQLConnectInfo.Database = dbScript.HdrRecord.Database
            GetSQLConnectInfo.UserName = dbScript.HdrRecord.UserName
            GetSQLConnectInfo.Password = dbScript.HdrRecord.Password
            GetSQLConnectInfo.Authentication = dbScript.HdrRecord.Authentication
        Else
            GetSQLConnectInfo.Server = Server
            GetSQLConnectInfo.Database = Database
            GetSQLConnectInfo.UserName = Username
            GetSQLConnectInfo.Password = Password
            GetSQLConnectInfo.Authentication = Authentication
        End If
    End Function

#End Region

End Module
