' Shows and edits one ticket, which is a Task row plus, for a main ticket, its MainTaskInfo row,
' together with its problem and solution rich texts and a grid of its work units. Each of the
' three constructors picks a start state (a blank new main ticket, a stored ticket loaded by ID,
' or a new sub-ticket under a loaded one) and runs newMainInit, existingInit or subTskInit to fill
' rowValues, then myInit to fill the controls from it. The nested rowVal object is the state
' shared by the combo handlers, the store path and the work-unit buttons. storeAllChanges writes
' the long texts, inserts the task if it is new, updates MainTaskInfo, then updates Task, passing
' the kept revision numbers to rowUpdate and raising them by one after each update.
Imports selviLin
Imports selviLin.modDB
Imports selviLin.modResource
Imports selviLin.clTestDriver
Imports selviLin.modConfig
Imports selviLin.modLogger
Imports selviLin.frmCustMsgBox
Imports selviLin.modAbortApp
Imports System.Data.OleDb
Imports Microsoft.Win32

Public Class frmTaskDetail

    ''' <summary>
    ''' Replaced by a new clFormHelper bound to this form and the work-unit grid on each
    ''' fillWorkUnit, existingInit and subTskInit call; the parameterless instance made in New()
    ''' serves newMainInit's getForceNr call, which runs before any of those.
    ''' </summary>
    Private frmHelper As clFormHelper
    Private myContext As frmContextMenu

    ''' <summary>
    ''' Working state of the ticket: new, main and sub-ticket flags, the IDs of doer, customer,
    ''' contract, supervisor and long texts, and the revision numbers. Every store and every combo
    ''' handler goes through this one object.
    ''' </summary>
    Protected Friend rowValues As New rowVal


    ''' <summary>
    ''' Task ID last given to fillWorkUnit; showWorkUnitDetail reloads the grid with it. The
    ''' new-ticket buttons set it to "" while rowValues still holds the previous task number.
    ''' </summary>
    Private taskNr As String     ' Internal Task-Number

    ''' <summary>
    ''' Last stored problem text; hasProTextChanged compares the RTF box against its Text, so it is
    ''' read whenever a problem ID is known.
    ''' </summary>
    Private problemLongText As LongText
    ''' <summary>
    ''' Last stored solution text, used the same way by hasSolTextChanged.
    ''' </summary>
    Private solutionLongText As LongText

    ''' <summary>
    ''' Opens a blank new main ticket. frmHelper is created first because newMainInit calls
    ''' getForceNr on it, and newMainInit must run before myInit, which branches on the new-task
    ''' flag it sets.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Init
        'The formhelper is assigned to every ticket Form and is usefull during Initialisation
        frmHelper = New clFormHelper

        'Add any initialization after the InitializeComponent() call

        Call logMsg(logSeverity.sevTest, LogClass.classTest, resGetString("#loadfrmTaskDetail", Nothing, Nothing, Nothing, Nothing, Nothing))

        newMainInit()

        myInit()

        ' Bugfix button nach schliessen eines TicketForms WorkUnitNew gedrueckt kein entries for workunits con
        If btn_wuNew.Enabled = True Then
            btn_wuNew.Enabled = False
        End If


        ' Only a supervisor, as set in config, may change the doer; for anyone else the combo is
        ' disabled.
        If Not getConfigBool("actualEmployeeIsSupervisor", "") Then
            Me.cmb_Employee.Enabled = False
        End If

        ' With client handling off in config, the client combo and its label are hidden, not
        ' merely disabled.
        If Not getConfigBool("clientHandling", "") Then
            Me.cmb_Client.Visible = False
            Me.lbl_ClientNr.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Opens a stored ticket. Single quotes in the ID are doubled before it goes into the filter,
    ''' and an unknown ID leaves no Rows(0) to take, so it throws here before the form is set up.
    ''' </summary>
    Public Sub New(ByVal taskID As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Get the data row of the task with task id taskID.
        Dim myRow As DataRow = modDB.selectRows("Task", "tskTaskID = '" & Replace(taskID, "'", "''") & "'", "", "", "").Rows(0)

        'Add any initialization after the InitializeComponent() call

        Call logMsg(logSeverity.sevTest, LogClass.classTest, resGetString("#loadfrmTaskDetail", Nothing, Nothing, Nothing, Nothing, Nothing))

        ' existingInit creates frmHelper through fillWorkUnit, so it must come before myInit,
        ' which uses frmHelper at once.
        existingInit(myRow)

        myInit()

        ' Same supervisor and client gating as the parameterless constructor.
        If Not getConfigBool("actualEmployeeIsSupervisor", "") Then
            Me.cmb_Employee.Enabled = False
        End If

        If Not getConfigBool("clientHandling", "") Then
            Me.cmb_Client.Visible = False
            Me.lbl_ClientNr.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Opens a new sub-ticket under the loaded task. subTskInit ends with both new flags True
    ''' whatever the argument, so myInit takes its initValues branch; the argument here only decides
    ''' whether the work-unit button is switched off below.
    ''' </summary>
    Public Sub New(ByVal taskID As String, ByVal _newSubTask As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Get the data row of the task with task id taskID.
        Dim myRow As DataRow = modDB.selectRows("Task", "tskTaskID = '" & Replace(taskID, "'", "''") & "'", "", "", "").Rows(0)

        'Add any initialization after the InitializeComponent() call

        Call logMsg(logSeverity.sevTest, LogClass.classTest, resGetString("#loadfrmTaskDetail", Nothing, Nothing, Nothing, Nothing, Nothing))

        subTskInit(myRow, _newSubTask)

        myInit()

        ' Bugfix:
        '   button "new workunit" is active during "new sub-ticket" steps
        If _newSubTask = True Then
            If btn_wuNew.Enabled = True Then
                btn_wuNew.Enabled = False
            End If
        End If

        If Not getConfigBool("actualEmployeeIsSupervisor", "") Then
            Me.cmb_Employee.Enabled = False
        End If

        If Not getConfigBool("clientHandling", "") Then
            Me.cmb_Client.Visible = False
            Me.lbl_ClientNr.Visible = False
        End If

    End Sub

#Region "Fillout Form Item"

    ''' <summary>
    ''' Loads the work units of one task into the grid, ordered by ID, and shows the sum of their
    ''' wunWorkTime in txt_wuTotal, which getUpdateString later writes back as tskWorkTime. Passing
    ''' "" gives whatever units have an empty task ID, normally none, and a total of 0.
    ''' </summary>
    Private Sub fillWorkUnit(ByVal _taskNr As String)

        taskNr = _taskNr

        ' Getting all workunits object row
        Dim dt As DataTable
        dt = modDB.selectRows("WorkUnit", "wunTaskID = '" & escapeQuotes(taskNr) & "'", _
        "wunWorkUnitID, wunTitle, wunWorkTime", "wunWorkUnitID", "")

        Dim r As DataRow
        Dim total As Long = 0
        For Each r In dt.Rows
            ' Late-bound add of each row's time; a DBNull work time cannot convert to Long and
            ' throws. Example: units of 30, 45 and 15 give a total of 90.
            total += r("wunWorkTime")
        Next

        txt_wuTotal.Text = CStr(total)

        grd_WorkUnit.SetDataBinding(dt, "")

        ' A fresh helper is bound to the newly filled grid each time, replacing the previous one.
        frmHelper = New clFormHelper(Me, "frmTaskDetail", grd_WorkUnit, "WorkUnit")

        grd_WorkUnit.Refresh()


    End Sub

#End Region

#Region "Initial Functions"

    ''' <summary>
    ''' Puts rowValues into the new-main-ticket state with status "-", and takes the doer from the
    ''' forceDoer or defaultDoer config through frmHelper. When forceContract is configured, the
    ''' contract combo gets just that contract and the customer combo just its customer.
    ''' </summary>
    Private Sub newMainInit()

        'New MainTask
        rowValues.setNewTask(True)
        rowValues.setMainTask(True)
        rowValues.setNewSubTask(False)

        ' "-" is also the start status used by subTskInit, and showStatus turns it into the text
        ' of #statusText_-.
        rowValues.setTskStatus("-")

        'Set the Employeedoer to the forced or default Employee
        'Look if a special employee is forced to be the doer.
        'Also look if a default employye is defined for doing ticktes.
        rowValues.setEmployeeNr(frmHelper.getForceNr(Me, "forceDoer", "defaultDoer"))

        ' When a special Contract is forced...
        Dim dt As DataTable
        If checkConfigExists("forceContract", "") Then

            rowValues.setContractNr(getConfigStr("forceContract", ""))

            dt = modDB.selectRows("Contract", "cctContractID = '" _
            & escapeQuotes(rowValues.getContractNr()) & "'", "", "cctShort", "")

            Dim r As DataRow

            cmb_Contract.BeginUpdate()
            For Each r In dt.Rows
                ' Each row becomes a ComboHelper that shows the short name and carries the ID,
                ' which the selection handlers read back through getId.
                cmb_Contract.Items.Add(New clFormHelper.ComboHelper(CStr(r("cctShort")), CStr(r("cctContractID"))))

                If CStr(r("cctContractID")).Equals(rowValues.getContractNr()) Then
                    Dim t As Integer
                    ' FindString matches by prefix of the shown text, so the first item whose text
                    ' starts with this short name is selected, and the contract handler fires.
                    t = cmb_Contract.FindString(CStr(r("cctShort")))
                    cmb_Contract.SelectedIndex = t
                End If
            Next
            cmb_Contract.EndUpdate()

            'Find customer 
            cmb_Customer.BeginUpdate()

            ' Read again to get the customer ID of the forced contract.
            dt = modDB.selectRows("Contract", "cctContractID = '" _
                    & escapeQuotes(rowValues.getContractNr()) & "'", "", "cctShort", "")

            ' No row means the configured contract ID does not exist, and the application is
            ' aborted with #wrongForceContract.
            If dt.Rows.Count <> 0 Then
                Dim custID As String
                custID = CStr(dt.Rows(0)("cctCustomerID"))

                dt = modDB.selectRows("Customer", "cusCustomerID = '" & escapeQuotes(custID) & "'", "", "", "")

                ' Only the forced contract's customer is offered. Selecting index 0 fires
                ' cmb_Customer_SelectedIndexChanged, which stores the customer ID and calls
                ' fillContract.
                cmb_Customer.Items.Add(New clFormHelper.ComboHelper(CStr(dt.Rows(0)("cusShort")), CStr(dt.Rows(0)("cusCustomerID"))))
                cmb_Customer.SelectedIndex = 0

                cmb_Customer.EndUpdate()

            Else

                Dim ex As Exception
                ex = New Exception
                Call modAbortApp.AbortApp(ex, "#wrongForceContract", Nothing, Nothing, Nothing, Nothing, Nothing)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies a stored Task row into rowValues, turning each DBNull into "", then reads the
    ''' MainTaskInfo row of its main ticket for supervisor, customer, contract and main revision.
    ''' storeAllChanges also calls it after a failed store, with the row that frmHelper.getConRow
    ''' returns.
    ''' </summary>
    Private Sub existingInit(ByVal _myRow As DataRow)

        Dim dt As DataTable
        Dim r2 As DataRow

        'Show conRow values
        rowValues.myConRow = _myRow
        With _myRow
            rowValues.setTaskNr(CStr(.Item("tskTaskID")))
            ' Fills the grid early and, through fillWorkUnit, creates frmHelper.
            fillWorkUnit(CStr(.Item("tskTaskID")))

            If .Item("tskEmployeeIDDoer") IsNot DBNull.Value Then
                rowValues.setEmployeeNr(CStr(.Item("tskEmployeeIDDoer")))
            Else
                rowValues.setEmployeeNr("")
            End If

            If .Item("tskTaskIDSuper") IsNot DBNull.Value Then
                rowValues.setParentTaskNr(CStr(.Item("tskTaskIDSuper")))
            Else
                rowValues.setParentTaskNr("")
            End If

            If .Item("tskTaskIDMain") IsNot DBNull.Value Then
                rowValues.setMainTaskNr(CStr(.Item("tskTaskIDMain")))
            Else
                rowValues.setMainTaskNr("")
            End If

            If .Item("tskStatus") IsNot DBNull.Value Then
                rowValues.setTskStatus(CStr(.Item("tskStatus")))
            Else
                rowValues.setTskStatus("")
            End If

            If .Item("tskDateTarget") IsNot DBNull.Value Then
                ' The target date goes straight to its text box; unlike the other fields it is not
                ' kept in rowValues.
                txt_TargetDate.Text = CStr(.Item("tskDateTarget"))
            Else
                txt_TargetDate.Text = ""
            End If

        End With

        'set if a main ticket is selected..

        If rowValues.getMainTaskNr.Equals(rowValues.getTaskNr) Then
            rowValues.setMainTask(True)
        Else
            rowValues.setMainTask(False)
        End If

        rowValues.setNewTask(False)

        'Setting values in the main table
        dt = New DataTable("MainTaskInfo")

        ' For a sub-ticket this reads the main ticket's row, so customer, contract and supervisor
        ' come from the main ticket.
        selectRows(dt, "MainTaskInfo", "mtiTaskID = '" & escapeQuotes(rowValues.getMainTaskNr) & "'", "", "", "")
        frmHelper = New clFormHelper(Me, "frmTaskDetail", grd_WorkUnit, "WorkUnit")

        ' With more than one row only an error is logged and no values are taken; with zero rows
        ' the loop does nothing and the earlier values stay.
        If dt.Rows.Count > 1 Or dt.Rows.Count < 0 Then
            logMsg(logSeverity.sevError, LogClass.classNone, _
            "Error while getting values from MainTaskInfo. More/Less then one Record found")
        Else
            For Each r2 In dt.Rows

                If r2.Item("mtiEmployeeIDSupervisor") IsNot DBNull.Value Then
                    rowValues.setSupervisorNr(CStr(r2.Item("mtiEmployeeIDSupervisor")))
                Else
                    rowValues.setSupervisorNr("")
                End If

                If r2.Item("mtiCustomerID") IsNot DBNull.Value Then
                    rowValues.setCustomerNr(CStr(r2.Item("mtiCustomerID")))
                Else
                    rowValues.setCustomerNr("")
                End If

                If r2.Item("mtiContractID") IsNot DBNull.Value Then
                    rowValues.setContractNr(CStr(r2.Item("mtiContractID")))
                Else
                    rowValues.setContractNr("")
                End If

                If r2.Item("mtiRev") IsNot DBNull.Value Then
                    ' mtiRev is the revision storeAllChanges passes to rowUpdate for MainTaskInfo;
                    ' DBNull gives 0.
                    rowValues.setMainRev(CInt(r2.Item("mtiRev")))
                Else
                    rowValues.setMainRev(0)
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Sets rowValues up for a new sub-ticket under the loaded task: the loaded task becomes the
    ''' parent, its main ID is kept, and its doer is kept if set. Until insertTask assigns a new
    ''' number, the task number and the grid are those of the parent.
    ''' </summary>
    Private Sub subTskInit(ByVal _myRow As DataRow, ByVal _newSubTask As Boolean)

        'Init rowValues
        rowValues.myConRow = _myRow
        rowValues.setNewSubTask(_newSubTask)

        Dim dt As DataTable
        Dim r2 As DataRow

        'Show conRow values
        With rowValues.myConRow
            fillWorkUnit(CStr(.Item("tskTaskID")))

            rowValues.setTaskNr(CStr(.Item("tskTaskID")))

            If .Item("tskEmployeeIDDoer") IsNot DBNull.Value Then
                rowValues.setEmployeeNr(CStr(.Item("tskEmployeeIDDoer")))
            End If

            ' The parent is the loaded task itself, not the loaded task's own parent.
            rowValues.setParentTaskNr(CStr(.Item("tskTaskID")))
            ' There is no DBNull check here, unlike existingInit, so the loaded row must have a
            ' main task ID.
            rowValues.setMainTaskNr(CStr(.Item("tskTaskIDMain")))

            rowValues.setTskStatus("-")

        End With

        rowValues.setNewTask(True)
        rowValues.setNewSubTask(True)

        'Setting values in the main table
        dt = New DataTable("MainTaskInfo")

        ' Reads the main ticket's MainTaskInfo row, so the sub-ticket starts with the main
        ' ticket's customer, contract and supervisor.
        selectRows(dt, "MainTaskInfo", "mtiTaskID = '" & escapeQuotes(rowValues.getMainTaskNr) & "'", "", "", "")
        frmHelper = New clFormHelper(Me, "frmTaskDetail", grd_WorkUnit, "WorkUnit")

        If dt.Rows.Count > 1 Or dt.Rows.Count < 0 Then
            logMsg(logSeverity.sevError, LogClass.classNone, _
            resGetString("#errorGettingMainTaskInfo", Nothing, Nothing, Nothing, Nothing, Nothing))
        Else
            For Each r2 In dt.Rows

                If r2.Item("mtiEmployeeIDSupervisor") IsNot DBNull.Value Then
                    rowValues.setSupervisorNr(CStr(r2.Item("mtiEmployeeIDSupervisor")))
                Else
                    rowValues.setSupervisorNr("")
                End If

                If r2.Item("mtiCustomerID") IsNot DBNull.Value Then
                    rowValues.setCustomerNr(CStr(r2.Item("mtiCustomerID")))
                Else
                    rowValues.setCustomerNr("")
                End If

                If r2.Item("mtiContractID") IsNot DBNull.Value Then
                    rowValues.setContractNr(CStr(r2.Item("mtiContractID")))
                Else
                    rowValues.setContractNr("")
                End If

                If r2.Item("mtiRev") IsNot DBNull.Value Then
                    rowValues.setMainRev(CInt(r2.Item("mtiRev")))
                Else
                    rowValues.setMainRev(0)
                End If

            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills the controls from rowValues. It first registers the form, clears both RTF boxes, makes
    ''' the ID and date boxes read-only, and fills the combos and status text. A stored ticket then
    ''' gets its revision, priority, long texts, dates, duration and task links from myConRow; a new
    ''' one gets its defaults from frmHelper.initValues.
    ''' </summary>
    Private Sub myInit()

        Call initTest()

        ' Clearing first means a long text whose ID is DBNull shows as empty instead of keeping
        ' the previous ticket's content.
        txtbox_Problem.Rtf = ""
        txtbox_Solution.Rtf = ""

        frmHelper.setStatus(Me) 'Just in case...
        txt_Task.ReadOnly = True
        txt_ParentTask.ReadOnly = True
        txt_MainTask.ReadOnly = True
        txt_Enter.ReadOnly = True
        txt_Finish.ReadOnly = True
        txt_Duration.ReadOnly = True


        frmHelper.getStatus(Me)

        frmHelper.fillCombos(Me)
        showStatus(rowValues.getTskStatus())

        If Not rowValues.getNewTask() Then


            txt_Task.Text = rowValues.getTaskNr

            With rowValues.myConRow

                ' tskRev is the revision storeAllChanges passes to rowUpdate for Task; each update
                ' that goes through raises it by one.
                rowValues.setRevNr(CLng(.Item("tskRev")))
                'If a Maintask...
                grpMainTsk.Enabled = rowValues.getMainTask()

                'Priority
                If .Item("tskPriority") IsNot DBNull.Value Then
                    txt_Priority.Text = CStr(.Item("tskPriority"))
                Else
                    ' "(null)" is not numeric, so getUpdateString writes SQL null back for it.
                    txt_Priority.Text = "(null)"
                End If

                'Set the Longtexts..
                'Problem
                If .Item("tskTextIDProblem") IsNot DBNull.Value Then
                    rowValues.setProblemID(CStr(.Item("tskTextIDProblem")))
                    ' The read LongText is kept so hasProTextChanged can compare the box against
                    ' it.
                    problemLongText = modDB.longtextRead(rowValues.getProblemID)
                    txtbox_Problem.Rtf = problemLongText.Text

                End If

                'Solution
                If .Item("tskTextIDSolution") IsNot DBNull.Value Then
                    rowValues.setSolutionID(CStr(.Item("tskTextIDSolution")))
                    solutionLongText = modDB.longtextRead(rowValues.getSolutionID)
                    txtbox_Solution.Rtf = solutionLongText.Text

                End If

                'Dates
                If .Item("tskDateEntered") IsNot DBNull.Value Then
                    txt_Enter.Text = CStr(.Item("tskDateEntered"))
                End If

                If .Item("tskDateFinished") IsNot DBNull.Value Then
                    txt_Finish.Text = CStr(.Item("tskDateFinished"))
                End If

                ' Duration is whole minutes between entry and finish, shown as hours:minutes.
                ' Example: 08:10 to 10:05 is 115 minutes, shown as 1:55; minutes are not padded,
                ' so 62 minutes shows as 1:2.
                If Not txt_Enter.Text.Equals("") AndAlso Not txt_Finish.Text.Equals("") Then
                    Dim time As Long
                    time = DateDiff(DateInterval.Minute, CDate(txt_Enter.Text), CDate(txt_Finish.Text))

                    Dim myhour As Long
                    Dim mymin As Long

                    myhour = time \ 60
                    mymin = time Mod 60

                    txt_Duration.Text = CStr(myhour) & ":" & CStr(mymin)
                End If

                'ParentTask
                If .Item("tskTaskIDSuper") IsNot DBNull.Value Then
                    txt_ParentTask.Text = CStr(.Item("tskTaskIDSuper"))
                End If

                'MainTask
                If .Item("tskTaskIDMain") IsNot DBNull.Value Then
                    txt_MainTask.Text = CStr(.Item("tskTaskIDMain"))
                End If

                'Short
                If .Item("tskShort") IsNot DBNull.Value Then
                    txt_Short.Text = CStr(.Item("tskShort"))
                End If

            End With

        Else

            ' initValues is given the sub-ticket flag and sets the defaults of a new ticket from
            ' it.
            frmHelper.initValues(Me, rowValues.getNewSubTask())

        End If


        'Bug
        '   new work units should not be able during a closed ticket
        If rowValues.getTskStatus.Equals("F") Then
            btn_wuNew.Enabled = False
        End If


    End Sub

#End Region

#Region "Load, Closing, Apply, Cancel"

    ''' <summary>
    ''' Unregisters the form that initTest registered with addForm.
    ''' </summary>
    Private Sub frmTaskDetail_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Call logMsg(logSeverity.sevTest, LogClass.classTest, resGetString("#closefrmTaskDetail", Nothing, Nothing, Nothing, Nothing, Nothing))
        Call removeForm(Me)
    End Sub

    Private Sub frmTaskDetail_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = modConfig.appIcon
    End Sub

    ''' <summary>
    ''' The helper's setValues runs before the store, the same order used before the work-unit
    ''' dialogs. The form stays open.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        frmHelper.setValues()
        storeAllChanges()

    End Sub

    ''' <summary>
    ''' After storing, the Task row is read again by its current number, so a new ticket leaves the
    ''' new state and gets a myConRow. Only then is adding work units allowed, since a work unit
    ''' needs a stored task ID.
    ''' </summary>
    Private Sub btnStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStore.Click

        storeAllChanges()
        Dim stored As DataTable = modDB.selectRows("Task", "tskTaskID = '" & escapeQuotes(rowValues.getTaskNr()) & "'", "", "", "")
        ' A new ticket whose store failed has no row and stays new.
        If stored.Rows.Count = 0 Then Exit Sub

        rowValues.setNewTask(False)
        rowValues.myConRow = stored.Rows(0)

        If Not btn_wuNew.Enabled = True Then
            btn_wuNew.Enabled = True
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click


    End Sub

#End Region

#Region "Multiple Users will become active, as soon a control is changed"

    ''' <summary>
    ''' Starts a new main ticket. A stored ticket has its edits stored first and is then reset by
    ''' newMainInit. A ticket that is still new needs the user to confirm the discard, and then only
    ''' the control defaults are reset, leaving the rowValues flags as they were.
    ''' </summary>
    Private Sub btn_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_New.Click

        If rowValues.getNewTask = False Then
            'Tricky: This resets the controls and me to the "new main-ticket" state.
            'Affects: all Controls
            btnStore.Enabled = True
            txt_Status.ReadOnly = True

            txtbox_Problem.Enabled = True
            txtbox_Solution.Enabled = True
            txt_Priority.ReadOnly = False
            txt_Short.ReadOnly = False

            'As this form is new.. store all cahnges made.
            storeAllChanges()

            ' ..now set all values
            newMainInit()
            frmHelper.initValues(Me, rowValues.getNewSubTask())


        Else

            Dim response As MsgBoxResult
            response = MsgBox(resGetString("#discard", Nothing, Nothing, Nothing, Nothing, Nothing), MsgBoxStyle.YesNo, "")
            If response = MsgBoxResult.No Then
                Exit Sub
            End If


            frmHelper.initValues(Me, rowValues.getNewSubTask())

        End If

        ' Only the grid, the total and the taskNr field are cleared; rowValues keeps the previous
        ' task number until insertTask replaces it on the next store.
        Call fillWorkUnit("")

        ' Bugfix
        '   after inizialisation, btn_wunew must be switched off
        'hint: it should not get enabled, because of 'impossible' storing of workunits cause the missing taskID
        If Not btn_wuNew.Enabled = False Then
            btn_wuNew.Enabled = False
        End If

        txt_Task.Text = ""
        frmHelper.setValues()

    End Sub

    ''' <summary>
    ''' Makes the shown stored ticket the parent of a new sub-ticket, taking the main and parent IDs
    ''' from the text boxes; unlike btn_New, nothing is stored first. initValues gets the new-task
    ''' flag, which is True on both branches.
    ''' </summary>
    Private Sub btn_NewSub_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_NewSub.Click

        If rowValues.getNewTask = False Then

            rowValues.setNewTask(True)
            rowValues.setNewSubTask(True)
            rowValues.setMainTask(False)

            rowValues.setMainTaskNr(Me.txt_MainTask.Text)
            rowValues.setParentTaskNr(Me.txt_Task.Text)

            frmHelper.initValues(Me, rowValues.getNewTask())

        Else

            Dim response As MsgBoxResult
            response = MsgBox(resGetString("#discard", Nothing, Nothing, Nothing, Nothing, Nothing), MsgBoxStyle.YesNo, "")
            If response = MsgBoxResult.No Then
                Exit Sub
            End If

            frmHelper.initValues(Me, rowValues.getNewTask())

        End If

        Call fillWorkUnit("")

        ' Bugfix
        '   after inizialisation, btn_wunew must be switched off
        'hint: it should not get enabled, because of 'impossible' storing of workunits cause the missing taskID
        If Not btn_wuNew.Enabled = False Then
            btn_wuNew.Enabled = False
        End If

        txt_Task.Text = ""
        frmHelper.setValues()

    End Sub

    ''' <summary>
    ''' A ticket can be marked F only when the solution box has text; otherwise the user is told and
    ''' the status stays. The new status lives only in rowValues and txt_Status until a store writes
    ''' its first character as tskStatus.
    ''' </summary>
    Private Sub btn_Finish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Finish.Click

        If Not txtbox_Solution.Text = "" Then
            rowValues.setTskStatus("F")
            showStatus(rowValues.getTskStatus())
        Else
            Call MsgBox2Level(resGetString("#noSolution", Nothing, Nothing, Nothing, Nothing, Nothing), "", Nothing, Severity.Information)
        End If

        frmHelper.getStatus(Me)

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Help.Click
        'Hack
        'OnHelpRequested requests a variable of type HelpEventHandler (HelpEventArgs)
        'The HelpEventArgs have to be filled with the mouse coordinates.
        'The coordinates (0, 0) start at the left upper corner of the window.
        'lastly the Forms HelpRequest is called 
        Me.OnHelpRequested(New System.Windows.Forms.HelpEventArgs(New Point(0, 0)))
    End Sub

    ''' <summary>
    ''' Digits and control keys such as Backspace pass, and any other key is swallowed. Pasted text
    ''' is not filtered, and getUpdateString writes null for a non-numeric priority.
    ''' </summary>
    Private Sub txt_Priority_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txt_Priority.KeyPress
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        Else
            e.Handled = False
        End If
    End Sub

    Private Sub cmb_Employee_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Employee.SelectedIndexChanged

        ' The doer's ID reaches the database as tskEmployeeIDDoer on the next store, through
        ' getUpdateString.
        rowValues.setEmployeeNr(CStr(cmb_Employee.SelectedItem.getId))
        frmHelper.setStatus(Me)

    End Sub

    Private Sub cmb_Client_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Client.SelectedIndexChanged

        rowValues.setClientNr(CStr(cmb_Client.SelectedItem.getId))
        frmHelper.setStatus(Me)

    End Sub

    Private Sub cmb_Contract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Contract.SelectedIndexChanged

        ' Only when a contract is forced by config and the ticket is new does picking a contract
        ' refill the customer combo, through fillCustomer.
        rowValues.setContractNr(CStr(cmb_Contract.SelectedItem.getId))
        If checkConfigExists("forceContract", "") AndAlso rowValues.getNewTask = True Then
            frmHelper.fillCustomer(Me, CStr(cmb_Contract.SelectedItem.getId))
        End If

        frmHelper.setStatus(Me)

    End Sub

    Private Sub cmb_Customer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Customer.SelectedIndexChanged
        ' Stores the customer ID and refills the contract combo with that customer's contracts
        ' through fillContract.
        rowValues.setCustomerNr(CStr(cmb_Customer.SelectedItem.getId))
        frmHelper.fillContract(Me, CStr(cmb_Customer.SelectedItem.getId))
        frmHelper.setStatus(Me)

    End Sub

    Private Sub cmb_Supervisor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Supervisor.SelectedIndexChanged

        ' Reaches mtiEmployeeIDSupervisor through newMainInsert or mainSqlInsert on the next
        ' store.
        rowValues.setSupervisorNr(CStr(cmb_Supervisor.SelectedItem.getId))
        frmHelper.setStatus(Me)

    End Sub

#End Region

#Region "WorkUnit"

    ''' <summary>
    ''' Opens frmWorkUnit modally for a new unit of the current task; the Boolean tells it whether
    ''' the status starts with F. txt_Status holds at least the " = " text from showStatus, so
    ''' Substring(0, 1) has a character to read.
    ''' </summary>
    Private Sub btn_wuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_wuNew.Click

        frmHelper.setValues()

        Dim workUnitForm As frmWorkUnit
        workUnitForm = New frmWorkUnit(rowValues.getTaskNr(), txt_Status.Text.Substring(0, 1) = "F")

        workUnitForm.ShowDialog(Me)
        workUnitForm.Dispose()

        If workUnitForm.DialogResult = DialogResult.OK Then
            ' Only an OK result reloads the grid and the work-time total.
            fillWorkUnit(rowValues.getTaskNr())
        End If


    End Sub

    Private Sub btn_wuDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_wuDetail.Click

        frmHelper.setValues()
        showWorkUnitDetail()

    End Sub

    Private Sub grd_WorkUnit_DoubleClick1(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_WorkUnit.DoubleClick
        showWorkUnitDetail()
    End Sub

    ''' <summary>
    ''' Opens the current work unit in frmWorkUnit, then reloads the grid and moves back to that
    ''' unit by its ID with GridPosition. The row is read through the table's DefaultView at
    ''' CurrentRowIndex, so the grid order must match the view's; with no current row (-1) the
    ''' #noWorkUnit notice is shown instead.
    ''' </summary>
    Private Function showWorkUnitDetail()

        If grd_WorkUnit.CurrentRowIndex >= 0 Then

            Dim dv As DataView
            Dim workUnitForm As frmWorkUnit
            Dim wuFirst As String

            dv = CType(grd_WorkUnit.DataSource, DataTable).DefaultView
            wuFirst = CStr(dv(grd_WorkUnit.CurrentRowIndex).Row("wunWorkUnitID"))
            workUnitForm = New frmWorkUnit(rowValues.getTaskNr(), wuFirst, txt_Status.Text.Substring(0, 1) = "F")

            workUnitForm.ShowDialog(Me)
            workUnitForm.Dispose()

            ' Reloaded whatever the dialog result, unlike btn_wuNew_Click.
            fillWorkUnit(taskNr)
            GridPosition(Me.grd_WorkUnit, wuFirst, "wunWorkUnitID", True)

        Else
            Call MsgBox2Level(resGetString("#noWorkUnit", Nothing, Nothing, Nothing, Nothing, Nothing), "", Nothing, Severity.Information)

        End If

    End Function

#End Region

#Region "Store"

    ''' <summary>
    ''' Writes the whole ticket. For a new ticket the long texts are inserted first so their IDs can
    ''' go into the Task row, insertTask creates that row, and a new main ticket also gets a
    ''' MainTaskInfo row. For a stored ticket a main ticket updates MainTaskInfo under its revision,
    ''' then changed long texts are updated or inserted. Both paths end with the Task update built
    ''' from getUpdateString.
    ''' </summary>
    Private Sub storeAllChanges()


        Dim updSetString As String = ""

        Try

            ' The main ticket needs to be stored first, if necessary..
            If rowValues.getNewTask Then


                '       .... save the longtexts first
                '          (it's required to store their IDs)
                If hasSolTextChanged() Then
                    rowValues.setSolutionID(modDB.longtextInsert(txtbox_Solution.Rtf))
                    solutionLongText = modDB.longtextRead(rowValues.getSolutionID)
                End If
                If hasProTextChanged() Then
                    rowValues.setProblemID(modDB.longtextInsert(txtbox_Problem.Rtf))
                    problemLongText = modDB.longtextRead(rowValues.getProblemID)
                End If


                '       ....and then insert the task into the table
                Call insertTask()


                If rowValues.getNewSubTask = True Then
                    ' If a subtask-ticket was created before, the sql-value MainNr is needed (is the tskTaskID of the main task)
                Else

                    'insert ID of the created task into the table maintask
                    If rowValues.getMainRev() = 0 Then rowValues.setMainRev(1)
                    modDB.rowInsert("MainTaskInfo", _
                                            " mtiTaskID, mtiCustomerID, mtiContractID, mtiEmployeeIDSupervisor", _
                                            newMainInsert())

                End If

                ' A single space starts the SET list; on the stored-ticket path the list starts as
                ' "".
                updSetString = " "

            Else

                If rowValues.getMainTask Then

                    If txt_Task.Text.Length = 49 Then txt_Task.Text = txt_Task.Text.Substring(0, 49)
                    ' rowUpdate gets the current MainTaskInfo revision; if it throws
                    ' AppExceptionRowChangedInMeantime, the Catch reloads the row and the
                    ' increment below is skipped.
                    modDB.rowUpdate("MainTaskInfo", txt_Task.Text, rowValues.getMainRev, mainSqlInsert())
                    rowValues.setMainRev(rowValues.getMainRev + 1)

                End If

                'save the longtext items in the appropriate table
                'If the longtext values changed...

                If hasSolTextChanged() Then
                    If rowValues.isSolutionSet() Then
                        ' Updates the kept LongText object in place, then reads it again so the
                        ' kept copy matches what is stored.
                        solutionLongText.Text = txtbox_Solution.Rtf.ToString()
                        modDB.longtextUpdate(solutionLongText)
                        solutionLongText = modDB.longtextRead(rowValues.getSolutionID)
                    Else
                        ' No stored text yet, so one is inserted and its new ID goes into the SET
                        ' list through getUpdateString.
                        rowValues.setSolutionID(modDB.longtextInsert(txtbox_Solution.Rtf))
                        solutionLongText = modDB.longtextRead(rowValues.getSolutionID)
                    End If
                End If

                If hasProTextChanged() Then
                    If rowValues.isProblemSet() Then
                        problemLongText.Text = txtbox_Problem.Rtf
                        modDB.longtextUpdate(problemLongText)
                        problemLongText = modDB.longtextRead(rowValues.getProblemID)
                    Else
                        rowValues.setProblemID(modDB.longtextInsert(txtbox_Problem.Rtf))
                        problemLongText = modDB.longtextRead(rowValues.getProblemID)
                    End If
                End If

            End If

            ' New task and update task use the tow tables Task and MainTaskInfo. the update part
            ' is identical but the insert of specifical sql values. insert -> setup were needed (done many lines before)
            ' update part 
            updSetString &= getUpdateString()

            '------------------------------------
            ' general part

            If txt_Status.Text.Substring(0, 1) = "F" Then
                ' The finish date is stamped only when the status is F and no finish date is
                ' shown. The backslashes keep the slashes literal in Format, so the #MM/dd/yyyy
                ' HH:mm:ss# literal does not take the locale's date separator.
                If txt_Finish.Text = "" Then
                    updSetString &= ", tskDateFinished = #" & Format(Now(), "MM\/dd\/yyyy HH:mm:ss") & "#"
                End If
            End If

            'finaly update task table itself
            modDB.rowUpdate("Task", rowValues.getTaskNr, rowValues.getRevNr, updSetString)
            ' Raised only after rowUpdate returns, so a failed update keeps the revision as read.
            rowValues.setRevNr(rowValues.getRevNr + 1)

        Catch ex As OleDbException
            ' A failed store of a new ticket removes the Task row that insertTask already created,
            ' so there is no row to reload and the ticket stays new.
            If rowValues.getNewTask() Then
                modDB.rowDelete("Task", rowValues.getTaskNr(), rowValues.getRevNr())
                MsgBox2Level(resGetString("#errorDbUpdate"), ex.ToString)
            Else
                existingInit(frmHelper.getConRow(Me))
            End If

            ' Rebuilds the form from the reloaded row. Both RTF boxes are cleared and, for an
            ' existing task, refilled from the stored texts, so edits in them are lost.
            Call myInit()

        Catch ex As AppExceptionRowChangedInMeantime
            existingInit(frmHelper.getConRow(Me))

            Call myInit()


        End Try


    End Sub


    ''' <summary>
    ''' Builds the comma-separated SET list for Task. The solution ID, problem ID and work-time
    ''' total are added if present, each ending in ", " so the fixed block can follow, and the doer
    ''' goes into that block only when an employee ID is set. Example: solution S1, total 90, doer
    ''' E7, priority 3, status text starting with O give tskTextIDSolution = 'S1', tskWorkTime = 90,
    ''' tskPriority = 3, tskStatus = 'O' , tskEmployeeIDDoer = 'E7', and so on.
    ''' </summary>
    Private Function getUpdateString() As String

        Dim v As String = ""


        If rowValues.getSolutionID IsNot Nothing AndAlso Not rowValues.getSolutionID.Equals("") Then
            v &= "tskTextIDSolution = '" & escapeQuotes(rowValues.getSolutionID) & "', "
        End If


        If rowValues.getProblemID IsNot Nothing AndAlso Not rowValues.getProblemID.Equals("") Then
            v &= "tskTextIDProblem = '" & escapeQuotes(rowValues.getProblemID) & "', "
        End If

        If txt_wuTotal.Text IsNot Nothing AndAlso Not txt_wuTotal.Text.Equals("") Then
            v &= "tskWorkTime = " & CStr(CLng(txt_wuTotal.Text)) & ", "
        End If

        If rowValues.getEmployeeNr IsNot Nothing Then
            If Not rowValues.getEmployeeNr.Equals("") Then
                ' tskStatus takes only the first character of txt_Status, which is the flag before
                ' " = ".
                v &= "tskPriority = " & If(IsNumeric(txt_Priority.Text), CStr(CLng(txt_Priority.Text)), "null") & _
                ", tskStatus = '" & escapeQuotes(txt_Status.Text.Substring(0, 1)) & _
                "' , tskEmployeeIDDoer = '" & escapeQuotes(rowValues.getEmployeeNr) & _
                "', tskShort = '" & sqlifyStringLengthPreserving(txt_Short.Text) & _
                "' , tskTaskIDSuper = '" & escapeQuotes(txt_ParentTask.Text) & _
                "', tskTaskIDMain = '" & escapeQuotes(txt_MainTask.Text) & "'"
            Else
                v &= noEmpSet()
            End If
        Else
            v &= noEmpSet()
        End If


        Return v

    End Function

    ''' <summary>
    ''' The same fixed block as in getUpdateString but without tskEmployeeIDDoer, so an empty doer
    ''' leaves the stored doer unchanged.
    ''' </summary>
    Private Function noEmpSet() As String
        Dim v As String
        v = "tskPriority = " & If(IsNumeric(txt_Priority.Text), CStr(CLng(txt_Priority.Text)), "null") & _
                ", tskStatus = '" & escapeQuotes(txt_Status.Text.Substring(0, 1)) & _
                "' , tskShort = '" & sqlifyStringLengthPreserving(txt_Short.Text) & _
                "' , tskTaskIDSuper = '" & escapeQuotes(txt_ParentTask.Text) & _
                "', tskTaskIDMain = '" & escapeQuotes(txt_MainTask.Text) & "'"

        Return v
    End Function

    ''' <summary>
    ''' Doubles each single quote for a quoted SQL literal, so it's becomes it''s; Nothing gives an
    ''' empty literal.
    ''' </summary>
    Private Shared Function escapeQuotes(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function


    'Atributes when ticket is a main ticket
    Private Function newMainInsert() As String

        ' Builds the VALUES list for the MainTaskInfo insert in the order task, customer,
        ' contract, supervisor, writing SQL null for each ID that is Nothing or "". Example: task
        ' T1, customer C2, no contract and supervisor E3 give 'T1', 'C2', null, 'E3'.
        Dim r As String

        If rowValues.getCustomerNr = Nothing Then
            r = "'" & escapeQuotes(rowValues.getTaskNr()) & "', null, "
        ElseIf rowValues.getCustomerNr.Equals("") Then
            r = "'" & escapeQuotes(rowValues.getTaskNr()) & "', null, "
        Else
            r = "'" & escapeQuotes(rowValues.getTaskNr()) & "', '" & escapeQuotes(rowValues.getCustomerNr()) & "', "
        End If


        Try
            ' OrElse stops at a Nothing contract, so Equals is not called on it.
            If rowValues.getContractNr() = Nothing OrElse rowValues.getContractNr.Equals("") Then
                r &= "null, "
            Else
                r = r & "'" & escapeQuotes(rowValues.getContractNr) & "', "
            End If
        Catch ex As NullReferenceException
            rowValues.setContractNr("null")
            r = r & "null, "
        End Try

        Try
            ' Same as for the contract.
            If rowValues.getSupervisorNr = Nothing OrElse rowValues.getSupervisorNr.Equals("") Then
                r &= "null"
            Else
                r = r & "'" & escapeQuotes(rowValues.getSupervisorNr) & "'"
            End If
        Catch ex As NullReferenceException
            rowValues.setSupervisorNr("null")
            r = r & "null"
        End Try

        Return r

    End Function

    'Atributes when ticket is a main ticket
    Private Function mainSqlInsert() As String

        ' Builds the SET list for the MainTaskInfo update, writing null for each of customer,
        ' contract and supervisor that is Nothing or "". Example: customer C2, contract "" and
        ' supervisor Nothing give mtiCustomerID = 'C2', mtiContractID = null,
        ' mtiEmployeeIDSupervisor = null.
        Dim updStr As String

        If rowValues.getCustomerNr Is Nothing Then
            updStr = " mtiCustomerID = null, "
        ElseIf rowValues.getCustomerNr.Equals("") Then
            updStr = " mtiCustomerID = null, "
        Else
            updStr = " mtiCustomerID = '" & escapeQuotes(rowValues.getCustomerNr) & "', "
        End If

        If rowValues.getContractNr Is Nothing Then
            updStr &= " mtiContractID = null, "
        ElseIf rowValues.getContractNr.Equals("") Then
            updStr &= " mtiContractID = null, "
        Else
            updStr = updStr & " mtiContractID = '" & escapeQuotes(rowValues.getContractNr) & "', "
        End If

        If rowValues.getSupervisorNr Is Nothing Then
            updStr &= " mtiEmployeeIDSupervisor = null"
        ElseIf rowValues.getSupervisorNr.Equals("") Then
            updStr &= " mtiEmployeeIDSupervisor = null"
        Else
            updStr = updStr & " mtiEmployeeIDSupervisor = '" & escapeQuotes(rowValues.getSupervisorNr) & "'"
        End If


        Return updStr

    End Function

    ''' <summary>
    ''' Creates the Task row of a new ticket and takes the ID that rowInsert returns as the task
    ''' number. Without a doer, the forced or default doer from config is tried, and if there is
    ''' still none tskEmployeeIDDoer is written as null. The starting short text, priority and
    ''' status are overwritten in the same store by the getUpdateString update that follows.
    ''' </summary>
    Public Sub insertTask()

        If rowValues.getEmployeeNr Is Nothing Then
            rowValues.setEmployeeNr(Me.frmHelper.getForceNr(Me, "forceDoer", "defaultDoer"))
        End If

        If rowValues.getEmployeeNr.Equals("") Then
            rowValues.setEmployeeNr(Me.frmHelper.getForceNr(Me, "forceDoer", "defaultDoer"))
        End If

        If rowValues.getEmployeeNr.Equals("") Then

            'new Task in the table Task
            rowValues.setTaskNr(modDB.rowInsert("Task", _
                              "tskTaskIDMain, tskStatus, tskShort, tskDateEntered, tskEmployeeIDDoer, tskPriority, tskDateTarget", _
                              "'$id$' , '" & escapeQuotes(rowValues.getTskStatus) & _
                               "', 'NewTicket', #" & Format(Now(), "MM\/dd\/yyyy HH:mm:ss") & "#" & _
                               ", (null), 1, #" & Format(Now.AddMinutes(getConfigInt("defaultTargetTime", "")), "MM\/dd\/yyyy HH:mm:ss") & "#"))
        Else


            rowValues.setTaskNr(modDB.rowInsert("Task", _
                              "tskTaskIDMain, tskStatus, tskShort, tskDateEntered, tskEmployeeIDDoer, tskPriority, tskDateTarget", _
                              "'$id$' , '" & escapeQuotes(rowValues.getTskStatus) & _
                               "', 'NewTicket', #" & Format(Now(), "MM\/dd\/yyyy HH:mm:ss") & "#" & _
                               ", '" & escapeQuotes(rowValues.getEmployeeNr) & "', 1, #" & Format(Now.AddMinutes(getConfigInt("defaultTargetTime", "")), "MM\/dd\/yyyy HH:mm:ss") & "#"))

        End If

        ' A newly inserted row starts at revision 1, which the Task update at the end of
        ' storeAllChanges passes to rowUpdate.
        rowValues.setRevNr(1)

        txt_Task.Text = rowValues.getTaskNr

        ' A main ticket is its own main ticket, so its ID goes into txt_MainTask, which
        ' getUpdateString writes as tskTaskIDMain; existingInit later recognises it as main by
        ' that equality.
        If rowValues.getMainTask = True Then txt_MainTask.Text = rowValues.getTaskNr()
    End Sub

    ''' <summary>
    ''' Compares the problem box with the last stored text. When a stored text exists and the box is
    ''' empty, the user is asked once: Yes empties the kept text, marks it cleared and reports a
    ''' change, while No puts the stored text back. After Yes, an empty box equals the kept text and
    ''' counts as unchanged. Without a stored text, any non-empty box counts as a change.
    ''' </summary>
    Public Function hasProTextChanged() As Boolean

        If rowValues.isProblemSet Then

            If txtbox_Problem.Rtf = "" And rowValues.problemCleared = False Then

                If MsgBox(resGetString("#msgProblem", Nothing, Nothing, Nothing, Nothing, Nothing), MsgBoxStyle.YesNo, resGetString("#msgProblemTitle", Nothing, Nothing, Nothing, Nothing, Nothing)) = MsgBoxResult.Yes Then
                    problemLongText.Text = txtbox_Problem.Rtf
                    rowValues.problemCleared = True
                    Return True
                Else
                    txtbox_Problem.Rtf = problemLongText.Text
                    Return False
                End If

            Else

                If problemLongText.Text = txtbox_Problem.Rtf Then
                    Return False
                Else
                    If txtbox_Problem.Rtf <> problemLongText.Text Then
                        Return True
                    End If
                End If
            End If

        Else
            If txtbox_Problem.Rtf <> "" Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' The same comparison for the solution, except that an emptied box counts as a change at once
    ''' with no question, so clearing the box and storing writes an empty solution text.
    ''' </summary>
    Public Function hasSolTextChanged() As Boolean

        If rowValues.isSolutionSet Then

            If txtbox_Solution.Rtf = "" Then
                Return True
            Else

                If solutionLongText.Text = txtbox_Solution.Rtf And Not txtbox_Solution.Rtf = "" Then
                    Return False
                Else
                    If txtbox_Solution.Rtf <> solutionLongText.Text Then
                        Return True
                    End If
                End If

            End If

        Else
            If txtbox_Solution.Rtf <> "" Then
                Return True
            Else
                Return False
            End If
        End If
    End Function


#End Region

#Region "Test Unit"

    ''' <summary>
    ''' Registers the form through addForm; the Closing handler removes it with removeForm.
    ''' </summary>
    Public Sub initTest()

        Call addForm(Me)

    End Sub

#End Region

#Region "StatusBar in Forms"


    ''' <summary>
    ''' Shows the flag followed by its resource text, so F shows as "F = " plus the text of
    ''' #statusText_F. Stores read back only the first character.
    ''' </summary>
    Private Sub showStatus(ByVal _statusFlag As String)

        Dim t As String
        t = resGetString("#statusText_" & _statusFlag, Nothing, Nothing, Nothing, Nothing, Nothing)

        txt_Status.Text = _statusFlag & " = " & t

    End Sub

#End Region


    'Klasse, die alle Objekte des Formulars Enthält.
    Protected Friend Class rowVal
        ''' <summary>
        ''' Holds the ticket's working state in private fields behind get and set methods.
        ''' setProblemID and setSolutionID also keep the flags that isProblemSet and isSolutionSet
        ''' report.
        ''' </summary>
        Private newTask As Boolean = False
        Private newSubTask As Boolean = False
        Private mainTask As Boolean = False
        Private problemIDset As Boolean = False
        Private solutionIDset As Boolean = False
        Private cusAssigned As Boolean = False
        Private conAssigned As Boolean = False
        Private empAssigned As Boolean = False
        ''' <summary>
        ''' The IDs start as Nothing, and callers such as getUpdateString and newMainInsert treat
        ''' Nothing and "" alike.
        ''' </summary>
        Private employeeNr As String = Nothing
        Private customerNr As String = Nothing
        Private contractNr As String = Nothing
        Private clientNr As String = Nothing
        Private supervisorNr As String = Nothing
        Private solutionID As String = Nothing
        Private problemID As String = Nothing
        Private taskID As String = Nothing
        Private tskStatus As String = Nothing
        Private taskNr As String = Nothing
        Private parentTaskNr As String = Nothing
        Private mainTaskNr As String = Nothing
        ''' <summary>
        ''' Read and written by hasProTextChanged; once True, the empty-problem question is not
        ''' asked again for this object.
        ''' </summary>
        Public problemCleared As Boolean = False


        'Klasse, für das immer bearbeitete Conrow...
        Friend myConRow As DataRow
        ''' <summary>
        ''' MainTaskInfo revision passed to rowUpdate and raised after each update; 0 until one is
        ''' read.
        ''' </summary>
        Private mainRev As Integer
        ''' <summary>
        ''' Task revision passed to rowUpdate; insertTask sets it to 1 and storeAllChanges raises it
        ''' after each update.
        ''' </summary>
        Private revNr As Long

        Friend Sub New()

        End Sub

        Friend Sub New(ByVal _employeeNr As String, ByVal _customerNr As String, _
                       ByVal _contractNr As String, ByVal _clientNr As String, _
                       ByVal _supervisorNr As String)

            employeeNr = _employeeNr
            customerNr = _customerNr
            contractNr = _contractNr
            clientNr = _clientNr
            supervisorNr = _supervisorNr

        End Sub

        Friend Function getRevNr() As Long
            Return revNr
        End Function

        Friend Function getEmployeeNr() As String
            Return employeeNr
        End Function

        Friend Function getCustomerNr() As String
            Return customerNr
        End Function

        Friend Function getContractNr() As String
            Return contractNr
        End Function

        Friend Function getClientNr() As String
            Return clientNr
        End Function

        Friend Function getSupervisorNr() As String
            Return supervisorNr
        End Function

        Friend Function getTskStatus() As String
            Return tskStatus
        End Function

        Friend Function getTaskNr() As String
            Return taskNr
        End Function

        Friend Function getParentTaskNr() As String
            Return parentTaskNr
        End Function

        Friend Function getMainTaskNr() As String
            Return mainTaskNr
        End Function

        Friend Function getMainRev() As Integer
            Return mainRev
        End Function

        Friend Function getMainTask() As Boolean
            Return mainTask
        End Function

        Friend Function getNewTask() As Boolean
            Return newTask
        End Function

        Friend Function getNewSubTask() As Boolean
            Return newSubTask
        End Function

        Friend Function getSolutionID() As String
            Return solutionID
        End Function

        Friend Function getProblemID() As String
            Return problemID
        End Function

        Friend Function getCusAssigned() As Boolean
            Return cusAssigned
        End Function

        Friend Function getConAssigned() As Boolean
            Return conAssigned
        End Function

        Friend Function getEmpAssigned() As Boolean
            Return empAssigned
        End Function

        Friend Function isProblemSet() As Boolean
            Return problemIDset
        End Function

        Friend Function isSolutionSet() As Boolean
            Return solutionIDset
        End Function

        Friend Function setRevNr(ByVal _revNR As Long)
            revNr = _revNR
        End Function

        Friend Function setEmployeeNr(ByVal _employeeNr As String)
            employeeNr = _employeeNr
        End Function

        Friend Function setCustomerNr(ByVal _customerNr As String)
            customerNr = _customerNr
        End Function

        Friend Function setContractNr(ByVal _contractNr As String)
            contractNr = _contractNr
        End Function

        Friend Function setClientNr(ByVal _clientNr As String)
            clientNr = _clientNr
        End Function

        Friend Function setSupervisorNr(ByVal _supervisorNr As String)
            supervisorNr = _supervisorNr
        End Function

        Friend Function setTskStatus(ByVal _tskStatus As String)
            tskStatus = _tskStatus
        End Function

        Friend Function setTaskNr(ByVal _taskNr As String)
            taskNr = _taskNr
        End Function

        Friend Function setParentTaskNr(ByVal _parentTaskNr As String)
            parentTaskNr = _parentTaskNr
        End Function

        Friend Function setMainTaskNr(ByVal _mainTaskNr As String)
            mainTaskNr = _mainTaskNr
        End Function

        Friend Function setMainRev(ByVal _mainRev As Integer)
            mainRev = _mainRev
        End Function

        Friend Function setMainTask(ByVal _mainTask As Boolean)
            mainTask = _mainTask
        End Function

        Friend Function setNewTask(ByVal _newTask As Boolean)
            newTask = _newTask
        End Function

        Friend Function setNewSubTask(ByVal _newSubTask As Boolean)
            newSubTask = _newSubTask
        End Function

        Friend Function setProblemID(ByVal _problemID As String)
            ' The flag behind isProblemSet is False for an empty ID or the listed zero ID and True
            ' otherwise; the ID itself is stored either way.
            If _problemID = "" Or _problemID = "000000000000" Then
                problemSet(False)
            Else
                problemSet(True)
            End If
            problemID = _problemID
        End Function

        Friend Function setSolutionID(ByVal _solutionID As String)
            ' The same rule for the solution ID and isSolutionSet.
            If _solutionID = "" Or _solutionID = "000000000000" Then
                solutionSet(False)
            Else
                solutionSet(True)
            End If
            solutionID = _solutionID
        End Function

        Friend Function setCusAssigned(ByVal _cusAssigned As Boolean)
            cusAssigned = _cusAssigned
        End Function

        Friend Function setConAssigned(ByVal _conAssigned As Boolean)
            conAssigned = _conAssigned
        End Function

        Friend Function setEmpAssigned(ByVal _empAssigned As Boolean)
            empAssigned = _empAssigned
        End Function

        Friend Function problemSet(ByVal _problemIdset As Boolean)
            problemIDset = _problemIdset
        End Function

        Friend Function solutionSet(ByVal _solutionIdset As Boolean)
            solutionIDset = _solutionIdset
        End Function

    End Class

End Class
