Imports System.IO

''' <summary>
''' Test helpers. Run as a program (Tests.exe SCENARIO [switches]) it is the child process of the
''' tests whose module state (settings, database, switches) must start afresh.
''' </summary>
Public Module Harness

    Public ReadOnly BinDir As String = AppDomain.CurrentDomain.BaseDirectory
    Private started As Boolean = False

    Public Function Main(ByVal args() As String) As Integer
        ' Each message box is answered, and its text printed, so no run waits for a person.
        AnswerAll(Of frmCustMsgBox)(Sub(f) Console.WriteLine("BOX: " & f.txtTextMain.Text))
        ' and so is each of Mono's own message boxes (MsgBox)
        Dim msgBoxes As New Timer With {.Interval = 100}
        AddHandler msgBoxes.Tick, Sub()
                                      For Each f As Form In Application.OpenForms
                                          If f.GetType.Name = "MessageBoxForm" Then
                                              Console.WriteLine("MSGBOX")
                                              f.Close()
                                              Exit For
                                          End If
                                      Next
                                  End Sub
        msgBoxes.Start()
        Select Case args(0)
            Case "licopt"
                For Each opt As String In New String() {"False", "True"}
                    Dim lic As New Hashtable
                    lic("optClientHandling") = opt
                    Try
                        modConfig.licenceKeyCfgLoad(lic)
                        Console.WriteLine("with option: ok")
                    Catch ex As AppException
                        Console.WriteLine("without option: " & ex.Message)
                    End Try
                Next
                Return 0
            Case "usercfg"
                If modConfig.checkConfigExists("screenPosX") Then
                    Console.WriteLine("read: " & getConfigInt("screenPosX") & "/" & getConfigInt("columnWidth", "frmX.Col") & "/" & getConfigStr("lastEmployeeShort"))
                Else
                    setConfigValue("screenPosX", "", "123")
                    setConfigValue("columnWidth", "frmX.Col", "77")
                    setConfigValue("lastEmployeeShort", "", "<a&b>")
                    modConfig.userCfgWrite()
                End If
                Return 0
            Case "newdetail"
                StartBehindLicence(False)
                rowInsert("Customer", "cusShort", "'cusF'")
                rowInsert("Contract", "cctShort, cctCustomerID", "'cctF', '000000000001'")
                rowInsert("Employee", "empShort, empIsSupervisor", "'doerF', true")
                LogInAs("TestUser")
                Dim frm As New frmTaskDetail
                CType(frm, Form).Show()
                Console.WriteLine(String.Format("doer={0}/{1} supv={2}/{3} cus={4}/{5} cct={6} sts={7}", frm.cmb_Employee.Text, frm.cmb_Employee.Enabled, _
                    frm.cmb_Supervisor.Text, frm.cmb_Supervisor.Enabled, frm.cmb_Customer.Text, frm.cmb_Customer.Enabled, frm.cmb_Contract.Text, frm.rowValues.getTskStatus))
                Return 0
            Case "noviews"
                StartBehindLicence(False)
                Dim lst As TaskListBehindLicence = OpenTaskList()
                lst.btnOK.PerformClick()
                AnswerNext(Of frmTaskDetail)(Sub(d) d.Close())
                lst.btnNew.PerformClick()
                Console.WriteLine("views " & lst.choiceSelect.Items.Count)
                Return 0
            Case "osuser"
                StartBehindLicence(False)
                For i As Integer = 1 To CInt(args(1))
                    rowInsert("Employee", "empShort, empNTuser", "'os" & i & "', '" & Environment.UserName & "'")
                Next
                Dim lst As New TaskListBehindLicence
                Console.WriteLine("logged in: " & getConfigStr("actualEmployeeShort"))
                Return 0
            Case "db"
                StartBehindLicence(False)
                Console.WriteLine("customers " & selectRows("Customer").Rows.Count)
                Console.WriteLine("tasks " & String.Join(",", selectRows("Task", "", "tskShort", "tskShort").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))))
                rowInsert("Customer", "cusShort", "'c'")
                Return 0
            Case "main"
                Return modMain.Main(args)
            Case "behind"
                StartBehindLicence(False)
                If modCmdlTestflags.enabled_Tauto Then clTestDriver.Start(modCmdlTestflags.TautoCmdIn, modCmdlTestflags.TautoCmdOut)
                Dim frmMain As New TaskListBehindLicence
                frmMain.ShowDialog()
                If modCmdlTestflags.enabled_TdmpDBe Then modDB.testDumpDB("MainEnd", "E")
                modDB.closeDB()
                modConfig.userCfgWrite()
                Return 0
        End Select
        Return 2
    End Function

    ''' <summary>
    ''' Does what modMain.Main does after initLicence (shared/NOTES.md), once a process. In the
    ''' tests' own process the database and the user settings start empty.
    ''' </summary>
    Public Sub StartBehindLicence(Optional ByVal fresh As Boolean = True)
        If started Then Return
        started = True
        If fresh Then
            File.Delete(Path.Combine(BinDir, "WinHelpDesk.mdb"))
            File.Delete(Path.Combine(BinDir, Environment.UserName & ".xml"))
        End If
        modConfig.initConfig()
        modConfig.languageSet()
        modResource.resInitialize()
        modDB.initDB()
    End Sub

    ''' <summary>Runs handler on every form of type T that opens from now on.</summary>
    Public Function AnswerAll(Of T As Form)(ByVal handler As Action(Of T)) As Timer
        Dim done As New List(Of Form)
        Dim tick As New Timer With {.Interval = 100}
        AddHandler tick.Tick, Sub()
                                  For Each f As Form In Application.OpenForms
                                      If TypeOf f Is T AndAlso f.Visible AndAlso Not done.Contains(f) Then
                                          done.Add(f)
                                          handler(CType(CObj(f), T))
                                          If TypeOf f Is frmCustMsgBox Then f.Close()
                                          Exit For
                                      End If
                                  Next
                              End Sub
        tick.Start()
        Return tick
    End Function

    ''' <summary>Runs handler on the next form of type T that opens, once.</summary>
    Public Sub AnswerNext(Of T As Form)(ByVal handler As Action(Of T))
        Dim tick As Timer = Nothing
        tick = AnswerAll(Of T)(Sub(f)
                                   tick.Stop()
                                   handler(f)
                               End Sub)
    End Sub

    ''' <summary>Collects the main texts of the message boxes that open from now on, closing each.</summary>
    Public Function CollectBoxes() As List(Of String)
        boxTexts.Clear()
        If boxTimer Is Nothing Then boxTimer = AnswerAll(Of frmCustMsgBox)(Sub(f) boxTexts.Add(f.txtTextMain.Text))
        Return boxTexts
    End Function
    Private boxTimer As Timer
    Private ReadOnly boxTexts As New List(Of String)

    ''' <summary>
    ''' Copies the built program into a folder of its own, runs Tests.exe there with args and
    ''' returns its exit code; output gets what it printed.
    ''' </summary>
    Public Function RunChild(ByVal dir As String, ByRef output As String, ByVal ParamArray args() As String) As Integer
        Return RunChildIn(dir, dir, output, args)
    End Function

    ''' <summary>As RunChild, with the working folder cwd.</summary>
    Public Function RunChildIn(ByVal dir As String, ByVal cwd As String, ByRef output As String, ByVal ParamArray args() As String) As Integer
        Directory.CreateDirectory(cwd)
        For Each f As String In Directory.GetFiles(BinDir)
            Dim name As String = Path.GetFileName(f)
            If Not (name.EndsWith(".mdb") OrElse name = Environment.UserName & ".xml" OrElse name.EndsWith(".to")) AndAlso Not File.Exists(Path.Combine(dir, name)) Then
                File.Copy(f, Path.Combine(dir, name))
            End If
        Next
        Dim psi As New ProcessStartInfo("mono", Path.Combine(dir, "Tests.exe") & " " & String.Join(" ", args))
        psi.WorkingDirectory = cwd
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        Using p As Process = Process.Start(psi)
            Dim reading As Threading.Tasks.Task(Of String) = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(60000) Then p.Kill()
            output = reading.Result
            p.WaitForExit()
            Return p.ExitCode
        End Using
    End Function

    ''' <summary>As RunChild, in a new folder whose Config.Xml also holds settings.</summary>
    Public Function RunWithSettings(ByVal name As String, ByVal settings As String, ByRef output As String, ByVal ParamArray args() As String) As Integer
        Dim dir As String = NewDir(name)
        Dim cfg As String = File.ReadAllText(Path.Combine(BinDir, "Config.Xml"))
        ' the first entry of a key wins, so a key given here replaces the shipped one
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(settings, "name=""(\w+)""")
            cfg = System.Text.RegularExpressions.Regex.Replace(cfg, "<ConfigValue name=""" & m.Groups(1).Value & """>[^<]*</ConfigValue>", "")
        Next
        File.WriteAllText(Path.Combine(dir, "Config.Xml"), cfg.Replace("</calratorConfig>", settings & "</calratorConfig>"))
        Return RunChild(dir, output, args)
    End Function

    ''' <summary>Runs a statement on modDB's own connection, as a database administrator would.</summary>
    Public Sub ExecSql(ByVal sql As String)
        Dim conn As Object = GetType(modDB).GetField("dbConn", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
        Dim cmd As Object = Activator.CreateInstance(conn.GetType.Assembly.GetType("System.Data.OleDb.OleDbCommand"), sql, conn)
        cmd.ExecuteNonQuery()
    End Sub

    Public Function NewDir(ByVal name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "whd-" & name & "-" & Guid.NewGuid().ToString("N").Substring(0, 8))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Sets the logged-in employee as frmLogin does.</summary>
    Public Sub LogInAs(ByVal name As String)
        Dim emp As DataRow = selectRows("Employee", "empShort='" & name & "'").Rows(0)
        setConfigValue("actualEmployeeID", "", CStr(emp("empEmployeeID")))
        setConfigValue("actualEmployeeShort", "", name)
        setConfigValue("actualEmployeeIsAdmin", "", CStr(emp("empIsAdmin")))
        setConfigValue("actualEmployeeIsSupervisor", "", CStr(emp("empIsSupervisor")))
    End Sub

    ''' <summary>Logs name in at the next login dialog and opens the ticket list.</summary>
    Public Function OpenTaskList(Optional ByVal name As String = "TestUser", Optional ByVal pw As String = "") As TaskListBehindLicence
        AnswerNext(Of frmLogin)(Sub(f)
                                    f.txtName.Text = name
                                    f.txtPassword.Text = pw
                                    f.btnOk.PerformClick()
                                End Sub)
        ' the list opens with the first view, which asks for nothing
        setConfigValue("lastTaskOverviewSelect", "", "1mine")
        Dim lst As New TaskListBehindLicence
        CType(lst, Form).Show()
        Return lst
    End Function

End Module

''' <summary>
''' The ticket list behind its licence check (shared/NOTES.md): OnLoad does what frmTaskList_Load
''' does after the check.
''' </summary>
Public Class TaskListBehindLicence
    Inherits frmTaskList
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Me.Icon = appIcon
        Me.Text = appNameShow & ": " & resGetString("#licTempLicenceDays", licDaysToRun)
    End Sub
End Class

''' <summary>The customers behind their licence check: OnLoad does what frmCustomer_Load does after it.</summary>
Public Class CustomerBehindLicence
    Inherits frmCustomer
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Me.Icon = appIcon
        Dim dt As DataTable = selectRows("Customer", "", "", "cusShort", "")
        dt.Columns("cusShort").AllowDBNull = False
        grdCustomer.SetDataBinding(dt, "")
        GetType(frmCustomer).GetField("frmHelper", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Me, New clFormHelper(Me.Name, grdCustomer, "Customer", "cusShort"))
    End Sub
End Class

''' <summary>The employees behind their licence check: OnLoad does what frmEmployee_Load does after it.</summary>
Public Class EmployeeBehindLicence
    Inherits frmEmployee
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        Me.Icon = appIcon
        Dim dt As DataTable = selectRows("Employee", , , "empShort")
        dt.Columns("empShort").AllowDBNull = False
        grdEmployee.SetDataBinding(dt, "")
        GetType(frmEmployee).GetField("frmHelper", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(Me, New clFormHelper(Me.Name, grdEmployee, "Employee", "empShort"))
        initTest()
    End Sub
End Class
