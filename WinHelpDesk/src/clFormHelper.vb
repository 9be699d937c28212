' Styles a bound DataGrid with localized headers, configured widths, text length limits and, for
' employees, a masked password column. It saves the grid's table through storeAllChanges, reloads
' it with selectRows, guards edits with a case-insensitive uniqueness check, and blocks deletes
' that dependent rows would prevent. For the task detail form it fills the client, customer,
' contract, employee and supervisor combo boxes, applies force and default settings from the
' configuration, and derives the task status from which references are assigned. Grid work needs
' the constructor that runs initGrid, and saving needs the grid already bound to a DataTable.
' ComboHelper items carry a display text and an ID, so combo selections can be matched against the
' IDs kept in the form's rowValues.
Imports selviLin
Imports selviLin.modDB
Imports selviLin.modConfig
Imports selviLin.modLogger
Imports selviLin.modResource
Imports selviLin.modMsgBoxes
Imports selviLin.modAbortApp

Friend Class clFormHelper


    '**************************variable*declaration***************************
    '
    Dim myGrid As DataGrid
    ''' <summary>
    ''' Name of the database table the grid shows. It is the table style's mapping name and the
    ''' table passed to storeAllChanges and selectRows, and it picks the per-table rules for Task,
    ''' Employee and Customer.
    ''' </summary>
    Dim tableName As String
    ''' <summary>
    ''' Prefix for the column width configuration keys, and the selector for which dependency test
    ''' checkDelete runs, for example frmCustomer.
    ''' </summary>
    Dim frmName As String
    ''' <summary>
    ''' Column whose values must differ across rows, compared trimmed and case-insensitively by
    ''' check. While it is Nothing, ColumnChanging only logs and bindReloaded attaches no handler.
    ''' </summary>
    Dim uniqueCol As String = Nothing
    Dim returnVal As Boolean = True
    Dim delCheck As Boolean = True
    '
    '*************************************************************************

    '*******************************constructor*******************************
    Sub New()
        'for storeMyChanges
    End Sub

    ''' <summary>
    ''' Keeps the grid and the table only. No styling runs and frmName stays Nothing.
    ''' </summary>
    Sub New(ByVal _dataGrid As DataGrid, _
                ByVal _tableName As String)
        'for storing changes
        myGrid = _dataGrid
        tableName = _tableName

    End Sub

    ''' <summary>
    ''' Used by the task detail form. It styles the grid at once, with no unique column and without
    ''' attaching the column-change handler.
    ''' </summary>
    Sub New(ByVal _frm As frmTaskDetail, _
                ByVal _frmName As String, _
                ByVal _dataGrid As DataGrid, _
                ByVal _tableName As String)
        'for setValues, fill combos
        frmName = _frmName
        myGrid = _dataGrid
        tableName = _tableName
        initGrid()
    End Sub

    'autorect if Config was changed
    Sub New(ByVal _frmName As String, _
                ByVal _dataGrid As DataGrid, _
                ByVal _tableName As String, _
                Optional ByVal _unique As String = Nothing)
        'for storeMyChanges
        frmName = _frmName
        myGrid = _dataGrid
        tableName = _tableName
        ' initGrid records the unique column before the handler is attached below, so the very
        ' first edit is already checked.
        initGrid(_unique)
        ' The grid must already be bound to a DataTable, or the cast fails. storeMyChanges hands
        ' the handler on to each table it binds later.
        AddHandler CType(myGrid.DataSource, DataTable).ColumnChanging, AddressOf ColumnChanging
    End Sub

    '*************************************************************************

    Private Sub initGrid(Optional ByVal _unique As String = Nothing)
        ' Builds the grid's look in place. It adds a table style when none is mapped to the table
        ' yet, localizes headers, applies configured widths and length limits, drops read-only
        ' columns and, for Employee, puts a masked password column at the end.
        Dim myTableStyle As DataGridTableStyle = New DataGridTableStyle
        Dim col As DataGridColumnStyle
        Dim gcol As GridColumnStylesCollection
        ' Read-only column styles are collected here and removed only after the loops, because
        ' removing items while For Each walks the same collection would disturb the enumeration.
        Dim remList As Hashtable = New Hashtable
        Dim remIterator As IDictionaryEnumerator
        Dim tableStyleCol As DataGridTableStyle
        Dim passwordtext As DataGridColumnStyle

        ' The style takes effect for the bound table only because its mapping name equals the
        ' table name.
        myTableStyle.MappingName = tableName

        ' Table styles are looked up by mapping name, so styling a grid that already has a style
        ' for this table does not add a second one.
        If Not myGrid.TableStyles.Contains(tableName) Then
            myGrid.TableStyles.Add(myTableStyle)
        End If

        'sets the column whose values have to be unique
        If _unique <> Nothing Then
            ' Comparing a String with <> Nothing treats Nothing as an empty string, so both
            ' Nothing and "" leave uniqueCol unchanged.
            uniqueCol = _unique
        End If

        'splits ids from values
        For Each tableStyleCol In myGrid.TableStyles
            gcol = tableStyleCol.GridColumnStyles
            For Each col In gcol
                If col.ReadOnly Then
                    ' Key and value are the same column style, fetched by its current header text.
                    ' Read-only columns are only renamed here and are removed after the loops.
                    remList.Add(gcol(col.HeaderText), gcol(col.HeaderText))

                    'gets headercol_name
                    col.HeaderText = resGetString("#col_" + col.MappingName)
                Else
                    ' Remembers the plain empPw style so that the Employee step can replace it
                    ' with the masked column.
                    If col.MappingName = "empPw" Then
                        passwordtext = col
                    End If

                    'sets columnwidth by customerconfig
                    If getConfigInt("columnWidth", frmName + col.HeaderText) <> Nothing Then
                        col.Width = getConfigInt("columnWidth", frmName + col.HeaderText)
                    End If

                    'gets headercol_name
                    col.HeaderText = resGetString("#col_" + col.MappingName)

                    'sets maxlength by column name
                    If Not tableName.Equals("Task") Then
                        ' IsMatch tests for a substring, so a lowered name such as cusshort
                        ' matches. Outside Task, short columns get 20 characters and name columns
                        ' 50; a name holding both ends at 50 because that test runs second. The
                        ' cast requires a text box column.
                        If System.Text.RegularExpressions.Regex.IsMatch(col.MappingName.ToLower, "short") Then
                            CType(col, DataGridTextBoxColumn).TextBox.MaxLength = 20
                        End If
                        If System.Text.RegularExpressions.Regex.IsMatch(col.MappingName.ToLower, "name") Then
                            CType(col, DataGridTextBoxColumn).TextBox.MaxLength = 50
                        End If
                    Else
                        ' In the Task table only short columns are limited, to 50 characters, and
                        ' name columns keep their default.
                        If System.Text.RegularExpressions.Regex.IsMatch(col.MappingName.ToLower, "short") Then
                            CType(col, DataGridTextBoxColumn).TextBox.MaxLength = 50
                        End If
                    End If
                End If
            Next
        Next

        'enables changing style at end of colstyle collection
        If tableName.Equals("Employee") Then
            ' The plain empPw style is removed first and the masked column is added afterwards, so
            ' the masked column ends up last among the column styles of the last table style
            ' visited.
            If tableStyleCol.GridColumnStyles.Contains("empPw") Then : tableStyleCol.GridColumnStyles.Remove(passwordtext)
            End If
            Dim textColumn As New clPwTextBoxColumn
            textColumn.MappingName = "empPw"
            textColumn.HeaderText = "empPw"
            textColumn.HeaderText = resGetString("#col_" + textColumn.MappingName)
            ' The width is read under the key setValues stores it under, and is 75 when no value
            ' is configured.
            If getConfigInt("columnWidth", frmName + textColumn.MappingName) <> Nothing Then
                textColumn.Width = getConfigInt("columnWidth", frmName + textColumn.MappingName)
            Else
                textColumn.Width = 75
            End If
            textColumn.TextBox.Multiline = False
            ' The cell editor shows each typed character as an asterisk.
            textColumn.TextBox.PasswordChar = "*"c
            tableStyleCol.GridColumnStyles.Add(textColumn)
        End If

        ' Removes each collected read-only style from gcol, the column collection of the last
        ' table style visited.
        remIterator = remList.GetEnumerator()
        While remIterator.MoveNext()
            gcol.Remove(remList.Item(remIterator.Key))
        End While
        ' Lays the grid out again for the remaining columns (Mono's grid keeps the old count).
        myGrid.PerformLayout()

    End Sub


    '*************************************************************************
    ' Purpose   : stores the column widths
    '*************************************************************************

    Public Sub setValues()
        ' Writes the current width of each column in every table style under frmName plus the
        ' column's mapping name. initGrid reads the password column's width under that key and the
        ' other columns under their header text before localizing.
        Dim myCol As DataGridColumnStyle
        Dim myColStyleCol As GridColumnStylesCollection
        Dim myTableStyleCol As DataGridTableStyle

        'stores column widths
        If Not myGrid Is Nothing Then

            For Each myTableStyleCol In myGrid.TableStyles
                myColStyleCol = myTableStyleCol.GridColumnStyles
                For Each myCol In myColStyleCol
                    setConfigValue("columnWidth", frmName + myCol.MappingName, CStr(myCol.Width))
                Next
            Next

        End If

    End Sub

    '*************************************************************************
    ' Purpose   : checks if unique value has alread been used
    '*************************************************************************

    Public Function check(ByVal _colName As String, _
                ByVal _proposedValue As String, _
                ByVal _row As DataRow)
        ' Throws when any other current row already holds the proposed value in the column,
        ' comparing trimmed, lower-cased text; for example " ABC" against a stored "abc" counts as
        ' a duplicate. Deleted rows lack a current version and are skipped, and the row being
        ' edited is skipped by reference. The exception message is the value followed by a
        ' localized text.
        Dim dataTbl As DataTable = CType(myGrid.DataSource, DataTable)
        Dim test As DataRow

        For Each test In dataTbl.Rows

            If test.HasVersion(DataRowVersion.Current) Then

                If Not test Is _row Then
                    Dim testvalue As String = _proposedValue.Trim.ToLower
                    ' DBNull in a stored row becomes an empty string here, so it never equals the
                    ' "(null)" text that ColumnChanging passes for a null proposal.
                    Dim datavalue As String = test.Item(_colName).ToString.Trim.ToLower
                    If testvalue.Equals(datavalue) Then
                        Throw New Exception(_proposedValue.ToString + resGetString("#errorHelperTableValue"))
                    End If
                End If

            End If

        Next
    End Function

    '*************************************************************************
    ' Purpose   : returns table content as string
    '*************************************************************************

    Private Function recordToString(ByVal _Table As DataTable) As String

        ' Builds the plain text list shown in the delete messages: a header of column names, then
        ' one line per row, with each value followed by ", " and DBNull written as NULL. Two
        ' columns a and b with one row (1, null) give "a, b, " and a line break, then "1, NULL, "
        ' and a line break.
        Dim myStr As String = ""

        For i As Integer = 0 To _Table.Columns.Count - 1
            myStr &= _Table.Columns(i).ColumnName & ", "
        Next

        ' With no columns there is no header line break, and each row then adds only a line break.
        If _Table.Columns.Count > 0 Then
            myStr &= vbLf
        End If


        For row As Integer = 0 To _Table.Rows.Count - 1
            For col As Integer = 0 To _Table.Columns.Count - 1

                If _Table.Rows(row).Item(col) IsNot DBNull.Value Then
                    myStr &= CType(_Table.Rows(row).Item(col), String) & ", "
                Else
                    myStr &= "NULL, "
                End If

            Next
            myStr &= vbLf
        Next

        Return myStr

    End Function

    '*************************************************************************
    ' Purpose   : doubles the quotes of a value for a filter string
    '*************************************************************************

    Private Function escapeValue(ByVal _value As Object) As String
        ' Doubles single quotes so a value can sit inside a quoted literal of a filter string;
        ' it's becomes it''s. Concatenating with "" first turns Nothing into an empty string.
        Return Replace(CStr(_value & ""), "'", "''")
    End Function

    '*************************************************************************
    ' Purpose   : stores changes
    '*************************************************************************

    Public Function storeMyChanges(Optional ByVal _index As Integer = 0, _
                Optional ByVal _where As String = "", _
                Optional ByVal _sort As String = "") As Boolean
        ' Saves the bound table, reloads tableName with the given filter and sort, rebinds it and
        ' moves to row _index. On a concurrent change or a database error it shows the message,
        ' still reloads and rebinds, and returns False. Other exceptions pass to the caller.
        Try
            ' storeAllChanges receives the grid's current DataSource, so the grid must be bound to
            ' a DataTable at this point.
            storeAllChanges(tableName, CType(myGrid.DataSource, DataTable))
            Dim dataTbl As DataTable = selectRows(tableName, _where, , _sort)
            ' A reloaded Customer table is marked so that cusShort may not be null.
            If tableName.Equals("Customer") Then : dataTbl.Columns("cusShort").AllowDBNull = False
            End If
            ' bindReloaded also attaches the unique check again, which a freshly selected table
            ' does not have yet.
            bindReloaded(dataTbl)
            ' Restores the row position the caller passes, 0 by default.
            myGrid.CurrentRowIndex = _index

            Return True

        Catch exRowChanged As AppExceptionRowChangedInMeantime
            MsgBox2Level(resGetString("#errorDbRevision"), exRowChanged.ToString)
            ' Rebinding to the reloaded rows replaces the edits that failed to save with the
            ' current database content.
            Dim dataTbl As DataTable = selectRows(tableName, _where, , _sort)
            If tableName.Equals("Customer") Then : dataTbl.Columns("cusShort").AllowDBNull = False
            End If
            bindReloaded(dataTbl)
            Return False
        Catch exOleDb As OleDb.OleDbException
            MsgBox2Level(resGetString("#errorDbUpdate"), exOleDb.ToString)
            Dim dataTbl As DataTable = selectRows(tableName, _where, , _sort)
            If tableName.Equals("Customer") Then : dataTbl.Columns("cusShort").AllowDBNull = False
            End If
            bindReloaded(dataTbl)
            Return False
        End Try

    End Function

    '*************************************************************************
    ' Purpose   : binds a reloaded table with the defaults, not-null columns
    '             and unique check of the table it replaces
    '*************************************************************************

    Private Sub bindReloaded(ByVal _reloaded As DataTable)
        ' Reads the old table from DataSource before SetDataBinding replaces it, and copies each
        ' column's default value and not-null rule by column name. The reloaded table must contain
        ' every old column name; otherwise the lookup returns Nothing and the assignment fails.
        For Each col As DataColumn In CType(myGrid.DataSource, DataTable).Columns
            _reloaded.Columns(col.ColumnName).DefaultValue = col.DefaultValue
            _reloaded.Columns(col.ColumnName).AllowDBNull = col.AllowDBNull
        Next
        ' Handlers stay attached to the old table object, so without this step the reloaded table
        ' would accept duplicate values.
        If uniqueCol IsNot Nothing Then AddHandler _reloaded.ColumnChanging, AddressOf ColumnChanging
        myGrid.SetDataBinding(_reloaded, "")
    End Sub

    '*************************************************************************
    ' Purpose   : Checks if a delete is possible. 
    '             If not it displays why.
    '*************************************************************************

    Public Function checkDelete(ByVal myRow As DataRow) As Boolean

        ' Runs one dependency query chosen by frmName and returns False after listing the blocking
        ' rows. Row values are read in their Original version, which stays readable after a row is
        ' marked deleted. Forms other than the four named below return True.
        Dim clientNr As String
        Dim customerNr As String

        '*************************************************************************
        ' Purpose   : if an Employee has not done a Task
        '             
        '             Employee can only be deleted if no constraints
        '             have to be deleted
        '*************************************************************************

        If frmName.Equals("frmEmployee") Then
            ' Any task whose doer is this employee blocks the delete.
            Dim ds As DataTable = selectRows("Task", _
                            "tskEmployeeIDDoer = '" & _
                                    escapeValue(myRow.Item("empEmployeeID", DataRowVersion.Original)) & "'")

            If ds.Rows.Count > 0 Then
                MsgBox2Level(resGetString("#errorHelperDelTask") & vbLf & recordToString(ds))
                Return False
            End If
        End If

        '*************************************************************************
        ' Purpose   : if no contract has to be deleted
        '             
        '             Customer can only be deleted if no constraints
        '             have to be deleted
        '*************************************************************************

        If frmName.Equals("frmCustomer") Then
            ' A null ID is replaced by the text NULL, which would then be compared as a literal
            ' string in the filter.
            If Not myRow.Item("cusClientID") Is DBNull.Value Then
                clientNr = myRow.Item("cusClientID", DataRowVersion.Original).ToString
            Else : clientNr = "NULL"
            End If

            If Not myRow.Item("cusCustomerID") Is DBNull.Value Then
                customerNr = myRow.Item("cusCustomerID", DataRowVersion.Original).ToString
            Else : customerNr = "NULL"
            End If

            ' Blocks when a contract matches both this customer's client ID and its customer ID.
            ' The client ID is taken straight from the row and the customer ID from customerNr.
            Dim ds As DataTable = selectRows("Contract", _
                             "cctClientID = '" & _
                                    escapeValue(myRow.Item("cusClientID", DataRowVersion.Original)) & _
                                    "' and cctCustomerID = '" & _
                                    escapeValue(customerNr) & "'")

            If ds.Rows.Count > 0 Then
                MsgBox2Level(resGetString("#errorHelperDelContract") & vbLf & recordToString(ds))
                Return False
            End If
        End If

        '*************************************************************************
        ' Purpose   : Contract can only be deleted if no constraints
        '             have to be deleted
        '*************************************************************************

        If frmName.Equals("frmContract") Then
            If Not myRow.Item("cctCustomerID") Is DBNull.Value Then
                clientNr = myRow.Item("cctCustomerID", DataRowVersion.Original).ToString
            Else : clientNr = "NULL"
            End If

            ' A contract is blocked while tickets refer to it.
            Dim ds As DataTable = selectRows("MainTaskInfo", _
                             "mtiContractID = '" & _
                                    escapeValue(myRow.Item("cctContractID", DataRowVersion.Original)) & "'")

            If ds.Rows.Count > 0 Then
                ' Shows the same task message that the employee check uses.
                MsgBox2Level(resGetString("#errorHelperDelTask") & vbLf & recordToString(ds))
                Return False
            End If
        End If

        '*************************************************************************
        ' Purpose   : if a Client isn't used by a set of Tasks
        '             
        '             Client can only be deleted if no constraints
        '             have to be deleted
        '*************************************************************************

        If frmName.Equals("frmClient") Then
            If Not myRow.Item("cltClientID") Is DBNull.Value Then
                clientNr = myRow.Item("cltClientID", DataRowVersion.Original).ToString
            Else : clientNr = "NULL"
            End If

            ' Any task for this client blocks the delete. A null client ID searches for the
            ' literal text NULL.
            Dim ds As DataTable = selectRows("Task", _
                             "tskClientID = '" & _
                                    escapeValue(clientNr) + "'")

            If ds.Rows.Count > 0 Then
                MsgBox2Level(resGetString("#errorHelperDelClient") & vbLf & recordToString(ds))
                Return False
            End If
        End If

        Return True

    End Function

    '*************************************************************************
    ' Purpose   : Event for unique columns. 
    '*************************************************************************

    Public Sub ColumnChanging(ByVal sender As Object, _
                               ByVal e As System.Data.DataColumnChangeEventArgs)
        ' Handles ColumnChanging on the bound table: it logs every proposed change, then runs
        ' check for the unique column. A failure is shown, logged with the grid's current row and
        ' rethrown, so the exception leaves the column assignment and the value is not applied.
        Dim myEx As New Exception

        logMsg(logSeverity.sevInfo, logClass.classNone, _
                    resGetString("#colChange") & tableName & _
                    resGetString("#column") & e.Column.ColumnName & _
                    resGetString("#propose") & e.ProposedValue)

        Dim myValue As String

        ' DBNull is turned into the text (null) before the check; other values are converted to
        ' String with CType.
        If e.ProposedValue IsNot DBNull.Value Then
            myValue = CType(e.ProposedValue, String)
        Else
            myValue = "(null)"
        End If

        If uniqueCol IsNot Nothing Then
            Try
                'checks if unique
                If e.Column.ColumnName.Equals(uniqueCol) Then
                    ' Edits to columns other than the unique column are not checked.
                    check(e.Column.ColumnName, myValue, e.Row)
                End If
            Catch ex As Exception
                myEx = ex
                MsgBox2Level(resGetString("#errorHelperColumn"))
                logMsg(logSeverity.sevWarning, _
                       logClass.classNone, _
                       resGetString("#errorHelperColumn") & _
                       resGetString("#value") & e.ProposedValue & _
                       resGetString("#row") & myGrid.CurrentRowIndex)
                Throw myEx
            End Try
        End If
    End Sub

    '*************************************************************************
    ' Purpose   : inits contol values
    '*************************************************************************

    Public Sub initValues(ByVal frm As frmTaskDetail, _
                          ByVal _newSubTask As Boolean)

        ' Resets the shared controls and the status first, then clears the fields for either a new
        ' main ticket or a new sub-ticket.
        initTask(frm)

        If Not _newSubTask Then
            initNewTask(frm)
        Else
            initNewSub(frm)
        End If

    End Sub

    Private Sub initTask(ByVal frm As frmTaskDetail)

        ' Turns editing back on where getStatus may have locked it for a finished task.
        frm.btn_Finish.Enabled = True
        frm.btnStore.Enabled = True
        frm.txtbox_Problem.Enabled = True
        frm.txtbox_Solution.Enabled = True
        frm.txt_Short.ReadOnly = False
        frm.txt_Priority.ReadOnly = False

        ' The status is cleared before setStatus runs, so an old F does not make setStatus skip
        ' the recalculation.
        frm.rowValues.setTskStatus("") : frm.txt_Status.Text = ""
        setStatus(frm)
        ' Copies the current combo selections into rowValues. A SelectedIndex of -1 means nothing
        ' is selected, and the stored value is kept.
        If frm.cmb_Employee.SelectedIndex > -1 Then
            frm.rowValues.setEmployeeNr(CType(frm.cmb_Employee.SelectedItem, ComboHelper).ref)
        End If
        If frm.cmb_Client.SelectedIndex > -1 Then
            ' The client number comes from the actualClient setting, not from the combo's
            ' selection.
            frm.rowValues.setClientNr(getConfigStr("actualClient", ""))
        End If
        If frm.cmb_Customer.SelectedIndex > -1 Then
            frm.rowValues.setCustomerNr(CType(frm.cmb_Customer.SelectedItem, ComboHelper).ref)
        End If
        If frm.cmb_Contract.SelectedIndex > -1 Then
            frm.rowValues.setContractNr(CType(frm.cmb_Contract.SelectedItem, ComboHelper).ref)
        End If
        If frm.cmb_Supervisor.SelectedIndex > -1 Then
            frm.rowValues.setSupervisorNr(CType(frm.cmb_Supervisor.SelectedItem, ComboHelper).ref)
        End If
        frm.txt_Finish.Text = "" : frm.txtbox_Problem.Text = ""
        ' The main-task group is enabled only when rowValues reports a main task.
        frm.txtbox_Solution.Text = "" : frm.grpMainTsk.Enabled = frm.rowValues.getMainTask

    End Sub

    Private Sub initNewTask(ByVal frm As frmTaskDetail)

        ' Shows the stored task number unless the box holds "0"; in that case the stored number is
        ' set to "0" as well.
        If frm.txt_Task.Text <> "0" Then
            frm.txt_Task.Text = frm.rowValues.getTaskNr
        Else
            frm.rowValues.setTaskNr("0")
            frm.txt_Task.Text = frm.rowValues.getTaskNr
        End If
        frm.txt_MainTask.Text = "" : frm.txtbox_Problem.Text = ""
        frm.txtbox_Solution.Text = "" : frm.rowValues.setProblemID("")
        frm.rowValues.setSolutionID("") : frm.txt_Enter.Text = ""
        frm.txt_Finish.Text = "" : frm.txt_TargetDate.Text = ""
        ' A new ticket starts at revision 1, priority 1 and the short text NewTicket.
        frm.txt_ParentTask.Text = "" : frm.rowValues.setRevNr(1)
        frm.txt_Priority.Text = "1" : frm.txt_Short.Text = "NewTicket"
        frm.txt_Status.ReadOnly = True

    End Sub

    Private Sub initNewSub(ByVal frm As frmTaskDetail)

        frm.txtbox_Problem.Text = "" : frm.txtbox_Solution.Text = ""
        frm.rowValues.setProblemID("") : frm.rowValues.setSolutionID("")
        frm.txt_Enter.Text = "" : frm.txt_Finish.Text = ""
        frm.txt_TargetDate.Text = ""
        ' A sub-ticket keeps its main and parent task numbers from rowValues while its own fields
        ' are reset.
        frm.txt_MainTask.Text = frm.rowValues.getMainTaskNr
        frm.txt_ParentTask.Text = frm.rowValues.getParentTaskNr
        frm.rowValues.setRevNr(1) : frm.txt_Priority.Text = "1"
        frm.txt_Short.Text = "NewSubTicket"
        frm.txt_Status.ReadOnly = True

    End Sub

    Public Sub fillContract(ByVal frm As frmTaskDetail, _
                            ByVal customer As String)

        Dim nr As Integer
        Dim ds As DataTable
        Dim row As DataRow

        ' Refills the contract list with one customer's contracts, sorted by short name, and
        ' selects the contract whose ID equals the contract number in rowValues.
        frm.cmb_Contract.Items.Clear()

        ds = selectRows("Contract", "cctCustomerID = '" & _
                        escapeValue(customer) & "'", , "cctShort")
        frm.cmb_Contract.BeginUpdate()

        If ds.Rows.Count = 0 Then
            ' No contracts while a default or forced customer is configured ends the application
            ' through AbortApp. Without such settings the list simply stays empty.
            If checkConfigExists("defaultCustomer", "") Or checkConfigExists("forceCustomer", "") Then
                Dim exForce As New Exception
                AbortApp(exForce, "#wrongCustomer")
            End If
        Else

            For Each row In ds.Rows
                frm.cmb_Contract.Items.Add(New ComboHelper(row.Item("cctShort"), _
                                row.Item("cctContractID")))
                If CStr(row.Item("cctContractID")).Equals(frm.rowValues.getContractNr) Then
                    ' FindString returns the index of the first item whose displayed text starts
                    ' with the given string, ignoring case. Items display ComboHelper.ToString,
                    ' which is the short name.
                    nr = frm.cmb_Contract.FindString(row.Item("cctShort"))
                    frm.cmb_Contract.SelectedIndex = nr
                End If
            Next

        End If

        frm.cmb_Contract.EndUpdate()

    End Sub

    Public Sub fillCustomer(ByVal frm As frmTaskDetail, _
                            ByVal contract As String)

        Dim customer As String
        Dim ds As DataTable

        ' Adds the single customer that owns the given contract and selects it; the list is not
        ' cleared here. Both lookups read Rows(0), so the contract and its customer must exist, or
        ' an exception is thrown.
        frm.cmb_Customer.BeginUpdate()

        ds = selectRows("Contract", "cctContractID = '" & _
                        escapeValue(contract) & "'", , "cctShort")
        customer = ds.Rows(0).Item("cctCustomerID")
        ds = selectRows("Customer", _
                        "cusCustomerID = '" & escapeValue(customer) & "'")
        frm.cmb_Customer.Items.Add(New ComboHelper(ds.Rows(0).Item("cusShort"), _
                                            ds.Rows(0).Item("cusCustomerID")))
        frm.cmb_Customer.SelectedIndex = frm.cmb_Customer.FindString(ds.Rows(0).Item("cusShort"))

        frm.cmb_Customer.EndUpdate()

    End Sub

    Public Sub fillCombos(ByVal frm As frmTaskDetail)

        Dim ds As DataTable
        Dim row As DataRow
        Dim posClient As Integer
        Dim posCustomer As Integer
        Dim posEmployee As Integer
        Dim posSupervisor As Integer
        Dim defaultContract As DataTable
        Dim cusName As String
        Dim definedCustomer As DataTable
        Dim customerNrStr As String

        ' The client, customer, employee and supervisor lists are cleared first, so a reload lists
        ' each entry once.
        frm.cmb_Client.Items.Clear() : frm.cmb_Customer.Items.Clear()
        frm.cmb_Employee.Items.Clear() : frm.cmb_Supervisor.Items.Clear()

        ' Force and default settings apply only to a new main ticket; an existing ticket or a new
        ' sub-ticket keeps the numbers already in rowValues. getForceNr may also disable combos
        ' and fill the contract or customer list as it goes.
        If frm.rowValues.getNewTask AndAlso Not frm.rowValues.getNewSubTask Then
            frm.rowValues.setEmployeeNr(getForceNr(frm, _
                                                    "forceDoer", _
                                                    "defaultDoer"))
            frm.rowValues.setSupervisorNr(getForceNr(frm, _
                                                    "forceSupervisor", _
                                                    "defaultSupervisor"))
            frm.rowValues.setCustomerNr(getForceNr(frm, _
                                                    "forceCustomer", _
                                                    "defaultCustomer"))
            frm.rowValues.setContractNr(getForceNr(frm, _
                                                    "forceContract", _
                                                    "defaultContract"))
            frm.rowValues.setClientNr(getConfigStr("actualClient", ""))
        End If

        ' Clients are listed sorted by short name, and the client matching the client number in
        ' rowValues is selected.
        ds = selectRows("Client", , , "cltShort")

        frm.cmb_Client.BeginUpdate()

        For Each row In ds.Rows
            frm.cmb_Client.Items.Add(New ComboHelper(row.Item("cltShort"), _
                                            row.Item("cltClientID")))
            If CStr(row.Item("cltClientID")).Equals(frm.rowValues.getClientNr) Then
                posClient = frm.cmb_Client.FindString(row.Item("cltShort"))
                frm.cmb_Client.SelectedIndex = posClient
            End If
        Next

        frm.cmb_Client.EndUpdate()

        frm.cmb_Customer.BeginUpdate()

        ds = selectRows("Customer", , , "cusShort")

        For Each row In ds.Rows
            'fills customer combobox
            frm.cmb_Customer.Items.Add(New ComboHelper(row.Item("cusShort"), _
                                            row.Item("cusCustomerID")))
            ' Without a defaultContract setting, the customer is selected by the number in
            ' rowValues. With it, for a new main ticket, the customer is the owner of the default
            ' contract, which is looked up again for each customer row.
            If Not checkConfigExists("defaultContract", "") Then
                If CStr(row.Item("cusCustomerID")).Equals(frm.rowValues.getCustomerNr) Then
                    posCustomer = frm.cmb_Customer.FindString(row.Item("cusShort"))
                    frm.cmb_Customer.SelectedIndex = posCustomer
                End If
            Else
                'if default contract is given
                'selects default Customer 
                If frm.rowValues.getNewTask And Not frm.rowValues.getNewSubTask Then
                    defaultContract = selectRows("Contract", "cctContractID = '" & _
                                    escapeValue(getConfigStr("defaultContract", "")) & "'")
                    If defaultContract.Rows.Count <> 0 Then
                        customerNrStr = defaultContract.Rows(0).Item("cctCustomerID")
                        definedCustomer = selectRows("Customer", _
                                            "cusCustomerID = '" & escapeValue(customerNrStr) & "'", _
                                            "cusShort")
                        If definedCustomer.Rows.Count <> 0 Then
                            cusName = definedCustomer.Rows(0).Item("cusShort")
                        End If

                        ' Overwrites any customer number set from the force or default settings
                        ' with the owner of the default contract.
                        frm.rowValues.setCustomerNr(customerNrStr)

                        If CStr(row.Item("cusCustomerID")).Equals(customerNrStr) Then
                            posCustomer = frm.cmb_Customer.FindString(cusName)
                            frm.cmb_Customer.SelectedIndex = posCustomer
                        End If
                    Else
                        'if config is wrong
                        Dim exWrongConfig As New Exception("Wrong Config Value")
                        ' A defaultContract ID with no matching contract ends the application.
                        AbortApp(exWrongConfig, "#wrongForceContract")
                    End If
                Else
                    If CStr(row.Item("cusCustomerID")).Equals(frm.rowValues.getCustomerNr) Then
                        posCustomer = frm.cmb_Customer.FindString(row.Item("cusShort"))
                        frm.cmb_Customer.SelectedIndex = posCustomer
                    End If
                End If
            End If
        Next

        frm.cmb_Customer.EndUpdate()

        ds = selectRows("Employee", , , "empShort")

        frm.cmb_Employee.BeginUpdate()
        frm.cmb_Supervisor.BeginUpdate()

        For Each row In ds.Rows
            frm.cmb_Employee.Items.Add(New ComboHelper(row.Item("empShort"), _
                                            row.Item("empEmployeeID")))
            ' Every employee goes into the doer list; only employees flagged as supervisor also go
            ' into the supervisor list.
            If CType(row.Item("empIsSupervisor"), Boolean) = True Then
                frm.cmb_Supervisor.Items.Add(New ComboHelper(row.Item("empShort"), _
                                            row.Item("empEmployeeID")))
            End If
            If CStr(row.Item("empEmployeeID")).Equals(frm.rowValues.getEmployeeNr) Then
                posEmployee = frm.cmb_Employee.FindString(row.Item("empShort"))
                frm.cmb_Employee.SelectedIndex = posEmployee
            End If
            If CStr(row.Item("empEmployeeID")).Equals(frm.rowValues.getSupervisorNr) Then
                posSupervisor = frm.cmb_Supervisor.FindString(row.Item("empShort"))
                frm.cmb_Supervisor.SelectedIndex = posSupervisor
            End If
        Next

        frm.cmb_Employee.EndUpdate()
        frm.cmb_Supervisor.EndUpdate()

    End Sub

    Public Sub getStatus(ByVal frm As frmTaskDetail)

        ' Status F locks saving, finishing, btn_wuNew and editing. Any other status unlocks them,
        ' but the employee combo is disabled only here and never enabled again, and txt_Status
        ' stays read-only in both cases.
        If frm.rowValues.getTskStatus = "F" Then

            frm.btnStore.Enabled = False
            frm.btn_Finish.Enabled = False
            frm.txt_Status.ReadOnly = True
            frm.txtbox_Problem.Enabled = False
            frm.txtbox_Solution.Enabled = False
            frm.cmb_Employee.Enabled = False
            frm.txt_Priority.ReadOnly = True
            frm.txt_Short.ReadOnly = True
            frm.btn_wuNew.Enabled = False

        Else

            frm.btnStore.Enabled = True
            frm.btn_Finish.Enabled = True
            frm.txt_Status.ReadOnly = True
            frm.txtbox_Problem.Enabled = True
            frm.txtbox_Solution.Enabled = True
            frm.txt_Priority.ReadOnly = False
            frm.txt_Short.ReadOnly = False
            frm.btn_wuNew.Enabled = True

        End If
    End Sub

    Public Function getForceNr(ByVal frm As frmTaskDetail, _
                               ByVal _value As String, _
                               ByVal _defVal As String) As String

        Dim iForce As Integer

        ' A force setting is read as an integer and serves both as the switch and as the ID; for
        ' example, forceDoer 7 disables the employee combo and returns "7". A value of 0 or a
        ' missing setting falls back to the default setting named by _defVal. A negative value
        ' only logs an error and returns Nothing, and CInt throws if the setting is not numeric.
        If checkConfigExists(_value, "") Then

            iForce = CInt(getConfigStr(_value, ""))

            If iForce > 0 Then
                Select Case _value
                    Case "forceDoer"
                        frm.cmb_Employee.Enabled = False
                        Return getConfigStr(_value, "")
                    Case "forceCustomer"
                        frm.cmb_Customer.Enabled = False
                        ' Fills the contract list for the forced customer right away, because the
                        ' customer combo is locked.
                        fillContract(frm, getConfigStr(_value, ""))
                        Return getConfigStr(_value, "")
                    Case "forceContract"
                        frm.cmb_Contract.Enabled = False
                        frm.cmb_Customer.Enabled = False
                        ' Only a new task looks up and shows the customer of the forced contract.
                        If frm.rowValues.getNewTask Then
                            fillCustomer(frm, getConfigStr(_value, ""))
                        End If
                        Return getConfigStr(_value, "")
                    Case "forceSupervisor"
                        frm.cmb_Supervisor.Enabled = False
                        Return getConfigStr(_value, "")
                End Select
            ElseIf iForce = 0 Then
                Return getDefaultNr(frm, _defVal)
            ElseIf iForce < 0 Then
                logMsg(logSeverity.sevError, _
                                 logClass.classNone, _
                                 resGetString("#errorConfigForceDoer"))
            End If
        Else
            Return getDefaultNr(frm, _defVal)
        End If

    End Function

    Private Function getDefaultNr(ByVal frm As frmTaskDetail, _
                                  ByVal _defVal As String) As String

        Dim iForce As Integer

        ' Follows the same scheme without locking any combo. A positive default is returned as the
        ' ID, 0 or a missing setting gives "", and a negative value logs and returns Nothing.
        ' defaultContract also stores the contract number, and defaultCustomer fills the contract
        ' list.
        If checkConfigExists(_defVal, "") Then

            iForce = CInt(getConfigStr(_defVal, ""))

            If iForce > 0 Then
                Select Case _defVal
                    Case "defaultContract"
                        frm.rowValues.setContractNr(getConfigStr(_defVal, ""))
                        Return getConfigStr(_defVal, "")
                    Case "defaultCustomer"
                        fillContract(frm, getConfigStr(_defVal, ""))
                        Return getConfigStr(_defVal, "")
                    Case "defaultDoer"
                        Return getConfigStr(_defVal, "")
                    Case "defaultSupervisor"
                        Return getConfigStr(_defVal, "")
                End Select
            ElseIf iForce = 0 Then
                Return ""
            ElseIf iForce < 0 Then
                logMsg(logSeverity.sevError, _
                                 logClass.classNone, _
                                 resGetString("#errorConfigDefaultDoer"))
            End If
        Else
            Return ""
        End If

    End Function

    Public Function getConRow(ByVal frm As frmTaskDetail) As DataRow
        ' Shows the update-error message, then reloads the task by the task number in rowValues.
        ' Exactly one match is returned, and Rows(Count - 1) is then row 0; no match or several
        ' matches are shown and logged, and an exception is thrown.
        MsgBox2Level(resGetString("#rowUpdateError"))
        Dim taskTbl As DataTable = selectRows("Task", "tskTaskID = '" & _
                        escapeValue(frm.rowValues.getTaskNr) & "'")
        If taskTbl.Rows.Count = 1 Then
            Return taskTbl.Rows(taskTbl.Rows.Count - 1)
        Else
            MsgBox2Level(resGetString("#errorReloadTskDetail"))
            logMsg(logSeverity.sevError, logClass.classNone, resGetString("#errorReloadTskDetailLogMsg"))
            Throw New Exception
        End If
    End Function

    Public Function getEmpNr(ByVal frm As frmTaskDetail)

        Try
            ' With nothing selected, SelectedItem is Nothing, reading ref throws
            ' NullReferenceException, and "" is returned instead.
            Return CType(frm.cmb_Employee.SelectedItem, ComboHelper).ref
        Catch ex As NullReferenceException
            Return ""
        End Try

    End Function


    '*************************************************************************
    '   Purpose     : sets the status of a row
    '*************************************************************************
    Public Sub setStatus(ByVal frm As frmTaskDetail)

        ' Nothing and "" both count as unassigned. For example, with no defaultCustomer setting
        ' the number is "" and cusAssigned becomes False.
        If getConfigBool("assignCustomer", "") Then
            ' Each assign setting makes one reference required. A missing reference sets the
            ' status to "-" and clears its flag; without the setting, the flag is True. These
            ' writes happen before the F test below, so they also replace an F.
            If frm.rowValues.getCustomerNr Is Nothing OrElse frm.rowValues.getCustomerNr.Equals("") Then
                frm.rowValues.setTskStatus("-") : frm.rowValues.setCusAssigned(False)
            Else : frm.rowValues.setCusAssigned(True)
            End If
        Else : frm.rowValues.setCusAssigned(True)
        End If

        If getConfigBool("assignContract", "") Then
            If frm.rowValues.getContractNr Is Nothing OrElse frm.rowValues.getContractNr.Equals("") Then
                frm.rowValues.setTskStatus("-") : frm.rowValues.setConAssigned(False)
            Else : frm.rowValues.setConAssigned(True)
            End If
        Else : frm.rowValues.setConAssigned(True)
        End If

        If getConfigBool("assignEmployeeRequired", "") Then
            ' Unlike the customer and contract checks, an empty employee number clears the flag
            ' without writing "-" here; the final step still produces "-".
            If frm.rowValues.getEmployeeNr Is Nothing Then
                frm.rowValues.setTskStatus("-") : frm.rowValues.setEmpAssigned(False)
            Else
                If Not frm.rowValues.getEmployeeNr.Equals("") Then
                    frm.rowValues.setEmpAssigned(True)
                Else : frm.rowValues.setEmpAssigned(False)
                End If
            End If
        Else : frm.rowValues.setEmpAssigned(True)
        End If

        ' Unless the task is finished (F, in any case), the status becomes A only when the
        ' customer, contract and employee flags are all True, and "-" otherwise, and it is shown
        ' in txt_Status. For example, assignEmployeeRequired on with employee "" and the other two
        ' not required gives flags True, True, False and status "-".
        If Not frm.rowValues.getTskStatus.ToUpper = "F" Then
            If frm.rowValues.getCusAssigned Then
                If frm.rowValues.getConAssigned Then
                    If frm.rowValues.getEmpAssigned Then
                        frm.rowValues.setTskStatus("A") : frm.txt_Status.Text = frm.rowValues.getTskStatus
                    Else : frm.rowValues.setTskStatus("-") : frm.txt_Status.Text = frm.rowValues.getTskStatus
                    End If
                Else : frm.rowValues.setTskStatus("-") : frm.txt_Status.Text = frm.rowValues.getTskStatus
                End If
            Else : frm.rowValues.setTskStatus("-") : frm.txt_Status.Text = frm.rowValues.getTskStatus
            End If
        End If
    End Sub

    ''' <summary>
    ''' Combo item that pairs a display text with a database ID. The combo shows and FindString
    ''' matches ToString, which is the text, while code reads ref to get the ID.
    ''' </summary>
    Protected Friend Class ComboHelper
        '************************class*declaration**********************************
        '
        Public text As String = ""
        Public ref As String = ""
        '
        '***************************************************************************

        ' konstruktor (wird verwendet um Objekte zu erzeugen)
        Public Sub New(ByVal _text As String, ByVal _ref As String)
            Me.text = _text
            Me.ref = _ref
        End Sub

        ' Funktion Override "ToString()"
        Public Overrides Function ToString() As String
            Return Me.text
        End Function

        ' Funktion wird für die Rückgabe benötigt
        Public Function getId() As String
            ' Returns the same value as the public ref field.
            Return ref
        End Function
    End Class
End Class
