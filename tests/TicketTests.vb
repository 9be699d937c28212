Imports System.IO

Public Class TicketTests

    ''' <summary>
    ''' Every test starts behind the licence and logs in as TestUser; NewTicket below uses that
    ''' login's actualEmployeeID.
    ''' </summary>
    Public Sub New()
        StartBehindLicence()
        LogInAs("TestUser")
    End Sub

    ''' <summary>
    ''' Inserts an open ticket with status 'A' for the logged-in employee, dated today, plus its
    ''' MainTaskInfo row with the given customer, or NULL when none is given. It returns the new
    ''' task id. The title is placed between quotes in the SQL as it stands, so callers pass titles
    ''' without apostrophes.
    ''' </summary>
    Private Shared Function NewTicket(ByVal title As String, Optional ByVal cus As String = Nothing) As String
        Dim tsk As String = rowInsert("Task", "tskTaskIDMain, tskStatus, tskShort, tskEmployeeIDDoer, tskDateEntered", "'$id$', 'A', '" & title & "', '" & getConfigStr("actualEmployeeID") & "', date()")
        rowInsert("MainTaskInfo", "mtiTaskID, mtiCustomerID", "'" & tsk & "', " & If(cus Is Nothing, "NULL", "'" & cus & "'"))
        Return tsk
    End Function

    <Fact>
    Public Sub LoginChecksNameAndPassword()
        Dim boxes As List(Of String) = CollectBoxes()
        ' The stored password is encodePw1 of 'geheim'.
        rowInsert("Employee", "empShort, empPw", "'pwUser', '" & CStr(encodePw1("geheim")) & "'")
        Using login As New frmLogin
            CType(login, Form).Show()
            ' An unknown name and a known name with a wrong password produce the same message,
            ' naming only what was typed.
            login.txtName.Text = "nobody"
            login.btnOk.PerformClick()
            login.txtName.Text = "pwUser"
            login.txtPassword.Text = "wrong"
            login.btnOk.PerformClick()
            Assert.Equal(New String() {"Unknown employee or wrong password: nobody", "Unknown employee or wrong password: pwUser"}, boxes.ToArray)
            ' Both failures leave the dialog without a result, so it stays open for another try.
            Assert.Equal(DialogResult.None, login.DialogResult)
            login.txtPassword.Text = "geheim"
            login.btnOk.PerformClick()
            Assert.Equal(DialogResult.OK, login.DialogResult)
        End Using
        ' A successful login records the employee both as actual and as last employee.
        Assert.Equal("pwUser", getConfigStr("actualEmployeeShort"))
        Assert.Equal("pwUser", getConfigStr("lastEmployeeShort"))
    End Sub

    <Fact>
    Public Sub TicketListShowsTheViewsAndAsksForTheCustomer()
        Dim cus As String = rowInsert("Customer", "cusShort", "'viewCus'")
        Dim tsk As String = NewTicket("view ticket", cus)
        NewTicket("other ticket")
        Using lst As TaskListBehindLicence = OpenTaskList()
            ' The list offers eight views and starts on 'My open tickets'; the customer and
            ' employee menus show, while the client menus stay hidden.
            Assert.Equal(8, lst.choiceSelect.Items.Count)
            Assert.Equal("My open tickets", lst.choiceSelect.Text)
            Assert.True(lst.mnuCustomers.Visible And lst.mnuEmployee.Visible)
            Assert.False(lst.mnuClients.Visible Or lst.mnuChangeClient.Visible)
            ' View 3 asks for a customer through frmIdSelector; the handler selects the viewCus
            ' row and confirms.
            AnswerNext(Of frmIdSelector)(Sub(f)
                                             Dim view As DataView = CType(f.grdSelect1.DataSource, DataTable).DefaultView
                                             For i As Integer = 0 To view.Count - 1
                                                 If CStr(view(i)("cusShort")) = "viewCus" Then f.grdSelect1.CurrentRowIndex = i
                                             Next
                                             f.btnOK.PerformClick()
                                         End Sub)
            lst.choiceSelect.SelectedIndex = 3
            Dim dt As DataTable = CType(lst.grdTaskList.DataSource, DataTable)
            Assert.Equal(1, dt.Rows.Count)
            Assert.Equal(tsk, dt.Rows(0)("tskTaskID"))
            ' The view title gets the chosen customer appended, and only that customer's ticket is
            ' listed.
            Assert.Equal("Tickets of a customer   [Customer:'viewCus']", lst.choiceSelect.Text)
            ' A ticket added later for the same customer appears after Refresh, making two.
            NewTicket("later ticket", cus)
            lst.btnRefresh.PerformClick()
            Assert.Equal(2, CType(lst.grdTaskList.DataSource, DataTable).Rows.Count)
            ' OK saves the chosen view as '4customer' and also stores the window position and the
            ' column widths in the settings.
            lst.btnOK.PerformClick()
            Assert.Equal("4customer", getConfigStr("lastTaskOverviewSelect"))
            Assert.True(checkConfigExists("screenPosX"))
            Assert.NotEmpty(getConfigItems("columnWidth"))
            ' View 7 lists the customer-less 'other ticket' exactly once.
            lst.choiceSelect.SelectedIndex = 7
            Assert.Single(CType(lst.grdTaskList.DataSource, DataTable).Select("tskShort='other ticket'"))
        End Using
    End Sub

    <Fact>
    Public Sub NewTicketIsStored()
        Using frm As New frmTaskDetail
            CType(frm, Form).Show()
            frm.txt_Short.Text = "first ticket"
            frm.txtbox_Problem.Text = "the problem"
            ' Storing a new ticket makes it a main ticket. Its TaskIDMain equals its own id, the
            ' form shows that id, the problem text is stored as long text, and one MainTaskInfo
            ' row is written.
            frm.btnStore.PerformClick()
            Dim row As DataRow = selectRows("Task", "tskShort='first ticket'", "tskTaskID, tskStatus, tskTaskIDMain, tskTextIDProblem").Rows(0)
            Assert.Equal(row("tskTaskID"), row("tskTaskIDMain"))
            Assert.Equal(row("tskTaskID"), frm.txt_Task.Text)
            Assert.Contains("the problem", longtextRead(CStr(row("tskTextIDProblem"))).Text)
            Assert.Equal(1, selectRows("MainTaskInfo", "mtiTaskID='" & CStr(row("tskTaskID")) & "'").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub NewTicketStaysNewWhenTheDatabaseRefusesIt()
        Dim boxes As List(Of String) = CollectBoxes()
        ' The trigger aborts every MainTaskInfo insert. Finally drops it so the second store below
        ' can insert again.
        ExecSql("CREATE TRIGGER refuseMti BEFORE INSERT ON MainTaskInfo BEGIN SELECT RAISE(ABORT, 'refused'); END")
        Using frm As New frmTaskDetail
            CType(frm, Form).Show()
            frm.txt_Short.Text = "refused once"
            Try
                frm.btnStore.PerformClick()
            Finally
                ExecSql("DROP TRIGGER refuseMti")
            End Try
            Assert.Equal("The database refused the change.", boxes.Single)
            ' No Task row is left either, so the Task insert and the MainTaskInfo insert fail
            ' together.
            Assert.Equal(0, selectRows("Task", "tskShort='refused once'").Rows.Count)
            ' The form still treats the ticket as new, so the second store inserts it, leaving
            ' exactly one row.
            Assert.True(frm.rowValues.getNewTask)
            frm.txt_Short.Text = "refused once"
            frm.btnStore.PerformClick()
        End Using
        Assert.Equal(1, selectRows("Task", "tskShort='refused once'").Rows.Count)
    End Sub

    <Fact>
    Public Sub FinishNeedsASolutionThenLocksTheTicket()
        Dim boxes As List(Of String) = CollectBoxes()
        Dim tsk As String = NewTicket("finish me")
        Using frm As New frmTaskDetail(tsk)
            CType(frm, Form).Show()
            ' Finishing without a solution shows one message.
            frm.btn_Finish.PerformClick()
            Assert.Equal("Please enter a solution before finishing the ticket.", boxes.Single)
            frm.txtbox_Solution.Text = "solved"
            frm.btn_Finish.PerformClick()
            frm.btnOk.PerformClick()
        End Using
        ' Finishing sets status 'F', fills tskDateFinished and stores the solution as long text.
        Dim row As DataRow = selectRows("Task", "tskTaskID='" & tsk & "'", "tskStatus, tskDateFinished, tskTextIDSolution").Rows(0)
        Assert.Equal("F", row("tskStatus"))
        Assert.IsType(Of DateTime)(row("tskDateFinished"))
        Assert.Contains("solved", longtextRead(CStr(row("tskTextIDSolution"))).Text)
        Using frm As New frmTaskDetail(tsk)
            CType(frm, Form).Show()
            ' A finished ticket opens locked: the solution box and the new-work-unit button are
            ' disabled.
            Assert.False(frm.txtbox_Solution.Enabled)
            Assert.False(frm.btn_wuNew.Enabled)
        End Using
    End Sub


    <Fact>
    Public Sub MailInTicketShowsItsTextAsSent()
        ' The first body line starts with 'Short:', and the rest of that line becomes the ticket's
        ' short title.
        mailAnalyseAndStore("Short: Can't open C:\data\{plan}.xls" & vbCrLf & "It's in C:\data\{x}" & vbCrLf & "Thanks", "a@b.example", "Help")
        ' The stored title differs from the mail text, so the lookup matches only parts of it with
        ' LIKE.
        Dim tsk As String = CStr(selectRows("Task", "tskShort LIKE 'Can%plan%'", "tskTaskID").Rows(0)(0))
        Using frm As New frmTaskDetail(tsk)
            CType(frm, Form).Show()
            ' In the short title the apostrophe becomes an acute accent, backslashes become
            ' question marks and braces become parentheses.
            Assert.Equal("Can´t open C:?data?(plan).xls", frm.txt_Short.Text)
            ' The problem text starts with three lines for mail, sender and subject, followed by
            ' the remaining body lines unchanged; the Short line is not repeated.
            Assert.Equal(New String() {"Received by mail", "From: a@b.example", "Subject: Help", "It's in C:\data\{x}", "Thanks"}, frm.txtbox_Problem.Lines)
        End Using
    End Sub

    <Fact>
    Public Sub PriorityTakesDigitsOnly()
        Using frm As New frmTaskDetail
            ' OnKeyPress is protected on Control, so it is called through reflection with the same
            ' event object that the assertion then reads.
            Dim onKeyPress As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            For Each key As Char In "a7"
                Dim e As New KeyPressEventArgs(key)
                onKeyPress.Invoke(frm.txt_Priority, New Object() {e})
                ' 'a' is marked handled and so kept out of the box, while '7' passes through.
                Assert.Equal(key = "a"c, e.Handled)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub StatusFollowsTheAssignedDoer()
        Using frm As New frmTaskDetail
            CType(frm, Form).Show()
            frm.txt_Short.Text = "no doer"
            ' A ticket stored without a doer gets status '-'.
            frm.btnStore.PerformClick()
            Assert.Equal("-", frm.rowValues.getTskStatus)
            For i As Integer = 0 To frm.cmb_Employee.Items.Count - 1
                If frm.cmb_Employee.Items(i).ToString = "TestUser" Then frm.cmb_Employee.SelectedIndex = i
            Next
            ' Choosing TestUser as doer and pressing OK turns the status to 'A', and both the
            ' status and the doer id are saved.
            frm.btnOk.PerformClick()
            Assert.Equal("A", frm.rowValues.getTskStatus)
        End Using
        Dim row As DataRow = selectRows("Task", "tskShort='no doer'", "tskStatus, tskEmployeeIDDoer").Rows(0)
        Assert.Equal("A", row("tskStatus"))
        Assert.Equal(getConfigStr("actualEmployeeID"), row("tskEmployeeIDDoer"))
    End Sub

    <Fact>
    Public Sub StoreOfAStaleTicketIsRefused()
        Dim boxes As List(Of String) = CollectBoxes()
        Dim tsk As String = NewTicket("stale")
        Using frm As New frmTaskDetail(tsk)
            CType(frm, Form).Show()
            Dim employees As Integer = frm.cmb_Employee.Items.Count
            ' The ticket is changed in the database after the form loaded it, so the form's copy
            ' is stale.
            rowUpdate("Task", tsk, 1, "tskShort='changed elsewhere'")
            frm.txt_Short.Text = "mine"
            frm.btnOk.PerformClick()
            ' The refused OK reloads the ticket. The other change shows, and reloading does not
            ' add the employees to the combo a second time.
            Assert.Equal("The ticket was changed by someone else in the meantime and is loaded again.", boxes.Single)
            Assert.Equal("changed elsewhere", frm.txt_Short.Text)
            Assert.Equal(employees, frm.cmb_Employee.Items.Count)
            frm.txt_Short.Text = "mine"
            ' The second OK works on the reloaded ticket and saves 'mine' with no further message,
            ' as Assert.Single(boxes) confirms.
            frm.btnOk.PerformClick()
        End Using
        Assert.Single(boxes)
        Assert.Equal("mine", selectRows("Task", "tskTaskID='" & tsk & "'").Rows(0)("tskShort"))
    End Sub

    <Fact>
    Public Sub SubTicketsHangUnderTheirParentInTheTree()
        Dim main As String = NewTicket("tree main")
        Using frm As New frmTaskDetail(main)
            CType(frm, Form).Show()
            ' btn_NewSub turns the open form into a new sub ticket of the shown ticket, which
            ' btnStore then stores.
            frm.btn_NewSub.PerformClick()
            frm.txt_Short.Text = "tree sub"
            frm.btnStore.PerformClick()
        End Using
        Dim subId As String = CStr(selectRows("Task", "tskShort='tree sub'").Rows(0)("tskTaskID"))
        ' With True as second argument the new ticket becomes a sub ticket of subId. Its super is
        ' subId, while its main stays the top ticket.
        Using frm As New frmTaskDetail(subId, True)
            CType(frm, Form).Show()
            frm.txt_Short.Text = "tree subsub"
            frm.btnOk.PerformClick()
        End Using
        Dim subsub As DataRow = selectRows("Task", "tskShort='tree subsub'").Rows(0)
        Assert.Equal(subId, subsub("tskTaskIDSuper"))
        Assert.Equal(main, subsub("tskTaskIDMain"))
        Using lst As TaskListBehindLicence = OpenTaskList()
            ' In view 2 the list is sorted by short title descending and positioned on the sub
            ' ticket before the tree opens.
            lst.choiceSelect.SelectedIndex = 2
            CType(lst.grdTaskList.DataSource, DataTable).DefaultView.Sort = "tskShort DESC"
            GridPosition(lst.grdTaskList, subId, "tskTaskID")
            Dim opened As String = Nothing
            ' The tree shows main at the root with sub and subsub below it, and starts with the
            ' list's current ticket, the sub, selected. The nested handler answers the detail form
            ' that btn_Detail opens for the selected subsub.
            AnswerNext(Of frmTaskTree)(Sub(tree)
                                           Dim root As TreeNode = tree.TreeView1.Nodes(0)
                                           Assert.Equal("tree main", root.Text)
                                           Assert.Equal("tree sub", root.Nodes(0).Text)
                                           Assert.Equal("tree subsub", root.Nodes(0).Nodes(0).Text)
                                           Assert.Same(root.Nodes(0), tree.TreeView1.SelectedNode)
                                           tree.TreeView1.SelectedNode = root.Nodes(0).Nodes(0)
                                           AnswerNext(Of frmTaskDetail)(Sub(d)
                                                                            opened = d.txt_Task.Text
                                                                            d.Close()
                                                                        End Sub)
                                           tree.btn_Detail.PerformClick()
                                           ' the tree is built again around the ticket just opened
                                           Assert.Equal("tree subsub", tree.TreeView1.SelectedNode.Text)
                                           tree.Close()
                                       End Sub)
            lst.mnu_Tree.PerformClick()
            ' The detail form opened from the tree shows subsub.
            Assert.Equal(subsub("tskTaskID"), opened)
        End Using
    End Sub

    <Fact>
    Public Sub WorkUnitsAddUpToTheTicketsWorkTime()
        Dim tsk As String = NewTicket("work")
        Using frm As New frmTaskDetail(tsk)
            CType(frm, Form).Show()
            ' The three units take 30, 45 and empty minutes. The empty one adds nothing, so the
            ' total is 30 + 45 = 75.
            For Each minutes As String In New String() {"30", "45", ""}
                AnswerNext(Of frmWorkUnit)(Sub(w)
                                               w.txt_WorkTime.Text = minutes
                                               w.txt_Title.Text = "unit " & minutes
                                               w.rtfBox.Text = "did it's work"
                                               w.btn_Ok.PerformClick()
                                           End Sub)
                frm.btn_wuNew.PerformClick()
            Next
            Assert.Equal("75", frm.txt_wuTotal.Text)
            ' Row 0 is 'unit 30'; changing it to 15 gives 15 + 45 = 60.
            frm.grd_WorkUnit.CurrentRowIndex = 0
            AnswerNext(Of frmWorkUnit)(Sub(w)
                                           Assert.Equal("unit 30", w.txt_Title.Text)
                                           ' The rich text box's text is compared trimmed, so line
                                           ' breaks around it do not count.
                                           Assert.Equal("did it's work", w.rtfBox.Text.Trim)
                                           w.txt_WorkTime.Text = "15"
                                           w.btn_Ok.PerformClick()
                                       End Sub)
            frm.btn_wuDetail.PerformClick()
            Assert.Equal("60", frm.txt_wuTotal.Text)
            frm.btnOk.PerformClick()
        End Using
        ' OK saves the total of 60 minutes in tskWorkTime.
        Assert.Equal(60L, CLng(selectRows("Task", "tskTaskID='" & tsk & "'").Rows(0)("tskWorkTime")))
        Dim wun As String = CStr(selectRows("WorkUnit", "wunTaskID='" & tsk & "'", "", "wunWorkUnitID").Rows(0)("wunWorkUnitID"))
        ' Opened with True as third argument, the work unit shows its time and text read-only.
        Using w As New frmWorkUnit(tsk, wun, True)
            Assert.True(w.txt_WorkTime.ReadOnly And w.rtfBox.ReadOnly)
        End Using
    End Sub

    <Fact>
    Public Sub ForcedSettingsFillAndLockTheCombos()
        Dim output As String = Nothing
        ' The child runs with extra config values and the 'newdetail' argument. With forced doer,
        ' supervisor and customer, those combos are filled and report False after the slash, while
        ' the contract stays empty.
        Assert.Equal(0, RunWithSettings("force", "<ConfigValue name=""forceDoer"">2</ConfigValue><ConfigValue name=""forceSupervisor"">2</ConfigValue><ConfigValue name=""forceCustomer"">1</ConfigValue>", output, "newdetail"))
        Assert.Contains("doer=doerF/False supv=doerF/False cus=cusF/False cct=", output)
        ' With defaults instead of forced values, the combos report True, the default contract is
        ' chosen and the supervisor stays empty.
        Assert.Equal(0, RunWithSettings("default", "<ConfigValue name=""defaultDoer"">2</ConfigValue><ConfigValue name=""defaultContract"">1</ConfigValue>", output, "newdetail"))
        Assert.Contains("doer=doerF/True supv=/True cus=cusF/True cct=cctF", output)
    End Sub

    <Fact>
    Public Sub RequiredCustomerLeavesANewTicketUnassigned()
        Dim output As String = Nothing
        ' With assignCustomer on, a new ticket keeps no customer and status '-', even though a
        ' default doer is set.
        Assert.Equal(0, RunWithSettings("assign", "<ConfigValue name=""assignCustomer"">True</ConfigValue><ConfigValue name=""defaultDoer"">2</ConfigValue>", output, "newdetail"))
        Assert.Contains("doer=doerF/True supv=/True cus=/True cct= sts=-", output)
    End Sub

    <Fact>
    Public Sub ListWithoutViewsTakesOkAndNew()
        Dim dir As String = NewDir("noviews")
        Dim cfg As String = File.ReadAllText(Path.Combine(BinDir, "Config.Xml"))
        ' The copy of Config.Xml loses everything from the TaskOverviewSelect value to the end of
        ' that line, since '.' does not match a line break. The child then reports no views and
        ' still ends with 0.
        File.WriteAllText(Path.Combine(dir, "Config.Xml"), Text.RegularExpressions.Regex.Replace(cfg, "<ConfigValue name=""TaskOverviewSelect"".*", ""))
        Dim output As String = Nothing
        Assert.Equal(0, RunChild(dir, output, "noviews"))
        Assert.Contains("views 0", output)
    End Sub

    <Fact>
    Public Sub SubTicketOfAnEmptyListIsNotAvailable()
        Dim boxes As List(Of String) = CollectBoxes()
        rowInsert("Employee", "empShort", "'noTickets'")
        ' The new employee has no tickets, so the list opens empty and the sub-ticket menu shows
        ' the #notAvail resource text.
        Using lst As TaskListBehindLicence = OpenTaskList("noTickets")
            Assert.Equal(0, CType(lst.grdTaskList.DataSource, DataTable).Rows.Count)
            CType(lst.grdTaskList.ContextMenu, frmContextMenu).subItem.PerformClick()
            Assert.Equal(resGetString("#notAvail"), boxes.Single)
        End Using
    End Sub

    <Fact>
    Public Sub OsUserLoginFindsExactlyOneEmployee()
        Dim output As String = Nothing
        ' With identifyEmployee set to osuser, an argument of 1 logs in os1. An argument of 2 ends
        ' with exit code 1 and a box naming the OS account.
        Assert.Equal(0, RunWithSettings("osuser", "<ConfigValue name=""identifyEmployee"">osuser</ConfigValue>", output, "osuser", "1"))
        Assert.Contains("logged in: os1", output)
        Assert.Equal(1, RunWithSettings("osuser2", "<ConfigValue name=""identifyEmployee"">osuser</ConfigValue>", output, "osuser", "2"))
        Assert.Contains("BOX: No single employee was found for the account " & Environment.UserName & ". Please contact your administrator.", output)
        ' With osuser+domain the account is written as user/domain, and the run also ends with 1.
        Assert.Equal(1, RunWithSettings("osdomain", "<ConfigValue name=""identifyEmployee"">osuser+domain</ConfigValue>", output, "osuser", "1"))
        Assert.Contains("account " & Environment.UserName & "/" & Environment.UserDomainName & ".", output)
    End Sub

    <Fact>
    Public Sub ListOpensNewAndExistingTickets()
        Using lst As TaskListBehindLicence = OpenTaskList()
            lst.choiceSelect.SelectedIndex = 2
            ' btnNew opens a detail form; after it saves, the new ticket shows in the list exactly
            ' once.
            AnswerNext(Of frmTaskDetail)(Sub(d)
                                             d.txt_Short.Text = "from the list"
                                             d.btnOk.PerformClick()
                                         End Sub)
            lst.btnNew.PerformClick()
            Dim dt As DataTable = CType(lst.grdTaskList.DataSource, DataTable)
            Dim found As DataRow() = dt.Select("tskShort='from the list'")
            Assert.Equal(1, found.Length)
            Dim id As String = CStr(found(0)("tskTaskID"))
            Dim menu As frmContextMenu = CType(lst.grdTaskList.ContextMenu, frmContextMenu)
            ' The context menu acts on rowNumber, which is set here to the ticket's index in
            ' dt.Rows.
            menu.rowNumber = Array.IndexOf(dt.Rows.Cast(Of DataRow).ToArray, found(0))
            Dim opened As String = Nothing
            AnswerNext(Of frmTaskDetail)(Sub(d)
                                             opened = d.txt_Task.Text
                                             d.txt_Short.Text = "changed in detail"
                                             d.btnOk.PerformClick()
                                         End Sub)
            ' detItem opens that ticket, and the change saved there shows in the list once the
            ' form closes.
            menu.detItem.PerformClick()
            Assert.Equal(id, opened)
            Assert.Equal(1, CType(lst.grdTaskList.DataSource, DataTable).Select("tskShort='changed in detail'").Length)
        End Using
    End Sub

End Class
