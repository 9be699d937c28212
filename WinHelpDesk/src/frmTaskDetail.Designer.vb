Partial Class frmTaskDetail
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents txt_TargetDate As System.Windows.Forms.TextBox
    Friend WithEvents lbl_TargetDate As System.Windows.Forms.Label
    Friend WithEvents workUnitGroup As System.Windows.Forms.GroupBox
    Friend WithEvents txt_wuTotal As System.Windows.Forms.TextBox
    Friend WithEvents btn_wuNew As System.Windows.Forms.Button
    Friend WithEvents btn_wuDetail As System.Windows.Forms.Button
    Friend WithEvents grd_WorkUnit As System.Windows.Forms.DataGrid
    Friend WithEvents lbl_Solution As System.Windows.Forms.Label
    Friend WithEvents grpMainTsk As System.Windows.Forms.GroupBox
    Friend WithEvents cmb_Supervisor As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Supervisor As System.Windows.Forms.Label
    Friend WithEvents cmb_Customer As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_Contract As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Contract As System.Windows.Forms.Label
    Friend WithEvents lbl_Customer As System.Windows.Forms.Label
    Friend WithEvents cmb_Client As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_ClientNr As System.Windows.Forms.Label
    Friend WithEvents txt_Short As System.Windows.Forms.TextBox
    Friend WithEvents btn_NewSub As System.Windows.Forms.Button
    Friend WithEvents btn_New As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txt_Finish As System.Windows.Forms.TextBox
    Friend WithEvents txt_Enter As System.Windows.Forms.TextBox
    Friend WithEvents txt_Status As System.Windows.Forms.TextBox
    Friend WithEvents txt_Priority As System.Windows.Forms.TextBox
    Friend WithEvents txt_MainTask As System.Windows.Forms.TextBox
    Friend WithEvents txt_ParentTask As System.Windows.Forms.TextBox
    Friend WithEvents txt_Duration As System.Windows.Forms.TextBox
    Friend WithEvents cmb_Employee As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_FinishDate As System.Windows.Forms.Label
    Friend WithEvents lbl_EnterDate As System.Windows.Forms.Label
    Friend WithEvents lbl_Duration As System.Windows.Forms.Label
    Friend WithEvents lbl_Priority As System.Windows.Forms.Label
    Friend WithEvents lbl_Short As System.Windows.Forms.Label
    Friend WithEvents lbl_Employee As System.Windows.Forms.Label
    Friend WithEvents lbl_Status As System.Windows.Forms.Label
    Friend WithEvents lbl_TaskMainNr As System.Windows.Forms.Label
    Friend WithEvents lbl_TaskSuperNr As System.Windows.Forms.Label
    Friend WithEvents lbl_TaskNr As System.Windows.Forms.Label
    Friend WithEvents txt_Task As System.Windows.Forms.TextBox
    Friend WithEvents btn_Finish As System.Windows.Forms.Button
    Friend WithEvents btnStore As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lbl_Problem As System.Windows.Forms.Label
    Friend WithEvents btn_Help As System.Windows.Forms.Button
    Friend WithEvents txtbox_Solution As calratorRTF.calratorRTF
    Friend WithEvents txtbox_Problem As calratorRTF.calratorRTF
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.txt_TargetDate = New System.Windows.Forms.TextBox
        Me.lbl_TargetDate = New System.Windows.Forms.Label
        Me.workUnitGroup = New System.Windows.Forms.GroupBox
        Me.txt_wuTotal = New System.Windows.Forms.TextBox
        Me.btn_wuNew = New System.Windows.Forms.Button
        Me.btn_wuDetail = New System.Windows.Forms.Button
        Me.grd_WorkUnit = New System.Windows.Forms.DataGrid
        Me.lbl_Solution = New System.Windows.Forms.Label
        Me.grpMainTsk = New System.Windows.Forms.GroupBox
        Me.cmb_Supervisor = New System.Windows.Forms.ComboBox
        Me.lbl_Supervisor = New System.Windows.Forms.Label
        Me.cmb_Contract = New System.Windows.Forms.ComboBox
        Me.lbl_Contract = New System.Windows.Forms.Label
        Me.cmb_Client = New System.Windows.Forms.ComboBox
        Me.lbl_ClientNr = New System.Windows.Forms.Label
        Me.cmb_Customer = New System.Windows.Forms.ComboBox
        Me.lbl_Customer = New System.Windows.Forms.Label
        Me.btn_NewSub = New System.Windows.Forms.Button
        Me.btn_New = New System.Windows.Forms.Button
        Me.txt_Finish = New System.Windows.Forms.TextBox
        Me.txt_Enter = New System.Windows.Forms.TextBox
        Me.txt_Status = New System.Windows.Forms.TextBox
        Me.txt_MainTask = New System.Windows.Forms.TextBox
        Me.txt_ParentTask = New System.Windows.Forms.TextBox
        Me.txt_Duration = New System.Windows.Forms.TextBox
        Me.txt_Priority = New System.Windows.Forms.TextBox
        Me.txt_Short = New System.Windows.Forms.TextBox
        Me.cmb_Employee = New System.Windows.Forms.ComboBox
        Me.lbl_FinishDate = New System.Windows.Forms.Label
        Me.lbl_EnterDate = New System.Windows.Forms.Label
        Me.lbl_Duration = New System.Windows.Forms.Label
        Me.lbl_Priority = New System.Windows.Forms.Label
        Me.lbl_Short = New System.Windows.Forms.Label
        Me.lbl_Employee = New System.Windows.Forms.Label
        Me.lbl_Status = New System.Windows.Forms.Label
        Me.lbl_TaskMainNr = New System.Windows.Forms.Label
        Me.lbl_TaskSuperNr = New System.Windows.Forms.Label
        Me.lbl_TaskNr = New System.Windows.Forms.Label
        Me.txt_Task = New System.Windows.Forms.TextBox
        Me.btn_Finish = New System.Windows.Forms.Button
        Me.btnStore = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.lbl_Problem = New System.Windows.Forms.Label
        Me.btn_Help = New System.Windows.Forms.Button
        Me.txtbox_Solution = New calratorRTF.calratorRTF
        Me.txtbox_Problem = New calratorRTF.calratorRTF
        Me.workUnitGroup.SuspendLayout()
        CType(Me.grd_WorkUnit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMainTsk.SuspendLayout()
        Me.SuspendLayout()
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "WinHelpDesk.chm"
        '
        'txt_TargetDate
        '
        Me.txt_TargetDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_TargetDate.Location = New System.Drawing.Point(544, 208)
        Me.txt_TargetDate.Name = "txt_TargetDate"
        Me.txt_TargetDate.ReadOnly = True
        Me.txt_TargetDate.Size = New System.Drawing.Size(120, 20)
        Me.txt_TargetDate.TabIndex = 16
        Me.txt_TargetDate.Text = ""
        '
        'lbl_TargetDate
        '
        Me.lbl_TargetDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_TargetDate.Location = New System.Drawing.Point(464, 208)
        Me.lbl_TargetDate.Name = "lbl_TargetDate"
        Me.lbl_TargetDate.Size = New System.Drawing.Size(64, 23)
        Me.lbl_TargetDate.TabIndex = 39
        Me.lbl_TargetDate.Text = "Target Date"
        '
        'workUnitGroup
        '
        Me.workUnitGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.workUnitGroup.Controls.Add(Me.txt_wuTotal)
        Me.workUnitGroup.Controls.Add(Me.btn_wuNew)
        Me.workUnitGroup.Controls.Add(Me.btn_wuDetail)
        Me.workUnitGroup.Controls.Add(Me.grd_WorkUnit)
        Me.workUnitGroup.Location = New System.Drawing.Point(16, 328)
        Me.workUnitGroup.Name = "workUnitGroup"
        Me.workUnitGroup.Size = New System.Drawing.Size(424, 120)
        Me.workUnitGroup.TabIndex = 8
        Me.workUnitGroup.TabStop = False
        Me.workUnitGroup.Text = "WorkUnit"
        '
        'txt_wuTotal
        '
        Me.txt_wuTotal.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txt_wuTotal.Location = New System.Drawing.Point(344, 88)
        Me.txt_wuTotal.Name = "txt_wuTotal"
        Me.txt_wuTotal.ReadOnly = True
        Me.txt_wuTotal.Size = New System.Drawing.Size(72, 20)
        Me.txt_wuTotal.TabIndex = 47
        Me.txt_wuTotal.TabStop = False
        Me.txt_wuTotal.Text = ""
        '
        'btn_wuNew
        '
        Me.btn_wuNew.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_wuNew.Location = New System.Drawing.Point(344, 24)
        Me.btn_wuNew.Name = "btn_wuNew"
        Me.btn_wuNew.TabIndex = 9
        Me.btn_wuNew.Text = "&New"
        '
        'btn_wuDetail
        '
        Me.btn_wuDetail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btn_wuDetail.Location = New System.Drawing.Point(344, 56)
        Me.btn_wuDetail.Name = "btn_wuDetail"
        Me.btn_wuDetail.TabIndex = 10
        Me.btn_wuDetail.Text = "&Detail"
        '
        'grd_WorkUnit
        '
        Me.grd_WorkUnit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.grd_WorkUnit.CaptionVisible = False
        Me.grd_WorkUnit.DataMember = ""
        Me.grd_WorkUnit.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grd_WorkUnit.Location = New System.Drawing.Point(8, 24)
        Me.grd_WorkUnit.Name = "grd_WorkUnit"
        Me.grd_WorkUnit.ReadOnly = True
        Me.grd_WorkUnit.Size = New System.Drawing.Size(328, 88)
        Me.grd_WorkUnit.TabIndex = 11
        Me.grd_WorkUnit.TabStop = False
        '
        'lbl_Solution
        '
        Me.lbl_Solution.Location = New System.Drawing.Point(16, 240)
        Me.lbl_Solution.Name = "lbl_Solution"
        Me.lbl_Solution.Size = New System.Drawing.Size(48, 23)
        Me.lbl_Solution.TabIndex = 33
        Me.lbl_Solution.Text = "Solution"
        '
        'grpMainTsk
        '
        Me.grpMainTsk.Controls.Add(Me.cmb_Supervisor)
        Me.grpMainTsk.Controls.Add(Me.lbl_Supervisor)
        Me.grpMainTsk.Controls.Add(Me.cmb_Contract)
        Me.grpMainTsk.Controls.Add(Me.lbl_Contract)
        Me.grpMainTsk.Controls.Add(Me.cmb_Client)
        Me.grpMainTsk.Controls.Add(Me.lbl_ClientNr)
        Me.grpMainTsk.Controls.Add(Me.cmb_Customer)
        Me.grpMainTsk.Controls.Add(Me.lbl_Customer)
        Me.grpMainTsk.Location = New System.Drawing.Point(8, 8)
        Me.grpMainTsk.Name = "grpMainTsk"
        Me.grpMainTsk.Size = New System.Drawing.Size(432, 88)
        Me.grpMainTsk.TabIndex = 0
        Me.grpMainTsk.TabStop = False
        Me.grpMainTsk.Text = "MainTicket Info"
        '
        'cmb_Supervisor
        '
        Me.cmb_Supervisor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmb_Supervisor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Supervisor.Location = New System.Drawing.Point(76, 16)
        Me.cmb_Supervisor.Name = "cmb_Supervisor"
        Me.cmb_Supervisor.Size = New System.Drawing.Size(121, 21)
        Me.cmb_Supervisor.TabIndex = 1
        '
        'lbl_Supervisor
        '
        Me.lbl_Supervisor.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_Supervisor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_Supervisor.Location = New System.Drawing.Point(8, 16)
        Me.lbl_Supervisor.Name = "lbl_Supervisor"
        Me.lbl_Supervisor.Size = New System.Drawing.Size(60, 23)
        Me.lbl_Supervisor.TabIndex = 27
        Me.lbl_Supervisor.Text = "Dispatcher"
        '
        'cmb_Contract
        '
        Me.cmb_Contract.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmb_Contract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Contract.Location = New System.Drawing.Point(292, 56)
        Me.cmb_Contract.Name = "cmb_Contract"
        Me.cmb_Contract.Size = New System.Drawing.Size(121, 21)
        Me.cmb_Contract.TabIndex = 4
        '
        'lbl_Contract
        '
        Me.lbl_Contract.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_Contract.Location = New System.Drawing.Point(220, 56)
        Me.lbl_Contract.Name = "lbl_Contract"
        Me.lbl_Contract.Size = New System.Drawing.Size(64, 23)
        Me.lbl_Contract.TabIndex = 30
        Me.lbl_Contract.Text = "Contract"
        '
        'cmb_Client
        '
        Me.cmb_Client.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmb_Client.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Client.Enabled = False
        Me.cmb_Client.Location = New System.Drawing.Point(76, 56)
        Me.cmb_Client.Name = "cmb_Client"
        Me.cmb_Client.Size = New System.Drawing.Size(121, 21)
        Me.cmb_Client.TabIndex = 2
        '
        'lbl_ClientNr
        '
        Me.lbl_ClientNr.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_ClientNr.Location = New System.Drawing.Point(16, 56)
        Me.lbl_ClientNr.Name = "lbl_ClientNr"
        Me.lbl_ClientNr.Size = New System.Drawing.Size(48, 23)
        Me.lbl_ClientNr.TabIndex = 28
        Me.lbl_ClientNr.Text = "Client"
        '
        'cmb_Customer
        '
        Me.cmb_Customer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmb_Customer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Customer.Location = New System.Drawing.Point(292, 16)
        Me.cmb_Customer.Name = "cmb_Customer"
        Me.cmb_Customer.Size = New System.Drawing.Size(120, 21)
        Me.cmb_Customer.TabIndex = 3
        '
        'lbl_Customer
        '
        Me.lbl_Customer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lbl_Customer.Location = New System.Drawing.Point(220, 16)
        Me.lbl_Customer.Name = "lbl_Customer"
        Me.lbl_Customer.Size = New System.Drawing.Size(64, 23)
        Me.lbl_Customer.TabIndex = 29
        Me.lbl_Customer.Text = "Customer"
        '
        'btn_NewSub
        '
        Me.btn_NewSub.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_NewSub.Location = New System.Drawing.Point(96, 456)
        Me.btn_NewSub.Name = "btn_NewSub"
        Me.btn_NewSub.TabIndex = 23
        Me.btn_NewSub.Text = "New&Sub"
        '
        'btn_New
        '
        Me.btn_New.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_New.Location = New System.Drawing.Point(16, 456)
        Me.btn_New.Name = "btn_New"
        Me.btn_New.TabIndex = 22
        Me.btn_New.Text = "New&Main"
        '
        'txt_Finish
        '
        Me.txt_Finish.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Finish.Enabled = False
        Me.txt_Finish.Location = New System.Drawing.Point(544, 176)
        Me.txt_Finish.MaxLength = 20
        Me.txt_Finish.Name = "txt_Finish"
        Me.txt_Finish.Size = New System.Drawing.Size(120, 20)
        Me.txt_Finish.TabIndex = 15
        Me.txt_Finish.Text = ""
        '
        'txt_Enter
        '
        Me.txt_Enter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Enter.Enabled = False
        Me.txt_Enter.Location = New System.Drawing.Point(544, 144)
        Me.txt_Enter.MaxLength = 20
        Me.txt_Enter.Name = "txt_Enter"
        Me.txt_Enter.Size = New System.Drawing.Size(120, 20)
        Me.txt_Enter.TabIndex = 14
        Me.txt_Enter.Text = ""
        '
        'txt_Status
        '
        Me.txt_Status.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Status.Enabled = False
        Me.txt_Status.Location = New System.Drawing.Point(544, 272)
        Me.txt_Status.MaxLength = 1
        Me.txt_Status.Name = "txt_Status"
        Me.txt_Status.Size = New System.Drawing.Size(120, 20)
        Me.txt_Status.TabIndex = 18
        Me.txt_Status.Text = ""
        '
        'txt_MainTask
        '
        Me.txt_MainTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_MainTask.Enabled = False
        Me.txt_MainTask.Location = New System.Drawing.Point(544, 376)
        Me.txt_MainTask.MaxLength = 12
        Me.txt_MainTask.Name = "txt_MainTask"
        Me.txt_MainTask.Size = New System.Drawing.Size(120, 20)
        Me.txt_MainTask.TabIndex = 20
        Me.txt_MainTask.Text = ""
        '
        'txt_ParentTask
        '
        Me.txt_ParentTask.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_ParentTask.Enabled = False
        Me.txt_ParentTask.Location = New System.Drawing.Point(544, 408)
        Me.txt_ParentTask.MaxLength = 12
        Me.txt_ParentTask.Name = "txt_ParentTask"
        Me.txt_ParentTask.Size = New System.Drawing.Size(120, 20)
        Me.txt_ParentTask.TabIndex = 21
        Me.txt_ParentTask.Text = ""
        '
        'txt_Duration
        '
        Me.txt_Duration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Duration.Enabled = False
        Me.txt_Duration.Location = New System.Drawing.Point(544, 240)
        Me.txt_Duration.Name = "txt_Duration"
        Me.txt_Duration.Size = New System.Drawing.Size(120, 20)
        Me.txt_Duration.TabIndex = 17
        Me.txt_Duration.Text = ""
        '
        'txt_Priority
        '
        Me.txt_Priority.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Priority.Location = New System.Drawing.Point(544, 24)
        Me.txt_Priority.MaxLength = 2
        Me.txt_Priority.Name = "txt_Priority"
        Me.txt_Priority.Size = New System.Drawing.Size(120, 20)
        Me.txt_Priority.TabIndex = 12
        Me.txt_Priority.Text = ""
        '
        'txt_Short
        '
        Me.txt_Short.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Short.Location = New System.Drawing.Point(72, 112)
        Me.txt_Short.MaxLength = 50
        Me.txt_Short.Name = "txt_Short"
        Me.txt_Short.Size = New System.Drawing.Size(368, 20)
        Me.txt_Short.TabIndex = 5
        Me.txt_Short.Text = ""
        '
        'cmb_Employee
        '
        Me.cmb_Employee.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmb_Employee.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Employee.ItemHeight = 13
        Me.cmb_Employee.Location = New System.Drawing.Point(544, 64)
        Me.cmb_Employee.Name = "cmb_Employee"
        Me.cmb_Employee.Size = New System.Drawing.Size(121, 21)
        Me.cmb_Employee.TabIndex = 13
        '
        'lbl_FinishDate
        '
        Me.lbl_FinishDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_FinishDate.Location = New System.Drawing.Point(464, 176)
        Me.lbl_FinishDate.Name = "lbl_FinishDate"
        Me.lbl_FinishDate.Size = New System.Drawing.Size(108, 23)
        Me.lbl_FinishDate.TabIndex = 38
        Me.lbl_FinishDate.Text = "Date Completed"
        '
        'lbl_EnterDate
        '
        Me.lbl_EnterDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_EnterDate.Location = New System.Drawing.Point(464, 144)
        Me.lbl_EnterDate.Name = "lbl_EnterDate"
        Me.lbl_EnterDate.Size = New System.Drawing.Size(76, 23)
        Me.lbl_EnterDate.TabIndex = 37
        Me.lbl_EnterDate.Text = "Creation Date"
        '
        'lbl_Duration
        '
        Me.lbl_Duration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Duration.Location = New System.Drawing.Point(464, 240)
        Me.lbl_Duration.Name = "lbl_Duration"
        Me.lbl_Duration.Size = New System.Drawing.Size(64, 23)
        Me.lbl_Duration.TabIndex = 40
        Me.lbl_Duration.Text = "Duration"
        '
        'lbl_Priority
        '
        Me.lbl_Priority.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Priority.Location = New System.Drawing.Point(464, 24)
        Me.lbl_Priority.Name = "lbl_Priority"
        Me.lbl_Priority.Size = New System.Drawing.Size(64, 23)
        Me.lbl_Priority.TabIndex = 35
        Me.lbl_Priority.Text = "Priority"
        '
        'lbl_Short
        '
        Me.lbl_Short.Location = New System.Drawing.Point(16, 112)
        Me.lbl_Short.Name = "lbl_Short"
        Me.lbl_Short.Size = New System.Drawing.Size(72, 23)
        Me.lbl_Short.TabIndex = 31
        Me.lbl_Short.Text = "Short"
        '
        'lbl_Employee
        '
        Me.lbl_Employee.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Employee.Location = New System.Drawing.Point(464, 64)
        Me.lbl_Employee.Name = "lbl_Employee"
        Me.lbl_Employee.Size = New System.Drawing.Size(64, 23)
        Me.lbl_Employee.TabIndex = 36
        Me.lbl_Employee.Text = "Supporter"
        '
        'lbl_Status
        '
        Me.lbl_Status.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_Status.Location = New System.Drawing.Point(464, 272)
        Me.lbl_Status.Name = "lbl_Status"
        Me.lbl_Status.Size = New System.Drawing.Size(64, 23)
        Me.lbl_Status.TabIndex = 41
        Me.lbl_Status.Text = "Status"
        '
        'lbl_TaskMainNr
        '
        Me.lbl_TaskMainNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_TaskMainNr.Location = New System.Drawing.Point(464, 376)
        Me.lbl_TaskMainNr.Name = "lbl_TaskMainNr"
        Me.lbl_TaskMainNr.Size = New System.Drawing.Size(72, 23)
        Me.lbl_TaskMainNr.TabIndex = 43
        Me.lbl_TaskMainNr.Text = "TicketMainNr"
        '
        'lbl_TaskSuperNr
        '
        Me.lbl_TaskSuperNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_TaskSuperNr.Location = New System.Drawing.Point(464, 408)
        Me.lbl_TaskSuperNr.Name = "lbl_TaskSuperNr"
        Me.lbl_TaskSuperNr.Size = New System.Drawing.Size(80, 23)
        Me.lbl_TaskSuperNr.TabIndex = 44
        Me.lbl_TaskSuperNr.Text = "TicketSuperNr"
        '
        'lbl_TaskNr
        '
        Me.lbl_TaskNr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_TaskNr.Location = New System.Drawing.Point(464, 344)
        Me.lbl_TaskNr.Name = "lbl_TaskNr"
        Me.lbl_TaskNr.Size = New System.Drawing.Size(56, 23)
        Me.lbl_TaskNr.TabIndex = 42
        Me.lbl_TaskNr.Text = "TicketNr"
        '
        'txt_Task
        '
        Me.txt_Task.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Task.Enabled = False
        Me.txt_Task.Location = New System.Drawing.Point(544, 344)
        Me.txt_Task.Name = "txt_Task"
        Me.txt_Task.ReadOnly = True
        Me.txt_Task.Size = New System.Drawing.Size(120, 20)
        Me.txt_Task.TabIndex = 19
        Me.txt_Task.Text = ""
        '
        'btn_Finish
        '
        Me.btn_Finish.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_Finish.Location = New System.Drawing.Point(176, 456)
        Me.btn_Finish.Name = "btn_Finish"
        Me.btn_Finish.TabIndex = 24
        Me.btn_Finish.Text = "C&loseTicket"
        '
        'btnStore
        '
        Me.btnStore.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStore.Location = New System.Drawing.Point(504, 456)
        Me.btnStore.Name = "btnStore"
        Me.btnStore.TabIndex = 27
        Me.btnStore.Text = "&Apply"
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(424, 456)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.TabIndex = 26
        Me.btnOk.Text = "&Ok"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(584, 456)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.TabIndex = 28
        Me.btnCancel.Text = "&Cancel"
        '
        'lbl_Problem
        '
        Me.lbl_Problem.Location = New System.Drawing.Point(16, 144)
        Me.lbl_Problem.Name = "lbl_Problem"
        Me.lbl_Problem.Size = New System.Drawing.Size(56, 23)
        Me.lbl_Problem.TabIndex = 32
        Me.lbl_Problem.Text = "Problem"
        '
        'btn_Help
        '
        Me.btn_Help.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_Help.Location = New System.Drawing.Point(296, 456)
        Me.btn_Help.Name = "btn_Help"
        Me.btn_Help.TabIndex = 25
        Me.btn_Help.Text = "&Help"
        '
        'txtbox_Solution
        '
        Me.txtbox_Solution.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtbox_Solution.Location = New System.Drawing.Point(72, 232)
        Me.txtbox_Solution.Name = "txtbox_Solution"
        Me.txtbox_Solution.ReadOnly = False
        Me.txtbox_Solution.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fnil\fcharset0 Microsoft Sa" & _
            "ns Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{\*\generator Riched20 5.40.11.2210;}\viewkind4\uc1\pard\f0\fs17 klvRTF\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtbox_Solution.Size = New System.Drawing.Size(368, 96)
        Me.txtbox_Solution.TabIndex = 7
        '
        'txtbox_Problem
        '
        Me.txtbox_Problem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtbox_Problem.Location = New System.Drawing.Point(72, 136)
        Me.txtbox_Problem.Name = "txtbox_Problem"
        Me.txtbox_Problem.ReadOnly = False
        Me.txtbox_Problem.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fnil\fcharset0 Microsoft Sa" & _
            "ns Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{\*\generator Riched20 5.40.11.2210;}\viewkind4\uc1\pard\f0\fs17 klvRTF\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtbox_Problem.Size = New System.Drawing.Size(368, 88)
        Me.txtbox_Problem.TabIndex = 6
        '
        'frmTaskDetail
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(680, 485)
        Me.Controls.Add(Me.txtbox_Problem)
        Me.Controls.Add(Me.txtbox_Solution)
        Me.Controls.Add(Me.btn_Help)
        Me.Controls.Add(Me.txt_TargetDate)
        Me.Controls.Add(Me.lbl_TargetDate)
        Me.Controls.Add(Me.workUnitGroup)
        Me.Controls.Add(Me.lbl_Solution)
        Me.Controls.Add(Me.grpMainTsk)
        Me.Controls.Add(Me.btn_NewSub)
        Me.Controls.Add(Me.btn_New)
        Me.Controls.Add(Me.txt_Finish)
        Me.Controls.Add(Me.txt_Enter)
        Me.Controls.Add(Me.txt_Status)
        Me.Controls.Add(Me.txt_MainTask)
        Me.Controls.Add(Me.txt_ParentTask)
        Me.Controls.Add(Me.txt_Duration)
        Me.Controls.Add(Me.txt_Priority)
        Me.Controls.Add(Me.txt_Short)
        Me.Controls.Add(Me.cmb_Employee)
        Me.Controls.Add(Me.lbl_FinishDate)
        Me.Controls.Add(Me.lbl_EnterDate)
        Me.Controls.Add(Me.lbl_Duration)
        Me.Controls.Add(Me.lbl_Priority)
        Me.Controls.Add(Me.lbl_Short)
        Me.Controls.Add(Me.lbl_Employee)
        Me.Controls.Add(Me.lbl_Status)
        Me.Controls.Add(Me.lbl_TaskMainNr)
        Me.Controls.Add(Me.lbl_TaskSuperNr)
        Me.Controls.Add(Me.lbl_TaskNr)
        Me.Controls.Add(Me.txt_Task)
        Me.Controls.Add(Me.btn_Finish)
        Me.Controls.Add(Me.btnStore)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lbl_Problem)
        Me.HelpProvider1.SetHelpKeyword(Me, "frmTaskDetail.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.HelpProvider1.SetHelpString(Me, "")
        Me.MinimumSize = New System.Drawing.Size(650, 500)
        Me.Name = "frmTaskDetail"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ticket Detail"
        Me.workUnitGroup.ResumeLayout(False)
        CType(Me.grd_WorkUnit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMainTsk.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
