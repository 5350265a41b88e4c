Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SQLdbCopy.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AccessOLEConnectString() As String
            Get
                Return ResourceManager.GetString("AccessOLEConnectString", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AccessSequence() As String
            Get
                Return ResourceManager.GetString("AccessSequence", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstAccessDBLong() As String
            Get
                Return ResourceManager.GetString("ConstAccessDBLong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstAccessDBShort() As String
            Get
                Return ResourceManager.GetString("ConstAccessDBShort", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstAdd() As String
            Get
                Return ResourceManager.GetString("ConstAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstBackups() As String
            Get
                Return ResourceManager.GetString("ConstBackups", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstBit() As String
            Get
                Return ResourceManager.GetString("ConstBit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstChar() As String
            Get
                Return ResourceManager.GetString("ConstChar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstColumn() As String
            Get
                Return ResourceManager.GetString("ConstColumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstColumnID() As String
            Get
                Return ResourceManager.GetString("ConstColumnID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstColumnName() As String
            Get
                Return ResourceManager.GetString("ConstColumnName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstColumnNum() As String
            Get
                Return ResourceManager.GetString("ConstColumnNum", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstColumnPrec() As String
            Get
                Return ResourceManager.GetString("ConstColumnPrec", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstColumnScale() As String
            Get
                Return ResourceManager.GetString("ConstColumnScale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstCondition() As String
            Get
                Return ResourceManager.GetString("ConstCondition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstDataType() As String
            Get
                Return ResourceManager.GetString("ConstDataType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstDate() As String
            Get
                Return ResourceManager.GetString("ConstDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstFalse() As String
            Get
                Return ResourceManager.GetString("ConstFalse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstFlatFileFieldWidth() As String
            Get
                Return ResourceManager.GetString("ConstFlatFileFieldWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstFlatFileLong() As String
            Get
                Return ResourceManager.GetString("ConstFlatFileLong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstFlatFileShort() As String
            Get
                Return ResourceManager.GetString("ConstFlatFileShort", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstIndexName() As String
            Get
                Return ResourceManager.GetString("ConstIndexName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstMaxLength() As String
            Get
                Return ResourceManager.GetString("ConstMaxLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstNull() As String
            Get
                Return ResourceManager.GetString("ConstNull", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstOverride() As String
            Get
                Return ResourceManager.GetString("ConstOverride", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstSchemaName() As String
            Get
                Return ResourceManager.GetString("ConstSchemaName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstScripts() As String
            Get
                Return ResourceManager.GetString("ConstScripts", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstSQLInsertLong() As String
            Get
                Return ResourceManager.GetString("ConstSQLInsertLong", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstSQLInsertShort() As String
            Get
                Return ResourceManager.GetString("ConstSQLInsertShort", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstTable() As String
            Get
                Return ResourceManager.GetString("ConstTable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstTableName() As String
            Get
                Return ResourceManager.GetString("ConstTableName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstText() As String
            Get
                Return ResourceManager.GetString("ConstText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstTrue() As String
            Get
                Return ResourceManager.GetString("ConstTrue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstUniqueidentifier() As String
            Get
                Return ResourceManager.GetString("ConstUniqueidentifier", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstUpdate() As String
            Get
                Return ResourceManager.GetString("ConstUpdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstXML() As String
            Get
                Return ResourceManager.GetString("ConstXML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstZero() As String
            Get
                Return ResourceManager.GetString("ConstZero", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstZeroDouble() As String
            Get
                Return ResourceManager.GetString("ConstZeroDouble", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConstZeroTimer() As String
            Get
                Return ResourceManager.GetString("ConstZeroTimer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSDatabase() As String
            Get
                Return ResourceManager.GetString("CSDatabase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSPwd() As String
            Get
                Return ResourceManager.GetString("CSPwd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSServer() As String
            Get
                Return ResourceManager.GetString("CSServer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSTrusted() As String
            Get
                Return ResourceManager.GetString("CSTrusted", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSUid() As String
            Get
                Return ResourceManager.GetString("CSUid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property dbs() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("dbs", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property FormatDateTimeDB() As String
            Get
                Return ResourceManager.GetString("FormatDateTimeDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatDateTimeFilename() As String
            Get
                Return ResourceManager.GetString("FormatDateTimeFilename", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FormatNumbers() As String
            Get
                Return ResourceManager.GetString("FormatNumbers", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgAskDelete() As String
            Get
                Return ResourceManager.GetString("MsgAskDelete", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgAvailDB() As String
            Get
                Return ResourceManager.GetString("MsgAvailDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgBadDBConnection() As String
            Get
                Return ResourceManager.GetString("MsgBadDBConnection", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgBadDBMRU() As String
            Get
                Return ResourceManager.GetString("MsgBadDBMRU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgBadScriptCommand() As String
            Get
                Return ResourceManager.GetString("MsgBadScriptCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgCancelled() As String
            Get
                Return ResourceManager.GetString("MsgCancelled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgCmdNotFound() As String
            Get
                Return ResourceManager.GetString("MsgCmdNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgCommentTable() As String
            Get
                Return ResourceManager.GetString("MsgCommentTable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgCreatingAccess() As String
            Get
                Return ResourceManager.GetString("MsgCreatingAccess", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgCreatingFF() As String
            Get
                Return ResourceManager.GetString("MsgCreatingFF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgCreatingFFs() As String
            Get
                Return ResourceManager.GetString("MsgCreatingFFs", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgExpiredProgram() As String
            Get
                Return ResourceManager.GetString("MsgExpiredProgram", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgHdrNotFound() As String
            Get
                Return ResourceManager.GetString("MsgHdrNotFound", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgHdrNotValid() As String
            Get
                Return ResourceManager.GetString("MsgHdrNotValid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgInvalid() As String
            Get
                Return ResourceManager.GetString("MsgInvalid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgMaxTablesReached() As String
            Get
                Return ResourceManager.GetString("MsgMaxTablesReached", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgNoAvailTbl() As String
            Get
                Return ResourceManager.GetString("MsgNoAvailTbl", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgNoDBConnection() As String
            Get
                Return ResourceManager.GetString("MsgNoDBConnection", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgNoDBSel() As String
            Get
                Return ResourceManager.GetString("MsgNoDBSel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgNoServer() As String
            Get
                Return ResourceManager.GetString("MsgNoServer", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgNoTblSel() As String
            Get
                Return ResourceManager.GetString("MsgNoTblSel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgNoUid() As String
            Get
                Return ResourceManager.GetString("MsgNoUid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgOFNT() As String
            Get
                Return ResourceManager.GetString("MsgOFNT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgQualifier() As String
            Get
                Return ResourceManager.GetString("MsgQualifier", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgSelBUFolder() As String
            Get
                Return ResourceManager.GetString("MsgSelBUFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgSelDB() As String
            Get
                Return ResourceManager.GetString("MsgSelDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgSelFolder() As String
            Get
                Return ResourceManager.GetString("MsgSelFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgSetIdentityInsert() As String
            Get
                Return ResourceManager.GetString("MsgSetIdentityInsert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property msgSQLInsert() As String
            Get
                Return ResourceManager.GetString("msgSQLInsert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgTitleAdd() As String
            Get
                Return ResourceManager.GetString("MsgTitleAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgTruncate() As String
            Get
                Return ResourceManager.GetString("MsgTruncate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgUnknownBUType() As String
            Get
                Return ResourceManager.GetString("MsgUnknownBUType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgUse() As String
            Get
                Return ResourceManager.GetString("MsgUse", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MsgWelcome() As String
            Get
                Return ResourceManager.GetString("MsgWelcome", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLColumnList8() As String
            Get
                Return ResourceManager.GetString("SQLColumnList8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLColumnList9() As String
            Get
                Return ResourceManager.GetString("SQLColumnList9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLPKList8() As String
            Get
                Return ResourceManager.GetString("SQLPKList8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLPKList9() As String
            Get
                Return ResourceManager.GetString("SQLPKList9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLSelectAll() As String
            Get
                Return ResourceManager.GetString("SQLSelectAll", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLSelectAllDBList() As String
            Get
                Return ResourceManager.GetString("SQLSelectAllDBList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLSelectAllDisplayName() As String
            Get
                Return ResourceManager.GetString("SQLSelectAllDisplayName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLSelectAllWhere() As String
            Get
                Return ResourceManager.GetString("SQLSelectAllWhere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLSelectCount() As String
            Get
                Return ResourceManager.GetString("SQLSelectCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLSelectDataLength() As String
            Get
                Return ResourceManager.GetString("SQLSelectDataLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLTableList8() As String
            Get
                Return ResourceManager.GetString("SQLTableList8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLTableList8Orig() As String
            Get
                Return ResourceManager.GetString("SQLTableList8Orig", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLTableList9() As String
            Get
                Return ResourceManager.GetString("SQLTableList9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SQLTableList9Orig() As String
            Get
                Return ResourceManager.GetString("SQLTableList9Orig", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Version() As String
            Get
                Return ResourceManager.GetString("Version", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
