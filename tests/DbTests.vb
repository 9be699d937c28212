Imports System.IO

Public Class DbTests

    ''' <summary>
    ''' This is the same single start as in ConfigTests, so these tests run against the database
    ''' created afresh for this process.
    ''' </summary>
    Public Sub New()
        StartBehindLicence()
    End Sub

    <Fact>
    Public Sub FirstStartFillsTheEmptyDatabase()
        ' The start deleted WinHelpDesk.mdb, so it exists again only because the start made it; it
        ' holds TestUser as admin and supervisor, and client "00" with the short name "---".
        Assert.True(File.Exists(Path.Combine(BinDir, "WinHelpDesk.mdb")))
        Dim emp As DataTable = selectRows("Employee", "empShort='TestUser'")
        Assert.Equal(1, emp.Rows.Count)
        Assert.True(CBool(emp.Rows(0)("empIsAdmin")) And CBool(emp.Rows(0)("empIsSupervisor")))
        Assert.Equal("---", selectRows("Client", "cltClientID='00'").Rows(0)("cltShort"))
    End Sub

    <Fact>
    Public Sub NewIdsCarryTheClientPrefix()
        ' A new id is the two-digit current client followed by ten digits, so with client "00" it
        ' matches ^00 and ten digits.
        Dim cus As String = rowInsert("Customer", "cusShort", "'idTest'")
        Assert.Matches("^00[0-9]{10}$", cus)
        setConfigValue("actualClient", "", "05")
        Try
            ' "$id$" is replaced by the new row's own id, so the task becomes its own main task,
            ' as the next two asserts check.
            Dim tsk As String = rowInsert("Task", "tskTaskIDMain, tskStatus, tskShort", "'$id$', '-', 'client 5'")
            Assert.Matches("^05[0-9]{10}$", tsk)
            Assert.Equal(tsk, selectRows("Task", "tskTaskID='" & tsk & "'").Rows(0)("tskTaskIDMain"))
            Assert.Equal(tsk, rowGetId4SecondaryKey("Task", "tskShort", "'client 5'"))
        Finally
            ' Client "00" is restored even when an assert fails, because later tests expect ids
            ' with that prefix.
            setConfigValue("actualClient", "", "00")
        End Try
        ' Once the client is back to "00", the task made under client "05" is not found and "" is
        ' returned, while the customer made under "00" still is.
        Assert.Equal("", rowGetId4SecondaryKey("Task", "tskShort", "'client 5'"))
        Assert.Equal(cus, rowGetId4SecondaryKey("Customer", "cusShort", "'idTest'"))
    End Sub

    <Fact>
    Public Sub UpdateAndDeleteCheckTheRevision()
        ' A new row starts at revision 1. The update with 1 succeeds and raises it to 2, so the
        ' second update and the delete, both still passing 1, throw and change nothing.
        Dim id As String = rowInsert("Customer", "cusShort, cusName", "'revTest', 'one'")
        rowUpdate("Customer", id, 1, "cusName='two'")
        Assert.Throws(Of AppExceptionRowChangedInMeantime)(Sub() rowUpdate("Customer", id, 1, "cusName='three'"))
        Assert.Throws(Of AppExceptionRowChangedInMeantime)(Sub() rowDelete("Customer", id, 1))
        Dim row As DataRow = selectRows("Customer", "cusCustomerID='" & id & "'").Rows(0)
        Assert.Equal("two", row("cusName"))
        Assert.Equal(2L, CLng(row("cusRev")))
        rowDelete("Customer", id, 2)
        Assert.Equal(0, selectRows("Customer", "cusCustomerID='" & id & "'").Rows.Count)
    End Sub

    <Fact>
    Public Sub TaskQueriesJoinWhatTheirFieldsName()
        ' One employee serves as both doer and supervisor, so superEmpShort and doerEmpShort reach
        ' the same row through different links of the task.
        Dim emp As String = rowInsert("Employee", "empShort", "'joinEmp'")
        Dim cus As String = rowInsert("Customer", "cusShort", "'joinCus'")
        Dim cct As String = rowInsert("Contract", "cctShort, cctCustomerID", "'joinCct', '" & cus & "'")
        Dim tsk As String = rowInsert("Task", "tskTaskIDMain, tskStatus, tskShort, tskEmployeeIDDoer", "'$id$', 'A', 'joinTask', '" & emp & "'")
        rowInsert("MainTaskInfo", "mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", "'" & tsk & "', '" & cus & "', '" & cct & "', '" & emp & "'")
        Dim row As DataRow = selectRows("Task", "tskTaskID='" & tsk & "'", "tskShort, cusShort, cctShort, superEmpShort, doerEmpShort, mtiContractID").Rows(0)
        Assert.Equal(New Object() {"joinTask", "joinCus", "joinCct", "joinEmp", "joinEmp", cct}, row.ItemArray)
        ' A plain empShort is refused for Task, since only the role-specific names are accepted
        ' there.
        Dim ex As Exception = Assert.Throws(Of AppException)(Sub() selectRows("Task", "", "tskShort, empShort"))
        Assert.Equal("This field cannot be selected here: empShort", ex.Message)
        Assert.Equal("joinCus", selectRows("Contract", "cctContractID='" & cct & "'", "cctShort, cusShort").Rows(0)("cusShort"))
    End Sub

    <Fact>
    Public Sub GridChangesAreStoredWithEncodedPasswords()
        ' One storeAllChanges call writes an edited row, a deleted row and a new row at once.
        rowInsert("Employee", "empShort, empName", "'gridA', 'a'")
        rowInsert("Employee", "empShort, empName", "'gridB', 'b'")
        Dim dt As DataTable = selectRows("Employee", "empShort LIKE 'grid%'", "", "empShort")
        dt.Rows(0)("empName") = "changed"
        dt.Rows(1).Delete()
        Dim nr As DataRow = dt.NewRow
        nr("empShort") = "gridC"
        nr("empPw") = "secret"
        dt.Rows.Add(nr)
        storeAllChanges("Employee", dt)
        dt = selectRows("Employee", "empShort LIKE 'grid%'", "", "empShort")
        Assert.Equal(2, dt.Rows.Count)
        Assert.Equal("changed", dt.Rows(0)("empName"))
        ' The edited row's revision goes from 1 to 2, and the new row's password is stored as
        ' encodePw1 of it rather than as typed.
        Assert.Equal(2L, CLng(dt.Rows(0)("empRev")))
        Assert.Equal("gridC", dt.Rows(1)("empShort"))
        Assert.Equal(encodePw1("secret"), dt.Rows(1)("empPw"))
        Assert.NotEqual("secret", dt.Rows(1)("empPw"))
        ' storeAllChanges refuses LongTextMain, and it refuses selections that lack the revision
        ' column or the id column.
        Assert.Throws(Of AppException)(Sub() storeAllChanges("LongTextMain", selectRows("LongTextMain")))
        Assert.Throws(Of AppException)(Sub() storeAllChanges("Employee", selectRows("Employee", "", "empEmployeeID, empShort")))
        Assert.Throws(Of AppException)(Sub() storeAllChanges("Employee", selectRows("Employee", "", "empRev, empShort")))
    End Sub

    <Fact>
    Public Sub LongTextsRoundTripQuotesBackslashesAndBraces()
        ' The text holds a single quote, backslashes, braces and acute accents, all of which must
        ' come back unchanged.
        Dim text As String = "it's a \path\ {rtf} ´x´"
        Dim id As String = longtextInsert(text)
        Dim lt As LongText = longtextRead(id)
        Assert.Equal(text, lt.Text)
        lt.Text = "second 'text'"
        longtextUpdate(lt)
        Assert.Equal("second 'text'", longtextRead(id).Text)
        ' the object keeps up with its own updates
        lt.Text = "third"
        longtextUpdate(lt)
        Assert.Equal("third", longtextRead(id).Text)
        ' other is read after lt's last update; updating it raises the revision again, so lt is
        ' now stale and its update throws.
        Dim other As LongText = longtextRead(id)
        longtextUpdate(other)
        Assert.Throws(Of AppExceptionRowChangedInMeantime)(Sub() longtextUpdate(lt))
        ' The delete goes through the current copy, and reading the id afterwards returns Nothing.
        longtextDelete(other)
        Assert.Null(longtextRead(id))
    End Sub

    <Fact>
    Public Sub NewRowOfAKeyTableKeepsItsKey()
        ' MainTaskInfo is keyed by the task id; the new row keeps the id it was given, and exactly
        ' one row exists for it after storing.
        Dim tsk As String = rowInsert("Task", "tskTaskIDMain, tskStatus, tskShort", "'$id$', '-', 'keyed'")
        Dim dt As DataTable = selectRows("MainTaskInfo", "mtiTaskID='" & tsk & "'")
        Dim nr As DataRow = dt.NewRow
        nr("mtiTaskID") = tsk
        dt.Rows.Add(nr)
        storeAllChanges("MainTaskInfo", dt)
        Assert.Equal(tsk, dt.Rows(0)("mtiTaskID"))
        Assert.Equal(1, selectRows("MainTaskInfo", "mtiTaskID='" & tsk & "'").Rows.Count)
    End Sub

    <Fact>
    Public Sub MailIsStoredAsTicket()
        ' The title comes from the "Short:" line with its spaces trimmed; that line is left out of
        ' the problem text, and the remaining lines are joined with vbLf after a header of three
        ' lines.
        mailAnalyseAndStore("Hello" & vbCrLf & "  Short:  Printer down" & vbCrLf & "it's broken", "a@b.example", "Subject line")
        Dim row As DataRow = selectRows("Task", "tskShort='Printer down'", "tskTaskID, tskStatus, tskPriority, tskTextIDProblem, tskDateEntered").Rows(0)
        Assert.Equal("-", row("tskStatus"))
        Assert.IsType(Of DateTime)(row("tskDateEntered"))
        Dim text As String = longtextRead(CStr(row("tskTextIDProblem"))).Text
        Assert.Equal("Received by mail" & vbLf & "From: a@b.example" & vbLf & "Subject: Subject line" & vbLf & "Hello" & vbLf & "it's broken", text)
        Assert.Equal(1, selectRows("MainTaskInfo", "mtiTaskID='" & CStr(row("tskTaskID")) & "'").Rows.Count)
        ' without a trigger line the title stays empty
        mailAnalyseAndStore("no trigger here", "c@d.example", "Other subject")
        ' Exactly one task has an empty title, so none of the earlier tests left one.
        Assert.Equal(1, selectRows("Task", "tskShort=''", "tskTaskID").Rows.Count)
    End Sub

End Class
