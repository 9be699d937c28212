' The main task window shows a grid of Task rows filtered by a view the user picks from a combo
' box, and opens the other dialogs of the application. The constructor runs initForm: it checks
' the beta limit, identifies the employee, fills the combo from configuration, sets which admin
' menus show, attaches the context menu and positions the window. Picking a view calls
' RefreshGrid(True), which calls loadDataTable to fill the view's placeholders, query the tasks
' and rebind the grid; frmHelper is then rebuilt. The employee values that login writes to
' configuration feed the default query and menu visibility. Every modal dialog reloads the grid
' when it closes, and most then put the cursor back on the same tskTaskID.
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports klvRTF
Imports telvizoLic
Imports selviLin

Public Class frmTaskList

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Logged before initForm, so a failure during login or the first grid load comes after
        ' this entry in the log.
        logMsg(logSeverity.sevTest, logClass.classGUI, resGetString("#loadfrmTaskList", Nothing, Nothing, Nothing, Nothing, Nothing))
        'Add any initialization after the InitializeComponent() call
        Call Me.initForm()
    End Sub

    ''' <summary>
    ''' Stays Nothing until initForm has filled the combo, because setting SelectedIndex there
    ''' already loads the grid once; RefreshGrid checks for Nothing for that first load.
    ''' </summary>
    Private myContext As frmContextMenu
    ''' <summary>
    ''' frmHelper is created in choiceSelect_SelectedIndexChanged, btnRefresh_Click and, with no
    ''' views configured, fillMyCombo.
    ''' </summary>
    Private frmHelper As clFormHelper = Nothing
    Private licMgr As calratorLicMgr
    Private tempLicenceExpired As Boolean = False

    ''' <summary>
    ''' The order matters: handleLogin must write the actualEmployee* configuration values before
    ''' lblUser, the menu checks and the first grid load read them. The context menu is created only
    ''' after fillMyCombo has triggered that first load.
    ''' </summary>
    Private Sub initForm()

        handleBetaLimit()
        handleLogin()

        lblUser.Text = resGetString("#promptUsername", Nothing, Nothing, Nothing, Nothing, Nothing) & ": " & getConfigStr("actualEmployeeShort", "")

        choiceSelect.Items.Clear()
        Call fillMyCombo()


        ' The clients menu needs both admin rights and clientHandling; customers and employees
        ' need admin rights only.
        If getConfigBool("actualEmployeeIsAdmin", "") Then
            If getConfigBool("clientHandling", "") Then
                mnuClients.Visible = True
            End If
            mnuCustomers.Visible = True
            mnuEmployee.Visible = True
        End If

        ' Client switching is offered to every user whenever clientHandling is on, admin or not.
        If getConfigBool("clientHandling", "") Then
            mnuChangeClient.Visible = True
        End If

        myContext = New frmContextMenu(Me.Name, grdTaskList, Me)
        grdTaskList.ContextMenu = myContext
        initTest()

        positionForm()

    End Sub

    ''' <summary>
    ''' Uses the position that btnOK saved when screenPosX exists; only the X key is checked,
    ''' because btnOK always writes X and Y together.
    ''' </summary>
    Private Sub positionForm()
        Dim screenWidth As Long = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        Dim screenHeight As Long = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Dim formWidth As Long = Me.Width
        Dim formHeight As Long = Me.Height
        If checkConfigExists("screenPosX", "") Then
            Dim whereTo As System.Drawing.Point
            whereTo.X = getConfigInt("screenPosX", "")
            whereTo.Y = getConfigInt("screenPosY", "")
            Me.DesktopLocation = whereTo
        Else
            Dim whereTo As System.Drawing.Point
            ' Centres on the primary screen: a 1920x1080 screen and an 800x600 form give (560,
            ' 240). The "/" result is a Double that is rounded when stored in the Integer
            ' coordinate.
            whereTo.X = (screenWidth - formWidth) / 2
            whereTo.Y = (screenHeight - formHeight) / 2
            Me.DesktopLocation = whereTo
        End If

    End Sub

    ''' <summary>
    ''' Each configuration item under TaskOverviewSelect holds a "|"-separated value. Field 0 is the
    ''' display text, and a leading "#" marks it as a resource key. The item name is appended as a
    ''' last field, so a value "#t|a|b|c" under item "mine" gives the ref "#t|a|b|c|mine".
    ''' loadDataTable reads fields 1 to 3 of that ref and btnOK reads the last field.
    ''' </summary>
    Private Sub fillMyCombo()
        Dim TaskOverviewSelects As String()
        TaskOverviewSelects = getConfigItems("TaskOverviewSelect")

        If TaskOverviewSelects.Length > 0 Then
            For Each Selects As String In TaskOverviewSelects
                Dim Values As String = getConfigStr("TaskOverviewSelect", Selects)
                Dim valuesSplitted As String() = Values.Split("|")
                Dim ShowSelText As String = valuesSplitted(0)
                If ShowSelText.Substring(0, 1) = "#" Then ShowSelText = resGetString(ShowSelText, Nothing, Nothing, Nothing, Nothing, Nothing)
                Dim SelectCombi As clFormHelper.ComboHelper
                SelectCombi = New clFormHelper.ComboHelper(ShowSelText, Values & "|" & Selects)
                choiceSelect.Items.Add(SelectCombi)
            Next
        End If

        ' Selects the saved view, or index 0 if none was saved or none matches. Setting
        ' SelectedIndex raises choiceSelect_SelectedIndexChanged, which loads the grid and creates
        ' frmHelper.
        Dim lastSelText As String
        lastSelText = getConfigStr("lastTaskOverviewSelect", "")
        Try
            Dim selIndex As Integer = 0
            If lastSelText <> "" Then
                For i As Integer = 0 To TaskOverviewSelects.Length - 1
                    ' The loop has no early exit, so if the saved name occurs more than once the
                    ' last match wins.
                    If Not (TaskOverviewSelects(i) = lastSelText) Then
                    Else
                        selIndex = i
                    End If
                Next
            End If
            ' With no views configured, index 0 is out of range and throws. The handler then loads
            ' the default query and creates frmHelper itself, so later button handlers still find
            ' one.
            choiceSelect.SelectedIndex = selIndex
        Catch e As System.ArgumentOutOfRangeException
            RefreshGrid(False)
            frmHelper = New clFormHelper(Me.Name, grdTaskList, "Task", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With a view selected, the query comes from loadDataTable. Otherwise it lists the current
    ''' employee's tasks, with "tskPriority" passed as the fourth argument of selectRows.
    ''' _getNewReferences is True only for a view change, which is when the selector dialogs may
    ''' appear.
    ''' </summary>
    Public Sub RefreshGrid(Optional ByVal _getNewReferences As Boolean = False)

        Dim tmpDT As DataTable

        If choiceSelect.SelectedIndex > -1 Then
            tmpDT = loadDataTable(CType(choiceSelect.SelectedItem, clFormHelper.ComboHelper).ref, _getNewReferences)
        Else
            ' Single quotes in the ID are doubled, so the value stays inside its SQL string
            ' literal.
            tmpDT = selectRows("Task", "tskEmployeeIDdoer = '" & Replace(getConfigStr("actualEmployeeID", ""), "'", "''") & "'", "", "tskPriority", "frmTaskList>LoadGrid2")
        End If

        ' Loaded rows are marked unchanged, so the freshly bound table starts with no pending
        ' edits.
        tmpDT.AcceptChanges()
        grdTaskList.SetDataBinding(tmpDT, "")
        grdTaskList.Refresh()
        If Not (myContext Is Nothing) Then
            ' Re-initialised after every rebind because the grid's data source has just been
            ' replaced.
            myContext.gridFormInit(Me.Name, grdTaskList)
        End If
    End Sub


    ''' <summary>
    ''' Fills the placeholders $selCus$, $selCont$, $selDoer$ and $selSupv$, matched
    ''' case-insensitively, in the view string after substituteString. The Static IDs and short
    ''' names keep the last choices across calls, so a plain refresh reuses them and only
    ''' _getNewReferences opens the selector dialogs. Each placeholder found adds a "label:'short'"
    ''' part to AddText. With $selCus$ and $selDoer$ and choices C1 and AB, that gives
    ''' "Customer:'C1', Doer:'AB'" in the resource wording.
    ''' </summary>
    Private Function loadDataTable(ByVal _selectionConfigString As String, ByVal _getNewReferences As Boolean) As DataTable
        ' Until a selector has returned a value, a placeholder is replaced by this default ID and
        ' the label shows an empty short name.
        Static selCustID As String = "000000000000"
        Static selCustShort As String = ""
        Static selContID As String = "000000000000"
        Static selContShort As String = ""
        Static selDoerID As String = "000000000000"
        Static selDoerShort As String = ""
        Static selSupvID As String = "000000000000"
        Static selSupvShort As String = ""
        Dim ConfigStr As String = substituteString(_selectionConfigString)
        Dim AddText As String = ""

        If Regex.IsMatch(ConfigStr, "(?i)\$selCus\$") Then
            If _getNewReferences Then
                Dim idCustHelper As New frmIdSelector(resGetString("#idselectorCustTitle", Nothing, Nothing, Nothing, Nothing, Nothing), resGetString("#idselectorCustGridTitle", Nothing, Nothing, Nothing, Nothing, Nothing), "Customer", "", "cusCustomerID, cusShort, cusName", "cusShort", "cusCustomerID", "cusShort")
                Call idCustHelper.ShowDialog()
                ' selectedID and selectedShort are read however the dialog was closed, and they
                ' overwrite the remembered values.
                selCustID = idCustHelper.selectedID
                selCustShort = idCustHelper.selectedShort
                idCustHelper.Dispose()
            End If
            ' The replacement also runs without prompting, using the ID remembered from an earlier
            ' call.
            ConfigStr = Regex.Replace(ConfigStr, "(?i)\$selCus\$", selCustID)
            AddText = AddText & IIf(AddText = "", "", ", ") & resGetString("#shorttextCustomer", Nothing, Nothing, Nothing, Nothing, Nothing) & ":'" & selCustShort & "'"
        End If

        If Regex.IsMatch(ConfigStr, "(?i)\$selCont\$") Then
            If _getNewReferences Then
                Dim idContHelper As New frmIdSelector(resGetString("#idselectorContTitle", Nothing, Nothing, Nothing, Nothing, Nothing), resGetString("#idselectorContGridTitle", Nothing, Nothing, Nothing, Nothing, Nothing), "Contract", "", "cctContractID, cusShort, cctShort, cctDescription", "cctCustomerID, cctShort", "cctContractID", "cctShort")
                Call idContHelper.ShowDialog()
                selContID = idContHelper.selectedID
                selContShort = idContHelper.selectedShort
                idContHelper.Dispose()
            End If
            ConfigStr = Regex.Replace(ConfigStr, "(?i)\$selCont\$", selContID)
            AddText = AddText & IIf(AddText = "", "", ", ") & resGetString("#shorttextContract", Nothing, Nothing, Nothing, Nothing, Nothing) & ":'" & selContShort & "'"
        End If

        If Regex.IsMatch(ConfigStr, "(?i)\$selDoer\$") Then
            If _getNewReferences Then
                Dim idDoerHelper As New frmIdSelector(resGetString("#idselectorDoerTitle", Nothing, Nothing, Nothing, Nothing, Nothing), resGetString("#idselectorDoerGridTitle", Nothing, Nothing, Nothing, Nothing, Nothing), "Employee", "", "empEmployeeID, empShort, empName", "empShort", "empEmployeeID", "empShort")
                Call idDoerHelper.ShowDialog()
                selDoerID = idDoerHelper.selectedID
                selDoerShort = idDoerHelper.selectedShort
                idDoerHelper.Dispose()
            End If
            ConfigStr = Regex.Replace(ConfigStr, "(?i)\$selDoer\$", selDoerID)
            AddText = AddText & IIf(AddText = "", "", ", ") & resGetString("#shorttextDoer", Nothing, Nothing, Nothing, Nothing, Nothing) & ":'" & selDoerShort & "'"
        End If
        If Regex.IsMatch(ConfigStr, "(?i)\$selSupv\$") Then
            If _getNewReferences Then
                ' Differs from the Doer selector only in its filter argument, which limits the
                ' Employee rows to supervisors.
                Dim idSupvHelper As New frmIdSelector(resGetString("#idselectorSupvTitle", Nothing, Nothing, Nothing, Nothing, Nothing), resGetString("#idselectorSupvGridTitle", Nothing, Nothing, Nothing, Nothing, Nothing), "Employee", "empIsSupervisor=true", "empEmployeeID, empShort, empName", "empShort", "empEmployeeID", "empShort")
                Call idSupvHelper.ShowDialog()
                selSupvID = idSupvHelper.selectedID
                selSupvShort = idSupvHelper.selectedShort
                idSupvHelper.Dispose()
            End If
            ConfigStr = Regex.Replace(ConfigStr, "(?i)\$selSupv\$", selSupvID)
            AddText = AddText & IIf(AddText = "", "", ", ") & resGetString("#shorttextSupervisor", Nothing, Nothing, Nothing, Nothing, Nothing) & ":'" & selSupvShort & "'"
        End If

        Dim selectArr As String()
        ' The layout matches what fillMyCombo built: field 2 is the filter passed as the second
        ' argument of selectRows, and fields 1 and 3 go in as the third and fourth.
        selectArr = ConfigStr.Split("|")
        Dim tmpDT As DataTable
        tmpDT = selectRows("Task", selectArr(2), selectArr(1), selectArr(3), "frmTaskList>LoadGrid1")

        ' Only after new choices are made: a bracketed suffix is stripped from every item, and the
        ' new one goes on the selected item only. Writing an item back into Items(i) is what makes
        ' the combo show the changed text.
        If _getNewReferences Then
            'delete old Info
            Dim selText As clFormHelper.ComboHelper
            For i As Integer = 0 To choiceSelect.Items.Count - 1
                selText = CType(choiceSelect.Items(i), clFormHelper.ComboHelper)
                If Regex.IsMatch(selText.text, "\[.*\]") Then
                    ' The pattern also removes the spaces before "[", so "View   [x]" goes back to
                    ' "View".
                    selText.text = Regex.Replace(selText.text, " *\[.*\]", "")
                    choiceSelect.Items(i) = selText
                End If
            Next

            If Not AddText = "" Then
                selText = CType(choiceSelect.SelectedItem, clFormHelper.ComboHelper)
                selText.text = selText.text & "   [" & AddText & "]"
                choiceSelect.Items(choiceSelect.SelectedIndex) = selText
            End If
        End If

        Return tmpDT
    End Function

    ''' <summary>
    ''' The identifyEmployee setting is compared in lower case. "osuser+domain" looks up
    ''' "user/domain" (for example "u1/D1"), "osuser" looks up the bare account name, and any other
    ''' value shows the login dialog.
    ''' </summary>
    Private Sub handleLogin()
        If getConfigStr("identifyEmployee", "").ToLower.Equals("osuser+domain") Then
            handleOsUser(Environment.UserName & "/" & Environment.UserDomainName)
        ElseIf getConfigStr("identifyEmployee", "").ToLower.Equals("osuser") Then
            handleOsUser(Environment.UserName)
        Else
            Dim login As New frmLogin
            Dim myResult As System.Windows.Forms.DialogResult = login.ShowDialog(Me)
            If myResult <> System.Windows.Forms.DialogResult.OK Then
                ' Anything but OK from the login dialog ends the process with exit code 1 before
                ' the form is shown.
                [Environment].Exit(1)
            End If
        End If
    End Sub

    Private Sub handleOsUser(ByVal _osUserName As String)
        logMsg(logSeverity.sevTest, logClass.classTest, "handle OsUser: " & _osUserName)
        Dim myDt As DataTable
        myDt = selectRows("Employee", "empNTuser = '" & Replace(_osUserName, "'", "''") & "'", "", "", "")
        ' Exactly one matching Employee row is required; zero or several rows abort the
        ' application with the account name in the message.
        If myDt.Rows.Count = 1 Then
            setConfigValue("actualEmployeeID", "", CType(myDt.Rows(0)("empEmployeeID"), String))
            setConfigValue("actualEmployeeShort", "", CType(myDt.Rows(0)("empShort"), String))
            setConfigValue("actualEmployeeIsAdmin", "", CType(myDt.Rows(0)("empIsAdmin"), Boolean))
            setConfigValue("actualEmployeeIsSupervisor", "", CType(myDt.Rows(0)("empIsSupervisor"), Boolean))
        Else
            AbortApp("#accountNotFound", _osUserName, resGetString("#contact", Nothing, Nothing, Nothing, Nothing, Nothing), Nothing, Nothing, Nothing)
        End If


    End Sub

    Private Sub handleBetaLimit()
        If betaVersion Then
            ' AbortApp is called when DateDiff, counted in days from Now to betaLimit, comes out
            ' negative.
            If DateDiff(DateInterval.Day, Now, betaLimit) < 0 Then
                AbortApp("#errBetaLimitExceded", betaLimit.ToShortDateString, Nothing, Nothing, Nothing, Nothing)
            End If
        End If
    End Sub

    Private Sub frmTaskList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = appIcon

        Try
            ' If no application key is found, a temporary licence is fetched and stored. The local
            ' licMgr hides the field of the same name.
            Dim licMgr As calratorLicMgr = New calratorLicMgr(appNameLic, appVersion)
            Dim myKey As String() = (licMgr.findAppKey)
            If myKey Is Nothing Then
                Dim temLic As Hashtable = licMgr.getAndStoreTempLic
            End If

        Catch excp As Exception
            ' An exception is tolerated when "expired" appears in its message after the first
            ' character, so the title below can show the expired state. Any other licence
            ' exception aborts.
            If Not excp.Message.IndexOf("expired") > 0 Then
                AbortApp("#licLicenceProblem", excp.Message, Nothing, Nothing, Nothing, Nothing)
            End If
        End Try

        ' An expired temporary licence disables btnNew. An empty licName means a running temporary
        ' licence, and the title shows the days left; otherwise the title shows the licence name.
        If licTempLicenceExpired Then
            Me.Text = appNameShow & ": " & resGetString("#licTempLicenceOut", Nothing, Nothing, Nothing, Nothing, Nothing)
            btnNew.Enabled = False
        Else
            If licName = "" Then
                Me.Text = appNameShow & ": " & resGetString("#licTempLicenceDays", _
                        licDaysToRun, Nothing, Nothing, Nothing, Nothing)
            Else
                Me.Text = appNameShow & ": " & licName
            End If
        End If

    End Sub

    Private Sub frmTaskList_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        logMsg(logSeverity.sevTest, logClass.classGUI, resGetString("#closefrmTaskList", Nothing, Nothing, Nothing, Nothing, Nothing))
        ' Undoes the registration made in initTest.
        clTestDriver.removeForm(Me)
    End Sub

    ''' <summary>
    ''' Saves the window position that positionForm reads and the item name of the current view that
    ''' fillMyCombo restores. The name is the last field of ref because fillMyCombo appended it
    ''' there.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        setConfigValue("screenPosX", "", CStr(Me.DesktopLocation.X))
        setConfigValue("screenPosY", "", CStr(Me.DesktopLocation.Y))
        Dim sel As clFormHelper.ComboHelper
        sel = CType(choiceSelect.SelectedItem, clFormHelper.ComboHelper)
        ' With no views configured nothing is selected, and there is no view to remember.
        If sel IsNot Nothing Then
            Dim selVals As String = sel.ref
            Dim selSplitted As String()
            selSplitted = selVals.Split("|")
            setConfigValue("lastTaskOverviewSelect", "", selSplitted(selSplitted.Length - 1))
        End If
        frmHelper.setValues()
    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        Dim newform As frmTaskDetail
        ' frmHelper.setValues runs before the detail dialog opens, the same order used by the
        ' admin menu handlers.
        frmHelper.setValues()
        newform = New frmTaskDetail
        newform.ShowInTaskbar = False
        Call newform.ShowDialog(Me)
        newform.Dispose()
        ' Reloads without prompting, so the same view choices apply and the new task appears if it
        ' matches.
        RefreshGrid(False)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        RefreshGrid(False)
        ' Unlike a view change, this opens no selector dialogs and leaves the existing table
        ' styles in place before frmHelper is rebuilt.
        frmHelper = New clFormHelper(Me.Name, grdTaskList, "Task", Nothing)
    End Sub

    Private Sub choiceSelect_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles choiceSelect.SelectedIndexChanged
        Static selIndexPrevious As Integer = -1
        ' Ignores a nested call for the index already being handled while this handler runs, since
        ' RefreshGrid rewrites combo items inside it. Resetting to -1 at the end lets a later pick
        ' of the same view run again.
        If (selIndexPrevious >= 0) And (selIndexPrevious = choiceSelect.SelectedIndex) Then Exit Sub
        selIndexPrevious = choiceSelect.SelectedIndex

        Me.RefreshGrid(True)

        'Initialize the grid.
        Me.grdTaskList.BeginInit()

        'Remove the existing Table Styles
        grdTaskList.TableStyles.Clear()

        'Changing the datasource of the grid wipes away my settings that allow the columns to be resized,
        'etc.,  so they need to be reinitialized.
        frmHelper = New clFormHelper(Me.Name, grdTaskList, "Task", Nothing)

        'Finish by setting the Nulltext for all columns to the empty String.
        Dim aColumn As System.Windows.Forms.DataGridColumnStyle
        ' Reads TableStyles(0), so it relies on the new clFormHelper having added a table style
        ' after the Clear above.
        For Each aColumn In grdTaskList.TableStyles(0).GridColumnStyles
            aColumn.NullText = ""
        Next

        'End Initialize
        Me.grdTaskList.EndInit()
        selIndexPrevious = -1

    End Sub


    Private Sub grdTaskList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdTaskList.MouseDown
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        ' Passes the click point to the context menu, so its commands act on the row under the
        ' mouse.
        myContext.setMouseClick(CType(sender, DataGrid), x, y, False)
    End Sub

    Private Sub grdTaskList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdTaskList.DoubleClick

        ' An empty table leaves no current row to open, so only a message is shown.
        If CType(grdTaskList.DataSource, DataTable).Rows.Count > 0 Then
            Dim currentTicketID As String = getCurrentTicketID()

            Dim detail As New frmTaskDetail(currentTicketID)

            Call detail.ShowDialog(Me)
            detail.Dispose()

            RefreshGrid(False)
            ' After the reload, the cursor is put back by task ID rather than by row index,
            ' because the row may have moved or been filtered out.
            GridPosition(grdTaskList, currentTicketID, "tskTaskID", True)
        Else
            MsgBox2Level(resGetString("#notAvail", Nothing, Nothing, Nothing, Nothing, Nothing), "", Nothing)
        End If
    End Sub


    Private Sub mnuEmployee_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEmployee.Click
        Dim newform As frmEmployee
        frmHelper.setValues()

        newform = New frmEmployee

        newform.ShowInTaskbar = False

        Call newform.ShowDialog(Me)
        newform.Dispose()
    End Sub

    Private Sub mnuClient_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClients.Click
        Dim newform As frmClient
        frmHelper.setValues()

        newform = New frmClient

        newform.ShowInTaskbar = False

        Call newform.ShowDialog(Me)
        newform.Dispose()
    End Sub

    Private Sub mnuClientChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeClient.Click
        Dim newform As frmChangeClient
        frmHelper.setValues()

        newform = New frmChangeClient

        newform.ShowInTaskbar = False

        Call newform.ShowDialog(Me)
        ' OK and Yes both store the chosen client number in "actualclient"; any other result keeps
        ' the current client. The grid is not reloaded here.
        Select Case newform.DialogResult
            Case System.Windows.Forms.DialogResult.OK
                setConfigValue("actualclient", "", newform.getClientNr)
            Case System.Windows.Forms.DialogResult.Yes
                setConfigValue("actualclient", "", newform.getClientNr)
        End Select
        newform.Dispose()
    End Sub

    Private Sub mnuCustomer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustomers.Click
        Dim newform As frmCustomer
        frmHelper.setValues()

        newform = New frmCustomer

        newform.ShowInTaskbar = False

        Call newform.ShowDialog(Me)
        newform.Dispose()
    End Sub


    Private Sub mnuLicence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLicence.Click
        Dim newform As frmLicence
        newform = New frmLicence
        newform.ShowInTaskbar = False
        ' The window title set in frmTaskList_Load is not recomputed after this dialog closes.
        Call newform.ShowDialog(Me)
    End Sub

    Private Sub mnu_About_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_About.Click
        Dim version As String
        Dim myAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim assemblyName As String = myAssembly.FullName
        ' Assembly.FullName has the form "Name, Version=…, Culture=…, PublicKeyToken=…". Element 1
        ' of the split starts with " Version=", and Substring(9) skips those nine characters,
        ' leaving the version number.
        version = assemblyName.Split(",")(1).Substring(9)
        Dim beta As String = ""
        If betaVersion Then
            beta = resGetString("#aboutBetaLimit", _
                                betaLimit.ToShortDateString, Nothing, Nothing, Nothing, Nothing)
        End If

        Dim newform As New frmAbout(version, beta)
        Call newform.ShowDialog(Me)
        newform.Dispose()
    End Sub

    Private Sub mnu_Homepage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Homepage.Click
        ' Starts IExplore.exe with the vendor homepage as its command-line argument.
        System.Diagnostics.Process.Start _
          ("IExplore.exe", "http://www.vendor.example")
    End Sub

    Private Sub mnu_Support_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Support.Click
        System.Diagnostics.Process.Start _
          ("IExplore.exe", "http://forum.vendor.example/viewforum.php?f=21")
    End Sub

    Private Sub mnu_Tree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Tree.Click

        If CType(grdTaskList.DataSource, DataTable).Rows.Count > 0 Then
            Dim TicketID As String = getCurrentTicketID()
            ' The tree dialog receives the grid itself. The cursor is restored afterwards by the
            ' task ID read before it opened.
            Dim TaskTree As New frmTaskTree(grdTaskList)
            Call TaskTree.ShowDialog()

            TaskTree.Dispose()

            ' BeginInit/EndInit batch the rebind, so the grid is laid out once after the reload.
            grdTaskList.BeginInit()
            RefreshGrid(False)
            grdTaskList.EndInit()
            GridPosition(grdTaskList, TicketID, "tskTaskID", True)
        Else
            MsgBox2Level("No Tree available because no Record can be selected", "", Nothing)
        End If

    End Sub

    Private Sub mnu_Detail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Detail.Click
        If CType(grdTaskList.DataSource, DataTable).Rows.Count > 0 Then
            Dim TicketID As String = getCurrentTicketID()
            Dim DetailInfo As New frmTaskDetail(TicketID)
            Call DetailInfo.ShowDialog()
            DetailInfo.Dispose()

            grdTaskList.BeginInit()
            RefreshGrid(False)
            grdTaskList.EndInit()
            GridPosition(grdTaskList, TicketID, "tskTaskID", True)
        Else
            MsgBox2Level("No Detail available because no Record can be select", "", Nothing)
        End If
    End Sub

    Private Sub mnu_New_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_New.Click
        Dim newform As frmTaskDetail = New frmTaskDetail
        newform.ShowInTaskbar = False
        ' Shown without an owner window, unlike btnNew, and no frmHelper.setValues call comes
        ' before it.
        Call newform.ShowDialog()


        newform.Dispose()
        grdTaskList.BeginInit()
        RefreshGrid(False)
        grdTaskList.EndInit()
    End Sub

    Private Sub mnu_Subticket_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Subticket.Click
        If CType(grdTaskList.DataSource, DataTable).Rows.Count = 0 Then
            MsgBox2Level(resGetString("#notAvail", Nothing, Nothing, Nothing, Nothing, Nothing), "", Nothing)
            Exit Sub
        End If
        Dim TicketID As String = getCurrentTicketID()
        ' Opens frmTaskDetail for the current task with True as the second argument. The cursor
        ' goes back to that same task afterwards.
        Dim DetailInfo As New frmTaskDetail(TicketID, True)
        Call DetailInfo.ShowDialog()
        DetailInfo.Dispose()
        grdTaskList.BeginInit()
        RefreshGrid(False)
        grdTaskList.EndInit()
        GridPosition(grdTaskList, TicketID, "tskTaskID", True)
    End Sub

    Private Sub mnu_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu_Help.Click
        ' A relative path, so the help file is looked up in the process's current directory.
        Process.Start(".\WinHelpDesk.chm")
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        ' Opens the order page through the shell, so the default browser handles it, unlike the
        ' IExplore.exe calls above.
        Process.Start("http://www.vendor.example/order.asp")
    End Sub
    Private Function getCurrentTicketID() As String
        ' CurrentRowIndex counts rows as the grid shows them, which is the table's DefaultView
        ' order. If the user's sort puts table row 5 first, index 0 returns row 5's tskTaskID.
        Dim tmpDataView As DataView = CType(grdTaskList.DataSource, DataTable).DefaultView
        Return CStr(tmpDataView(grdTaskList.CurrentRowIndex).Row("tskTaskID"))
    End Function

    Public Sub initTest()


        ' Registers the form with clTestDriver; frmTaskList_Closing removes it again.
        Call clTestDriver.addForm(Me)
    End Sub
End Class
