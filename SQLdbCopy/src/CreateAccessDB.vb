' Builds an Access database from SQL Server tables and copies their rows into it. The constructor
' creates the empty Access file through an ADOX catalog and unpacks a flat type table into lookup
' entries. CreateAccessTable then, for each table, adds the columns and an optional primary key to
' that catalog, counts the source rows, and stores parameter details and CREATE PROC text in the
' table's SQLTableInfo. After OpenAccessDatabase opens an OleDb connection to the same file,
' CopyAccessTable streams rows from the SQL connection into Access. It uses either the generated
' procedure or a data adapter, depending on the mode fixed in the constructor. The shared Cancel
' flag lets the UI stop a copy between rows, and the close methods release the catalog and the
' OleDb connection.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SqlTypes

Public Class CreateAccessDB
    ''' <summary>
    ''' Shared by every instance, not per object. CopyAccessTable checks it before each row, and the
    ''' constructor resets it to False so that a stop from an earlier run does not end the next one.
    ''' </summary>
    Public Shared Property Cancel() As Boolean
        Get
            Return m_bCancel
        End Get
        Set(ByVal value As Boolean)
            m_bCancel = value
        End Set
    End Property
    Private Shared m_bCancel As Boolean = False

    ''' <summary>
    ''' Chooses how CopyAccessTable inserts rows: True runs the generated Access procedure once per
    ''' row, False batches rows through a data adapter. It is overwritten in the constructor from
    ''' AccessSP.
    ''' </summary>
    Dim m_bUseStoredProcedure As Boolean = True

    Dim m_adoxCat As ADOX.Catalog
    Dim m_sConnectionString As String
    Dim m_connDB As OleDbConnection
    Dim m_connSQL As SqlConnection
    ''' <summary>
    ''' One SQL connection serves the primary-key query, the row count and the row reader. A
    ''' SqlConnection allows only one open reader unless MARS is enabled, so each reader must be
    ''' closed before the next command runs on it.
    ''' </summary>
    Public ReadOnly Property connSQL() As SqlConnection
        Get
            Return m_connSQL
        End Get
    End Property
    ''' <summary>
    ''' One entry per SQL type name, unpacked from m_TypesObjects by the constructor; m_nAccessTypes
    ''' holds their count.
    ''' </summary>
    Private m_AccessTypes() As SQLtoAccessTypes
    Private m_nAccessTypes As Integer
    ''' <summary>
    ''' Grows by one for each primary key created and feeds the suffix that keeps shortened index
    ''' names distinct.
    ''' </summary>
    Private m_nIndexCounter As Integer

    Const c_PreProcedure As String = "proc"
    Const c_PreVariable As String = "p"

    Const c_InsertInto As String = ") AS INSERT INTO ["
    Const c_Values As String = ") VALUES ("

    Const c_LeftBracket As String = "["
    Const c_RightBracket As String = "]"
    Const c_RightBracketSpace As String = "] "
    Const c_RightBracketComma As String = "],"

    ''' <summary>
    ''' Read in groups of SQLtoAccessTypes.Elements; offsets 0 to 4 of each group are the SQL type
    ''' name, ADOX column type, column attributes, Access DDL type used in CREATE PROC, and OleDb
    ''' parameter type. Only bit carries 0 instead of adColNullable, so it has no attribute flags.
    ''' TEXT entries may still become MEMO in CreateAccessTable, depending on length.
    ''' </summary>
    Dim m_TypesObjects() As Object = New Object() _
        {"char", _
         ADOX.DataTypeEnum.adVarWChar, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "TEXT", _
         OleDbType.VarWChar, _
         "nchar", _
         ADOX.DataTypeEnum.adVarWChar, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "TEXT", _
         OleDbType.VarWChar, _
         "text", _
         ADOX.DataTypeEnum.adLongVarWChar, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "MEMO", _
         OleDbType.LongVarWChar, _
         "ntext", _
         ADOX.DataTypeEnum.adLongVarWChar, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "MEMO", _
         OleDbType.LongVarWChar, _
         "varchar", _
         ADOX.DataTypeEnum.adVarWChar, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "TEXT", _
         OleDbType.VarWChar, _
         "nvarchar", _
         ADOX.DataTypeEnum.adVarWChar, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "TEXT", _
         OleDbType.VarWChar, _
         "bigint", _
         ADOX.DataTypeEnum.adNumeric, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "NUMERIC", _
         OleDbType.Numeric, _
         "int", _
         ADOX.DataTypeEnum.adInteger, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "LONG", _
         OleDbType.Integer, _
         "smallint", _
         ADOX.DataTypeEnum.adSmallInt, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "INTEGER", _
         OleDbType.SmallInt, _
         "tinyint", _
         ADOX.DataTypeEnum.adUnsignedTinyInt, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "BYTE", _
         OleDbType.UnsignedTinyInt, _
         "bit", _
         ADOX.DataTypeEnum.adBoolean, _
         0, _
         "BIT", _
         OleDbType.Boolean, _
         "decimal", _
         ADOX.DataTypeEnum.adNumeric, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "NUMERIC", _
         OleDbType.Numeric, _
         "numeric", _
         ADOX.DataTypeEnum.adNumeric, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "NUMERIC", _
         OleDbType.Numeric, _
         "money", _
         ADOX.DataTypeEnum.adCurrency, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "CURRENCY", _
         OleDbType.Currency, _
         "smallmoney", _
         ADOX.DataTypeEnum.adCurrency, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "CURRENCY", _
         OleDbType.Currency, _
         "float", _
         ADOX.DataTypeEnum.adDouble, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "DOUBLE", _
         OleDbType.Double, _
         "real", _
         ADOX.DataTypeEnum.adDouble, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "DOUBLE", _
         OleDbType.Double, _
         "date", _
         ADOX.DataTypeEnum.adDate, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "DATE", _
         OleDbType.Date, _
         "datetime", _
         ADOX.DataTypeEnum.adDate, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "DATE", _
         OleDbType.Date, _
         "smalldatetime", _
         ADOX.DataTypeEnum.adDate, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "DATE", _
         OleDbType.Date, _
         "binary", _
         ADOX.DataTypeEnum.adLongVarBinary, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "BINARY", _
         OleDbType.LongVarBinary, _
         "varbinary", _
         ADOX.DataTypeEnum.adLongVarBinary, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "LONGBINARY", _
         OleDbType.LongVarBinary, _
         "image", _
         ADOX.DataTypeEnum.adLongVarBinary, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "LONGBINARY", _
         OleDbType.LongVarBinary, _
         "timestamp", _
         ADOX.DataTypeEnum.adVarBinary, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "BINARY", _
         OleDbType.VarBinary, _
         "uniqueidentifier", _
         ADOX.DataTypeEnum.adGUID, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "GUID", _
         OleDbType.Guid, _
         "xml", _
         ADOX.DataTypeEnum.adLongVarWChar, _
         ADOX.ColumnAttributesEnum.adColNullable, _
         "MEMO", _
         OleDbType.LongVarWChar}

    Public Sub New(ByVal _DBName As String, ByVal _connSQL As SqlConnection, ByVal _rsh As RecordScriptHdr)
        Dim i As Integer

        Cancel = False

        m_bUseStoredProcedure = AccessSP(_rsh)

        m_nIndexCounter = 0

        m_connSQL = _connSQL

        ' Integer division gives the entry count, so a trailing partial group would be dropped;
        ' entry i starts at index i * Elements of the flat array.
        m_nAccessTypes = m_TypesObjects.Length
        m_nAccessTypes \= SQLtoAccessTypes.Elements

        ReDim m_AccessTypes(m_nAccessTypes - 1)
        For i = 0 To m_nAccessTypes - 1
            m_AccessTypes(i).DataName = m_TypesObjects(i * SQLtoAccessTypes.Elements).ToString
            m_AccessTypes(i).DataType = CType(m_TypesObjects(i * SQLtoAccessTypes.Elements + 1), ADOX.DataTypeEnum)
            m_AccessTypes(i).ColumnAttribute = CType(m_TypesObjects(i * SQLtoAccessTypes.Elements + 2), ADOX.ColumnAttributesEnum)
            m_AccessTypes(i).AccessType = m_TypesObjects(i * SQLtoAccessTypes.Elements + 3).ToString
            m_AccessTypes(i).OleType = CType(m_TypesObjects(i * SQLtoAccessTypes.Elements + 4), OleDbType)
        Next

        ' The database name is formatted into the resource connection string. Catalog.Create makes
        ' the new database and leaves the catalog's ActiveConnection open, which
        ' CloseAccessCatalog later closes.
        m_sConnectionString = String.Format(My.Resources.AccessOLEConnectString, _DBName)
        Try
            m_adoxCat = New ADOX.Catalog
            m_adoxCat.Create(m_sConnectionString)
        Catch ex As Exception
            Throw New Exception("Creating Access Catalog: " & ex.Message)
        End Try
    End Sub

    Public Sub CloseAccessCatalog()
        Try
            m_adoxCat.ActiveConnection.close()
            m_adoxCat = Nothing
        Catch ex As Exception
            Throw New Exception("Closing Access Catalog: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Adds one table to the Access catalog and returns its SQLTableInfo with api filled: one
    ''' parameter entry per column, the procedure name and the CREATE PROC text that CopyAccessTable
    ''' runs. NumOfRows is also set here and is later used by CopyAccessTable for its zero-row check
    ''' and progress range.
    ''' </summary>
    Public Function CreateAccessTable(ByVal _lvi As ListViewItem, ByVal _rsc As RecordScriptCmd, ByVal _rsh As RecordScriptHdr) As SQLTableInfo
        Dim sti As SQLTableInfo
        Dim adoxTable As ADOX.Table
        Dim sqlc As SqlCommand
        Dim iScriptVersion As Integer
        Dim Statement As String

        ' Lets the window repaint and handle clicks between tables.
        System.Windows.Forms.Application.DoEvents()
        sti = New SQLTableInfo
        ' Table details come from the script command in script mode, or from the list view item's
        ' Tag otherwise; list view updates below happen only in the second case.
        If UseScriptFile Then
            If _rsc.sti.DisplayName Is Nothing Then
                Throw New Exception("Create Bad sti")
            Else
                sti = _rsc.sti
            End If
        Else
            If _lvi Is Nothing Then
                Throw New Exception("Create Bad lvi")
            Else
                sti = _lvi.Tag
            End If
        End If

        ' The server version picks which primary-key query resource is used further down: below 9
        ' selects SQLPKList8.
        iScriptVersion = ConnectionServerVersion(connSQL)

        sti.api = New AccessProcedureInfo

        Statement = String.Empty
        sqlc = New SqlCommand
        sqlc.CommandType = CommandType.Text
        sqlc.Connection = connSQL

        If Not UseScriptFile Then
            _lvi.SubItems(eLVColumns.Columns).Text = sti.NumOfColumns.ToString
        End If
        adoxTable = New ADOX.Table
        adoxTable.Name = sti.DisplayName
        ' apid runs parallel to scis: index c describes the same column in both arrays.
        ReDim sti.api.apid(sti.NumOfColumns - 1)
        Dim c As Integer
        For c = 0 To sti.NumOfColumns - 1
            Dim adoxColumn As ADOX.Column
            Dim st As SQLtoAccessTypes
            adoxColumn = New ADOX.Column
            adoxColumn.Name = sti.scis(c).Column
            adoxColumn.Precision = sti.scis(c).ColumnPrec
            ' Precision is capped at 28, so a SQL decimal(38,10) becomes precision 28 while its
            ' scale of 10 is kept.
            If adoxColumn.Precision > 28 Then
                adoxColumn.Precision = 28
            End If
            adoxColumn.NumericScale = CByte(sti.scis(c).ColumnScale)
            ' Linear search by type name. After Exit For, st holds the matching entry; with no
            ' match, st is left at the last entry tried, which is why the name is compared again
            ' after the loop.
            For Each st In m_AccessTypes
                If st.DataName = sti.scis(c).DataType Then
                    adoxColumn.Type = st.DataType
                    adoxColumn.Attributes = st.ColumnAttribute
                    sti.api.apid(c).Column = adoxColumn.Name
                    sti.api.apid(c).AccessType = st.AccessType
                    sti.api.apid(c).ParameterName = c_PreVariable & adoxColumn.Name
                    sti.api.apid(c).OleType = st.OleType

                    ' Lengths from 1 to 255 keep a sized TEXT, e.g. nvarchar(50) gives DefinedSize
                    ' 50 and "TEXT(50)". A length such as -1 or 4000 turns the column into MEMO
                    ' with a LongVarWChar parameter.
                    If adoxColumn.Type = ADOX.DataTypeEnum.adVarWChar Then
                        If sti.scis(c).MaxLength < 1 Or sti.scis(c).MaxLength > 255 Then
                            adoxColumn.Type = ADOX.DataTypeEnum.adLongVarWChar
                            sti.api.apid(c).AccessType = "MEMO"
                            sti.api.apid(c).OleType = OleDbType.LongVarWChar
                        Else
                            adoxColumn.DefinedSize = sti.scis(c).MaxLength
                            sti.api.apid(c).AccessType &= "(" & sti.scis(c).MaxLength.ToString & ")"
                        End If
                    End If
                    Exit For
                End If
            Next
            ' Any SQL type missing from the table stops the whole table with an exception.
            If st.DataName <> sti.scis(c).DataType Then
                Throw New Exception("Unknown DataType: " & sti.scis(c).DataType)
            End If
            adoxTable.Columns.Append(adoxColumn, ADOX.DataTypeEnum.adVarWChar)
        Next
        ' The table joins the catalog before its index is appended, so the key is added to a table
        ' that already exists in the database.
        m_adoxCat.Tables.Append(adoxTable)
        If AccessPK(_rsh) Then
            Dim sPK(,) As String
            Dim y As Integer
            Dim drPK As SqlDataReader
            Dim EmptyOK As Boolean
            Dim adoxIndex As ADOX.Index
            Dim Sequence As String
            Dim I As Integer
            Dim k As Integer

            y = 0
            ' Rows of the key query go into the second dimension, because ReDim Preserve can only
            ' grow the last dimension; each query row is one key column.
            ReDim sPK(-1, -1)
            If iScriptVersion < 9 Then
                Statement = String.Format(My.Resources.SQLPKList8, sti.Schema, sti.Table)
            Else
                Statement = String.Format(My.Resources.SQLPKList9, sti.Schema, sti.Table)
            End If
            sqlc.CommandText = Statement
            drPK = sqlc.ExecuteReader
            EmptyOK = True
            While drPK.Read
                ReDim Preserve sPK(eIndexes.ArraySize, y)
                sPK(eIndexes.TableName, y) = drPK(My.Resources.ConstTableName).ToString
                sPK(eIndexes.IndexName, y) = drPK(My.Resources.ConstIndexName).ToString
                sPK(eIndexes.IndexColumnNum, y) = CType(drPK(My.Resources.ConstColumnNum), Integer).ToString
                sPK(eIndexes.ColumnName, y) = drPK(My.Resources.ConstColumnName).ToString
                For k = 0 To sti.NumOfColumns - 1
                    ' A key column that ended up as MEMO clears EmptyOK, and then no primary key
                    ' is created at all.
                    If sPK(eIndexes.ColumnName, y) = sti.api.apid(k).Column AndAlso sti.api.apid(k).OleType = OleDbType.LongVarWChar Then
                        EmptyOK = False
                        Exit For
                    End If
                Next
                y += 1
            End While
            ' The reader is closed here so the COUNT query below can run on the same connection.
            drPK.Close()
            drPK = Nothing
            ' The index name comes from the first key row. A long name is cut to cAccessNameMax
            ' minus the length of the Sequence template, and then the counter is formatted onto
            ' it.
            If y > 0 And EmptyOK Then
                m_nIndexCounter += 1
                adoxIndex = New ADOX.Index
                adoxIndex.Name = sPK(eIndexes.IndexName, 0)
                If adoxIndex.Name.Length > cAccessNameMax Then
                    Sequence = My.Resources.AccessSequence
                    adoxIndex.Name = adoxIndex.Name.Substring(0, cAccessNameMax - Sequence.Length) & String.Format(Sequence, m_nIndexCounter)
                End If
                If Not UseScriptFile Then
                    _lvi.SubItems(eLVColumns.PrimaryKey).Text = adoxIndex.Name
                End If
                ' Key columns are appended in the order the query returned them.
                For I = 0 To y - 1
                    adoxIndex.Columns.Append(sPK(eIndexes.ColumnName, I), ADOX.DataTypeEnum.adVarWChar)
                Next
                adoxIndex.PrimaryKey = True
                adoxTable.Indexes.Append(adoxIndex)
                adoxIndex = Nothing
            End If
        End If
        adoxTable = Nothing

        ' The count is taken now, so rows added to the source later make the copy exceed
        ' NumOfRows, which CopyAccessTable tolerates.
        sqlc.CommandText = String.Format(My.Resources.SQLSelectCount, sti.Schema, sti.Table)
        sti.NumOfRows = CInt(sqlc.ExecuteScalar)
        If Not UseScriptFile Then
            _lvi.SubItems(eLVColumns.RowCount).Text = String.Format(My.Resources.FormatNumbers, sti.NumOfRows)
        End If

        sqlc.Dispose()
        sqlc = Nothing

        Dim a As Integer
        Dim j As Integer

        ' "proc" plus the display name. A name over cAccessNameMax keeps its first 60 characters
        ' plus the table number as four digits, e.g. table 7 ends in "0007".
        sti.api.ProcedureName = c_PreProcedure & sti.DisplayName
        If sti.api.ProcedureName.Length > cAccessNameMax Then
            sti.api.ProcedureName = sti.api.ProcedureName.Substring(0, 60) & Format(sti.TableNumber, "0000")
        End If
        ' For table Orders with Id int and Name nvarchar(50) this builds: CREATE PROC [procOrders]
        ' ([pId] LONG,[pName] TEXT(50)) AS INSERT INTO [Orders] ([Id],[Name]) VALUES
        ' ([pId],[pName]);
        sti.api.ProcedureText = "CREATE PROC [" & sti.api.ProcedureName & "] ("
        For a = 0 To sti.NumOfColumns - 1
            sti.api.ProcedureText &= "[" & sti.api.apid(a).ParameterName & c_RightBracketSpace & sti.api.apid(a).AccessType & ","
        Next
        ' Each list is built with a trailing comma, which is removed before the next clause is
        ' added. At least one column is required, or LastIndexOf returns -1 and Remove throws.
        sti.api.ProcedureText = sti.api.ProcedureText.Remove(sti.api.ProcedureText.LastIndexOf(","), 1) & c_InsertInto & sti.DisplayName & "] ("
        For j = 0 To sti.NumOfColumns - 1
            sti.api.ProcedureText &= "[" & sti.api.apid(j).Column & c_RightBracketComma
        Next
        sti.api.ProcedureText = sti.api.ProcedureText.Remove(sti.api.ProcedureText.LastIndexOf(","), 1) & c_Values
        For j = 0 To sti.NumOfColumns - 1
            sti.api.ProcedureText &= "[" & sti.api.apid(j).ParameterName & c_RightBracketComma
        Next
        sti.api.ProcedureText = sti.api.ProcedureText.Remove(sti.api.ProcedureText.LastIndexOf(","), 1) & ");"

        Return sti
    End Function
    ''' <summary>
    ''' Opens a separate OleDb connection to the file the catalog created; CopyAccessTable needs it
    ''' open for both of its insert paths.
    ''' </summary>
    Public Sub OpenAccessDatabase()
        Try
            m_connDB = New OleDb.OleDbConnection(m_sConnectionString)
            m_connDB.Open()
        Catch ex As Exception
            Throw New Exception("Open Access DB: " & ex.Message)
        End Try
    End Sub
    Public Sub CloseAccessDatabase()
        Try
            ' The database is not open yet when the backup stops while the tables are created.
            If m_connDB Is Nothing Then Exit Sub
            If m_connDB.State = ConnectionState.Open Then
                m_connDB.Close()
            End If
            ' Clearing the field makes a repeat call return early at the Nothing check.
            m_connDB.Dispose()
            m_connDB = Nothing
        Catch ex As Exception
            Throw New Exception("Closing Access DB: " & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Copies every row of one table from SQL Server into the Access table CreateAccessTable built.
    ''' It relies on sti.api from that method for the procedure text, name and parameter list, and
    ''' on OpenAccessDatabase having opened m_connDB.
    ''' </summary>
    Public Sub CopyAccessTable(ByVal _lvi As ListViewItem, ByVal _pbItem As ProgressBar, ByVal _rsc As RecordScriptCmd, ByVal _rsh As RecordScriptHdr)
        Dim sti As SQLTableInfo
        Dim sqlc As SqlCommand
        Dim dbc As OleDb.OleDbCommand
        Dim parm As AccessProcedureInfoDetail
        Dim Statement As String
        Dim odda As OleDbDataAdapter
        Dim dr As DataRow
        Dim sqlreader As SqlDataReader
        Dim ds As DataSet
        Dim dt As DataTable
        Dim i As Integer, c As Integer

        sti = New SQLTableInfo
        If UseScriptFile Then
            If _rsc Is Nothing OrElse _rsc.sti.DisplayName Is Nothing OrElse _rsc.sci.Column Is Nothing Then
                Throw New Exception("Copy Bad cmd-sti-sci")
            Else
                sti = _rsc.sti
            End If
        Else
            If _lvi Is Nothing Then
                Throw New Exception("Copy Bad lvi")
            Else
                sti = _lvi.Tag
            End If
        End If

        ' An empty table skips the copy entirely; this also avoids setting a progress bar Maximum
        ' of 0 below its Minimum of 1.
        If sti.NumOfRows = 0 Then
            If Not UseScriptFile Then
                _lvi.SubItems(eLVColumns.Copied).Text = My.Resources.ConstZero
            End If
            Exit Sub
        End If

        _pbItem.Minimum = 1
        _pbItem.Maximum = sti.NumOfRows
        _pbItem.Value = 1

        dbc = New OleDbCommand
        ' In procedure mode, the CREATE PROC text is run once as plain text to store the procedure
        ' in Access. The command then switches to StoredProcedure for the per-row calls.
        If m_bUseStoredProcedure Then
            dbc.Connection = m_connDB
            dbc.CommandType = CommandType.Text
            dbc.CommandText = sti.api.ProcedureText
            dbc.ExecuteNonQuery()
            dbc.CommandType = CommandType.StoredProcedure
        End If
        Statement = String.Empty
        ' In script mode the SELECT comes from dbScript.FormatSQLSelect; otherwise it reads the
        ' whole table.
        If UseScriptFile Then
            Statement = dbScript.FormatSQLSelect(_rsc, sti, _rsc.sci)
        Else
            Statement = String.Format(My.Resources.SQLSelectAll, sti.Schema, sti.Table)
        End If

        sqlc = New SqlCommand
        sqlc.Connection = connSQL
        sqlc.CommandType = CommandType.Text
        sqlc.CommandText = Statement
        sqlreader = sqlc.ExecuteReader
        ds = New DataSet
        odda = Nothing

        dt = Nothing
        ' In adapter mode, FillSchema creates an empty DataTable shaped like the Access table. The
        ' command builder derives the INSERT used by Update, quoting names with square brackets.
        If Not m_bUseStoredProcedure Then
            Statement = String.Format(My.Resources.SQLSelectAllDisplayName, sti.DisplayName)
            odda = New OleDbDataAdapter(Statement, m_connDB)

            Dim oleCB As OleDbCommandBuilder
            oleCB = New OleDbCommandBuilder(odda)
            oleCB.QuotePrefix = c_LeftBracket
            oleCB.QuoteSuffix = c_RightBracket
            odda.FillSchema(ds, SchemaType.Source, sti.DisplayName)
            dt = ds.Tables(sti.DisplayName)
        End If

        c = 0

        dr = Nothing
        While sqlreader.Read
            ' A cancel stops reading but still falls through to the cleanup below, so rows already
            ' added are written and the procedure may still be dropped.
            If m_bCancel Then
                Exit While
            End If
            If m_bUseStoredProcedure Then
                ' Parameters are rebuilt for every row in apid order, the same order used to
                ' declare them in the procedure text.
                dbc.CommandText = "[" & sti.api.ProcedureName & "]"
                dbc.Parameters.Clear()
                For Each parm In sti.api.apid
                    dbc.Parameters.Add(parm.ParameterName, parm.OleType)
                Next
            Else
                dr = dt.NewRow
            End If
            ' Reader field i is paired with apid(i) or DataTable column i, so the SELECT must
            ' return columns in the table's column order.
            For i = 0 To sqlreader.FieldCount - 1
                If m_bUseStoredProcedure Then
                    dbc.Parameters(sti.api.apid(i).ParameterName).Value = sqlreader(i)
                Else
                    dr(i) = sqlreader(i)
                End If
            Next
            If m_bUseStoredProcedure Then
                dbc.ExecuteNonQuery()
            Else
                dt.Rows.Add(dr)
            End If

            c += 1
            ' The bar stops at the earlier count if the reader returns more rows than NumOfRows.
            If c <= _pbItem.Maximum Then
                _pbItem.Value = c
            End If
            ' Every 100 rows, adapter mode writes and clears its DataTable, so at most 100 rows
            ' are held. It also updates the copied count and lets the UI process events such as a
            ' cancel click. With 250 rows, writes happen at 100 and 200, and the final Update
            ' writes the last 50.
            If c Mod 100 = 0 Then
                If Not m_bUseStoredProcedure Then
                    odda.Update(dt)
                    dt.Clear()
                End If
                If Not UseScriptFile Then
                    _lvi.SubItems(eLVColumns.Copied).Text = String.Format(My.Resources.FormatNumbers, c)
                End If
                Application.DoEvents()
            End If
        End While
        sqlreader.Close()
        If m_bUseStoredProcedure Then
            ' The procedure is dropped only when AccessSPClean allows it; otherwise it stays in
            ' the Access file.
            If AccessSPClean(_rsh) Then
                dbc.Parameters.Clear()
                dbc.CommandType = CommandType.Text
                dbc.CommandText = "DROP PROC [" & sti.api.ProcedureName & "];"
                dbc.ExecuteNonQuery()
            End If
        Else
            odda.Update(dt)
        End If
        odda = Nothing
        ds = Nothing

        dbc.Dispose()
        dbc = Nothing
        sqlc.Dispose()
        sqlc = Nothing

        ' Shows the final number of rows read, including the last partial batch.
        If Not UseScriptFile Then
            _lvi.SubItems(eLVColumns.Copied).Text = String.Format(My.Resources.FormatNumbers, c)
        End If
        Application.DoEvents()
    End Sub

End Class
