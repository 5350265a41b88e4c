''' <summary>
''' Wraps one DataRow of the "Hdr" table and exposes its columns as typed properties, holding no
''' other state. Getters read a column and, when it holds DBNull, return the matching Gbl value
''' instead, so an unset column takes on the program-wide setting; ID, Description and
''' DateLastModified use fixed fallbacks instead. Setters write straight into the row with no checks
''' beyond what the DataColumn types enforce. The shared TableFields, TableTypes and TableKeys
''' arrays describe the column layout the row must have. A constructor must supply a row holding
''' every column a property touches, or that property throws when used.
''' </summary>
Public Class RecordScriptHdr
#Region " Fields "
    ''' <summary>
    ''' Name of the key column; used by ID and listed as the only entry in TableKeys.
    ''' </summary>
    Public Const cHdrID As String = "HID"
    Public Const cDescription As String = "Description"
    Public Const cDLM As String = "DLM"
    Public Const TableName As String = "Hdr"
    ''' <summary>
    ''' Column names in table order. This array is paired by position with TableTypes (28 entries
    ''' each), so a new column must be inserted at the same index in both; for example index 7,
    ''' "Authentication", pairs with GetType(Integer).
    ''' </summary>
    Public Shared TableFields() As String = New String() {cHdrID, cDescription, cDLM, _
                                                            "Server", _
                                                            "Database", _
                                                            "UserName", _
                                                            "Password", _
                                                            "Authentication", _
                                                            "BackupType", _
                                                            "BackupFolder", _
                                                            "IncludeDateTime", _
                                                            "FFCreateSubFolder", _
                                                            "FFOutputIndividual", _
                                                            "FFWriteHeaders", _
                                                            "FFColumnDetail", _
                                                            "FFDelimited", _
                                                            "FFDelimiter", _
                                                            "FFQualifier", _
                                                            "FFFileExtension", _
                                                            "FFSQLExtension", _
                                                            "FFSQLTruncate", _
                                                            "FFOverrideFolder", _
                                                            "AccessSP", _
                                                            "AccessPK", _
                                                            "AccessSPClean", _
                                                            "FFSQLInsertSetIdentityInsert", _
                                                            "FFSQLInsertUse", _
                                                            "IncludeServerName"}
    ''' <summary>
    ''' Column types in the same order as TableFields; the getters' CInt, CBool and CDate casts rely
    ''' on these types matching the stored values.
    ''' </summary>
    Public Shared TableTypes() As Type = {GetType(Integer), GetType(String), GetType(Date), _
                                          GetType(String), GetType(String), GetType(String), GetType(String), _
                                          GetType(Integer), GetType(Integer), GetType(String), _
                                          GetType(Boolean), GetType(Boolean), GetType(Boolean), GetType(Boolean), GetType(Boolean), GetType(Boolean), _
                                          GetType(String), _
                                          GetType(String), GetType(String), GetType(String), _
                                          GetType(Boolean), GetType(String), GetType(Boolean), GetType(Boolean), GetType(Boolean), _
                                          GetType(Boolean), GetType(Boolean), GetType(Boolean)}
    ''' <summary>
    ''' Single-column key; the wrapper itself never reads this array.
    ''' </summary>
    Public Shared TableKeys() As String = New String() {cHdrID}
    ''' <summary>
    ''' The wrapped row. Every property reads or writes it without a null check, so a wrapper built
    ''' around Nothing throws on first property access.
    ''' </summary>
    Private m_dr As DataRow = Nothing
#End Region
#Region " Property "
    ''' <summary>
    ''' Returns the same row instance, not a copy, so edits made through the properties are visible
    ''' to anyone holding the row, and edits made to the row show up here.
    ''' </summary>
    Public ReadOnly Property Row() As DataRow
        Get
            Return m_dr
        End Get
    End Property
    Public Property ID() As Integer
        Get
            ' An empty key yields -1, so callers can test an Integer for "no ID yet" instead of
            ' checking for DBNull.
            If IsDBNull(m_dr.Item(cHdrID)) Then
                Return -1
            Else
                Return CInt(m_dr.Item(cHdrID))
            End If
        End Get
        Set(ByVal value As Integer)
            m_dr.Item(cHdrID) = value
        End Set
    End Property
    ''' <summary>
    ''' Pattern shared by most properties below: DBNull means "not set for this header", and the
    ''' getter substitutes the Gbl value of the same name, while a stored value, even an empty
    ''' string, is returned as is.
    ''' </summary>
    Public Property Server() As String
        Get
            If IsDBNull(m_dr.Item("Server")) Then
                Return Gbl.Server
            Else
                Return m_dr.Item("Server").ToString().Trim()
            End If
        End Get
        Set(ByVal Value As String)
            ' Trimmed on write and again on read, so the stored and returned text match; passing
            ' Nothing throws here because Trim is called on it.
            m_dr.Item("Server") = Value.Trim()
        End Set
    End Property
    Public Property [Database]() As String
        Get
            If IsDBNull(m_dr.Item("Database")) Then
                Return Gbl.Database
            Else
                Return m_dr.Item("Database").ToString().Trim()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item("Database") = Value.Trim()
        End Set
    End Property
    Public Property UserName() As String
        Get
            If IsDBNull(m_dr.Item("UserName")) Then
                Return Gbl.Username
            Else
                Return m_dr.Item("UserName").ToString.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            ' Stored untrimmed, unlike Server and Database, but the getter trims, so padding stays
            ' in the row yet is never seen through this property.
            m_dr.Item("UserName") = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            If IsDBNull(m_dr.Item("Password")) Then
                Return Gbl.Password
            Else
                Return m_dr.Item("Password").ToString.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            ' Same as UserName: surrounding spaces are kept in the row but stripped by the getter.
            m_dr.Item("Password") = Value
        End Set
    End Property
    Public Property Authentication() As Integer
        Get
            If IsDBNull(m_dr.Item("Authentication")) Then
                Return Gbl.Authentication
            Else
                ' CInt is safe only while the column keeps the Integer type declared in
                ' TableTypes.
                Return CInt(m_dr.Item("Authentication"))
            End If
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("Authentication") = Value
        End Set
    End Property
    Public Property BackupType() As Integer
        Get
            If IsDBNull(m_dr.Item("BackupType")) Then
                Return Gbl.BackupType
            Else
                Return CInt(m_dr.Item("BackupType"))
            End If
        End Get
        Set(ByVal Value As Integer)
            m_dr.Item("BackupType") = Value
        End Set
    End Property
    Public Property Description() As String
        Get
            ' Falls back to an empty string rather than a Gbl value, so an unnamed header shows as
            ' blank.
            If IsDBNull(m_dr.Item(cDescription)) Then
                Return String.Empty
            Else
                Return m_dr.Item(cDescription).ToString().Trim()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item(cDescription) = Value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Object so it can return either a Date or DBNull.Value, letting callers tell "never
    ''' modified" apart from a real date.
    ''' </summary>
    Public Property DateLastModified() As Object
        Get
            If IsDBNull(m_dr.Item(cDLM)) Then
                Return DBNull.Value
            Else
                Return CDate(m_dr(cDLM))
            End If
        End Get
        Set(ByVal Value As Object)
            ' Anything IsDate rejects, including Nothing or text that does not parse as a date,
            ' clears the column to DBNull instead of throwing.
            If (IsDate(Value)) Then
                m_dr.Item(cDLM) = Value
            Else
                m_dr.Item(cDLM) = DBNull.Value
            End If
        End Set
    End Property
    Public Property BackupFolder() As String
        Get
            If IsDBNull(m_dr.Item("BackupFolder")) Then
                Return Gbl.BackupFolder
            Else
                ' Returned without trimming, so any leading or trailing spaces in the stored path
                ' reach the caller.
                Return m_dr.Item("BackupFolder").ToString()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item("BackupFolder") = Value
        End Set
    End Property
    Public Property IncludeDateTime() As Boolean
        Get
            If IsDBNull(m_dr.Item("IncludeDateTime")) Then
                Return Gbl.IncludeDateTime
            Else
                Return CBool(m_dr.Item("IncludeDateTime"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("IncludeDateTime") = Value
        End Set
    End Property
    Public Property IncludeServerName() As Boolean
        Get
            If IsDBNull(m_dr.Item("IncludeServerName")) Then
                Return Gbl.IncludeServerName
            Else
                Return CBool(m_dr.Item("IncludeServerName"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("IncludeServerName") = Value
        End Set
    End Property
    Public Property FFCreateSubFolder() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFCreateSubFolder")) Then
                Return Gbl.FFCreateSubFolder
            Else
                Return CBool(m_dr.Item("FFCreateSubFolder"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFCreateSubFolder") = Value
        End Set
    End Property
    Public Property FFOutputIndividual() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFOutputIndividual")) Then
                Return Gbl.FFOutputIndividual
            Else
                Return CBool(m_dr.Item("FFOutputIndividual"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFOutputIndividual") = Value
        End Set
    End Property
    Public Property FFWriteHeaders() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFWriteHeaders")) Then
                Return Gbl.FFWriteHeaders
            Else
                Return CBool(m_dr.Item("FFWriteHeaders"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFWriteHeaders") = Value
        End Set
    End Property
    Public Property FFColumnDetail() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFColumnDetail")) Then
                Return Gbl.FFColumnDetail
            Else
                Return CBool(m_dr.Item("FFColumnDetail"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFColumnDetail") = Value
        End Set
    End Property
    Public Property FFDelimited() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFDelimited")) Then
                Return Gbl.FFDelimited
            Else
                Return CBool(m_dr.Item("FFDelimited"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFDelimited") = Value
        End Set
    End Property
    Public Property FFDelimiter() As String
        Get
            If IsDBNull(m_dr.Item("FFDelimiter")) Then
                Return Gbl.FFDelimiter
            Else
                ' Not trimmed, so a delimiter that is itself whitespace, such as a tab or a single
                ' space, survives; trimming would turn it into an empty string.
                Return m_dr.Item("FFDelimiter").ToString()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item("FFDelimiter") = Value
        End Set
    End Property
    Public Property FFQualifier() As String
        Get
            If IsDBNull(m_dr.Item("FFQualifier")) Then
                Return Gbl.FFQualifier
            Else
                ' Not trimmed for the same reason as FFDelimiter: the qualifier text is returned
                ' exactly as stored.
                Return m_dr.Item("FFQualifier").ToString()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item("FFQualifier") = Value
        End Set
    End Property
    ''' <summary>
    ''' The property name differs from its column: it reads and writes the "FFFileExtension" column
    ''' listed in TableFields.
    ''' </summary>
    Public Property FFCSVExtension() As String
        Get
            If IsDBNull(m_dr.Item("FFFileExtension")) Then
                Return Gbl.FFCSVExtension
            Else
                Return m_dr.Item("FFFileExtension").ToString()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item("FFFileExtension") = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the "FFSQLExtension" column, not a column named after the property.
    ''' </summary>
    Public Property FFSQLInsertExtension() As String
        Get
            If IsDBNull(m_dr.Item("FFSQLExtension")) Then
                Return Gbl.FFSQLInsertExtension
            Else
                Return m_dr.Item("FFSQLExtension").ToString()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item("FFSQLExtension") = Value
        End Set
    End Property
    ''' <summary>
    ''' Backed by the "FFSQLTruncate" column; the property name and its Gbl fallback use the longer
    ''' FFSQLInsertTruncate spelling.
    ''' </summary>
    Public Property FFSQLInsertTruncate() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFSQLTruncate")) Then
                Return Gbl.FFSQLInsertTruncate
            Else
                Return CBool(m_dr.Item("FFSQLTruncate"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFSQLTruncate") = Value
        End Set
    End Property
    Public Property FFSQLInsertSetIdentityInsert() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFSQLInsertSetIdentityInsert")) Then
                Return Gbl.FFSQLInsertSetIdentityInsert
            Else
                Return CBool(m_dr.Item("FFSQLInsertSetIdentityInsert"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFSQLInsertSetIdentityInsert") = Value
        End Set
    End Property
    Public Property FFSQLInsertUse() As Boolean
        Get
            If IsDBNull(m_dr.Item("FFSQLInsertUse")) Then
                Return Gbl.FFSQLInsertUse
            Else
                Return CBool(m_dr.Item("FFSQLInsertUse"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("FFSQLInsertUse") = Value
        End Set
    End Property

    ''' <summary>
    ''' Not trimmed, so an empty stored string is returned as empty rather than falling back to Gbl;
    ''' only DBNull triggers the fallback.
    ''' </summary>
    Public Property FFOverrideFolder() As String
        Get
            If IsDBNull(m_dr.Item("FFOverrideFolder")) Then
                Return Gbl.FFOverrideFolder
            Else
                Return m_dr.Item("FFOverrideFolder").ToString()
            End If
        End Get
        Set(ByVal Value As String)
            m_dr.Item("FFOverrideFolder") = Value
        End Set
    End Property
    ''' <summary>
    ''' AccessSP, AccessPK and AccessSPClean follow the same DBNull-to-Gbl rule and sit after
    ''' FFOverrideFolder in TableFields.
    ''' </summary>
    Public Property AccessSP() As Boolean
        Get
            If IsDBNull(m_dr.Item("AccessSP")) Then
                Return Gbl.AccessSP
            Else
                Return CBool(m_dr.Item("AccessSP"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("AccessSP") = Value
        End Set
    End Property
    Public Property AccessPK() As Boolean
        Get
            If IsDBNull(m_dr.Item("AccessPK")) Then
                Return Gbl.AccessPK
            Else
                Return CBool(m_dr.Item("AccessPK"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("AccessPK") = Value
        End Set
    End Property
    Public Property AccessSPClean() As Boolean
        Get
            If IsDBNull(m_dr.Item("AccessSPClean")) Then
                Return Gbl.AccessSPClean
            Else
                Return CBool(m_dr.Item("AccessSPClean"))
            End If
        End Get
        Set(ByVal Value As Boolean)
            m_dr.Item("AccessSPClean") = Value
        End Set
    End Property
#End Region
#Region " Constructors "
    ''' <summary>
    ''' Keeps a reference to the given row; later property writes change that row directly.
    ''' </summary>
    Public Sub New(ByVal _dr As DataRow)
        m_dr = _dr
    End Sub
    Public Sub New(ByVal _drv As DataRowView)
        ' Unwraps the view to its underlying DataRow, so a bound grid row and this wrapper work on
        ' the same data.
        m_dr = _drv.Row
    End Sub
#End Region
End Class
