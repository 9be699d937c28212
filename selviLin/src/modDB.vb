Imports System.Data.OleDb
Imports System.IO
Imports System.Text.RegularExpressions

Public Module modDB

    ''' <summary>
    ''' The single shared connection, opened in the module constructor and used by every command
    ''' here. closeDB closes it, and nothing in this module reopens it.
    ''' </summary>
    Private dbConn As OleDbConnection
    ''' <summary>
    ''' Shared adapter used by both selectRows overloads and testDumpDB. Each caller sets a new
    ''' SelectCommand before Fill, so the placeholder text given at construction is not what runs on
    ''' those paths.
    ''' </summary>
    Private dbAdap As OleDbDataAdapter
    ''' <summary>
    ''' Table metadata keyed by the lower-cased table name. getMetaData looks up with ToLower, so
    ''' callers may use any casing, while TableMeta.tabName keeps the casing it was built with for
    ''' use in SQL text.
    ''' </summary>
    Private metaData As New Hashtable
    ''' <summary>
    ''' Sorted copy of the metaData keys. initDbContentsEmpty and testDumpDB walk tables in this
    ''' alphabetical order of lower-case names.
    ''' </summary>
    Private metaTableNames() As String
    ''' <summary>
    ''' Shared command reused by getNewId and the private rowInsert, each of which overwrites
    ''' CommandText. The order matters: rowInsert calls getNewId first and only sets its own INSERT
    ''' text after getNewId has finished with the command.
    ''' </summary>
    Private oleCmd As OleDbCommand
    ''' <summary>
    ''' Written into IdFactory.idfOwner by getNewId, so its follow-up SELECT reads back only the
    ''' counter value that this process's own UPDATE left there.
    ''' </summary>
    Private myProcessId As String   'Uniqe String to distinguish the process in case of multiple applications 
    Private oleProvider As String
    Private oleSource As String

    ''' <summary>
    ''' The type letter of a field spec (s, n or b) as parsed by FieldMeta. Only mftString values
    ''' are quoted and escaped in dbrowAdd and dbrowMod; numeric and boolean values are pasted into
    ''' SQL as their CStr text.
    ''' </summary>
    Private Enum metaFieldType
        mftString = 1
        mftNum = 2
        mftBoolean = 3
    End Enum

    '---------------------------------------------------------------------------------------------
    Sub New()
        ' Runs once, before the first use of any member of this module. The order is fixed:
        ' process id, then metadata, because everything after it (test hooks, initDbContents,
        ' getNewId) looks tables up in metaData. Next comes provider selection from config,
        ' opening the connection, optional test hooks, and version checking or seeding of the
        ' database. Only DbType "Jet" selects a provider; any other value goes to AbortApp.
        Dim connString As String
        Dim dbType As String
        ' The tick count makes two starts by the same user on the same machine produce different
        ' owner stamps in IdFactory.
        myProcessId = Environment.UserName & "+" & Environment.MachineName & "+" & DateTime.Now.Ticks
        loadMetadata()

        dbType = modConfig.getConfigStr("DbType", "")
        If dbType = "Jet" Then
            oleProvider = "Microsoft.Jet.OLEDB.4.0"
            oleSource = modConfig.getConfigStr("DbJetPath", "")
        Else
            AbortApp("#errConfigDbTypeMissing", modConfig.getConfigStr("DbType", ""))
        End If

        Try
            ' The same string is logged, and it is appended to the error text if opening or
            ' initialization fails.
            connString = "Provider=" & oleProvider & ";Data Source=" & oleSource & ";Mode=16"
            logDo("Open: " & connString)
            dbConn = New OleDbConnection(connString)
            dbConn.Open()
            ' Placeholder command texts; selectRows, testDumpDB, getNewId and rowInsert replace
            ' them before anything is executed.
            dbAdap = New OleDbDataAdapter("select * from *", dbConn)
            oleCmd = New OleDbCommand("select * from *", dbConn)
            ' testScriptDB ends the process with Environment.Exit(1) after running its script.
            ' When it is enabled, the clear, initialization and later test steps never run.
            If enabled_Tdbskr Then testScriptDB()
            If enabled_TclDB Then testClearDB()
            ' initDbContents reads the DbVersion row from IdFactory. On an empty database it
            ' creates the id counters and base rows; on a version it does not know, it throws, and
            ' the Catch below turns that into AbortApp.
            initDbContents()
        Catch ex As Exception
            ' Every failure inside the Try ends here, whether from opening the connection, the
            ' script or clear test, or version handling.
            AbortApp(ex, "#errDbInitializing", ex.Message & " (ConnString: " & connString & ")")
        End Try

        ' These test hooks sit outside the Try, so their exceptions are not converted into
        ' AbortApp. testDbDestructiveBaseTests ends with Environment.Exit(0).
        If enabled_Tauto Then testLoadDB()
        If enabled_Tdi1 Then testDbDestructiveBaseTests()
        If enabled_TdmpDBs Then testDumpDB("AfterInit", "S")
    End Sub

    '=============================================================================================
    ' Public functions, accessible from outside
    '=============================================================================================

    '---------------------------------------------------------------------------------------------
    Public Sub initDB()
    End Sub

    '---------------------------------------------------------------------------------------------
    Public Sub closeDB()
        ' After this the shared connection is closed. Every later call in this module that
        ' executes SQL on dbConn would fail.
        logDo("Close")
        dbConn.Close()
    End Sub

    '---------------------------------------------------------------------------------------------
    Public Sub rowUpdate(ByVal _table As String, ByVal _id As String, ByVal _rev As Long, ByVal _setString As String)
        ' Update multiple fields of a single existing row of a table
        ' Setstring: Comma separated "Field=Value" string.

        Const myName As String = "rowUpdate"
        ' Optimistic-locking update. rowVerify first checks that the row exists with exactly
        ' revision _rev. The UPDATE then sets the caller's fields plus revision = _rev + 1, and
        ' filters on both id and the old revision. Example: rowUpdate("Client", "03", 2,
        ' "cltShort='x'") sends "UPDATE Client SET cltShort='x', cltRev=3 WHERE cltClientID='03'
        ' AND cltRev=2". The set string is inserted verbatim, so callers must quote and escape
        ' values themselves, as longtextUpdate does with sqlifyString.
        logStart(myName, _table, _id & "/" & _rev & "/" & _setString)

        Dim meta As TableMeta = getMetaData(_table)
        ' A missing row or a revision other than _rev throws AppExceptionRowChangedInMeantime
        ' here, before any UPDATE is sent.
        rowVerify(meta, _id, _rev)

        Dim fullSetstring As String
        ' The separator is added only when the caller passed fields. An empty set string therefore
        ' produces an UPDATE that only advances the revision.
        fullSetstring = _setString & IIf(_setString = "", "", ", ")
        fullSetstring = "UPDATE " & _table & " SET " & fullSetstring & meta.fieldRevision & "="
        ' Keeping "revision = _rev" in the WHERE clause means a row changed by someone else
        ' between the verify and this UPDATE is left untouched.
        Dim sqlCmdString As String = fullSetstring & (_rev + 1).ToString & " WHERE " & meta.sqlIdWhere(_id, True) & meta.fieldRevision & "=" & _rev.ToString
        ' Any %actDate% token in the caller's set string becomes a Jet date literal for the
        ' current time.
        sqlCmdString = substituteSqlVars(sqlCmdString)

        logDo(_table & " rowUpdate: " & sqlCmdString)
        Dim updCmd As OleDbCommand
        Try
            updCmd = New OleDbCommand(sqlCmdString, dbConn)
            updCmd.ExecuteNonQuery()
        Catch ex As Exception
            ' The failing SQL text is logged before the exception is passed on to the caller
            ' unchanged.
            logException(sqlCmdString, ex)
            Throw ex
        End Try
    End Sub


    '---------------------------------------------------------------------------------------------
    Public Function rowInsert(ByVal _table As String, ByVal _names As String, ByVal _values As String) As String
        ' Insert this row to the table, (perhaps generating a new ID)

        Return rowInsert(_table, _names, _values, True)
    End Function


    '---------------------------------------------------------------------------------------------
    Public Sub rowDelete(ByVal _table As String, ByVal _id As String, ByVal _rev As Long)
        'Delete the record with this ID and revision

        logStart("rowDelete", _table, _id & "/" & _rev)
        ' Same protocol as rowUpdate: verify id and revision, then delete with both in the WHERE
        ' clause. A stale revision throws in rowVerify and nothing is deleted.
        Dim meta As TableMeta = getMetaData(_table)
        rowVerify(meta, _id, _rev)

        ' Example: rowDelete("Customer", "050000000007", 1) sends "DELETE FROM Customer WHERE
        ' cusCustomerID='050000000007' AND cusRev=1".
        Dim sqlCmdString As String = "DELETE FROM " & _table & " WHERE " & meta.sqlIdWhere(_id, True) & meta.fieldRevision & "=" & _rev.ToString
        logDo(_table & " rowDelete: " & sqlCmdString)
        Dim delCmd As OleDbCommand
        Try
            delCmd = New OleDbCommand(sqlCmdString, dbConn)
            delCmd.ExecuteNonQuery()
        Catch ex As Exception
            logException(sqlCmdString, ex)
            Throw ex
        End Try
    End Sub


    '---------------------------------------------------------------------------------------------
    Public Function rowGetId4SecondaryKey(ByVal _table As String, ByVal _secName As String, ByVal _secValue As String) As String
        'Returns the ID, which has the secondary key with the value
        'First finds the metaDATA to know, which column is the autoid column
        '20.11.07 GEÄNDERT: In der Datenbank ist die Clientnummer immer des 2 char!
        'Returns "" if value is not found in the column

        logStart("rowGetId4SecondaryKey", _table, _secName & "/" & _secValue)
        ' Returns the auto-id column if the table has one, otherwise the key column. _secValue is
        ' pasted as SQL, so string values must carry their own quotes, as in "'abcd'".
        ' ExecuteScalar yields the first column of the first matching row. With several matches,
        ' the first row returned wins; with none, the result is "".
        Dim meta As TableMeta = getMetaData(_table)
        ' Example: with Customer client-sensitive and actualClient "05", the result is "SELECT
        ' cusCustomerID FROM Customer WHERE cusCustomerID LIKE '05%' AND cusShort='abcd'". For
        ' Client, sqlClientWhere returns "", so only the caller's condition remains.
        Dim sqlCmdString As String = "SELECT " & IIf(meta.fieldAutoId <> "", meta.fieldAutoId, meta.fieldKeyId) & " FROM " & _
            _table & " WHERE " & meta.sqlClientWhere(True) & _secName & "=" & _secValue
        logDo(_table & " rowGetId4SecondaryKey: " & sqlCmdString)
        Dim result As String = ""
        Try
            Dim sqlCmd As New OleDbCommand(sqlCmdString, dbConn)
            Dim sqlResult As Object = sqlCmd.ExecuteScalar
            If Not sqlResult Is Nothing Then result = CStr(sqlResult)
        Catch ex As Exception
            logException(sqlCmdString, ex)
            Throw ex
        End Try
        Return result
    End Function


    '---------------------------------------------------------------------------------------------
    Public Sub selectRows(ByRef _dbTab As DataTable, ByVal _table As String, ByVal _where As String, ByVal _fields As String, ByVal _order As String, Optional ByVal _reasonText As String = "")
        'Takes a SQL Statement and a client-ID returns the selected rows (or all rows with empty SQL-String.
        Const myName As String = "selectRows"
        ' Fills the caller's table. Metadata and the client filter come from the first table named
        ' in _table. Bare "task" and "contract" are first rewritten into join expressions that
        ' depend on the requested fields. Empty _fields selects the metadata field list. The
        ' client condition is always added, joined with AND only when _where is non-empty.
        ' Example: selectRows(dt, "Task", "", "tskShort", "tskShort") with actualClient "05" gives
        ' "SELECT tskShort FROM Task WHERE tskTaskID LIKE '05%' ORDER BY tskShort".
        logStart(myName, _table, _where & "/" & _fields & "/" & _order & "/" & _reasonText)

        ' For "Task , MainTaskINfo, Employee" this yields "Task", so only tskTaskID is filtered by
        ' client. The other tables in a comma list or join are not filtered.
        Dim mainTab As String = getMainTable(_table)
        Dim meta As TableMeta = getMetaData(mainTab)

        'Do the pre-joins, if special joins have to be applied
        If _table.ToLower = "task" Then
            Dim add() As String : add = addJoinsForTask(_fields)
            _table = add(0)
            _fields = add(1)
        End If
        If _table.ToLower = "contract" Then
            Dim add() As String : add = addJoinsForContract(_fields)
            _table = add(0)
            _fields = add(1)
        End If

        ' Clear removes rows but keeps existing columns, so a reused DataTable is refilled into
        ' the same schema.
        _dbTab.Clear()

        Dim sqlCmdstring As String = "SELECT "
        If _fields = "" Then sqlCmdstring &= meta.fieldListAll Else sqlCmdstring &= _fields
        sqlCmdstring &= " FROM " & _table
        ' When _where is empty, sqlClientWhere(False) returns the client condition without a
        ' trailing AND. For the Client table it returns "", so no WHERE clause is emitted at all.
        Dim fullWhere As String = meta.sqlClientWhere(_where <> "") & _where
        If fullWhere <> "" Then sqlCmdstring &= " WHERE " & fullWhere
        If _order <> "" Then sqlCmdstring &= " ORDER BY " & _order
        sqlCmdstring = substituteSqlVars(sqlCmdstring)

        logDo(mainTab & " selectRows: " & sqlCmdstring)
        dbAdap.SelectCommand = New OleDbCommand(sqlCmdstring, dbConn)
        dbAdap.Fill(_dbTab)
        ' A non-empty reason text also writes the filled rows to the dump log under the main
        ' table's name.
        If _reasonText <> "" Then testDumpDBdataTable(_dbTab, meta.tabName, _reasonText)
    End Sub


    '---------------------------------------------------------------------------------------------
    Public Function selectRows(ByVal _table As String, Optional ByVal _where As String = "", Optional ByVal _fields As String = "", Optional ByVal _order As String = "", Optional ByVal _reasonText As String = "") As DataTable
        'Takes a SQL Statement and a client-ID returns the selected rows (or all rows with empty SQL-String.
        Dim mainTab As String = getMainTable(_table)
        ' Wraps the ByRef overload. It sets TableName to the main table and makes the auto-id, key
        ' and revision columns read-only, so edits in a bound DataTable cannot change them.
        ' storeAllChanges lifts ReadOnly only while it writes. The defaults (0 for ids, 1 for
        ' revision) fill new rows until dbrowAdd writes the real auto-id and revision back.
        Dim meta As TableMeta = getMetaData(mainTab)
        Dim dbTab As New DataTable
        selectRows(dbTab, _table, _where, _fields, _order, _reasonText)
        dbTab.TableName = mainTab
        If meta.fieldAutoId <> "" And dbTab.Columns.Contains(meta.fieldAutoId) Then
            dbTab.Columns(meta.fieldAutoId).ReadOnly = True
            dbTab.Columns(meta.fieldAutoId).DefaultValue = 0
        End If
        If meta.fieldKeyId <> "" And dbTab.Columns.Contains(meta.fieldKeyId) Then
            dbTab.Columns(meta.fieldKeyId).ReadOnly = True
            dbTab.Columns(meta.fieldKeyId).DefaultValue = 0
        End If
        If meta.fieldRevision <> "" And dbTab.Columns.Contains(meta.fieldRevision) Then
            dbTab.Columns(meta.fieldRevision).ReadOnly = True
            dbTab.Columns(meta.fieldRevision).DefaultValue = 1
        End If
        Return dbTab
    End Function


    '---------------------------------------------------------------------------------------------
    Private Function getMainTable(ByVal _table As String) As String
        ' The split pattern matches spaces followed by a space or comma, but only right after a
        ' word character. Splitting with a count of 2 keeps everything before the first such
        ' separator, and the Replace strips parentheses and spaces. Examples: "Task ,
        ' MainTaskINfo, Employee" gives "Task"; "((task INNER JOIN ..." gives "((task", then
        ' "task". A string with no separator is returned whole.
        Dim re As New System.Text.RegularExpressions.Regex("(?<=\w) *[ ,]")
        Dim wrk() As String = re.Split(_table, 2)
        Dim result As String = System.Text.RegularExpressions.Regex.Replace(wrk(0), "[\(\) ]", "")
        Return result
    End Function


    '---------------------------------------------------------------------------------------------
    Private Function addJoinsForTask(ByVal _fields As String) As String()
        ' Preanalyze the fields and table for the Task-Query and add automatic joins if needed

        Dim fields() As String = System.Text.RegularExpressions.Regex.Split(_fields, " *, *")
        ' Each comma-separated field is classified by prefix, case-insensitively. tsk needs no
        ' join. cus, cct and superemp need their own table plus mainTaskInfo. mti needs only
        ' mainTaskInfo. doeremp needs doerEmployee. Any other non-empty name throws. Example:
        ' "tskShort, cusShort" returns "((Task INNER JOIN mainTaskInfo ON ...) LEFT JOIN Customer
        ' ON ...)" with fields "tskShort, cusShort". Empty _fields splits into one empty entry,
        ' giving plain "Task" and "".
        Dim i As Integer
        Dim tables As String = "Task"
        Dim resFields As String = ""

        Dim joinMainTaskInfo As Boolean = False
        Dim joinMainCustomer As Boolean = False
        Dim joinMainContract As Boolean = False
        Dim joinMainSupervisor As Boolean = False
        Dim joinDoerEmployee As Boolean = False

        'foreach name (in fields) test, if a 'join' is needed
        For i = 0 To fields.Length - 1
            ' (?i) makes the prefix tests case-insensitive, so "doerEMpShort" still matches
            ' doeremp.
            If Not Regex.IsMatch(fields(i), "(?i)^tsk") Then
                If Regex.IsMatch(fields(i), "(?i)^cus") Then
                    joinMainCustomer = True : joinMainTaskInfo = True
                ElseIf Regex.IsMatch(fields(i), "(?i)^cct") Then
                    joinMainContract = True : joinMainTaskInfo = True
                ElseIf Regex.IsMatch(fields(i), "(?i)^superemp") Then
                    joinMainSupervisor = True : joinMainTaskInfo = True
                ElseIf Regex.IsMatch(fields(i), "(?i)^doeremp") Then
                    joinDoerEmployee = True
                ElseIf Regex.IsMatch(fields(i), "(?i)^mti") Then
                    joinMainTaskInfo = True
                ElseIf fields(i) <> "" Then
                    ' Throwing here rejects the whole query before any SQL is built.
                    Throw New AppException("#errDbIllegalFieldInTaskQuery", fields(i))
                End If
            End If
            ' Every kept field is prefixed with ", ", and the first two characters are removed
            ' after the loop.
            If fields(i) <> "" Then resFields &= ", " & fields(i)
        Next

        'Collect the joins and add the where clause
        If joinMainTaskInfo Then
            ' This join is INNER, so once any field needing mainTaskInfo is requested, tasks
            ' without a mainTaskInfo row drop out. The joins added below are LEFT joins, so a
            ' missing customer, contract or supervisor leaves NULL columns instead.
            tables = "(" & tables & " INNER JOIN mainTaskInfo ON task.tskTaskIDmain=mainTaskInfo.mtiTaskID)"
        End If
        ' Each join wraps the expression built so far in one more pair of parentheses, nesting in
        ' this fixed order whatever the order of the fields.
        If joinMainCustomer Then
            tables = "(" & tables & " LEFT JOIN Customer ON mainTaskInfo.mtiCustomerID=customer.cusCustomerID)"
        End If

        If joinMainContract Then
            tables = "(" & tables & " LEFT JOIN Contract ON mainTaskInfo.mtiContractID=contract.cctContractID)"
        End If
        If joinMainSupervisor Then
            ' The source is named superEmployee and its columns use the superEmp prefix, matching
            ' the superemp field test above, so supervisor columns cannot collide with
            ' doerEmployee columns.
            tables = "(" & tables & " LEFT JOIN superEmployee ON mainTaskInfo.mtiEmployeeIDsupervisor=superEmployee.superEmpEmployeeID)"
        End If
        If joinDoerEmployee Then
            ' This join hangs off Task itself, not mainTaskInfo. That is why a doeremp field does
            ' not set joinMainTaskInfo.
            tables = "(" & tables & " LEFT JOIN doerEmployee ON Task.tskEmployeeIDdoer=doerEmployee.doerEmpEmployeeID)"
        End If

        'Chop first comma from fields
        If resFields <> "" Then resFields = resFields.Substring(2)

        'Return the modified task and fields array
        Dim res(1) As String
        res(0) = tables
        res(1) = resFields
        Return res

    End Function

    '---------------------------------------------------------------------------------------------
    Private Function addJoinsForContract(ByVal _fields As String) As String()
        ' Preanalyze the fields and table for the Contract-Query and add automatic joins if needed
        ' This for simplicity only considers contract related elements. (Customer table, data of the main task or supervisor are not allowed!)
        Dim fields() As String = System.Text.RegularExpressions.Regex.Split(_fields, " *, *")
        ' Only cct fields pass without a join; cus fields add Customer, and any other non-empty
        ' name throws. The join is INNER, so contracts without a matching customer disappear as
        ' soon as a cus field is requested.
        Dim i As Integer
        Dim tables As String = "Contract"
        Dim resFields As String = ""

        Dim joinMainCustomer As Boolean = False

        'foreach name (in fields) test, if a 'join' is needed
        For i = 0 To fields.Length - 1
            If Not Regex.IsMatch(fields(i), "(?i)^cct") Then
                If Regex.IsMatch(fields(i), "(?i)^cus") Then
                    joinMainCustomer = True
                ElseIf fields(i) <> "" Then
                    Throw New AppException("#errDbIllegalFieldInTaskQuery", fields(i))
                End If
            End If
            If fields(i) <> "" Then resFields &= ", " & fields(i)
        Next

        'Collect the joins and add the where clause
        If joinMainCustomer Then
            ' A single join needs only one pair of parentheses around the FROM expression.
            tables = "(" & tables & " INNER JOIN Customer ON Contract.cctCustomerID=customer.cusCustomerID)"
        End If

        'Chop first comma from fields
        If resFields <> "" Then resFields = resFields.Substring(2)

        'Return the modified task and fields array
        Dim res(1) As String
        res(0) = tables
        res(1) = resFields
        Return res

    End Function


    '---------------------------------------------------------------------------------------------
    Public Function sqlifyString(ByVal _instring As String) As String
        ' Prepares the string so that it can be inserted in an sql command text without destroying the end of the string through ' in the central text.
        Dim result As String = _instring
        ' Backslashes are doubled first, so the backslashes inserted by the later replacements are
        ' not doubled again. In .NET replacement strings the backslash is literal, so "\\" yields
        ' two backslashes. Example: it's {x}\y becomes it\´s \{x\}\\y, with NUL characters
        ' dropped. desqlifyString reverses these escapes when text is read back.
        result = Regex.Replace(result, "\\", "\\")
        result = Regex.Replace(result, "'", "\´")
        result = Regex.Replace(result, "\{", "\{")
        result = Regex.Replace(result, "\}", "\}") ' otherwise the database decodes these to {d'0xYYYY'}
        result = Regex.Replace(result, vbNullChar, "")
        Return result
    End Function

    '---------------------------------------------------------------------------------------------
    Public Function sqlifyStringLengthPreserving(ByVal _instring As String) As String
        ' Prepares the string so that it can be inserted in an sql command text without destroying the end of the string through ' in the central text.
        ' instead of sqlifyString this keeps the string length constant
        Dim result As String = _instring
        ' Each replacement swaps one character for exactly one other: ' becomes ´, braces become
        ' round brackets, backslash becomes ?. Unlike sqlifyString, nothing is marked for
        ' reversal, so desqlifyString cannot restore these characters. dbrowAdd and dbrowMod use
        ' this for ordinary string columns.
        result = Regex.Replace(result, "'", "´")
        result = Regex.Replace(result, "\{", "(")
        result = Regex.Replace(result, "\}", ")")
        result = Regex.Replace(result, vbNullChar, "")
        result = Regex.Replace(result, "[\\]", "?")
        Return result
    End Function

    '---------------------------------------------------------------------------------------------
    Public Function desqlifyString(ByVal _instring As String) As String
        ' Reverts a string stored with sqlifyString (doubled backslashes, smartquotes, escaped braces and nullterminations)
        Dim result As String = _instring
        ' \0 first, and only where its backslash is not the second half of a doubled one
        result = Regex.Replace(result, "(?<!\\)((?:\\\\)*)\\0", "$1" & vbNullChar)
        ' After the \0 step, doubled backslashes collapse to one. Example: stored "\\0" is left
        ' alone by the \0 step, because its backslash pair precedes the 0, and it becomes \0 here.
        result = Regex.Replace(result, "\\\\", "\")
        result = Regex.Replace(result, "\\´", "'")
        result = Regex.Replace(result, "\\\{", "{")
        result = Regex.Replace(result, "\\\}", "}")
        Return result
    End Function


    '---------------------------------------------------------------------------------------------
    Public Sub storeAllChanges(ByVal _table As String, ByVal _datatable As DataTable)
        'Takes a DataTable and stores all changes found in the DataColumns to the database
        '* non existing rows == added to the database
        '* deleted rows == deleted in the database (-> revision check)
        '* changed rows == changed in the database (e.g. Revision-Check)

        Const myName As String = "storeAllChanges"
        ' Writes every Added, Deleted and Modified row through dbrowAdd, dbrowDel and dbrowMod.
        ' Unchanged and Detached rows are skipped. Each handler calls AcceptChanges, so a second
        ' call on the same table sends nothing. If one row throws, later rows are not processed,
        ' rows already written stay accepted, and the id and revision columns remain writable.
        logStart(myName, _table, "")
        Dim meta As TableMeta = getMetaData(_table)

        'Avoid update of unrelated table
        If Not meta.updateAllowedViaDatatable Then
            ' Only tables built with updateAllowedViaDatatable True (Client, Customer, Employee,
            ' Contract, Task, WorkUnit, MainTaskInfo) get past this check.
            Throw New AppException("#errDbUpdateNotAllowedViaDatatable", _table)
        End If

        'check if the datatable has a ID- and Revisionsfield
        Dim idField As String = CType(IIf(meta.fieldAutoId <> "", meta.fieldAutoId, meta.fieldKeyId), String)
        If Not _datatable.Columns.Contains(idField) Then
            Throw New AppException("#errDbUpdateNotAllowedKeyRevMissing", _table & "/" & idField)
        End If
        If Not _datatable.Columns.Contains(meta.fieldRevision) Then
            Throw New AppException("#errDbUpdateNotAllowedKeyRevMissing", _table & "/" & meta.fieldRevision)
        End If


        'Allow updates to special fields (in case they are just DEFAULT)
        If meta.fieldAutoId <> "" And _datatable.Columns.Contains(meta.fieldAutoId) Then _datatable.Columns(meta.fieldAutoId).ReadOnly = False
        ' These columns are made writable because dbrowAdd and dbrowMod write the new auto-id and
        ' revision back into the rows.
        If meta.fieldKeyId <> "" And _datatable.Columns.Contains(meta.fieldKeyId) Then _datatable.Columns(meta.fieldKeyId).ReadOnly = False
        If meta.fieldRevision <> "" And _datatable.Columns.Contains(meta.fieldRevision) Then _datatable.Columns(meta.fieldRevision).ReadOnly = False

        'Get an array with all rows in the current Data-Table
        Dim rowArray(_datatable.Rows.Count - 1) As DataRow
        ' The rows are copied to an array first because AcceptChanges on a deleted row removes it
        ' from Rows, which would shift the indexes during the loop.
        Dim i As Integer = 0
        For i = 0 To _datatable.Rows.Count - 1
            rowArray(i) = _datatable.Rows(i)
        Next


        'Store all changes
        For i = 0 To rowArray.Length - 1
            With rowArray(i)
                Select Case .RowState
                    Case DataRowState.Added : dbrowAdd(_table, rowArray(i), meta)
                    Case DataRowState.Deleted : dbrowDel(_table, rowArray(i), meta)
                    Case DataRowState.Modified : dbrowMod(_table, rowArray(i), meta)
                End Select
            End With
        Next
        ' commit is an empty Sub, and each statement above has already been executed on its own.
        commit()

        ' Restores the read-only state that the selectRows function set up.
        If meta.fieldAutoId <> "" And _datatable.Columns.Contains(meta.fieldAutoId) Then _datatable.Columns(meta.fieldAutoId).ReadOnly = True
        If meta.fieldKeyId <> "" And _datatable.Columns.Contains(meta.fieldKeyId) Then _datatable.Columns(meta.fieldKeyId).ReadOnly = True
        If meta.fieldRevision <> "" And _datatable.Columns.Contains(meta.fieldRevision) Then _datatable.Columns(meta.fieldRevision).ReadOnly = True
    End Sub

    '---------------------------------------------------------------------------------------------
    Public Function longtextInsert(ByVal _text As String) As String
        ' Inserts the long text and returns the ID (sets rev to autom 1)
        If _text.Length <= 80 Then
            ' The log entry is cut to 80 characters. The text is stored with sqlifyString escaping
            ' and decoded by longtextRead. The returned id comes from the LongTextMain counter in
            ' IdFactory, and the row starts at revision 1.
            logStart("longtextInsert", "", _text)
        Else
            logStart("longtextInsert", "", _text.Substring(0, 80) & "...")
        End If
        Dim id As String = rowInsert("LongTextMain", "ltxText", "'" & sqlifyString(_text) & "'")
        Return id
    End Function

    '---------------------------------------------------------------------------------------------
    Public Sub longtextUpdate(ByVal _longtext As LongText)
        ' rowUpdate verifies the object's revision and raises the stored one by one. Afterwards
        ' the local Rev is raised too, so the object can be updated again. Example: Rev 1 updates
        ' the row to 2, and the object then holds 2. If rowUpdate throws, Rev stays unchanged.
        logStart("longtextUpdate", "", _longtext.getID & "/" & _longtext.getRev)
        rowUpdate("LongTextMain", _longtext.getID, _longtext.getRev, "ltxText='" & sqlifyString(_longtext.Text) & "'")
        _longtext.Rev += 1
    End Sub

    '---------------------------------------------------------------------------------------------
    Public Sub longtextDelete(ByVal _longtext As LongText)
        logStart("longtextUpdate", "", _longtext.getID & "/" & _longtext.getRev)
        ' The revision check happens here. The DELETE below filters on the id alone.
        Dim meta As TableMeta = getMetaData("LongTextMain")
        rowVerify(meta, _longtext.getID, _longtext.getRev)

        ' After deletion the LongText object still holds its id and revision. A later
        ' longtextUpdate with it fails in rowVerify, because the count is 0.
        Dim sqlCmdString As String = "DELETE FROM LongTextMain WHERE ltxTextID='" & _longtext.getID & "'"
        logDo("LongTextMain mainDelete: " & sqlCmdString)
        Dim delCmd As OleDbCommand
        Try
            delCmd = New OleDbCommand(sqlCmdString, dbConn)
            delCmd.ExecuteNonQuery()
        Catch ex As Exception
            logException(sqlCmdString, ex)
            Throw ex
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------
    Public Function longtextRead(ByVal _textid As String) As LongText
        'Returns a Longtext with this id
        logStart("longtextRead", "", _textid)
        ' selectRows adds the client filter, so an id carrying another client's prefix is not
        ' found. Anything other than exactly one row returns Nothing.
        Dim dt As DataTable = selectRows("LongTextMain", "ltxTextID='" & _textid & "'", "", "", "")
        If dt.Rows.Count <> 1 Then Return Nothing

        Return New LongText(_textid, CLng(dt.Rows(0)("ltxRev")), desqlifyString(CStr(dt.Rows(0)("ltxText"))))
    End Function


    '---------------------------------------------------------------------------------------------
    Public Function getSqlDate(ByVal _stamp As DateTime) As String
        'Returns a DateTime in the conversational format for insert into sql-databases
        Return ("#" _
            & Format(_stamp, "MM") & "/" _
            & Format(_stamp, "dd") & "/" _
            & Format(_stamp, "yyyy") & " " _
            & Format(_stamp, "HH") & ":" _
            & Format(_stamp, "mm") & ":" _
            & Format(_stamp, "ss") _
            & "#")

    End Function

    '---------------------------------------------------------------------------------------------
    Public Function getSqlDate() As String
        'Returns the actual DateTime in the conversational format for insert into sql-databases
        Return getSqlDate(Now)

    End Function

    '---------------------------------------------------------------------------------------------
    ' Dummy command assuming the change was done in the database
    '---------------------------------------------------------------------------------------------
    Public Sub commit()
    End Sub

    '---------------------------------------------------------------------------------------------
    ' Dummy command doing an automatic rollback whenever an operation fails
    '---------------------------------------------------------------------------------------------
    Public Sub rollback()
        'Rollback won't work since Access does know no transactions at all!
    End Sub

    '---------------------------------------------------------------------------------------------
    ' Public Interfaces regarding password encoding
    ' Encoding is decided by the first character of the encoded password
    '---------------------------------------------------------------------------------------------
    Public Function encodePw1(ByVal _pw As String) As Object
        'Key is an array of 5 x 8-bit numbers.
        'Each character is XOR-encoded with the key (if the pw is longer than the key, the key is used multiple times).
        'Then converted to hex and concatenated to "1"
        '
        'Encode the PW made from user input and return the encoded string

        Dim encodedPw As String = "1"

        ' Each character takes its Asc code, is cut to the low 8 bits, is XOR-ed with key entry i
        ' Mod 5 (so the character at index 7 uses entry 2), and is written as two uppercase hex
        ' digits after the method prefix "1". A password of n characters gives 1 + 2n characters,
        ' and an empty one gives just "1".
        Dim pwKey(4) As Integer ' Array of 5 key numbers
        pwKey(0) = 155
        pwKey(1) = 244
        pwKey(2) = 88
        pwKey(3) = 22
        pwKey(4) = 149

        Dim i As Integer
        Dim myChar As Integer
        Dim myHexstring As String
        For i = 0 To _pw.Length - 1
            myChar = Asc(_pw.Chars(i))
            ' Asc can exceed 255 for some code pages. The mask keeps every value within the two
            ' hex digits written below.
            myChar = myChar And &HFF
            myChar = myChar Xor pwKey(i Mod pwKey.Length)
            ' Left-pads with zeros and keeps the last two characters. Example: Hex(5) = "5" gives
            ' "005", then "05".
            myHexstring = "00" & Hex(myChar)
            myHexstring = myHexstring.Substring(myHexstring.Length - 2)
            encodedPw &= myHexstring
        Next

        'the first char is the codeId

        Return encodedPw

    End Function

    '=============================================================================================
    ' Private functions of modDB, should not be callable directly from outside
    '=============================================================================================

    '---------------------------------------------------------------------------------------------
    Private Sub loadMetadata()

        ' Each spec list is "flags:name" entries: s, n or b give the type; A marks the auto-id, R
        ' the revision, K a key set by callers, P a password. Constructor arguments are table
        ' name, client sensitivity from config, dump order, whether storeAllChanges may write it,
        ' and the spec list. Contract reads the Customer config entry, and WorkUnit and
        ' MainTaskInfo read the Task entry.
        loadMetadata1File(New TableMeta("Client", False, "cltClientID", True, "nA:cltClientID, nR:cltRev, s:cltShort, s:cltName"))
        loadMetadata1File(New TableMeta("Customer", CBool(modConfig.getConfigBool("TabIsClientSensitive", "Customer")), "cusCustomerID", True, "nA:cusCustomerID, nR:cusRev, s:cusShort, s:cusName"))
        loadMetadata1File(New TableMeta("Employee", CBool(modConfig.getConfigBool("TabIsClientSensitive", "Employee")), "empEmployeeID", True, "nA:empEmployeeID, nR:empRev, s:empShort, s:empName, s:empNTuser, sP:empPw, b:empIsAdmin, b:empIsSupervisor"))
        loadMetadata1File(New TableMeta("Contract", CBool(modConfig.getConfigBool("TabIsClientSensitive", "Customer")), "cctContractID", True, "nA:cctContractID, nR:cctRev, s:cctShort, s:cctDescription, s:cctCustomerID"))
        loadMetadata1File(New TableMeta("Task", CBool(modConfig.getConfigBool("TabIsClientSensitive", "Task")), "tskTaskID", True, "nA:tskTaskID, nR:tskRev, n:tskTaskIDSuper, n:tskTaskIDMain, s:tskStatus, n:tskEmployeeIDDoer, s:tskShort, n:tskTextIDProblem, n:tskTextIDSolution, n:tskPriority, n:tskWorkTime, s:tskDateEntered, s:tskDateFinished, s:tskDateTarget"))
        loadMetadata1File(New TableMeta("WorkUnit", CBool(modConfig.getConfigBool("TabIsClientSensitive", "Task")), "wunWorkUnitID", True, "nA:wunWorkUnitID, nR:wunRev, s:wunTitle, s:wunText, n:wunWorkTime"))
        loadMetadata1File(New TableMeta("LongTextMain", CBool(modConfig.getConfigBool("TabIsClientSensitive", "LongTextMain")), "ltxTextID", False, "nA:ltxTextID, nR:ltxRev, s:ltxText"))
        ' IdFactory has no A or R field. rowInsert therefore adds no id or revision to it, and
        ' initDbContentsEmpty creates no counter for it.
        loadMetadata1File(New TableMeta("IdFactory", False, "idfKey", False, "s:idfKey, n:idfValue, s:idfOwner"))

        ' MainTaskInfo uses K instead of A, so its key comes from the caller (the task id),
        ' getNewId is never used for it, and the private rowInsert returns Nothing for it.
        Dim mti As New TableMeta("MainTaskInfo", CBool(modConfig.getConfigBool("TabIsClientSensitive", "Task")), "mtiTaskID", True, "nR:mtiRev, sK:mtiTaskID, s:mtiCustomerID, s:mtiContractID, s:mtiEmployeeIDSupervisor")
        mti.addJoin("Customer", "Customer", "mtiCustomerID=cusCustomerID")
        mti.addJoin("Supervisor", "xxx", "mtiCustomerID=cusCustomerID")
        loadMetadata1File(mti)

        ' Create a stringarray for the sort order of the tables
        ReDim metaTableNames(metaData.Count - 1)
        Dim tabCollec As ICollection = metaData.Keys
        tabCollec.CopyTo(metaTableNames, 0)
        Array.Sort(metaTableNames)

    End Sub


    '---------------------------------------------------------------------------------------------
    Private Sub loadMetadata1File(ByVal _mt As TableMeta)
        ' Removing first makes a reload replace an entry; Hashtable.Add would throw on a duplicate
        ' key.
        If metaData.ContainsKey(_mt.tabName.ToLower) Then metaData.Remove(_mt.tabName.ToLower)
        metaData.Add(_mt.tabName.ToLower, _mt)
    End Sub


    '---------------------------------------------------------------------------------------------
    Private Sub initDbContents()
        ' existingDbVersion is the version this code expects. A missing DbVersion row leaves
        ' loadedDbVersion at 0, which is treated as an empty database to seed. A matching version
        ' goes straight to per-client initialization. Any other value throws, and the constructor
        ' turns that into AbortApp.
        Dim existingDbVersion As Long = 2
        Dim loadedDbVersion As Long = 0
        Dim sqlCmd As OleDbCommand
        Dim sqlCmdString As String

        Try
            sqlCmdString = "SELECT idfValue FROM IdFactory " & _
                " WHERE  idfKey = 'DbVersion'"

            logDo("IdFactory initDbContents: " & sqlCmdString)
            sqlCmd = New OleDbCommand(sqlCmdString, dbConn)
            Dim sqlResult As Object = sqlCmd.ExecuteScalar
            If sqlResult <> Nothing Then loadedDbVersion = CLng(sqlResult)
        Catch ex As Exception
            logException(sqlCmdString, ex)
            Throw ex
        End Try

        If loadedDbVersion = existingDbVersion Then
            initDbContents4Client(modConfig.getConfigStr("actualClient", ""))
        ElseIf loadedDbVersion = 0 Then
            initDbContentsEmpty(CInt(existingDbVersion))
            initDbContents4Client(modConfig.getConfigStr("actualClient", ""))
        Else
            Throw New AppException("#errDbCannotUpdateDbVersion", loadedDbVersion.ToString(), existingDbVersion.ToString())
        End If
    End Sub

    '---------------------------------------------------------------------------------------------
    Public Sub initDbContents4Client(ByVal _clientSeq As String)
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub initDbContentsEmpty(ByVal _myDbVersion As Integer)
        'In the empty database, at least the IdFactory has to be prepared and an entry for Client 00 has to be made

        Dim i As Integer
        ' Creates one IdFactory counter per table with an auto-id field. The counter is keyed by
        ' the lower-cased table name and starts at 0, so the first getNewId yields sequence 1.
        ' This relies on loadMetadata having filled metaTableNames.
        For i = 0 To metaTableNames.Length - 1
            Dim actMeta As TableMeta = CType(metaData(metaTableNames(i)), TableMeta)
            If actMeta.fieldAutoId <> "" Then
                ' IdFactory has no auto-id or revision field, so rowInsert sends exactly these
                ' three columns.
                rowInsert("IdFactory", "idfKey, idfValue, idfOwner", "'" & actMeta.tabName.ToLower & "', 0, 'DbInit'")
            End If
        Next

        ' Client 00 is inserted with explicit SQL and a fixed id, bypassing the IdFactory counter
        ' for Client.
        Dim sqlCmdString As String = "INSERT INTO Client (cltClientID, cltRev, cltShort, cltName) " & _
            " VALUES ('00', 1, '---', '---')"

        logDo("Client row0: " & sqlCmdString)
        Dim sqlCmd As OleDbCommand
        Try
            sqlCmd = New OleDbCommand(sqlCmdString, dbConn)
            sqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            logException(sqlCmdString, ex)
            Throw ex
        End Try

        initDbContents4Client("00")
        ' The second call happens only when the configured client differs, so client 00 is not
        ' initialized twice.
        If modConfig.getConfigStr("actualClient", "") <> "00" Then initDbContents4Client(modConfig.getConfigStr("actualClient", ""))

        'Client-Relevant initial data is done in a separate step. Here noting client-dependent goes in.
        rowInsert("Employee", "empShort, empName, empPw, empIsAdmin, empIsSupervisor", "'TestUser', 'TestUser', NULL, true, true")
        ' DbVersion is written last, so the version row exists only if every earlier insert
        ' succeeded.
        rowInsert("IdFactory", "idfKey, idfValue, idfOwner", "'DbVersion', " & _myDbVersion & ", 'DbInit'")
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Function getNewId(ByVal _meta As TableMeta) As String
        ' Makes sure no id exists twice
        Dim retries As Integer = 0
        ' Two-step reservation. The UPDATE increments the counter and stamps this process as
        ' owner; the SELECT reads the value only while the owner is still this process. If another
        ' process updates in between, the SELECT finds nothing and the loop tries again. Up to
        ' four attempts are made, and every attempt consumes a number. Example: counter 41 becomes
        ' 42 and is read back; TableMeta.getNewId(42, "05") gives "050000000042". A table without
        ' a counter row fails after four empty reads.
        Do
            Dim sqlCmdString As String = "UPDATE IdFactory " & _
                " SET idfValue=idfValue + 1, idfOwner='" & myProcessId.Replace("'", "''") & "'" & _
                " WHERE idfKey='" & _meta.tabName.ToLower & "'"

            logDo("IdFactory getNewId: " & sqlCmdString)
            Try
                oleCmd.CommandText = sqlCmdString
                oleCmd.ExecuteNonQuery()
            Catch ex As Exception
                logException(sqlCmdString, ex)
                Throw ex
            End Try

            sqlCmdString = "SELECT idfValue FROM IdFactory " & _
                " WHERE idfKey='" & _meta.tabName.ToLower & "'" & _
                " AND idfOwner='" & myProcessId.Replace("'", "''") & "'"
            logDo("IdFactory getNewId: " & sqlCmdString)
            Dim sqlResult As Object
            Try
                oleCmd.CommandText = sqlCmdString
                sqlResult = oleCmd.ExecuteScalar
            Catch ex As Exception
                logException(sqlCmdString, ex)
                Throw ex
            End Try

            If sqlResult <> Nothing Then
                ' got an ID: Convert it and return
                Return _meta.getNewId(CType(sqlResult, Long), modConfig.getConfigStr("actualClient", ""))
            Else
                retries += 1
                ' retries exceeds 3 only after the fourth unsuccessful read.
                If retries > 3 Then
                    Throw New AppException("#errDbGenerateIdToManyRetrys", _meta.tabName)
                End If
            End If
        Loop
    End Function

    '---------------------------------------------------------------------------------------------
    Private Function rowInsert(ByVal _table As String, ByVal _names As String, ByVal _values As String, ByVal _setId As Boolean) As String
        ' Insert this row to the table, (perhaps generating a new ID)

        Const myName As String = "rowInsert"
        ' Column and value lists are built in order: auto-id first (a fresh IdFactory id, or "00"
        ' when _setId is False), then revision 1, then the caller's names and values. Example:
        ' rowInsert("Customer", "cusShort", "'abcd'") with a new id "050000000007" sends "INSERT
        ' INTO Customer (cusCustomerID, cusRev, cusShort) VALUES ('050000000007', 1, 'abcd')".
        ' Tables without an auto-id never assign id, so Nothing is returned.
        logStart(myName, _table, _names & "/" & _values & "/" & _setId)

        Dim meta As TableMeta = getMetaData(_table)

        Dim fullnames As String = " ("
        Dim fullvalues As String = " VALUES ("
        Dim id As String

        If meta.fieldAutoId <> "" Then
            fullnames &= meta.fieldAutoId & ", "
            If _setId Then
                id = getNewId(meta)
            Else
                id = "00"
            End If
            fullvalues &= "'" & id & "', "
        End If

        If meta.fieldRevision <> "" Then
            fullnames &= meta.fieldRevision & ", "
            fullvalues &= "1, "
        End If

        ' With no caller columns, the trailing ", " left by the automatic columns is cut, so the
        ' lists close cleanly.
        If _names = "" And fullnames <> "" Then
            fullnames = fullnames.Substring(0, fullnames.Length - 2)
            fullvalues = fullvalues.Substring(0, fullvalues.Length - 2)
        End If
        ' "$id$" in the values lets a row refer to its own new id, such as a main task whose
        ' tskTaskIDMain is itself.
        Dim replacedvalues As String = _values.Replace("$id$", id)

        Dim sqlCmdstring As String = "INSERT INTO " & _
            _table & _
            fullnames & _names & _
            ") " & fullvalues & replacedvalues & ")"
        sqlCmdstring = substituteSqlVars(sqlCmdstring)

        logDo(_table & " rowInsert: " & sqlCmdstring)
        Try
            ' The shared command is free by now, because getNewId has already finished its UPDATE
            ' and SELECT.
            oleCmd.CommandText = sqlCmdstring
            oleCmd.ExecuteNonQuery()
        Catch ex As Exception
            logException(sqlCmdstring, ex)
            Throw ex
        End Try

        Return id
    End Function

    '---------------------------------------------------------------------------------------------
    Private Sub rowVerify(ByVal _meta As TableMeta, ByVal _id As String, ByVal _rev As Long)
        ' Verify, the row is still present in the version expected
        ' mainly used before modifying it or permanently leaving a reference to it
        Dim sqlCmdString As String = "SELECT COUNT(*) FROM " _
            & _meta.tabName & " WHERE " & _meta.sqlIdWhere(_id, True) _
            & _meta.fieldRevision & "=" & _rev.ToString
        ' Counts rows matching both id and revision. Only exactly 1 passes; 0 means the row was
        ' deleted or its revision has moved on. This throw happens inside the Try, so it is logged
        ' by the Catch before reaching the caller. No client filter is applied here.
        logDo(_meta.tabName & " rowVerify: " & sqlCmdString)
        Dim sqlCmd As New OleDbCommand(sqlCmdString, dbConn)
        Try
            Dim sqlResult As Object
            sqlResult = sqlCmd.ExecuteScalar
            If CLng(sqlResult) <> 1 Then Throw New AppExceptionRowChangedInMeantime(_meta.tabName)
        Catch ex As Exception
            logException(sqlCmdString, ex)
            Throw ex
        End Try
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Function getMetaData(ByVal _table As String) As TableMeta
        ' Lookup is case-insensitive because keys are stored lower-cased. A table with no metadata
        ' goes to AbortApp.
        Dim metaCurr As TableMeta
        If metaData.ContainsKey(_table.ToLower) Then
            metaCurr = CType(metaData(_table.ToLower), TableMeta)
        Else
            AbortApp("#errTableAccessWithoutMetadata", _table)
        End If
        Return metaCurr
    End Function

    '---------------------------------------------------------------------------------------------
    Private Function scalarRead(ByVal _table As String, ByVal _scalar As String, ByVal _where As String, ByVal _logInfo As String) As Object

        ' private helper for the Scalar-Interface.
        Dim meta As TableMeta = getMetaData(_table)
        ' The client filter is always joined with AND, so _where must be non-empty. Example:
        ' "SELECT empRev FROM Employee WHERE empEmployeeID LIKE '05%' AND empEmployeeID='9999'".
        ' No matching row makes ExecuteScalar return Nothing.
        Dim sqlCmdString As String = "SELECT " & _scalar & " FROM " & _
            _table & " WHERE " & meta.sqlClientWhere(True) & _where
        sqlCmdString = substituteSqlVars(sqlCmdString)

        logDo(_table & " " & _logInfo & ": " & sqlCmdString)
        Dim sqlResult As Object
        Try
            Dim sqlCmd As New OleDbCommand(sqlCmdString, dbConn)
            sqlResult = sqlCmd.ExecuteScalar
        Catch ex As Exception
            logException(sqlCmdString, ex)
            Throw ex
        End Try
        Return sqlResult
    End Function

    '---------------------------------------------------------------------------------------------
    Private Function scalarReadString(ByVal _table As String, ByVal _scalar As String, ByVal _where As String, ByVal _logInfo As String) As String
        Dim sqlResult As Object = scalarRead(_table, _scalar, _where, _logInfo)
        ' No row gives "" instead of Nothing.
        If sqlResult = Nothing Then Return "" Else Return CStr(sqlResult)
    End Function

    '---------------------------------------------------------------------------------------------
    Private Function scalarReadLong(ByVal _table As String, ByVal _scalar As String, ByVal _where As String, ByVal _logInfo As String) As Long
        Dim sqlResult As Object = scalarRead(_table, _scalar, _where, _logInfo)
        ' No row gives 0, so a lookup that finds nothing and a real value of 0 look the same to
        ' callers.
        If sqlResult = Nothing Then Return 0 Else Return CLng(sqlResult)
    End Function

    '---------------------------------------------------------------------------------------------
    Private Function substituteSqlVars(ByVal _instring As String) As String
        'used e.g. for the insert/update queries
        Const meActDate As String = "%actDate%"
        ' %actDate% is the only token handled. Each occurrence becomes getSqlDate's #MM/dd/yyyy
        ' HH:mm:ss# literal for the moment of the call.
        Dim result As String = _instring
        If result.IndexOf(meActDate) >= 0 Then result = result.Replace(meActDate, getSqlDate())
        Return result
    End Function


    '---------------------------------------------------------------------------------------------
    Private Sub dbrowTest(ByVal _memo As String, ByVal _row As DataRow)
        ' Shows column 1 of the row in each of its four versions in a message box. A version the
        ' row does not have shows as "nop".
        Dim cur As String = "nop"
        Dim def As String = "nop"
        Dim ori As String = "nop"
        Dim prp As String = "nop"

        If _row.HasVersion(DataRowVersion.Current) Then cur = CStr(_row.Item(1, DataRowVersion.Current))
        If _row.HasVersion(DataRowVersion.Default) Then def = CStr(_row.Item(1, DataRowVersion.Default))
        If _row.HasVersion(DataRowVersion.Original) Then ori = CStr(_row.Item(1, DataRowVersion.Original))
        If _row.HasVersion(DataRowVersion.Proposed) Then prp = CStr(_row.Item(1, DataRowVersion.Proposed))

        MsgBox(_memo & ": " & cur & "/" & def & "/" & ori & "/" & prp & "  (Cur/Def/Ori/Prop)")
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub dbrowAdd(ByVal _table As String, ByVal _row As DataRow, ByVal _meta As TableMeta)
        'Bisher STRING nur in '
        Dim nameString As String = ""
        Dim valueString As String = ""

        Dim i As Integer
        For i = 0 To _meta.fieldArray.Length - 1
            If Not _meta.fieldArray(i).isAutoIdField _
                And Not _meta.fieldArray(i).isRevisionField _
                And _row.Table.Columns.Contains(_meta.fieldArray(i).Name) Then

                nameString &= ", " & _meta.fieldArray(i).Name

                'We have a column with a matching FieldMeta (and we want this field to be set)

                If _row.Item(_meta.fieldArray(i).Name, DataRowVersion.Current) Is System.DBNull.Value Then
                    valueString &= ", NULL"
                Else

                    If _meta.fieldArray(i).Type = metaFieldType.mftString Then
                        If _meta.fieldArray(i).isPasswordField Then
                            Dim myPw As String = CStr(_row.Item(_meta.fieldArray(i).Name, DataRowVersion.Current))
                            valueString &= ", '" & encodePw("1"c, myPw) & "'"
                        Else
                            valueString &= ", '" & sqlifyStringLengthPreserving(CStr(_row.Item(_meta.fieldArray(i).Name, DataRowVersion.Current))) & "'"
                        End If
                    Else
                        valueString &= ", " & CStr(_row.Item(_meta.fieldArray(i).Name, DataRowVersion.Current))
                    End If
                End If
            End If
        Next

        ' An empty string equals Nothing in VB string comparison, so this fires when no metadata
        ' field matched a column.
        If nameString = Nothing Then Throw New AppException("#errNewRowWithoutMatchingFields", _table)
        Dim id As String = rowInsert(_table, nameString.Substring(2), valueString.Substring(2))
        ' The new auto-id and revision 1 are written back so the row matches the database.
        ' AcceptChanges then marks it Unchanged, so a later storeAllChanges skips it.
        If _meta.fieldAutoId <> "" Then _row.Item(_meta.fieldAutoId) = id
        _row.Item(_meta.fieldRevision) = 1
        _row.AcceptChanges()
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub dbrowMod(ByVal _table As String, ByVal _row As DataRow, ByVal _meta As TableMeta)
        ' For each metadata column other than auto-id and revision, the Original and Current
        ' values are compared as strings, with DBNull read as "". Only differing fields go into
        ' the SET list, so a change between NULL and "" is not sent. The update uses the row's
        ' original revision, and the row then receives that revision plus one.
        Dim valueString As String = Nothing

        Dim i As Integer
        For i = 0 To _meta.fieldArray.Length - 1
            If Not _meta.fieldArray(i).isAutoIdField _
                And Not _meta.fieldArray(i).isRevisionField _
                And _row.Table.Columns.Contains(_meta.fieldArray(i).Name) Then

                'We have a column with a matching FieldMeta (and we want this field to be set)

                Dim origValue As String = ""
                Dim propValue As String = ""

                If Not _row.Item(_meta.fieldArray(i).Name, DataRowVersion.Original) Is System.DBNull.Value Then
                    origValue = CStr(_row.Item(_meta.fieldArray(i).Name, DataRowVersion.Original))
                End If
                If Not _row.Item(_meta.fieldArray(i).Name, DataRowVersion.Current) Is System.DBNull.Value Then
                    propValue = CStr(_row.Item(_meta.fieldArray(i).Name, DataRowVersion.Current))
                End If

                If origValue <> propValue Then

                    'Original and current are different
                    'so one of them has to be not Nothing.

                    If _row.Item(_meta.fieldArray(i).Name, DataRowVersion.Current) Is System.DBNull.Value Then
                        valueString &= ", " & _meta.fieldArray(i).Name & "=NULL"
                    Else
                        ' The current value needs updating in the table.
                        If _meta.fieldArray(i).Type = metaFieldType.mftString Then
                            If _meta.fieldArray(i).isPasswordField Then
                                valueString &= ", " & _meta.fieldArray(i).Name & "='" & encodePw("1"c, propValue) & "'"
                            Else
                                valueString &= ", " & _meta.fieldArray(i).Name & "='" & sqlifyStringLengthPreserving(propValue) & "'"
                            End If
                        Else
                            valueString &= ", " & _meta.fieldArray(i).Name & "=" & propValue
                        End If
                    End If
                End If
            End If
        Next
        ' With no differing fields nothing is sent, and the row stays Modified.
        If valueString = Nothing Then Exit Sub
        Dim cmpID As String
        Dim cmpRev As Long

        cmpID = CStr(_row.Item(CStr(IIf(_meta.fieldAutoId <> "", _meta.fieldAutoId, _meta.fieldKeyId)), DataRowVersion.Current))
        ' The Original revision is the one read from the database, which is what rowVerify checks.
        ' Example: original 3 leads to "... cltRev=4 WHERE ... cltRev=3", and the row gets 4.
        cmpRev = CLng(_row.Item(_meta.fieldRevision, DataRowVersion.Original))

        rowUpdate(_table, cmpID, cmpRev, valueString.Substring(2))
        _row.Item(_meta.fieldRevision) = cmpRev + 1
        _row.AcceptChanges()

    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub dbrowDel(ByVal _table As String, ByVal _row As DataRow, ByVal _meta As TableMeta)

        ' A deleted DataRow has only its Original version, so both id and revision are read from
        ' it. AcceptChanges then removes the row from its table.
        Dim cmpID As String
        cmpID = CStr(_row.Item(CStr(IIf(_meta.fieldAutoId <> "", _meta.fieldAutoId, _meta.fieldKeyId)), DataRowVersion.Original))

        rowDelete(_table, cmpID, CLng(_row.Item(_meta.fieldRevision, DataRowVersion.Original)))
        _row.AcceptChanges()
    End Sub


    '---------------------------------------------------------------------------------------------
    Private Function encodePw(ByVal _method As Char, ByVal _pw As String) As Object
        'Encodes the password according to the method given
        If _method <> "1"c Then Throw New ApplicationException("illegal encoding method")
        ' Only method "1" exists. Any other character throws before the dispatch.
        If _method = "1"c Then Return encodePw1(_pw)

    End Function

    '---------------------------------------------------------------------------------------------
    ' Logging helpers
    '---------------------------------------------------------------------------------------------
    Private Sub logStart(ByVal _routine As String, ByVal _table As String, ByVal _data As String)
        ' Produces "Start: <table> <routine>(<data>)", leaving out the table part when it is
        ' empty.
        logMsg(logSeverity.sevInfo, logClass.classDB, "Start: " & IIf(_table = "", "", _table & " ") & _routine & "(" & _data & ")")
    End Sub

    Private Sub logDo(ByVal _msg As String)
        logMsg(logSeverity.sevInfo, logClass.classDB, _msg)
    End Sub

    Private Sub logTest(ByVal _msg As String)
        ' Test output goes under sevTest, while normal operation logs at sevInfo.
        logMsg(logSeverity.sevTest, logClass.classDB, _msg)
    End Sub

    Private Sub logException(ByVal _cmd As String, ByVal ex As Exception)
        ' ex.ToString includes the stack trace, and the failing SQL text comes first.
        logMsg(logSeverity.sevInfo, logClass.classDB, "Exception in:Cmd " & _cmd & ": " & ex.ToString)
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub dumpString(ByVal _title As String, ByVal _str As String)
        Dim i As Integer
        Dim myci As Integer
        Dim myc As Char
        Dim ch As String
        Dim hx As String
        Dim hexChar As String
        For i = 0 To _str.Length - 1
            ' ch and hx restart every 16 characters. Each character adds itself, or "?" outside 32
            ' to 255, and its hex code padded to two digits.
            If i Mod 16 = 0 Then
                ch = "" : hx = ""
            End If
            myc = _str.Chars(i)
            myci = Asc(myc)
            hexChar = Hex(myci)
            ch &= "  " & IIf(myci < 32 Or myci > 255, "?", myc)
            hx &= " " & IIf(hexChar.Length = 1, "0", "") & hexChar
        Next

    End Sub

    '=============================================================================================
    ' Test-Functions, which may be called by the admin part for testing
    '=============================================================================================

    '---------------------------------------------------------------------------------------------
    Private Sub testDbDestructiveBaseTests()
        'purpose: Just test the basic cases, when a datarow has an additional condition
        On Error GoTo L0

        ' On Error GoTo L0 with Resume Next logs each failing statement with the current action
        ' text and continues at the next statement. Steps expected to fail (wrong revisions,
        ' forbidden tables, missing columns) therefore don't stop the run. The test switches to
        ' client 05, reloads metadata and works through every table.
        Const myName As String = "testDbDestructiveBaseTests"
        Dim action As String = ""

        logTest(myName & ": Start")

        ' From here on, ids of client-sensitive tables start with "05", and queries filter on that
        ' prefix.
        modConfig.setConfigValue("actualClient", "", "05")  'for test of AllClient-Functions
        loadMetadata()

        'Inserts into all Tables
        action = "Inserts1 Client"
        rowInsert("Client", "cltShort", "'abcd'")
        rowInsert("Client", "cltShort", "'defg'")
        rowInsert("Client", "cltShort", "'hijk'")
        action = "Report1 Clients"
        Dim ClientId1 As String = rowGetId4SecondaryKey("Client", "cltShort", "'abcd'")
        Dim ClientId2 As String = rowGetId4SecondaryKey("Client", "cltShort", "'defg'")
        Dim ClientId3 As String = rowGetId4SecondaryKey("Client", "cltShort", "'hijk'")
        Dim ClientId4 As String = rowGetId4SecondaryKey("Client", "cltShort", "'xvvv'")
        logTest("ClientIds (last shold be ''):" & ClientId1 & "/" & ClientId2 & "/" & ClientId3 & "/" & ClientId4)

        'Delete+Modify with incomplete constraints
        action = "Test Delete with wrong revision (Client/defg/5)"
        ' Revision 5 does not match the stored 1, so rowVerify throws and the handler logs it.
        rowDelete("Client", ClientId2, 5)
        action = "Test Update with wrong revision (Client/abcd/5)"
        rowUpdate("Client", ClientId1, 5, "cltShort = 'abcd+zzz'")

        action = "Delete+Upd Client"
        rowDelete("Client", ClientId2, 1)
        rowUpdate("Client", ClientId1, 1, "cltShort = 'abcd+x'")

        'Employee
        action = "Insert1 Emp"
        rowInsert("Employee", "empShort, empIsAdmin", "'abcd', false")
        rowInsert("Employee", "empShort, empIsAdmin", "'defg', true")
        rowInsert("Employee", "empShort", "'hijk'")
        action = "Report1 Emp"
        Dim EmpId1 As String = rowGetId4SecondaryKey("Employee", "empShort", "'abcd'")
        Dim EmpId2 As String = rowGetId4SecondaryKey("Employee", "empShort", "'defg'")
        Dim EmpId3 As String = rowGetId4SecondaryKey("Employee", "empShort", "'hijk'")
        Dim EmpId4 As String = rowGetId4SecondaryKey("Employee", "empShort", "'xvvv'")
        logTest("EmployeeIds (last shold be ''):" & EmpId1 & "/" & EmpId2 & "/" & EmpId3 & "/" & EmpId4)
        action = "Delete+Upd Emp"
        rowDelete("Employee", EmpId2, 1)
        rowUpdate("Employee", EmpId1, 1, "empShort = 'abcd+x'")

        'Customer
        action = "Insert1 Cust"
        rowInsert("Customer", "cusShort", "'abcd'")
        rowInsert("Customer", "cusShort", "'defg'")
        rowInsert("Customer", "cusShort", "'hijk'")
        action = "Report1 Cust"
        Dim CusId1 As String = rowGetId4SecondaryKey("Customer", "cusShort", "'abcd'")
        Dim CusId2 As String = rowGetId4SecondaryKey("Customer", "cusShort", "'defg'")
        Dim CusId3 As String = rowGetId4SecondaryKey("Customer", "cusShort", "'hijk'")
        Dim CusId4 As String = rowGetId4SecondaryKey("Customer", "cusShort", "'xvvv'")
        logTest("CustomerIds (last should be ''):" & CusId1 & "/" & CusId2 & "/" & CusId3 & "/" & CusId4)
        action = "delete+Upd Cust"
        rowDelete("Customer", CusId2, 1)
        rowUpdate("Customer", CusId1, 1, "cusShort = 'abcd+x'")

        'Task
        action = "Insert1 Task"
        ' '$id$' gives the first task its own id as tskTaskIDMain, making it a main task.
        Dim TskId1 As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'$id$', NULL, NULL, '-', 't111', date(), date()")
        Dim TskId2 As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'" & TskId1 & "', '" & TskId1 & "', NULL, '-', 't222', date(), date()")
        Dim TskId3 As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'" & TskId1 & "', '" & TskId1 & "', NULL, '-', 't333', date(), date()")
        Dim TskId4s1 As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'" & TskId1 & "', '" & TskId2 & "', NULL, '-', 't222s1', date(), date()")
        logTest("TaskIds:" & TskId1 & "/" & TskId2 & "/" & TskId3)
        action = "Delete+Upd Task"
        rowDelete("Task", TskId3, 1)
        rowUpdate("Task", TskId2, 1, "tskShort = 'abcd+x'")


        action = "Insert1 MainTaskInfo"
        Dim tmpTmi1 As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & TskId1 & "', NULL, NULL, NULL")
        Dim tmpTmi2 As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & TskId2 & "', NULL, NULL, NULL")
        ' MainTaskInfo has no auto-id field, so both rowInsert results are Nothing and print as
        ' empty.
        logTest("Returns fuer MainTaskInfo (Soll: alle 0):" & tmpTmi1 & "/" & tmpTmi2)
        action = "Delete+Upd MainTaskInfo"
        ' MainTaskInfo rows are addressed by task id through their K field.
        rowDelete("MainTaskInfo", TskId2, 1)
        rowUpdate("MainTaskInfo", TskId1, 1, "mtiEmployeeIDSupervisor='" & EmpId1 & "'")
        rowUpdate("MainTaskInfo", TskId1, 2, "mtiCustomerID='" & CusId1 & "'")

        'LongText
        action = "Insert1 LongTexts"
        Dim ltext1 As String = longtextInsert("a short text")
        Dim ltext2 As String = longtextInsert("exactly250------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------")
        Dim ltext3 As String = longtextInsert("exactly252------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------12")
        Dim ltext4 As String = longtextInsert("a short text2")
        Dim loTx1 As LongText = longtextRead(ltext1)
        Dim loTx2 As LongText = longtextRead(ltext2)
        Dim loTx3 As LongText = longtextRead(ltext3)
        Dim loTx4 As LongText = longtextRead(ltext4)
        logTest("ltext1: " & ltext1 & "/" & loTx1.getID & "/" & loTx1.getRev & "/" & loTx1.Text)
        logTest("ltext2: " & ltext2 & "/" & loTx2.getID & "/" & loTx2.getRev & "/" & loTx2.Text)
        logTest("ltext3: " & ltext3 & "/" & loTx3.getID & "/" & loTx3.getRev & "/" & loTx3.Text)
        logTest("ltext4: " & ltext4 & "/" & loTx4.getID & "/" & loTx4.getRev & "/" & loTx4.Text)
        longtextDelete(loTx2)
        loTx4.Text = "exactly259------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------abcdefghi"
        longtextUpdate(loTx4)
        longtextDelete(loTx4)
        ' The row was deleted just before, so rowVerify finds count 0 and throws. The handler logs
        ' it and continues.
        longtextUpdate(loTx4)           'tries to update a deleted element --> Exception

        'Scalar
        action = "Testing Scalars"
        logTest("ScalarLong 'not found --> 0': " & scalarReadLong("Employee", "empRev", "empEmployeeID='9999'", "tstScL1"))
        logTest("ScalarLong 'ok': " & scalarReadLong("Employee", "empRev", "empEmployeeID='000000000000'", "tstScL2"))
        logTest("ScalarLong 'Count': " & scalarReadLong("Employee", "count(*)", "empEmployeeID LIKE '00%'", "tstScL3"))
        logTest("ScalarStr 'not found --> ''': " & scalarReadString("Employee", "empShort", "empEmployeeID='9999'", "tstScS1"))
        logTest("ScalarStr 'ok': " & scalarReadString("Employee", "empShort", "empEmployeeID='000000000001'", "tstScS2"))

        'DataTable Read
        action = "Select DataTables"
        Dim dt As DataTable
        dt = selectRows("Task", "tskTaskID > '000000000000'", "", "tskShort", "DiTest1")
        dt = selectRows("Task", "", "tskRev, tskStatus, tskShort", "tskStatus", "DiTest2")
        dt = selectRows("Client", "", "", "cltShort", "DiTest3")
        dt = selectRows("Employee", "", "", "empShort", "DiTest4")
        dt = selectRows("Customer", "", "", "cusShort", "DiTest5")
        dt = selectRows("Contract", "", "", "cctShort", "DiTest6")
        action = "Select multiple Tables"
        ' Only Task gets the client filter here, because getMainTable picks the first name in the
        ' list.
        dt = selectRows("Task , MainTaskINfo, Employee", "tskTaskIDMain=mtiTaskID AND mtiEmployeeIDsupervisor=empEmployeeID", "tskShort, tskStatus, empShort", "tskShort", "DiTestA")
        action = "Select manually outer joining"
        ' getMainTable reduces this hand-written join to "task", which supplies the metadata and
        ' the client filter on tskTaskID.
        dt = selectRows("((task INNER JOIN mainTaskInfo ON task.tskTaskIDmain=mainTaskInfo.mtiTaskID) LEFT JOIN Contract ON mainTaskInfo.mtiContractID=contract.cctContractID) LEFT JOIN Employee ON mainTaskInfo.mtiEmployeeIDSupervisor=employee.empEmployeeID ", "", "tskShort, tskStatus, cctContractID, cctShort, empEmployeeID, empShort", "tskShort", "DiTestB")

        'Prepare some additional testdata for a more useful test of the auto-joins
        action = "Additional Testdata for complex Task-Querys"
        Dim cctA1_id As String = rowInsert("Contract", "cctShort, cctCustomerID", "'ContractA1', '" & CusId2 & "'")
        Dim tskA1_mn As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'$id$', NULL, NULL, '-', 't222', date(), date()")
        Dim tmpMti_A1 As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & tskA1_mn & "', NULL, NULL, NULL")
        Dim tskA2_mn As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'$id$', NULL, '" & EmpId1 & "', '-', 't222', date(), date()")
        Dim tmpMti_A2 As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & tskA2_mn & "', NULL, NULL, NULL")
        Dim tskA3_mn As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'$id$', NULL, NULL, '-', 't222', date(), date()")
        Dim tmpMti_A3 As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & tskA3_mn & "', NULL, NULL, '" & EmpId3 & "'")
        Dim tskA4_mn As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'$id$', NULL, NULL, '-', 't222', date(), date()")
        Dim tmpMti_A4 As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & tskA4_mn & "', '" & CusId3 & "', NULL, NULL")
        Dim tskA5_mn As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'$id$', NULL, NULL, '-', 't222', date(), date()")
        Dim tmpMti_A5 As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & tskA5_mn & "', NULL, '" & cctA1_id & "', NULL")
        Dim tskA6_mn As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'$id$', NULL, NULL, '-', 't222', date(), date()")
        ' Despite its variable name, this inserts a Task: a subtask under tskA6_mn with EmpId1 as
        ' doer.
        Dim tmpMti_A6 As String = rowInsert("Task", _
            "tskTaskIDMain, tskTaskIDSuper, tskEmployeeIDDoer, tskStatus, tskShort, tskDateEntered, tskDateTarget", _
            "'" & tskA6_mn & "', '" & tskA6_mn & "', '" & EmpId1 & "', '-', 't222', date(), date()")
        Dim tmpMti_A6m As String = rowInsert("MainTaskInfo", _
            "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
            "'" & tskA6_mn & "', '" & CusId3 & "', '" & cctA1_id & "', '" & EmpId3 & "'")

        'Complex test of all case where AutoJoins may/may play a role test of the auto_joins
        action = "Select automatic joins for task"
        ' Each query requests a different prefix mix, so every join in addJoinsForTask is
        ' exercised both alone and all together.
        dt = selectRows("Task", "", "tskTaskID, tskShort, tskStatus, doerEMpShort", "tskShort", "DiTestB1")
        dt = selectRows("Task", "", "tskTaskID, tskShort, tskStatus, mtiContractID", "tskShort", "DiTestB2")
        dt = selectRows("Task", "", "tskTaskID, tskShort, tskStatus, cusCustomerID, cusShort", "tskShort", "DiTestB3")
        dt = selectRows("Task", "", "tskTaskID, tskShort, tskStatus, cctContractID, cctShort", "tskShort", "DiTestB4")
        dt = selectRows("Task", "", "tskTaskID, tskShort, tskStatus, mtiEmployeeIDsupervisor, superEmpEmployeeID, superEmpShort", "tskShort", "DiTestB5")
        dt = selectRows("Task", "", "tskTaskID, tskShort, tskStatus, doerEMpShort, cusCustomerID, cusShort, cctContractID, cctShort, superEmpEmployeeID, superEmpShort", _
            "tskShort", "DiTestB6-alle")

        'DataTable Upd.Insert (Empl. na achtung id ist irgendwann nicht mehr eindeutig, da kein AutoID!)
        action = "DataTable-Updates Employee"
        rowInsert("Employee", "empShort", "'.ForDatatabUpd'")    ' some work dealing with other rows in table

        ' Deleting Rows(0) only marks it, so the indexes stay valid for the edits and the added
        ' row. storeAllChanges then sends one update, one delete and one insert, with the password
        ' encoded.
        dt = selectRows("Employee", "empShort NOT LIKE 'TestUser'", "empEmployeeID, empRev, empShort, empName, empNTuser, empPw, empIsAdmin", "empShort", "")
        testDumpDBdataTable(dt, "vorUpd>Employee: ", "Before Update in DataTable")
        dt.Rows(1).Item("empName") = "ABCD"
        dt.Rows(1).Item("empIsAdmin") = True
        dt.Rows(0).Delete()
        Dim nr As DataRow = dt.NewRow
        nr.Item("empShort") = "newRow"
        nr.Item("empPw") = "geheim"
        nr.Item("empIsAdmin") = True
        dt.Rows.Add(nr)
        storeAllChanges("Employee", dt)

        'DataTable Update/Delete (Empl., kann jetzt auch rauskicken!)
        action = "DataTable-Updates Client"
        rowInsert("Client", "cltShort, cltName", "' forDatatabUpd', ' forDatatabUpd'")    ' some work dealing with other rows in table
        dt = selectRows("Client", "", "", "cltShort", "")
        testDumpDBdataTable(dt, "vorUpd>Client: ", "Before Update in DataTable")
        dt.Rows(2).Item("cltName") = "ABCD"
        dt.Rows(1).Delete()
        nr = dt.NewRow
        nr.Item("cltShort") = "newRow"
        nr.Item("cltName") = "fullNew"
        dt.Rows.Add(nr)
        storeAllChanges("Client", dt)
        action = "DataTable-Updates Client --Run storeAllChanges a sekond time--"
        ' After the first call every row is Unchanged, so this call must send nothing.
        storeAllChanges("Client", dt)

        'kein Autoid
        action = "DataTable-Updates MainTaskInfo (no AutoID)"
        rowInsert("MainTaskInfo", "mtiTaskID, mtiContractID", "'000000000004', NULL")
        dt = selectRows("MainTaskInfo", "", "", "mtiTaskID", "")
        testDumpDBdataTable(dt, "vorUpd>MainTaskInfo: ", "Before Update in DataTable")
        dt.Rows(0).Item("mtiEmployeeIDSupervisor") = "000000000002"
        dt.Rows(1).Delete()
        nr = dt.NewRow
        ' nr is never added to the table, so it stays Detached and storeAllChanges ignores it.
        storeAllChanges("MainTaskInfo", dt)

        'Nicht erlaubt   
        action = "DataTable-Updates !!notAllowed: Forbidden!!"
        dt = selectRows("LongTextMain", "", "", "ltxTextID", "")
        ' LongTextMain is not flagged for DataTable updates, so storeAllChanges throws before
        ' touching any row.
        storeAllChanges("LongTextMain", dt)

        'Kein Key
        action = "DataTable-Updates !!no Key!!"
        dt = selectRows("Employee", "", "empShort, empName", "empShort", "")
        ' No id column is selected, so the key/revision check throws. The next block does the same
        ' without the revision column.
        storeAllChanges("Employee", dt)

        'kein RevisionsField
        action = "DataTable-Updates !!no Rev!!"
        dt = selectRows("Employee", "", "empEmployeeID, empShort, empName", "empShort", "")
        storeAllChanges("Employee", dt)

        'mit ID aber nit allen  Feldern
        action = "DataTable-Updates Employee with FieldSubset"
        rowInsert("Employee", "empShort", "'.ForDatatabUpd2'")     ' some work dealing with other rows in table
        rowInsert("Employee", "empShort, empName, empIsAdmin", "'.ForDatatabUpd3', 'name2', true")     ' some work dealing with other rows in table

        dt = selectRows("Employee", "", "empEmployeeID, empRev, empShort, empName, empIsAdmin", "empShort", "")
        testDumpDBdataTable(dt, "vorUpd2>Employee: ", "Before Update in DataTable")
        dt.Rows(2).Item("empName") = "EF99"
        ' Original empName was non-null, so dbrowMod emits "empName=NULL".
        dt.Rows(1).Item("empName") = DBNull.Value           ' Setzt sich nicht durch!!
        dt.Rows(1).Item("empIsAdmin") = DBNull.Value
        dt.Rows(0).Delete()
        nr = dt.NewRow
        nr.Item("empShort") = "newRow2"
        dt.Rows.Add(nr)
        storeAllChanges("Employee", dt)

        'WorkUnits
        action = "Testting WorkUnit"
        Dim wun1Id As String = rowInsert("WorkUnit", _
            "wunTaskID, wunWorkTime, wunTitle", _
            "'" & tskA2_mn & "', 11, 'wun Des 1'")
        Dim wun2Id As String = rowInsert("WorkUnit", _
            "wunTaskID, wunWorkTime, wunTitle", _
            "'" & tskA2_mn & "', 22, 'wun Des 2'")
        Dim wun3Id As String = rowInsert("WorkUnit", _
            "wunTaskID, wunWorkTime, wunTitle", _
            "'" & tskA2_mn & "', 33, NULL")
        rowDelete("WorkUnit", wun1Id, 1)
        rowUpdate("WorkUnit", wun2Id, 1, "wunWorkTime=299")
        rowUpdate("WorkUnit", wun2Id, 2, "wunTitle='newDescr'")

        ' Diplay everything in the DABTable to see the result
        testDumpDB("After -TdiDB", "diDBe")

        ' The process ends here, so no code after the destructive tests runs.
        Environment.Exit(0)     'To the OS that the application is done with the database

        Exit Sub

' Err.GetException returns the failing exception. Resume Next continues with the statement after
' the one that failed.
L0:
        'Catching unexpected exceptions throdugh regular windwos to avoid the DB remanent damged.
        Dim ex As Exception = Err.GetException
        logTest("TestException " & myName & "/" & Err.Source & "/" & action & ":" & Environment.NewLine & ex.ToString)
        Resume Next
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub testClearDB()

        'Deletes contents from all tables. Every table has to be contained here to catch newly inserted tables
        Dim tabList() As String = New String() {"LongTextMain", "MainTaskInfo", "WorkUnit", "Task", _
            "Contract", "Customer", "Employee", "Client", "IdFactory"}
        ' The hard-coded list must have as many entries as metaData; otherwise it throws before
        ' anything is deleted. Each DELETE has no WHERE clause, so all clients' rows go, with
        ' IdFactory emptied last.
        If tabList.Length <> metaData.Count Then Throw New AppException("TableCount does not match MetaDataCount in 'testClearDB'")
        Dim i As Integer
        For i = 0 To tabList.Length - 1
            Dim meta As TableMeta = getMetaData(tabList(i))
            Dim sqlCmdString As String = "DELETE FROM " & meta.tabName
            logDo(tabList(i) & " tableDelete: " & sqlCmdString)
            Dim delCmd As OleDbCommand
            Try
                delCmd = New OleDbCommand(sqlCmdString, dbConn)
                delCmd.ExecuteNonQuery()
            Catch ex As Exception
                logException(sqlCmdString, ex)
                Throw ex
            End Try
        Next

    End Sub

    '---------------------------------------------------------------------------------------------
    Public Sub testDumpDB(ByVal _reason As String, ByVal _code As String)
        ' Dumps every metadata table in alphabetical key order, sorted by its order4Dump column
        ' when one is set, with no client filter.
        Dim dbTabOut As New DataTable
        For i As Integer = 0 To metaTableNames.Length - 1
            Dim meta As TableMeta = getMetaData(metaTableNames(i))
            Dim lineTitle As String = _code & ">" & meta.tabName & ": "
            Dim sqlCmdstring As String = "SELECT * FROM " & meta.tabName & IIf(meta.order4Dump = "", "", " ORDER BY " & meta.order4Dump)
            logMsg(logSeverity.sevInfo, logClass.classDBdump, lineTitle & " testDumpDb: " & sqlCmdstring)
            dbTabOut = New DataTable
            dbAdap.SelectCommand = New OleDbCommand(sqlCmdstring, dbConn)
            dbAdap.Fill(dbTabOut)
            testDumpDBdataTable(dbTabOut, lineTitle, _reason)
        Next
    End Sub

    Friend Sub testDumpDBdataTable(ByVal _dbTab As DataTable, ByVal _lineHeader As String, ByVal _reason As String)
        'only a helper routine called by the small higher Interfaces
        logMsg(logSeverity.sevTest, logClass.classDBdump, _lineHeader & _reason & " --------------------------------------------------")

        'Collect and display columns
        Dim colName As DataColumn
        ' The column header line is logged first, then one line per row. Values are joined with
        ' "|", with DBNull shown as *NULL*. Substring(1) drops the leading separator.
        Dim lineOut As String = ""
        For Each colName In _dbTab.Columns
            lineOut &= "|" & colName.ColumnName
        Next
        logMsg(logSeverity.sevTest, logClass.classDBdump, _lineHeader & "  Columns:" & lineOut.Substring(1))

        'Collect and display data
        Dim datRow As DataRow
        For Each datRow In _dbTab.Rows
            lineOut = ""
            For Each colName In _dbTab.Columns
                If datRow.Item(colName) Is System.DBNull.Value Then
                    lineOut &= "|*NULL*"
                Else
                    lineOut &= "|" & datRow.Item(colName)
                End If
            Next
            logMsg(logSeverity.sevTest, logClass.classDBdump, _lineHeader & lineOut.Substring(1))
        Next
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub testLoadDB()
        ' Each line of the TautoDbIn file is one command for testLoadDB1Line. A line ending in "\"
        ' is joined with the next, after its "#" comment is removed. Example:
        ' "rI|Client|cltShort|\" followed by "'abc'" becomes "rI|Client|cltShort| 'abc'", and the
        ' value keeps its leading space.
        Dim fNrInFile As Integer = FreeFile()
        Dim lineData As String
        Try
            FileOpen(fNrInFile, TautoDbIn, OpenMode.Input)
        Catch ex As FileNotFoundException
            AbortApp("TestDbLoad File not found: " & TautoDbIn)
        End Try

        logDo("Start loading TestData from : " & TautoDbIn)
        Dim lineNr As Integer = 0
        Dim lineContin As String 'alternative for continuation
        Dim flds() As String

        Do Until EOF(fNrInFile)
            lineData = LineInput(fNrInFile)
            lineNr += 1

            'Handle continouation lines
            Do While lineData.EndsWith("\")
                lineContin = LineInput(fNrInFile)
                lineNr += 1
                'Strip comments (For a comment chacter in a parameter the line must be split in metacharacters
                flds = Split(lineData.Substring(0, lineData.Length - 1), "#")
                lineData = flds(0).TrimEnd & " " & lineContin.TrimStart
            Loop

            testLoadDB1Line(lineData)
        Loop

        logDo("End loading TestData")
        FileClose(fNrInFile)
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub testLoadDB1Line(ByVal _line As String)

        ' The part after "#" is discarded and blank lines are skipped. The remaining fields are
        ' separated by "|".
        Dim parts() As String = Split(_line, "#") ' Nur zur besseren Übersichtlichkeit beim Entwickeln
        Dim cmdLine As String = parts(0).Trim
        If cmdLine = "" Then Exit Sub

        On Error GoTo L1

        'Go ahead in cathing the exception itself
        Dim logExceptionMarked As Boolean = False
        'Check, if exception is expected
        parts = Split(cmdLine, "|")
        ' A leading "!" marks a command expected to fail. Its exception is then logged and the run
        ' goes on instead of stopping.
        If parts(0).Trim.Substring(0, 1) = "!" Then
            parts(0) = parts(0).Trim.Substring(1)
            logExceptionMarked = True
        End If
        If parts(0).Trim = "rI" Then               '_table, _names, _values As String) As String
            rowInsert(parts(1), parts(2), parts(3))
        ElseIf parts(0).Trim = "rD" Then           '_table, _id As String, _rev As Long
            rowDelete(parts(1), parts(2), CLng(parts(3)))
        ElseIf parts(0).Trim = "rU" Then           '_table, _id As String, _rev As Long, _setString As String)
            rowUpdate(parts(1), parts(2), CLng(parts(3)), parts(4))
        ElseIf parts(0).Trim = "rS" Then           '_table, where, fields, order As String
            ' Missing trailing fields for rS default to "", so "rS|Task" selects all fields of the
            ' current client.
            Dim myWhere As String = CStr(IIf(parts.Length > 2, parts(2).Trim, ""))
            Dim myFields As String = CStr(IIf(parts.Length > 3, parts(3).Trim, ""))
            Dim myOrder As String = CStr(IIf(parts.Length > 4, parts(4).Trim, ""))
            Dim dbTab As DataTable = Nothing
            dbTab = selectRows(parts(1), myWhere, myFields, myOrder, "")
            If dbTab IsNot Nothing Then testDumpDBdataTable(dbTab, "rS>" & parts(1) & ":", "TestRead " & parts(1))
        ElseIf parts(0).Trim = "lI" Then           '_text As String) As String
            longtextInsert(parts(1))
        ElseIf parts(0).Trim = "lR" Then           '_textid As String) As LongText
            Dim tx As LongText = Nothing
            tx = longtextRead(parts(1))
            If tx IsNot Nothing Then logTest("longtext read: " & tx.Text)
        ElseIf parts(0).Trim = "lU" Then           '_longtext As LongText
            Dim tx As LongText = Nothing
            tx = longtextRead(parts(1))
            ' In a single-line If, both statements after the colon belong to the condition, so
            ' longtextUpdate runs only when the text was found.
            If tx IsNot Nothing Then tx.Text = parts(2) : longtextUpdate(tx)
        ElseIf parts(0).Trim = "lD" Then           'longtext: _longtext As LongText)
            Dim tx As LongText = Nothing
            tx = longtextRead(parts(1))
            If tx IsNot Nothing Then longtextDelete(tx)
        ElseIf parts(0).Trim = "Sql" Then
            Dim sqlCmdstring As String = parts(1)
            logDo("sql: " & sqlCmdstring)
            Dim sqlCmd As New OleDbCommand(sqlCmdstring, dbConn)
            sqlCmd.ExecuteNonQuery()
        Else
            Throw New Exception("Illegal Command in DB-Input-File: " & _line)
        End If

        Exit Sub

        ' ERROR-Case:
        ' Catch the error and: 
        '   -repot an exception by default
        '   -ignore the exception if it was marked as expected
L1:
        ' Unmarked failures are wrapped with the line text and propagate out of testLoadDB. Marked
        ' ones log and continue with the next statement in this routine.
        Dim ex As Exception = Err.GetException
        If logExceptionMarked Then
            logTest("TestException DBloader Line:" & _line & vbLf & ex.ToString)
            Resume Next
        End If
        Throw New ApplicationException("Exception catched executing: " & _line, ex)
    End Sub


    '---------------------------------------------------------------------------------------------
    Private Sub testScriptDB()
        ' ATTENTION: Only use to create testdata
        'loads the database from a script. Simply condenses the lines (continuations lines ended with \, semicolon ";" means and statement
        'every semicolon triggers the execution of a running sql statement
        Dim script As Integer = FreeFile()
        ' Reads the TdbskrName script and cuts everything after "--" or "#" on each line.
        ' Non-empty pieces are joined with spaces. The accumulated text is executed once it
        ' contains a ";" beyond its first character. Example: "CREATE TABLE x (" followed by "a
        ' INT);" executes "CREATE TABLE x ( a INT);". The process then exits with code 1.
        Try
            FileOpen(script, TdbskrName, OpenMode.Input)
        Catch ex As FileNotFoundException
            AbortApp("TestDbScript File not found: " & TdbskrName)
        End Try

        ' If the line does not end with ";" nothing happens
        '   Otherwise the last utterance (terminated with ";") is executed

        Dim cmd As String = ""
        Dim ln As String
        Dim lnSplit() As String
        Dim LnNr As Integer = 0

        Do Until EOF(script)
            ln = LineInput(script)
            LnNr += 1
            lnSplit = Split(ln, "--") ' This split only works at this points (not with # in SQL-comments
            ln = lnSplit(0).Trim
            lnSplit = Split(ln, "#") ' This split only works at this points (not with # in SQL-comments
            ln = lnSplit(0).Trim
            If ln <> "" Then cmd &= " " & ln
            cmd = cmd.Trim

            If cmd <> "" And cmd.LastIndexOf(";") > 0 Then
                testScriptDBexecCmd(cmd)
                cmd = ""
            End If
        Loop

        FileClose(script)
        MsgBox(TdbskrName & " completely executed")
        Environment.Exit(1)     'To the OS that the application is done with the database
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub testScriptDBexecCmd(ByVal _line As String)
        ' Failures of statements starting with "drop " are logged and ignored, so a script can
        ' drop tables that do not exist yet. Any other failure stops the script.
        Dim sqlCmdstring As String = _line
        logDo("sql: " & sqlCmdstring)
        Dim sqlCmd As OleDbCommand
        Try
            sqlCmd = New OleDbCommand(sqlCmdstring, dbConn)
            sqlCmd.ExecuteNonQuery()
        Catch ex As Exception
            If _line.Substring(0, 5).ToLower = "drop " Then
                logException(sqlCmdstring & "DROP-EXCEPTION IGNORED", ex)
            Else
                logException(sqlCmdstring, ex)
                Throw ex
            End If
        End Try
    End Sub

#Region "Private Classes and Enums in modDB (meta data, Exceptions)"

    '---------------------------------------------------------------------------------------------
    Public Class LongText
        ''' <summary>
        ''' ID is private and exposed only through getID. Rev is Friend, so within this program
        ''' longtextUpdate can advance it after a successful update.
        ''' </summary>
        Public Text As String
        Private ID As String
        Friend Rev As Long

        Friend Sub New(ByVal _id As String, ByVal _rev As Long, ByVal _text As String)
            ID = _id
            Rev = _rev
            Text = _text
        End Sub

        Public Function getID() As String
            Return ID
        End Function

        Public Function getRev() As Long
            Return Rev
        End Function

    End Class

    '---------------------------------------------------------------------------------------------
    Private Class TableMeta
        'contains data about primary keys and automative behaviour of a table
        Friend tabName As String

        'ID and Revision
        Friend fieldAutoId As String = ""   'Field, which is given Auto-ID incrementing values
        ''' <summary>
        ''' Set when a field spec carries K. If several specs carry the same flag, the last one
        ''' wins.
        ''' </summary>
        Friend fieldKeyId As String = ""    'Field acting as key manipulated from the outside (if no field is auto, it will become key
        Friend fieldRevision As String = "" 'Field, which is the revision counter for optimistic locking
        ''' <summary>
        ''' When True, ids carry the actual client number as prefix, and sqlClientWhere filters on
        ''' it. When False, the prefix is "00".
        ''' </summary>
        Friend isClientSensitive As Boolean = False    'If the IDs carry the actual client number

        'Fields containing infos about the fields
        Friend fieldArray() As FieldMeta
        ''' <summary>
        ''' Comma-joined names of all spec fields, used as the column list when selectRows gets no
        ''' fields.
        ''' </summary>
        Friend fieldListAll As String = ""  'List of fields which can be selected from this table

        'Order for dump in sort with multiple columns
        Friend order4Dump As String = ""
        'Indicates if the table can be updated through a DataTable
        Friend updateAllowedViaDatatable As Boolean = False

        'Joins available with this table. The key is the join name in lower case.
        'The value is a 2-string array with SQL-Table and SQL-Where to be performed to join with that table
        Friend joinTo As New Collections.Hashtable

        Friend Sub New(ByVal _tabName As String, _
            ByVal _isClientSensitive As Boolean, _
            ByVal _order4Dump As String, _
            ByVal _updateAllowedViaDatatable As Boolean, _
            ByVal _list As String)

            'Ein db-Table-Metadata-Object
            'Erzeugt die einzelnen Felder mit Namen und Attributen

            tabName = _tabName
            ' Parses the spec list into FieldMeta entries and records which fields carry A, R and
            ' K. Example: "nA:cltClientID, nR:cltRev, s:cltShort" gives fieldAutoId cltClientID,
            ' fieldRevision cltRev and fieldListAll "cltClientID, cltRev, cltShort". An empty list
            ' leaves a zero-length fieldArray and an empty fieldListAll.
            isClientSensitive = _isClientSensitive
            order4Dump = _order4Dump
            updateAllowedViaDatatable = _updateAllowedViaDatatable

            Dim i As Integer
            If _list = "" Then
                ReDim fieldArray(-1)
            Else
                Dim fieldSpecs() As String = Regex.Split(_list.Trim, " *, *")
                ReDim Me.fieldArray(fieldSpecs.Length - 1)
                For i = 0 To fieldSpecs.Length - 1
                    fieldArray(i) = New FieldMeta(fieldSpecs(i))
                    If fieldArray(i).isAutoIdField Then fieldAutoId = fieldArray(i).Name
                    If fieldArray(i).isRevisionField Then fieldRevision = fieldArray(i).Name
                    If fieldArray(i).isKeyIdField Then fieldKeyId = fieldArray(i).Name
                Next
            End If

            If fieldArray.Length > 0 Then
                For i = 0 To fieldArray.Length - 1
                    fieldListAll &= ", " & fieldArray(i).Name
                Next
            End If

            If fieldListAll <> "" Then fieldListAll = fieldListAll.Substring(2)


        End Sub

        Friend Function sqlClientWhere(Optional ByVal _addAND As Boolean = True) As String
            'Returns the sql-where string for selecting the actual client
            'e.g. tskTaskID LIKE '02%'

            If tabName = "Client" Then Return ""
            ' Client returns "" because its ids are the client numbers themselves. Example: Task,
            ' client-sensitive, actualClient "05" gives "tskTaskID LIKE '05%' AND ". This matches
            ' getNewId, which puts "00" in front of the ids of non-sensitive tables.
            Dim clientMask As String = "00"
            If isClientSensitive Then clientMask = modConfig.getConfigStr("actualClient", "")


            Dim andStr As String = CStr(IIf(_addAND, " AND ", ""))
            If fieldAutoId <> "" Then
                Return fieldAutoId & " LIKE '" & clientMask & "%'" & andStr
            Else
                Return fieldKeyId & " LIKE '" & clientMask & "%'" & andStr
            End If
        End Function

        Friend Function sqlIdWhere(ByVal _id As String, Optional ByVal _addAND As Boolean = True) As String
            ' Example: "cusCustomerID='050000000007' AND ". The caller appends the revision
            ' condition after the AND.
            Dim andStr As String = CStr(IIf(_addAND, " AND ", ""))
            If fieldAutoId <> "" Then
                Return fieldAutoId & "='" & _id & "'" & andStr
            Else
                Return fieldKeyId & "='" & _id & "'" & andStr
            End If

        End Function

        Friend Function getNewId(ByVal _seq As Long, ByVal _client As String) As String
            ' Client ids are the sequence itself, from 0 to 99, formatted "00"; for example, 7
            ' gives "07". Other tables need a two-digit client and a sequence from 0 to
            ' 9999999999. They get 2 + 10 = 12 characters: sequence 42 gives "050000000042" for
            ' client 05 when sensitive, and "000000000042" otherwise. The client is checked even
            ' for non-sensitive tables.
            If tabName = "Client" Then
                If _seq > 99 Or _seq < 0 Then Throw New AppException("#errDbIllegalClientNr", _seq.ToString)
                Return Format(_seq, "00")
            Else
                If Not System.Text.RegularExpressions.Regex.IsMatch(_client, "^[0-9][0-9]$") Then
                    Throw New AppException("#errDbIllegalClientNr", _client)
                End If
                If _seq > 9999999999 Or _seq < 0 Then Throw New AppException("#errDbIllegalIdSeqNr", _seq.ToString)
                If Me.isClientSensitive Then
                    Return _client & Format(_seq, "0000000000")
                Else
                    Return "00" & Format(_seq, "0000000000")
                End If
            End If
        End Function

        Friend Sub addJoin(ByVal _name As String, ByVal _sqlTable As String, ByVal _sqlWhere As String)
            ' Join names are stored lower-cased and replace any earlier entry of the same name.
            ' Each value holds the SQL table in element 0 and the join condition in element 1.
            If joinTo.ContainsKey(_name.ToLower) Then joinTo.Remove(_name.ToLower)
            joinTo.Add(_name.ToLower, New String() {_sqlTable, _sqlWhere})
        End Sub

        Friend Function getJoinSqlFrom(ByVal _name As String) As String
            ' An unknown join name throws AppException instead of returning an empty string.
            If joinTo.ContainsKey(_name.ToLower) Then
                Return CType(joinTo(_name.ToLower), String())(0)
            Else
                Throw New AppException("#errDbUndefinedJoin", tabName, _name)
            End If
        End Function

        Friend Function getJoinSqlWhere(ByVal _name As String) As String
            If joinTo.ContainsKey(_name.ToLower) Then
                Return CType(joinTo(_name.ToLower), String())(1)
            Else
                Throw New AppException("#errDbUndefinedJoin", tabName, _name)
            End If
        End Function

    End Class

    '---------------------------------------------------------------------------------------------
    Private Class FieldMeta
        'contains data about a single field of a table
        Friend Name As String
        Friend Type As metaFieldType
        Friend isAutoIdField As Boolean
        Friend isKeyIdField As Boolean
        Friend isRevisionField As Boolean
        Friend isPasswordField As Boolean

        Friend Sub New(ByVal _flags_name As String)
            ' The spec must be "flags:name"; a spec without ":" has no second part. Flags are
            ' matched as contained letters, with s tested before n and before b, so the first type
            ' letter found in that order decides. Example: "sP" gives a string password field. A
            ' and K together are rejected.
            Dim flnm() As String = Regex.Split(_flags_name, ":")
            Name = flnm(1)
            If Regex.IsMatch(flnm(0), "s") Then
                Type = metaFieldType.mftString
            ElseIf Regex.IsMatch(flnm(0), "n") Then
                Type = metaFieldType.mftNum
            ElseIf Regex.IsMatch(flnm(0), "b") Then
                Type = metaFieldType.mftBoolean
            Else
                Throw New AppException("#errIllegalFieldTypeInFieldmeta")
            End If

            If Regex.IsMatch(flnm(0), "A") Then isAutoIdField = True
            If Regex.IsMatch(flnm(0), "R") Then isRevisionField = True
            If Regex.IsMatch(flnm(0), "K") Then isKeyIdField = True
            If Regex.IsMatch(flnm(0), "P") Then isPasswordField = True

            If isKeyIdField And isAutoIdField Then Throw New AppException("#errDbIllegalFlagCombiInFieldmeta", Name & ": A+K")
        End Sub
    End Class

#End Region

End Module
