' Builds the right-click menu for the help-desk DataGrid forms and carries out its commands
' against the DataTable bound to the grid. Which constructor is called decides the items. Record
' forms get delete and insert, and frmCustomer also gets contract. frmTaskList gets detail, tree,
' new task and subtask. setMouseClick turns mouse coordinates into a grid selection and stores the
' chosen row in rowNumber. The task commands read the task ID at that row, open a modal form,
' rebuild the task list through frm and then find the task again by ID. checkDelete looks for
' dependent records through selectRows before a row may be removed.
Imports selviLin

Public Class frmContextMenu
    Inherits System.Windows.Forms.ContextMenu

    ''' <summary>
    ''' Grid whose bound DataTable every handler reads. The parameterless constructor leaves it
    ''' unset.
    ''' </summary>
    Friend WithEvents myGrid As System.Windows.Forms.DataGrid
    ''' <summary>
    ''' Each item gets a caption from the resources and a Click handler through AddressOf. An item
    ''' is shown only if one of the init methods adds it to MenuItems.
    ''' </summary>
    Friend WithEvents delItem As New System.Windows.Forms.MenuItem(resGetString("#conMnuDelete"), AddressOf onDelete)
    Friend WithEvents insItem As New System.Windows.Forms.MenuItem(resGetString("#conMnuInsert"), AddressOf onInsert)
    Friend WithEvents detItem As New System.Windows.Forms.MenuItem(resGetString("#conMnuDetail"), AddressOf onDetail)
    Friend WithEvents treItem As New System.Windows.Forms.MenuItem(resGetString("#conMnuTree"), AddressOf onTree)
    Friend WithEvents tskItem As New System.Windows.Forms.MenuItem(resGetString("#conMnuTask"), AddressOf onTask)
    Friend WithEvents subItem As New System.Windows.Forms.MenuItem(resGetString("#conMnuSubtask"), AddressOf onSubTask)
    Friend WithEvents conItem As New System.Windows.Forms.MenuItem(resGetString("#conMnuContract"), AddressOf onContract)

    Private formName As String
    ''' <summary>
    ''' Index into the DataTable's DefaultView of the last row picked through setMouseClick.
    ''' onDetail, onTree and onSubTask read their task ID from this row.
    ''' </summary>
    Public rowNumber As Integer
    ''' <summary>
    ''' Set only by the contract constructor. onContract declares a local of the same name, so it
    ''' works from the current grid row instead.
    ''' </summary>
    Private customerNr As String
    ''' <summary>
    ''' Set only by the frmTaskList constructor. The task handlers call RefreshGrid on it and
    ''' reposition its grdTaskList after their dialogs close.
    ''' </summary>
    Private frm As frmTaskList
    Private frmHelper As clFormHelper

    ''' <summary>
    ''' Gives only delete and insert, with the Del and Ins shortcuts shown. It sets no grid or form
    ''' name.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        nativeInit()
    End Sub

    ''' <summary>
    ''' Adds delete and insert without shortcuts and keeps the customer number.
    ''' </summary>
    Public Sub New(ByVal _formName As String, ByVal _dataGrid As DataGrid, ByVal _customerNr As String)
        MyBase.New()
        contractInit(_formName, _dataGrid, _customerNr)
    End Sub

    Public Sub New(ByVal _formName As String, ByVal _dataGrid As DataGrid)
        MyBase.New()
        gridFormInit(_formName, _dataGrid)
    End Sub

    ''' <summary>
    ''' The only constructor that sets frm, which the task-list items need.
    ''' </summary>
    Public Sub New(ByVal _formName As String, ByVal _dataGrid As DataGrid, ByVal _frm As frmTaskList)
        MyBase.New()
        gridFormInit(_formName, _dataGrid)
        frm = _frm
    End Sub

    Private Sub nativeInit()
        Me.MenuItems.Add(delItem)
        Me.MenuItems.Add(insItem)
        delItem.Shortcut = Shortcut.Del
        delItem.ShowShortcut = True
        insItem.Shortcut = Shortcut.Ins
        insItem.ShowShortcut = True
    End Sub

    Private Sub contractInit(ByVal _formName As String, ByVal _dataGrid As DataGrid, ByVal _customerNr As String)
        formName = _formName
        customerNr = _customerNr
        Me.MenuItems.Add(delItem)
        Me.MenuItems.Add(insItem)
        myGrid = _dataGrid
    End Sub


    ''' <summary>
    ''' Public, so a form can call it directly. When formName is "frmTaskList", MenuItems is cleared
    ''' first and rebuilt with the four task items, so index 0 is detail and index 1 is tree.
    ''' </summary>
    Public Sub gridFormInit(ByVal _formName As String, ByVal _dataGrid As DataGrid)
        formName = _formName
        If formName.Equals("frmTaskList") = False Then     'Address, Customer, Client, Contract, Employee, User
            Me.MenuItems.Add(delItem)
            Me.MenuItems.Add(insItem)
            'Only Customers can get a Contract
            If formName.Equals("frmCustomer") Then Me.MenuItems.Add(conItem)
        Else        'frmTaskList contextMenu
            Me.MenuItems.Clear()
            Me.MenuItems.Add(detItem)
            Me.MenuItems.Add(treItem)
            Me.MenuItems.Add(tskItem)
            Me.MenuItems.Add(subItem)
            ' The casts assume the grid is bound directly to a DataTable. With zero rows, detail
            ' and tree are disabled, while new task and subtask stay enabled.
            If CType(_dataGrid.DataSource, DataTable).Rows.Count = 0 Then
                'no Task, no Details Not selectable
                Me.MenuItems(0).Enabled = False
                Me.MenuItems(1).Enabled = False
            Else
                'Tasks available
                Me.MenuItems(0).Enabled = True
                Me.MenuItems(1).Enabled = True
            End If
        End If
        myGrid = _dataGrid

    End Sub

    ''' <summary>
    ''' Deletes every selected row that has an Original version, or the current row if none is
    ''' selected. The selection is unselected as it is read.
    ''' </summary>
    Private Sub onDelete(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim myHash As New Hashtable
            Dim [enum] As IDictionaryEnumerator
            Dim myView As DataView = CType(myGrid.DataSource, DataTable).DefaultView
            Dim i As Integer
            Dim r As DataRow
            Dim deleteRow As DataRow

            ' Rows are only collected here, not deleted. Deleting a row inside the loop would drop
            ' it from the DefaultView and shift the later view indexes away from the grid's
            ' selection indexes.
            For i = 0 To myView.Count - 1
                'selected rows?
                r = myView(i).Row
                ' Only rows with an Original version are considered: Unchanged and Modified rows
                ' qualify. Rows added since the last AcceptChanges have no Original version.
                If r.HasVersion(DataRowVersion.Original) = True Then
                    Select Case r.RowState
                        Case DataRowState.Unchanged
                            If myGrid.IsSelected(i) Then
                                myGrid.UnSelect(i)
                                ' The row is both key and value, so the later loop deletes each
                                ' collected row exactly once.
                                myHash.Add(r, r)
                            End If
                        Case DataRowState.Modified
                            If myGrid.IsSelected(i) Then
                                myGrid.UnSelect(i)
                                myHash.Add(r, r)
                            End If
                        Case DataRowState.Added
                            If myGrid.IsSelected(i) Then
                                myGrid.UnSelect(i)
                                'enter in hashtable
                                myHash.Add(r, r)
                            End If
                    End Select
                End If

            Next
            ' With nothing selected, the row under CurrentRowIndex is used. If that index lies
            ' outside the view, the IndexOutOfRangeException is swallowed below and nothing is
            ' deleted.
            If myHash.Count = 0 And myHash.ContainsKey(myView(myGrid.CurrentRowIndex).Row) = False Then
                myHash.Add(myView(myGrid.CurrentRowIndex).Row, myView(myGrid.CurrentRowIndex).Row)
            End If
            [enum] = myHash.GetEnumerator

            While [enum].MoveNext
                deleteRow = myHash.Item([enum].Key)
                deleteRow.Delete()
            End While
        Catch ex As IndexOutOfRangeException
        End Try

    End Sub

    ''' <summary>
    ''' Moves the caret to the first grid row that can't be read. With three data rows, rows 0 to 2
    ''' read fine, row 3 throws, and the current cell becomes (3, 0).
    ''' </summary>
    Private Sub onInsert(ByVal sender As Object, ByVal e As EventArgs)
        Dim caretPos As Integer
        Try
            ' Reading column 0 of each row index is the probe. Any exception ends the loop with
            ' caretPos at the failing index.
            For caretPos = 0 To 10000       'Where is the caret??????
                Dim cellValue As Object = myGrid.Item(caretPos, 0)
            Next
        Catch ex As Exception

            ' Runs only if a read threw. If all 10001 reads succeed, the current cell is left as
            ' it was.
            Dim cellGrid As New DataGridCell(caretPos, 0)
            myGrid.CurrentCell = cellGrid

        End Try
    End Sub

    ''' <summary>
    ''' Opens the contract dialog for the customer in the current grid row and afterwards moves the
    ''' grid back to that customer by cusCustomerID.
    ''' </summary>
    Private Sub onContract(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim customerNr As String
            Dim customerName As String
            Dim shortName As String
            Dim currentRow As DataRow

            ' The row comes from the DefaultView at CurrentRowIndex, which matches the order the
            ' grid shows.
            currentRow = CType(myGrid.DataSource, DataTable).DefaultView.Item(myGrid.CurrentRowIndex).Row
            customerNr = currentRow("cusCustomerID")
            ' A null cusName becomes an empty string. ID and short name are taken without a null
            ' check.
            customerName = CStr(IIf(currentRow.IsNull("cusName"), "", currentRow("cusName")))
            shortName = currentRow("cusShort")
            ' A new helper is built for each call, and storeMyChanges runs before the dialog
            ' opens.
            frmHelper = New clFormHelper(myGrid, "Customer")
            frmHelper.storeMyChanges(0, "", "")

            If CType(myGrid.DataSource, DataTable).Rows.Count > 0 Then
                Dim frm As New frmContract(customerName, customerNr, shortName)
                frm.ShowDialog()
                frm.Dispose()
                ' The customer is found again by ID, not by row index, because the grid's rows may
                ' have changed while the dialog was open.
                GridPosition(myGrid, customerNr, "cusCustomerID")
            Else
                MsgBox2Level(resGetString("#notAvail"))
                GridPosition(myGrid, customerNr, "cusCustomerID")
            End If
        Catch ex As System.Data.DeletedRowInaccessibleException
            ' Reading fields of a row marked Deleted raises this, so the user gets a message
            ' instead.
            MsgBox2Level(resGetString("#noDelAccess"))
        Catch ex As IndexOutOfRangeException
            ' Raised when CurrentRowIndex is not a row of the view, so the user is asked to select
            ' again.
            MsgBox2Level(resGetString("#reSelection"))
        End Try
    End Sub

    ''' <summary>
    ''' Opens the detail form for the task at rowNumber, then reloads the task list.
    ''' </summary>
    Private Sub onDetail(ByVal sender As Object, ByVal e As EventArgs)
        Dim taskNr As String

        If CType(myGrid.DataSource, DataTable).Rows.Count > 0 Then
            ' rowNumber is a DefaultView index, so it must still match a row from the last
            ' setMouseClick.
            taskNr = getIDofRow(rowNumber, "tskTaskID")
            Dim frmDetail As New frmTaskDetail(taskNr)
            frmDetail.ShowDialog()
            frmDetail.Dispose()

            ' RefreshGrid runs between BeginInit and EndInit on grdTaskList, and GridPosition then
            ' selects the task by tskTaskID because the reloaded rows may be in different
            ' positions.
            frm.grdTaskList.BeginInit()
            frm.RefreshGrid(False)
            frm.grdTaskList.EndInit()

            GridPosition(frm.grdTaskList, taskNr, "tskTaskID")
        Else
            MsgBox2Level(resGetString("#notAvail"))
        End If

    End Sub

    ''' <summary>
    ''' Same flow as onDetail, but it opens frmTaskTree with the whole grid instead of a single task
    ''' ID.
    ''' </summary>
    Private Sub onTree(ByVal sender As Object, ByVal e As EventArgs)
        Dim taskNr As String

        If CType(myGrid.DataSource, DataTable).Rows.Count > 0 Then
            ' The ID is read before the dialog so the grid can be repositioned on it after the
            ' reload.
            taskNr = getIDofRow(rowNumber, "tskTaskID")
            Dim frmTree As New frmTaskTree(myGrid)
            frmTree.ShowDialog()
            frmTree.Dispose()

            frm.grdTaskList.BeginInit()
            frm.RefreshGrid(False)
            frm.grdTaskList.EndInit()

            GridPosition(frm.grdTaskList, taskNr, "tskTaskID")
        Else
            MsgBox2Level(resGetString("#notAvail"))

        End If
    End Sub

    ''' <summary>
    ''' frmTaskDetail is created without a task ID. Only a refresh follows, since there is no ID to
    ''' reposition on.
    ''' </summary>
    Private Sub onTask(ByVal sender As Object, ByVal e As EventArgs)
        Dim frmDetail As New frmTaskDetail
        frmDetail.ShowDialog()
        frmDetail.Dispose()
        frm.grdTaskList.BeginInit()
        frm.RefreshGrid(False)
        frm.grdTaskList.EndInit()
    End Sub

    ''' <summary>
    ''' As for detail and tree, an empty grid shows #notAvail. rowNumber must point at an existing
    ''' row in the view.
    ''' </summary>
    Private Sub onSubTask(ByVal sender As Object, ByVal e As EventArgs)
        Dim taskNr As String

        If CType(myGrid.DataSource, DataTable).Rows.Count = 0 Then
            MsgBox2Level(resGetString("#notAvail"))
            Return
        End If
        ' The selected task's ID goes to frmTaskDetail along with True, and is used afterwards to
        ' find the row again in the refreshed list.
        taskNr = getIDofRow(rowNumber, "tskTaskID")
        Dim frmDetail As New frmTaskDetail(taskNr, True)
        frmDetail.ShowDialog()
        frmDetail.Dispose()
        frm.grdTaskList.BeginInit()
        frm.RefreshGrid(False)
        frm.grdTaskList.EndInit()
        GridPosition(frm.grdTaskList, taskNr, "tskTaskID")
    End Sub

    ''' <summary>
    ''' Hit-tests X and Y on the myGrid field but selects rows on _myGrid. The two are expected to
    ''' be the same grid.
    ''' </summary>
    Public Sub setMouseClick(ByVal _myGrid As DataGrid, ByVal X As Integer, ByVal Y As Integer, ByVal keyPress As Boolean)
        Dim table As DataTable
        Dim myHit As DataGrid.HitTestInfo
        Dim row As Integer
        Dim column As Integer
        Dim rowCount As Integer
        Dim count As Integer

        ' A NoNullAllowedException raised while selecting or moving rows is swallowed, leaving the
        ' selection as far as it got.
        Try
            myHit = myGrid.HitTest(X, Y)
            table = _myGrid.DataSource

            With myHit
                Select Case myHit.Type
                    ' Hits past the last table row, and rows without an Original version, leave
                    ' selection and rowNumber unchanged.
                    Case DataGrid.HitTestType.Cell
                        'Leave Form if not on a Row
                        If .Row > CType(_myGrid.DataSource, DataTable).Rows.Count - 1 Then Exit Select
                        'Leave sub if a new or unchanged row
                        If table.DefaultView(.Row).Row.HasVersion(DataRowVersion.Original) = False Then Exit Select
                        ' Comparing with rowNumber separates a click on a new row from a repeated
                        ' click on the row already chosen.
                        If rowNumber.Equals(.Row) = False Then 'a new Line selected
                            ' When keyPress is True and the hit row is already selected, the
                            ' existing multi-selection is kept and only the current row moves.
                            ' Otherwise every other row is unselected first.
                            If keyPress = True Then
                                If _myGrid.IsSelected(.Row) = False Then
                                    For count = 0 To table.Rows.Count - 1
                                        If count <> myHit.Row Then _myGrid.UnSelect(count)
                                    Next
                                    _myGrid.Select(.Row)
                                End If
                                _myGrid.CurrentRowIndex = .Row
                                rowNumber = .Row
                            Else
                                For count = 0 To table.Rows.Count - 1
                                    If count <> myHit.Row Then _myGrid.UnSelect(count)

                                Next
                                _myGrid.Select(.Row)
                                _myGrid.CurrentRowIndex = .Row
                                rowNumber = .Row
                            End If
                        Else        'Same Row
                            ' For a repeated cell click only the current row index is set again,
                            ' and the selection is left as is.
                            myGrid.CurrentRowIndex = .Row
                        End If
                    ' Same rules as a cell hit, except the loops unselect every row, the hit row
                    ' included, before selecting it again.
                    Case DataGrid.HitTestType.RowHeader
                        'Leave Form if not on a Row
                        If .Row > CType(_myGrid.DataSource, DataTable).Rows.Count - 1 Then Exit Select

                        'Leave sub if a new or unchanged row
                        If table.DefaultView(.Row).Row.HasVersion(DataRowVersion.Original) = False Then Exit Select

                        If rowNumber.Equals(.Row) = False Then  'a new Line selected
                            If keyPress = True Then
                                If _myGrid.IsSelected(.Row) = False Then
                                    For rowCount = 0 To table.Rows.Count - 1
                                        _myGrid.UnSelect(rowCount)
                                    Next
                                    _myGrid.Select(.Row)
                                End If
                                _myGrid.CurrentRowIndex = .Row
                                rowNumber = .Row
                            Else
                                For row = 0 To table.Rows.Count - 1
                                    _myGrid.UnSelect(row)
                                Next
                                _myGrid.Select(.Row)
                                _myGrid.CurrentRowIndex = .Row
                                rowNumber = .Row
                            End If
                        Else        'Same Row
                            ' A repeated row-header click selects the row again as well as making
                            ' it current.
                            _myGrid.Select(.Row)
                            myGrid.CurrentRowIndex = .Row
                        End If
                End Select
            End With
        Catch ex As System.Data.NoNullAllowedException

        End Try
    End Sub

    ''' <summary>
    ''' Returns the same value as the public rowNumber field.
    ''' </summary>
    Public Function getRowNumber() As Integer
        getRowNumber = rowNumber
    End Function

    ''' <summary>
    ''' Returns False and shows #delRow when dependent records exist for the row in the form named
    ''' by formName. Forms not checked here always get True.
    ''' </summary>
    Public Function checkDelete(ByVal myRow As DataRow) As Boolean
        Dim cltID As String
        Dim cusID As String
        Dim myTbl As DataTable

        If formName.Equals("frmEmployee") Then
            ' Single quotes are doubled so the ID stays inside the quoted filter literal: AB'C
            ' becomes 'AB''C'.
            myTbl = selectRows("Task", "tskEmployeeIDDoer = '" & myRow("empEmployeeID").ToString.Replace("'", "''") & "'")
            If myTbl.Rows.Count > 0 Then
                MsgBox2Level(resGetString("#delRow"), MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

        If formName.Equals("frmCustomer") Then
            ' cltID and cusID fall back to the text NULL when the column is DBNull.
            If myRow("cusClientID") IsNot System.DBNull.Value Then
                cltID = myRow("cusClientID").ToString
            Else
                cltID = "NULL"
            End If

            If myRow("cusCustomerID") IsNot System.DBNull.Value Then
                cusID = myRow("cusCustomerID").ToString
            Else
                cusID = "NULL"
            End If

            ' The client part of this filter reads cusClientID directly, where DBNull gives an
            ' empty string. The customer part uses cusID, so a null customer ID is matched as the
            ' text NULL.
            myTbl = selectRows("Contract", "cctClientID = '" & myRow("cusClientID").ToString.Replace("'", "''") & "' and cctCustomerID = '" & cusID.Replace("'", "''") & "'")
            If myTbl.Rows.Count > 0 Then
                MsgBox2Level(resGetString("#delRow"), MsgBoxStyle.Exclamation)
                Return False
            End If
        End If

        If formName.Equals("frmContract") Then
            If myRow("cctCustomerID") IsNot System.DBNull.Value Then
                cusID = myRow("cctCustomerID").ToString
            Else
                cusID = "NULL"
            End If

            myTbl = selectRows("Customer", "cusCustomerID = '" & myRow.Item("cctCustomerID").ToString.Replace("'", "''") & "'")
            myTbl.Clear()
            If myTbl.Rows.Count > 0 Then
                MsgBox2Level(resGetString("#delRow"), MsgBoxStyle.Exclamation)
                Return False
            End If

        End If

        If formName.Equals("frmClient") Then
            If myRow("cltClientID") IsNot System.DBNull.Value Then
                cltID = myRow("cltClientID").ToString
            Else
                cltID = "NULL"
            End If

            ' A client is blocked from deletion while any Task row refers to its cltClientID.
            myTbl = selectRows("Task", "tskClientID = '" & cltID.Replace("'", "''") & "'")
            If myTbl.Rows.Count > 0 Then
                MsgBox2Level(resGetString("#delRow"), MsgBoxStyle.Exclamation)
                Return False
            End If
        End If


        Return True

    End Function

    ''' <summary>
    ''' Flattens a table into text: a header of column names, then one line per row. Columns id and
    ''' name with the row (1, "x") give "id, name, " plus a line feed, then "1, x, " plus a line
    ''' feed.
    ''' </summary>
    Private Function recordToString(ByVal _Table As DataTable) As String
        Dim rowCount As Integer
        Dim columnCount As Integer

        recordToString = ""
        For columnCount = 0 To _Table.Columns.Count - 1
            recordToString += _Table.Columns(columnCount).ColumnName & ", "
        Next

        ' The header line feed is added only when there are columns, so an empty table gives an
        ' empty string.
        If _Table.Columns.Count > 0 Then recordToString += vbLf
        For rowCount = 0 To _Table.Rows.Count - 1
            For columnCount = 0 To _Table.Columns.Count - 1
                If _Table.Rows(rowCount)(columnCount) IsNot System.DBNull.Value Then
                    recordToString += CStr(_Table.Rows(rowCount)(columnCount)) & ", "
                Else
                    recordToString += "NULL"
                End If
            Next
            recordToString += vbLf
        Next
    End Function

    ''' <summary>
    ''' Returns the named column of the DefaultView row at the given grid row index, converted to
    ''' String. An index outside the view throws IndexOutOfRangeException.
    ''' </summary>
    Private Function getIDofRow(ByVal _rowOfGrid As Integer, ByVal _columnName As String) As String

        Dim myView As DataView = CType(myGrid.DataSource, DataTable).DefaultView

        getIDofRow = myView(_rowOfGrid).Row.Item(_columnName)
    End Function

End Class
