Imports System.IO

Public Class SwitchTests

    <Fact>
    Public Sub ClearDbEmptiesEveryTable()
        Dim dir As String = NewDir("cldb")
        Dim output As String = Nothing
        ' The first run's exit code is not checked. The second run then reports one customer, so
        ' its count rests on what the first run left in the database.
        RunChild(dir, output, "db")
        Assert.Equal(0, RunChild(dir, output, "db"))
        Assert.Contains("customers 1", output)
        ' A run with -Tcldb clears the tables and still prints the count, which is now zero.
        Assert.Equal(0, RunChild(dir, output, "db", "-Tcldb"))
        Assert.Contains("customers 0", output)
    End Sub

    <Fact>
    Public Sub DestructiveBaseTestsLogTheirResultsAndEnd()
        Dim dir As String = NewDir("di1")
        Dim output As String = Nothing
        ' With -Tdi1 the child runs the destructive base tests, writes their results to the log
        ' and exits with 0 without printing any customer count.
        Assert.Equal(0, RunChild(dir, output, "db", "-Tdi1"))
        Assert.DoesNotContain("customers", output)
        Dim log As String = File.ReadAllText(Path.Combine(dir, "calratorHelp.to"))
        Assert.Contains("testDbDestructiveBaseTests: Start", log)
        Assert.Contains("ClientIds (last shold be ''):01/02/03/", log)
        Assert.Contains("diDBe>Task: ", log)
    End Sub

    <Fact>
    Public Sub DumpAfterInitWritesEveryTable()
        Dim dir As String = NewDir("dmp")
        Dim output As String = Nothing
        Assert.Equal(0, RunChild(dir, output, "db", "-Tdmpdbs", "-To"))
        ' The log is read with code page 1252 rather than the UTF-8 default of ReadAllText, so its
        ' bytes decode as single-byte text.
        Dim log As String = File.ReadAllText(Path.Combine(dir, "calratorHelp.to"), Text.Encoding.GetEncoding(1252))
        ' Each of these nine tables must appear in the dump, and the dump must include the
        ' TestUser employee.
        For Each table As String In New String() {"Client", "Contract", "Customer", "Employee", "IdFactory", "LongTextMain", "MainTaskInfo", "Task", "WorkUnit"}
            Assert.Contains("S>" & table & ": ", log)
        Next
        Assert.Contains("TestUser", log)
    End Sub

    <Fact>
    Public Sub ScriptRunsItsStatementsThenEnds()
        Dim dir As String = NewDir("dbskr")
        ' The script mixes a '--' comment line, a trailing '#' comment, a statement split over two
        ' lines and ended by ';', and a DROP of a table that does not exist.
        File.WriteAllText(Path.Combine(dir, "script.sql"), "-- test data" & vbLf & "INSERT INTO Customer (cusCustomerID, cusRev, cusShort) # a comment" & vbLf & "  VALUES ('000000000077', 1, 'fromScript');" & vbLf & "DROP TABLE NoSuchTable;" & vbLf)
        Dim output As String = Nothing
        ' The failing DROP ends the run with exit code 1 and a message box in the output. The next
        ' plain run still counts one customer, so the INSERT before the DROP stayed.
        Assert.Equal(1, RunChild(dir, output, "db", "-Tdbskr", Path.Combine(dir, "script.sql")))
        Assert.Contains("MSGBOX", output)
        Assert.Equal(0, RunChild(dir, output, "db"))
        Assert.Contains("customers 1", output)
    End Sub

    ''' <summary>
    ''' Builds a fresh directory holding KLV/test&lt;name&gt; with the database input t_DbIn and the
    ''' command input t_CmdIn, plus a separate working directory run/here with ConfigInternal.Xml
    ''' copied in. It then runs the child there with -Tauto and name, checks the exit code, and
    ''' returns the fresh directory so callers can read the outputs.
    ''' </summary>
    Private Shared Function RunAuto(ByVal name As String, ByVal cmdIn As String, ByVal exitCode As Integer, ByRef output As String) As String
        Dim dir As String = NewDir("auto")
        Dim klv As String = Path.Combine(dir, "KLV", "test" & name)
        Dim cwd As String = Path.Combine(dir, "run", "here")
        Directory.CreateDirectory(klv)
        Directory.CreateDirectory(cwd)
        File.Copy(Path.Combine(BinDir, "ConfigInternal.Xml"), Path.Combine(cwd, "ConfigInternal.Xml"))
        ' The first two lines insert a ticket and its MainTaskInfo. Loading the '!rD' line fails,
        ' and the test that reads the log checks that this failure is logged together with the
        ' line.
        File.WriteAllText(Path.Combine(klv, "t_DbIn"), "rI|Task|tskTaskIDMain, tskStatus, tskShort, tskEmployeeIDDoer|'$id$', 'A', 'loaded', '000000000001'  # a ticket" & vbLf & _
            "rI|MainTaskInfo|mtiTaskID|'000000000001'" & vbLf & "!rD|Task|000000000001|7" & vbLf)
        File.WriteAllText(Path.Combine(klv, "t_CmdIn"), cmdIn)
        Assert.Equal(exitCode, RunChildIn(dir, cwd, output, "behind", "-Tauto", name))
        Return dir
    End Function

    <Fact>
    Public Sub AutoTestLogsInOpensATicketTypesAndStores()
        Dim output As String = Nothing
        ' Slep waits the given milliseconds so each form can open before the next command. The two
        ' Term lines, one bare and one with text, each leave a termination line in t_CmdOut.
        Dim dir As String = RunAuto("1", "Text|frmLogin|txtName|TestUser" & vbLf & "ClkB|frmLogin|btnOk" & vbLf & "Slep|3000" & vbLf & _
            "ClkB|frmTaskList|mnu_Detail" & vbLf & "Slep|3000" & vbLf & "Text|frmTaskDetail|txt_Short|typed by the driver" & vbLf & _
            "ClkB|frmTaskDetail|btnOk" & vbLf & "Slep|1000" & vbLf & "Term" & vbLf & "Term|done" & vbLf, 0, output)
        Dim cmdOut As String = File.ReadAllText(Path.Combine(dir, "KLV", "test1", "t_CmdOut"))
        Assert.Contains("Testcmd: Text|frmTaskDetail|txt_Short|typed by the driver", cmdOut)
        ' After 'Terminated by Command' come two blanks and then the Term text, which is empty for
        ' the bare Term.
        Assert.Matches("clTestDriver: Terminated by Command  \r?\n", cmdOut)
        Assert.Contains("clTestDriver: Terminated by Command  done", cmdOut)
        Assert.DoesNotContain(" E *Test*", cmdOut)
        Dim log As String = File.ReadAllText(Path.Combine(dir, "run", "here", "calratorHelp.to"), Text.Encoding.GetEncoding(1252))
        Assert.Contains("TestException DBloader Line:!rD|Task|000000000001|7", log)
        Assert.Contains("E>Task: ", log)
        ' A plain db run afterwards finds the task titled by the driver, so the typed short title
        ' was stored.
        Assert.Equal(0, RunChild(dir, output, "db"))
        Assert.Contains("tasks typed by the driver", output)
    End Sub

    <Fact>
    Public Sub AutoTestStopsAtAnUnknownCommandOrForm()
        Dim output As String = Nothing
        Dim dir As String = RunAuto("2", "# only a comment" & vbLf & "Text|frmNoSuch|txtName|x" & vbLf & "Bogus" & vbLf, 1, output)
        Dim cmdOut As String = File.ReadAllText(Path.Combine(dir, "KLV", "test2", "t_CmdOut"))
        Assert.Contains("Abort from TestDriver: Text: Form not active: frmNoSuch (line:2)", cmdOut)
        Assert.DoesNotContain("Bogus", cmdOut)
    End Sub

End Class
