Imports ADOX, System.Data.OleDb
''' <summary>
''' A SQL Table Information Storage Structure
''' </summary>
Public Structure SQLTableInfo
    ''' <summary>
    ''' As a structure, assigning this copies its fields, but the scis array and the arrays
    ''' inside api are shared between copies. Both stay Nothing until they are set.
    ''' </summary>
    Public DisplayName As String
    Public [Schema] As String
    Public [Table] As String
    Public SetIdentity As Boolean
    Public TableNumber As Integer
    Public NumOfColumns As Integer
    Public NumOfRows As Integer
    Public InfoMsg As String
    ''' <summary>
    ''' api is copied by value along with the table, yet its apid array is still shared between
    ''' copies.
    ''' </summary>
    Public api As AccessProcedureInfo
    Public scis() As SQLColumnInfo
End Structure

''' <summary>
''' A SQL Column Information Storage Structure
''' </summary>
Public Structure SQLColumnInfo
    Public ID As Integer
    Public Column As String
    Public DataType As String
    Public MaxLength As Integer
    Public ColumnPrec As Integer
    Public ColumnScale As Integer
    Public FlatFileFieldWidth As Integer
End Structure

''' <summary>
''' A Access Database Procedure Information Storage Structure 
''' </summary>
Public Structure AccessProcedureInfo
    ''' <summary>
    ''' apid is Nothing in a new instance, so code that loops over it must check for that first.
    ''' </summary>
    Public apid() As AccessProcedureInfoDetail
    Public ProcedureName As String
    Public ProcedureText As String
End Structure

''' <summary>
''' A Access Database Procedure Column Information Storage Structure
''' </summary>
Public Structure AccessProcedureInfoDetail
    Public Column As String
    Public AccessType As String
    Public ParameterName As String
    Public OleType As OleDbType
End Structure

''' <summary>
''' A Backup Options
''' </summary>
Public Structure BUOptions
    Public Server As String
    Public Authentication As Integer
    Public UserName As String
    Public Password As String
    Public Database As String
    Public BackupType As Integer
    Public BackupFolder As String
    Public IncludeDateTime As Boolean
    Public IncludeServerName As Boolean
    Public FFCreateSubFolder As Boolean
    Public FFOutputIndividual As Boolean
    Public FFWriteHeaders As Boolean
    Public FFColumnDetail As Boolean
    Public FFDelimited As Boolean
    Public FFDelimiter As String
    Public FFQualifier As String
    Public FFCSVExtension As String
    Public FFSQLInsertExtension As String
    Public FFSQLInsertTruncate As Boolean
    Public FFSQLInsertSetIdentityInsert As Boolean
    Public FFSQLInsertUse As Boolean
    Public FFOverrideFolder As String
    Public AccessSP As Boolean
    Public AccessPK As Boolean
    Public AccessSPClean As Boolean
    ''' <summary>
    ''' A Char field holds Chr(0) in a new instance until it is set, so splitting or joining
    ''' with it before then uses that character.
    ''' </summary>
    Public MRUSeparator As Char
    Public ScriptFolder As String
    Public DisplayTablesOnLoad As Boolean
End Structure

''' <summary>
''' A Table To Backup Storage Structure 
''' </summary>
Public Structure TableToBackup
    ''' <summary>
    ''' Copying this structure does not copy the ListViewItem, so changes made through any copy
    ''' show in the same list row.
    ''' </summary>
    Public lvi As System.Windows.Forms.ListViewItem
    Public rsc As RecordScriptCmd
End Structure

''' <summary>
''' A Flat File Override Information Storage Structure
''' </summary>
Public Structure FlatFileOverride
    Public TableName As String
    Public ColumnName As String
    Public MaxLength As Integer
End Structure

''' <summary>
''' SQL Server Connect Information Structure
''' </summary>
Public Structure SQLConnectInfo
    Public Server As String
    Public UserName As String
    Public Password As String
    Public Database As String
    Public Authentication As Integer
End Structure

Public Structure SQLtoAccessTypes
    Public DataName As String
    Public DataType As DataTypeEnum
    Public ColumnAttribute As ColumnAttributesEnum
    Public AccessType As String
    Public OleType As OleDbType
    ''' <summary>
    ''' Const is shared by the type, not stored in each instance. Its value equals the count of
    ''' the five fields above.
    ''' </summary>
    Public Const Elements As Integer = 5
End Structure
