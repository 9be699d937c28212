Imports System.IO

Public Class MasterDataTests

    ''' <summary>
    ''' xUnit makes a new instance of this class for each test, so every test starts the application
    ''' behind the licence check and logs in as TestUser before it runs.
    ''' </summary>
    Public Sub New()
        StartBehindLicence()
        LogInAs("TestUser")
    End Sub

    ''' <summary>
    ''' Finds the position of the first row whose column, turned to text, equals value. It searches
    ''' the table's DefaultView, so the index follows the grid's sorted display order rather than
    ''' DataTable.Rows. It returns -1 when no row matches, and a DBNull cell reads as an empty
    ''' string. Callers use the result both as a DefaultView index and as the grid's
    ''' CurrentRowIndex.
    ''' </summary>
    Private Shared Function RowIndex(ByVal grid As DataGrid, ByVal column As String, ByVal value As String) As Integer
        Dim view As DataView = CType(grid.DataSource, DataTable).DefaultView
        For i As Integer = 0 To view.Count - 1
            If view(i)(column).ToString = value Then Return i
        Next
        Return -1
    End Function

    <Fact>
    Public Sub CustomersAreAddedChangedAndDeleted()
        ' The row to be deleted exists before the form opens, so it is among the rows the form
        ' loads.
        rowInsert("Customer", "cusShort", "'mdGone'")
        Using frm As New CustomerBehindLicence
            CType(frm, Form).Show()
            Dim dt As DataTable = CType(frm.grdCustomer.DataSource, DataTable)
            Dim r As DataRow = dt.NewRow
            r("cusShort") = "mdNew"
            dt.Rows.Add(r)
            ' The new row is stored first. The rename below is made on the row as the grid holds
            ' it after this store, and only OK saves the rename and the delete.
            frm.btnStore.PerformClick()
            Dim i As Integer = RowIndex(frm.grdCustomer, "cusShort", "mdNew")
            ' The DataSource is read again rather than reusing dt, so the edit lands in whatever
            ' table the grid shows after the store.
            CType(frm.grdCustomer.DataSource, DataTable).DefaultView(i).Row("cusName") = "new name"
            ' The context menu's delete acts on the grid's current row, so that row is moved to
            ' mdGone first.
            frm.grdCustomer.CurrentRowIndex = RowIndex(frm.grdCustomer, "cusShort", "mdGone")
            CType(frm.grdCustomer.ContextMenu, frmContextMenu).delItem.PerformClick()
            frm.btnOk.PerformClick()
        End Using
        ' Both checks run against the database after the form is disposed, showing that OK saved
        ' the rename and the delete.
        Assert.Equal("new name", selectRows("Customer", "cusShort='mdNew'").Rows(0)("cusName"))
        Assert.Equal(0, selectRows("Customer", "cusShort='mdGone'").Rows.Count)
    End Sub

    <Fact>
    Public Sub CustomerShortNameIsUniqueAndNotEmpty()
        ' Collecting starts before the form opens, so any message box it shows is recorded; the
        ' test expects exactly one.
        Dim boxes As List(Of String) = CollectBoxes()
        rowInsert("Customer", "cusShort", "'mdTaken'")
        rowInsert("Customer", "cusShort", "'mdOther'")
        Using frm As New CustomerBehindLicence
            CType(frm, Form).Show()
            frm.btnStore.PerformClick()
            Dim row As DataRowView = CType(frm.grdCustomer.DataSource, DataTable).DefaultView(RowIndex(frm.grdCustomer, "cusShort", "mdOther"))
            ' ' MDTAKEN ' differs from the existing 'mdTaken' only by case and surrounding blanks,
            ' yet the edit must be refused. The uniqueness check therefore compares trimmed text
            ' without regard to case.
            Assert.ThrowsAny(Of Exception)(Sub() row("cusShort") = " MDTAKEN ")
            Assert.Equal("This value is not allowed here.", boxes.Single)
            ' Setting DBNull throws NoNullAllowedException, the exception ADO.NET raises for a
            ' column whose AllowDBNull is False.
            Assert.ThrowsAny(Of NoNullAllowedException)(Sub() row("cusShort") = DBNull.Value)
            ' Both refused writes leave the row's original value in place.
            Assert.Equal("mdOther", row("cusShort"))
        End Using
    End Sub

    <Fact>
    Public Sub StaleCustomerIsRefusedWithTheRevisionMessage()
        Dim boxes As List(Of String) = CollectBoxes()
        ' The id returned by rowInsert is kept so this exact row can be changed elsewhere and
        ' looked up at the end.
        Dim id As String = rowInsert("Customer", "cusShort", "'mdStale'")
        Using frm As New CustomerBehindLicence
            CType(frm, Form).Show()
            ' The row is changed in the database after the form loaded it, so the form's copy is
            ' stale when it stores.
            rowUpdate("Customer", id, 1, "cusName='elsewhere'")
            CType(frm.grdCustomer.DataSource, DataTable).DefaultView(RowIndex(frm.grdCustomer, "cusShort", "mdStale")).Row("cusName") = "here"
            frm.btnStore.PerformClick()
            Assert.StartsWith("The data were changed by someone else", boxes.Single)
            ' The row is looked up again because the refused store reloads the grid's data; the
            ' reloaded row carries the value written elsewhere.
            Dim row As DataRow = CType(frm.grdCustomer.DataSource, DataTable).DefaultView(RowIndex(frm.grdCustomer, "cusShort", "mdStale")).Row
            Assert.Equal("elsewhere", row("cusName"))
            ' With the fresh data loaded, repeating the edit and the store succeeds, as the final
            ' check against the database confirms.
            row("cusName") = "here"
            frm.btnStore.PerformClick()
        End Using
        Assert.Equal("here", selectRows("Customer", "cusCustomerID='" & id & "'").Rows(0)("cusName"))
    End Sub

    <Fact>
    Public Sub RefusedCustomerShowsTheDatabaseMessage()
        Dim boxes As List(Of String) = CollectBoxes()
        Using frm As New CustomerBehindLicence
            CType(frm, Form).Show()
            Dim dt As DataTable = CType(frm.grdCustomer.DataSource, DataTable)
            Dim r As DataRow = dt.NewRow
            r("cusShort") = "mdRefused"
            dt.Rows.Add(r)
            ' The trigger is created after the new row is added but before the store, so only the
            ' database insert fails. Finally drops it even when the click throws, so later inserts
            ' into Customer work again.
            ExecSql("CREATE TRIGGER refuseCus BEFORE INSERT ON Customer BEGIN SELECT RAISE(ABORT, 'refused'); END")
            Try
                frm.btnStore.PerformClick()
            Finally
                ExecSql("DROP TRIGGER refuseCus")
            End Try
            Assert.StartsWith("The database refused the change.", boxes.Single)
            ' After the refusal, the unsaved row is gone from the grid and RowIndex returns -1.
            Assert.Equal(-1, RowIndex(frm.grdCustomer, "cusShort", "mdRefused"))
        End Using
    End Sub

    <Fact>
    Public Sub ContractsBelongToTheirCustomer()
        Dim cus As String = rowInsert("Customer", "cusShort, cusName", "'mdCon', 'with contracts'")
        Using frm As New CustomerBehindLicence
            CType(frm, Form).Show()
            ' The contract menu opens the contracts of the grid's current row, so the current row
            ' is set to the new customer first.
            frm.grdCustomer.CurrentRowIndex = RowIndex(frm.grdCustomer, "cusShort", "mdCon")
            Dim label As String = Nothing
            ' The handler runs on the next frmContract that opens. It reads the label, adds one
            ' contract and applies it with btnStore, then adds a second and closes with btnOk.
            ' Both the apply path and the OK path must give the contract its customer.
            AnswerNext(Of frmContract)(Sub(c)
                                           label = c.lblCustomer.Text
                                           Dim dt As DataTable = CType(c.grdContract.DataSource, DataTable)
                                           Dim r As DataRow = dt.NewRow
                                           r("cctShort") = "mdContract"
                                           dt.Rows.Add(r)
                                           c.btnStore.PerformClick()
                                           ' The DataSource is read again after btnStore, since
                                           ' the grid may show a reloaded table.
                                           dt = CType(c.grdContract.DataSource, DataTable)
                                           r = dt.NewRow
                                           r("cctShort") = "mdAfterApply"
                                           dt.Rows.Add(r)
                                           c.btnOk.PerformClick()
                                       End Sub)
            CType(frm.grdCustomer.ContextMenu, frmContextMenu).conItem.PerformClick()
            ' The label joins the customer's name and short name with ' : '.
            Assert.Equal("with contracts : mdCon", label)
        End Using
        ' Both contracts carry the customer id that rowInsert returned at the start.
        Assert.Equal(cus, selectRows("Contract", "cctShort='mdContract'").Rows(0)("cctCustomerID"))
        Assert.Equal(cus, selectRows("Contract", "cctShort='mdAfterApply'").Rows(0)("cctCustomerID"))
    End Sub

    <Fact>
    Public Sub ReleasingCtrlEndsTheCtrlClicks()
        ' NonPublic with Instance reaches protected members such as OnKeyDown and private fields.
        ' GetField does not, however, return private fields declared on a base type.
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim cus As String = rowInsert("Customer", "cusShort", "'mdCtrl'")
        ' Each of the four forms must hold exactly one DataGrid; Single fails the test otherwise.
        For Each frm As Form In New Form() {New frmClient, New frmContract("n", cus, "s"), New CustomerBehindLicence, New EmployeeBehindLicence}
            Dim grid As DataGrid = frm.Controls.OfType(Of DataGrid).Single
            Dim t As Type = frm.GetType
            ' Walks up the base types until one declares the private ctrlKeyPress field. If no
            ' type declares it, t ends as Nothing and the next call throws.
            While t.GetField("ctrlKeyPress", flags) Is Nothing
                t = t.BaseType
            End While
            Dim ctrlKeyPress As Reflection.FieldInfo = t.GetField("ctrlKeyPress", flags)
            ' The grid's protected OnKeyDown is called through reflection with Ctrl pressed and
            ' the Control modifier set; the form's flag must then be True.
            GetType(Control).GetMethod("OnKeyDown", flags).Invoke(grid, New Object() {New KeyEventArgs(Keys.ControlKey Or Keys.Control)})
            Assert.True(CBool(ctrlKeyPress.GetValue(frm)), frm.Name)
            ' the key-up of Ctrl itself carries no modifier any more
            GetType(Control).GetMethod("OnKeyUp", flags).Invoke(grid, New Object() {New KeyEventArgs(Keys.ControlKey)})
            Assert.False(CBool(ctrlKeyPress.GetValue(frm)), frm.Name)
            ' The forms are never shown, so each one is disposed at the end of its pass.
            frm.Dispose()
        Next
    End Sub

    <Fact>
    Public Sub ContractWithTicketsCannotBeDeleted()
        Dim boxes As List(Of String) = CollectBoxes()
        Dim cus As String = rowInsert("Customer", "cusShort", "'mdDelCus'")
        Dim used As String = rowInsert("Contract", "cctShort, cctCustomerID", "'mdUsed', '" & cus & "'")
        rowInsert("Contract", "cctShort, cctCustomerID", "'mdUnused', '" & cus & "'")
        Dim tsk As String = rowInsert("Task", "tskTaskIDMain, tskStatus, tskShort", "'$id$', '-', 'mdContractTicket'")
        rowInsert("MainTaskInfo", "mtiTaskID, mtiContractID", "'" & tsk & "', '" & used & "'")
        ' Ordering by cctShort puts mdUnused at index 0 and mdUsed at index 1, since 'n' sorts
        ' before 's'.
        Dim dt As DataTable = selectRows("Contract", "cctCustomerID='" & cus & "'", "", "cctShort")
        Dim grid As New DataGrid
        grid.SetDataBinding(dt, "")
        ' The helper is built for the contract form's name, a bare grid and the Contract table,
        ' without opening that form.
        Dim helper As New clFormHelper("frmContract", grid, "Contract")
        ' The unused contract may be deleted. The one a ticket's MainTaskInfo refers to is refused
        ' with a single box, whose text goes on after a line feed.
        Assert.True(helper.checkDelete(dt.Rows(0)))
        Assert.False(helper.checkDelete(dt.Rows(1)))
        Assert.StartsWith("This row cannot be deleted: tickets refer to it." & vbLf, boxes.Single)
    End Sub

    <Fact>
    Public Sub EmployeePasswordIsMaskedStoredEncodedAndLogsIn()
        Using frm As New EmployeeBehindLicence
            CType(frm, Form).Show()
            ' The empPw column of the Employee table style is a clPwTextBoxColumn, the column type
            ' used for the password.
            Dim style As DataGridTableStyle = frm.grdEmployee.TableStyles("Employee")
            Assert.IsType(Of clPwTextBoxColumn)(style.GridColumnStyles("empPw"))
            ' The width set here is checked on a second form below, so the column width must
            ' outlast this form.
            style.GridColumnStyles("empPw").Width = 123
            Dim dt As DataTable = CType(frm.grdEmployee.DataSource, DataTable)
            Dim r As DataRow = dt.NewRow
            r("empShort") = "mdEmp"
            r("empPw") = "s3cret"
            dt.Rows.Add(r)
            frm.btnOk.PerformClick()
        End Using
        ' The database holds encodePw1 of the password, not the plain text.
        Assert.Equal(encodePw1("s3cret"), selectRows("Employee", "empShort='mdEmp'").Rows(0)("empPw"))
        Using frm As New EmployeeBehindLicence
            CType(frm, Form).Show()
            Assert.Equal(123, frm.grdEmployee.TableStyles("Employee").GridColumnStyles("empPw").Width)
        End Using
        ' Logging in with the plain password succeeds against the encoded value stored above.
        Using login As New frmLogin
            CType(login, Form).Show()
            login.txtName.Text = "mdEmp"
            login.txtPassword.Text = "s3cret"
            login.btnOk.PerformClick()
            Assert.Equal(DialogResult.OK, login.DialogResult)
        End Using
    End Sub

    <Fact>
    Public Sub ClientsAreStoredAndTheClientCanBeChanged()
        Using frm As New frmClient
            CType(frm, Form).Show()
            Dim dt As DataTable = CType(frm.grdClient.DataSource, DataTable)
            Dim r As DataRow = dt.NewRow
            r("cltShort") = "mdClient"
            dt.Rows.Add(r)
            frm.btnStore.PerformClick()
        End Using
        Dim clt As String = CStr(selectRows("Client", "cltShort='mdClient'").Rows(0)("cltClientID"))
        ' The new client's id is exactly two digits.
        Assert.Matches("^[0-9]{2}$", clt)
        Using lst As TaskListBehindLicence = OpenTaskList()
            AnswerNext(Of frmChangeClient)(Sub(c)
                                               ' Picks the combo item whose getIndex equals the new
                                               ' client id; if none matches, the selection stays as
                                               ' it was.
                                               For Each item As clComboItem In c.cmbChangeClient.Items
                                                   If item.getIndex = clt Then c.cmbChangeClient.SelectedItem = item
                                               Next
                                               c.btn_Ok.PerformClick()
                                           End Sub)
            lst.mnuChangeClient.PerformClick()
            ' The chosen client is written to the actualClient setting.
            Assert.Equal(clt, getConfigStr("actualClient"))
            ' The ticket is created after the change and assigned to the current employee.
            Dim tsk As String = rowInsert("Task", "tskTaskIDMain, tskShort, tskEmployeeIDDoer", "'$id$', 'of this client', '" & getConfigStr("actualEmployeeID") & "'")
            rowInsert("MainTaskInfo", "mtiTaskID", "'" & tsk & "'")
            ' View 7 is the last of the eight views. Under the new client it lists only the ticket
            ' just inserted, which Single checks.
            lst.choiceSelect.SelectedIndex = 7
            Assert.Equal(tsk, CType(lst.grdTaskList.DataSource, DataTable).Rows.Cast(Of DataRow).Single()("tskTaskID"))
            ' Writes actualClient back to "00"; without this, the setting would stay on the new
            ' client for whatever reads it next.
            setConfigValue("actualClient", "", "00")
        End Using
    End Sub

    <Fact>
    Public Sub OkClosesTheDialogAndTheWindowBehindWorks()
        Using lst As TaskListBehindLicence = OpenTaskList()
            ' The client window opened from the list is closed with OK, and the list must be
            ' enabled again afterwards.
            AnswerNext(Of frmClient)(Sub(c) c.btnOk.PerformClick())
            lst.mnuClients.PerformClick()
            Assert.True(lst.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub LicenceDialogShowsTheStoredKeyAndRefusesEmptyOrWrongOnes()
        Dim boxes As List(Of String) = CollectBoxes()
        ' storeAppKey writes a key and an installation name that the dialog must show. Finally
        ' removes them again even if an assertion fails.
        Dim mgr As New calratorLicMgr(appNameLic, appVersion)
        mgr.storeAppKey("1234-abcd", "stored name")
        Try
            Using frm As New frmLicence
                CType(frm, Form).Show()
                Assert.Equal("stored name", frm.txtInstallName.Text)
                Assert.Equal("1234-abcd", frm.txtLicenceKey.Text)
                ' An empty key, and then a key that fails validation, are each refused with a box,
                ' and the dialog never gets a result.
                frm.txtLicenceKey.Text = ""
                frm.btnOk.PerformClick()
                frm.txtLicenceKey.Text = "23456-789ab-cdefg-hijkm-nopqr"
                frm.btnOk.PerformClick()
                Assert.Equal(DialogResult.None, frm.DialogResult)
            End Using
            Assert.Equal(New String() {"Please enter the installation name and the licence key.", "The licence key is not valid."}, boxes.ToArray)
            ' The refused entries leave the stored key as it was.
            Assert.Equal("1234-abcd", mgr.findAppKey()(1))
        Finally
            mgr.removeAppKey()
        End Try
    End Sub

    ''' <summary>The browser stand-in runs in a process of its own: wait until it has written.</summary>
    Private Shared Sub WaitForLines(ByVal file As String, ByVal count As Integer)
        ' Polls up to 100 times, 100 ms apart, about ten seconds in all, and returns quietly on
        ' timeout. The caller's final assertion then reports any missing line.
        For i As Integer = 1 To 100
            If IO.File.Exists(file) AndAlso IO.File.ReadAllLines(file).Length >= count Then Return
            Threading.Thread.Sleep(100)
        Next
    End Sub

    <Fact>
    Public Sub AboutHomepageAndSupport()
        Dim log As String = Path.Combine(BinDir, "IExplore.log")
        File.Delete(log)
        ' The variable is set in this process, so a child started from a menu inherits it and
        ' writes to the log given here.
        Environment.SetEnvironmentVariable("IEXPLORE_LOG", log)
        Using lst As TaskListBehindLicence = OpenTaskList()
            Dim about As String = Nothing
            AnswerNext(Of frmAbout)(Sub(a)
                                        about = a.lblAbout.Text
                                        a.Close()
                                    End Sub)
            ' betaVersion is on only for the About click, so the text carries the beta notice with
            ' betaLimit's short date.
            betaVersion = True
            lst.mnu_About.PerformClick()
            betaVersion = False
            Assert.Equal("WinHelpDesk 1.0.0.0" & vbLf & "Beta version, usable until " & betaLimit.ToShortDateString, about)
            ' Each menu writes one line. Waiting for one line and then for two fixes the order of
            ' the entries before the file is read.
            lst.mnu_Homepage.PerformClick()
            WaitForLines(log, 1)
            lst.mnu_Support.PerformClick()
            WaitForLines(log, 2)
        End Using
        Assert.Equal(New String() {"http://www.vendor.example", "http://forum.vendor.example/viewforum.php?f=21"}, File.ReadAllLines(log))
    End Sub

End Class
