Partial Class frmTaskList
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
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuMasterData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEmployees As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCustomers As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClients As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChangeClient As System.Windows.Forms.MenuItem
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents choiceSelect As System.Windows.Forms.ComboBox
    Friend WithEvents mnuEmployee As System.Windows.Forms.MenuItem
    Friend WithEvents grdTaskList As System.Windows.Forms.DataGrid
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLicence As System.Windows.Forms.MenuItem
    Friend WithEvents lblUser As System.Windows.Forms.Label
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents mnu_Ticket As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Detail As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Tree As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_New As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Subticket As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_About As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Homepage As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Support As System.Windows.Forms.MenuItem
    Friend WithEvents mnu_Help As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTaskList))
        Me.btnOK = New System.Windows.Forms.Button()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuMasterData = New System.Windows.Forms.MenuItem()
        Me.mnuCustomers = New System.Windows.Forms.MenuItem()
        Me.mnuEmployee = New System.Windows.Forms.MenuItem()
        Me.mnuClients = New System.Windows.Forms.MenuItem()
        Me.mnuChangeClient = New System.Windows.Forms.MenuItem()
        Me.mnu_Ticket = New System.Windows.Forms.MenuItem()
        Me.mnu_Detail = New System.Windows.Forms.MenuItem()
        Me.mnu_Tree = New System.Windows.Forms.MenuItem()
        Me.mnu_New = New System.Windows.Forms.MenuItem()
        Me.mnu_Subticket = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnu_Help = New System.Windows.Forms.MenuItem()
        Me.mnuLicence = New System.Windows.Forms.MenuItem()
        Me.mnu_Homepage = New System.Windows.Forms.MenuItem()
        Me.mnu_Support = New System.Windows.Forms.MenuItem()
        Me.mnu_About = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnNew = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.choiceSelect = New System.Windows.Forms.ComboBox()
        Me.grdTaskList = New System.Windows.Forms.DataGrid()
        Me.lblUser = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        CType(Me.grdTaskList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.AccessibleDescription = resources.GetString("btnOK.AccessibleDescription")
        Me.btnOK.AccessibleName = resources.GetString("btnOK.AccessibleName")
        Me.btnOK.Anchor = CType(resources.GetObject("btnOK.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnOK.BackgroundImage = CType(resources.GetObject("btnOK.BackgroundImage"), System.Drawing.Image)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Dock = CType(resources.GetObject("btnOK.Dock"), System.Windows.Forms.DockStyle)
        Me.btnOK.Enabled = CType(resources.GetObject("btnOK.Enabled"), Boolean)
        Me.btnOK.FlatStyle = CType(resources.GetObject("btnOK.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnOK.Font = CType(resources.GetObject("btnOK.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.btnOK, resources.GetString("btnOK.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnOK, CType(resources.GetObject("btnOK.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnOK, resources.GetString("btnOK.HelpString"))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageAlign = CType(resources.GetObject("btnOK.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnOK.ImageIndex = CType(resources.GetObject("btnOK.ImageIndex"), Integer)
        Me.btnOK.ImeMode = CType(resources.GetObject("btnOK.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnOK.Location = CType(resources.GetObject("btnOK.Location"), System.Drawing.Point)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.RightToLeft = CType(resources.GetObject("btnOK.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.btnOK, CType(resources.GetObject("btnOK.ShowHelp"), Boolean))
        Me.btnOK.Size = CType(resources.GetObject("btnOK.Size"), System.Drawing.Size)
        Me.btnOK.TabIndex = CType(resources.GetObject("btnOK.TabIndex"), Integer)
        Me.btnOK.Text = resources.GetString("btnOK.Text")
        Me.btnOK.TextAlign = CType(resources.GetObject("btnOK.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnOK.Visible = CType(resources.GetObject("btnOK.Visible"), Boolean)
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMasterData, Me.mnu_Ticket, Me.mnuHelp})
        Me.MainMenu1.RightToLeft = CType(resources.GetObject("MainMenu1.RightToLeft"), System.Windows.Forms.RightToLeft)
        '
        'mnuMasterData
        '
        Me.mnuMasterData.Enabled = CType(resources.GetObject("mnuMasterData.Enabled"), Boolean)
        Me.mnuMasterData.Index = 0
        Me.mnuMasterData.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCustomers, Me.mnuEmployee, Me.mnuClients, Me.mnuChangeClient})
        Me.mnuMasterData.Shortcut = CType(resources.GetObject("mnuMasterData.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuMasterData.ShowShortcut = CType(resources.GetObject("mnuMasterData.ShowShortcut"), Boolean)
        Me.mnuMasterData.Text = resources.GetString("mnuMasterData.Text")
        Me.mnuMasterData.Visible = CType(resources.GetObject("mnuMasterData.Visible"), Boolean)
        '
        'mnuCustomers
        '
        Me.mnuCustomers.Enabled = CType(resources.GetObject("mnuCustomers.Enabled"), Boolean)
        Me.mnuCustomers.Index = 0
        Me.mnuCustomers.Shortcut = CType(resources.GetObject("mnuCustomers.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuCustomers.ShowShortcut = CType(resources.GetObject("mnuCustomers.ShowShortcut"), Boolean)
        Me.mnuCustomers.Text = resources.GetString("mnuCustomers.Text")
        Me.mnuCustomers.Visible = CType(resources.GetObject("mnuCustomers.Visible"), Boolean)
        '
        'mnuEmployee
        '
        Me.mnuEmployee.Enabled = CType(resources.GetObject("mnuEmployee.Enabled"), Boolean)
        Me.mnuEmployee.Index = 1
        Me.mnuEmployee.Shortcut = CType(resources.GetObject("mnuEmployee.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuEmployee.ShowShortcut = CType(resources.GetObject("mnuEmployee.ShowShortcut"), Boolean)
        Me.mnuEmployee.Text = resources.GetString("mnuEmployee.Text")
        Me.mnuEmployee.Visible = CType(resources.GetObject("mnuEmployee.Visible"), Boolean)
        '
        'mnuClients
        '
        Me.mnuClients.Enabled = CType(resources.GetObject("mnuClients.Enabled"), Boolean)
        Me.mnuClients.Index = 2
        Me.mnuClients.Shortcut = CType(resources.GetObject("mnuClients.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuClients.ShowShortcut = CType(resources.GetObject("mnuClients.ShowShortcut"), Boolean)
        Me.mnuClients.Text = resources.GetString("mnuClients.Text")
        Me.mnuClients.Visible = CType(resources.GetObject("mnuClients.Visible"), Boolean)
        '
        'mnuChangeClient
        '
        Me.mnuChangeClient.Enabled = CType(resources.GetObject("mnuChangeClient.Enabled"), Boolean)
        Me.mnuChangeClient.Index = 3
        Me.mnuChangeClient.Shortcut = CType(resources.GetObject("mnuChangeClient.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuChangeClient.ShowShortcut = CType(resources.GetObject("mnuChangeClient.ShowShortcut"), Boolean)
        Me.mnuChangeClient.Text = resources.GetString("mnuChangeClient.Text")
        Me.mnuChangeClient.Visible = CType(resources.GetObject("mnuChangeClient.Visible"), Boolean)
        '
        'mnu_Ticket
        '
        Me.mnu_Ticket.Enabled = CType(resources.GetObject("mnu_Ticket.Enabled"), Boolean)
        Me.mnu_Ticket.Index = 1
        Me.mnu_Ticket.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Detail, Me.mnu_Tree, Me.mnu_New, Me.mnu_Subticket})
        Me.mnu_Ticket.Shortcut = CType(resources.GetObject("mnu_Ticket.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_Ticket.ShowShortcut = CType(resources.GetObject("mnu_Ticket.ShowShortcut"), Boolean)
        Me.mnu_Ticket.Text = resources.GetString("mnu_Ticket.Text")
        Me.mnu_Ticket.Visible = CType(resources.GetObject("mnu_Ticket.Visible"), Boolean)
        '
        'mnu_Detail
        '
        Me.mnu_Detail.Enabled = CType(resources.GetObject("mnu_Detail.Enabled"), Boolean)
        Me.mnu_Detail.Index = 0
        Me.mnu_Detail.Shortcut = CType(resources.GetObject("mnu_Detail.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_Detail.ShowShortcut = CType(resources.GetObject("mnu_Detail.ShowShortcut"), Boolean)
        Me.mnu_Detail.Text = resources.GetString("mnu_Detail.Text")
        Me.mnu_Detail.Visible = CType(resources.GetObject("mnu_Detail.Visible"), Boolean)
        '
        'mnu_Tree
        '
        Me.mnu_Tree.Enabled = CType(resources.GetObject("mnu_Tree.Enabled"), Boolean)
        Me.mnu_Tree.Index = 1
        Me.mnu_Tree.Shortcut = CType(resources.GetObject("mnu_Tree.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_Tree.ShowShortcut = CType(resources.GetObject("mnu_Tree.ShowShortcut"), Boolean)
        Me.mnu_Tree.Text = resources.GetString("mnu_Tree.Text")
        Me.mnu_Tree.Visible = CType(resources.GetObject("mnu_Tree.Visible"), Boolean)
        '
        'mnu_New
        '
        Me.mnu_New.Enabled = CType(resources.GetObject("mnu_New.Enabled"), Boolean)
        Me.mnu_New.Index = 2
        Me.mnu_New.Shortcut = CType(resources.GetObject("mnu_New.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_New.ShowShortcut = CType(resources.GetObject("mnu_New.ShowShortcut"), Boolean)
        Me.mnu_New.Text = resources.GetString("mnu_New.Text")
        Me.mnu_New.Visible = CType(resources.GetObject("mnu_New.Visible"), Boolean)
        '
        'mnu_Subticket
        '
        Me.mnu_Subticket.Enabled = CType(resources.GetObject("mnu_Subticket.Enabled"), Boolean)
        Me.mnu_Subticket.Index = 3
        Me.mnu_Subticket.Shortcut = CType(resources.GetObject("mnu_Subticket.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_Subticket.ShowShortcut = CType(resources.GetObject("mnu_Subticket.ShowShortcut"), Boolean)
        Me.mnu_Subticket.Text = resources.GetString("mnu_Subticket.Text")
        Me.mnu_Subticket.Visible = CType(resources.GetObject("mnu_Subticket.Visible"), Boolean)
        '
        'mnuHelp
        '
        Me.mnuHelp.Enabled = CType(resources.GetObject("mnuHelp.Enabled"), Boolean)
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnu_Help, Me.mnuLicence, Me.mnu_Homepage, Me.mnu_Support, Me.mnu_About, Me.MenuItem1})
        Me.mnuHelp.Shortcut = CType(resources.GetObject("mnuHelp.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuHelp.ShowShortcut = CType(resources.GetObject("mnuHelp.ShowShortcut"), Boolean)
        Me.mnuHelp.Text = resources.GetString("mnuHelp.Text")
        Me.mnuHelp.Visible = CType(resources.GetObject("mnuHelp.Visible"), Boolean)
        '
        'mnu_Help
        '
        Me.mnu_Help.Enabled = CType(resources.GetObject("mnu_Help.Enabled"), Boolean)
        Me.mnu_Help.Index = 0
        Me.mnu_Help.Shortcut = CType(resources.GetObject("mnu_Help.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_Help.ShowShortcut = CType(resources.GetObject("mnu_Help.ShowShortcut"), Boolean)
        Me.mnu_Help.Text = resources.GetString("mnu_Help.Text")
        Me.mnu_Help.Visible = CType(resources.GetObject("mnu_Help.Visible"), Boolean)
        '
        'mnuLicence
        '
        Me.mnuLicence.Enabled = CType(resources.GetObject("mnuLicence.Enabled"), Boolean)
        Me.mnuLicence.Index = 1
        Me.mnuLicence.Shortcut = CType(resources.GetObject("mnuLicence.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnuLicence.ShowShortcut = CType(resources.GetObject("mnuLicence.ShowShortcut"), Boolean)
        Me.mnuLicence.Text = resources.GetString("mnuLicence.Text")
        Me.mnuLicence.Visible = CType(resources.GetObject("mnuLicence.Visible"), Boolean)
        '
        'mnu_Homepage
        '
        Me.mnu_Homepage.Enabled = CType(resources.GetObject("mnu_Homepage.Enabled"), Boolean)
        Me.mnu_Homepage.Index = 2
        Me.mnu_Homepage.Shortcut = CType(resources.GetObject("mnu_Homepage.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_Homepage.ShowShortcut = CType(resources.GetObject("mnu_Homepage.ShowShortcut"), Boolean)
        Me.mnu_Homepage.Text = resources.GetString("mnu_Homepage.Text")
        Me.mnu_Homepage.Visible = CType(resources.GetObject("mnu_Homepage.Visible"), Boolean)
        '
        'mnu_Support
        '
        Me.mnu_Support.Enabled = CType(resources.GetObject("mnu_Support.Enabled"), Boolean)
        Me.mnu_Support.Index = 3
        Me.mnu_Support.Shortcut = CType(resources.GetObject("mnu_Support.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_Support.ShowShortcut = CType(resources.GetObject("mnu_Support.ShowShortcut"), Boolean)
        Me.mnu_Support.Text = resources.GetString("mnu_Support.Text")
        Me.mnu_Support.Visible = CType(resources.GetObject("mnu_Support.Visible"), Boolean)
        '
        'mnu_About
        '
        Me.mnu_About.Enabled = CType(resources.GetObject("mnu_About.Enabled"), Boolean)
        Me.mnu_About.Index = 4
        Me.mnu_About.Shortcut = CType(resources.GetObject("mnu_About.Shortcut"), System.Windows.Forms.Shortcut)
        Me.mnu_About.ShowShortcut = CType(resources.GetObject("mnu_About.ShowShortcut"), Boolean)
        Me.mnu_About.Text = resources.GetString("mnu_About.Text")
        Me.mnu_About.Visible = CType(resources.GetObject("mnu_About.Visible"), Boolean)
        '
        'MenuItem1
        '
        Me.MenuItem1.Enabled = CType(resources.GetObject("MenuItem1.Enabled"), Boolean)
        Me.MenuItem1.Index = 5
        Me.MenuItem1.Shortcut = CType(resources.GetObject("MenuItem1.Shortcut"), System.Windows.Forms.Shortcut)
        Me.MenuItem1.ShowShortcut = CType(resources.GetObject("MenuItem1.ShowShortcut"), Boolean)
        Me.MenuItem1.Text = resources.GetString("MenuItem1.Text")
        Me.MenuItem1.Visible = CType(resources.GetObject("MenuItem1.Visible"), Boolean)
        '
        'btnRefresh
        '
        Me.btnRefresh.AccessibleDescription = resources.GetString("btnRefresh.AccessibleDescription")
        Me.btnRefresh.AccessibleName = resources.GetString("btnRefresh.AccessibleName")
        Me.btnRefresh.Anchor = CType(resources.GetObject("btnRefresh.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.BackgroundImage = CType(resources.GetObject("btnRefresh.BackgroundImage"), System.Drawing.Image)
        Me.btnRefresh.Dock = CType(resources.GetObject("btnRefresh.Dock"), System.Windows.Forms.DockStyle)
        Me.btnRefresh.Enabled = CType(resources.GetObject("btnRefresh.Enabled"), Boolean)
        Me.btnRefresh.FlatStyle = CType(resources.GetObject("btnRefresh.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnRefresh.Font = CType(resources.GetObject("btnRefresh.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.btnRefresh, resources.GetString("btnRefresh.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnRefresh, CType(resources.GetObject("btnRefresh.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnRefresh, resources.GetString("btnRefresh.HelpString"))
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.ImageAlign = CType(resources.GetObject("btnRefresh.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnRefresh.ImageIndex = CType(resources.GetObject("btnRefresh.ImageIndex"), Integer)
        Me.btnRefresh.ImeMode = CType(resources.GetObject("btnRefresh.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnRefresh.Location = CType(resources.GetObject("btnRefresh.Location"), System.Drawing.Point)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.RightToLeft = CType(resources.GetObject("btnRefresh.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.btnRefresh, CType(resources.GetObject("btnRefresh.ShowHelp"), Boolean))
        Me.btnRefresh.Size = CType(resources.GetObject("btnRefresh.Size"), System.Drawing.Size)
        Me.btnRefresh.TabIndex = CType(resources.GetObject("btnRefresh.TabIndex"), Integer)
        Me.btnRefresh.Text = resources.GetString("btnRefresh.Text")
        Me.btnRefresh.TextAlign = CType(resources.GetObject("btnRefresh.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnRefresh.Visible = CType(resources.GetObject("btnRefresh.Visible"), Boolean)
        '
        'btnNew
        '
        Me.btnNew.AccessibleDescription = resources.GetString("btnNew.AccessibleDescription")
        Me.btnNew.AccessibleName = resources.GetString("btnNew.AccessibleName")
        Me.btnNew.Anchor = CType(resources.GetObject("btnNew.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnNew.BackgroundImage = CType(resources.GetObject("btnNew.BackgroundImage"), System.Drawing.Image)
        Me.btnNew.Dock = CType(resources.GetObject("btnNew.Dock"), System.Windows.Forms.DockStyle)
        Me.btnNew.Enabled = CType(resources.GetObject("btnNew.Enabled"), Boolean)
        Me.btnNew.FlatStyle = CType(resources.GetObject("btnNew.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnNew.Font = CType(resources.GetObject("btnNew.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.btnNew, resources.GetString("btnNew.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnNew, CType(resources.GetObject("btnNew.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnNew, resources.GetString("btnNew.HelpString"))
        Me.btnNew.Image = CType(resources.GetObject("btnNew.Image"), System.Drawing.Image)
        Me.btnNew.ImageAlign = CType(resources.GetObject("btnNew.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnNew.ImageIndex = CType(resources.GetObject("btnNew.ImageIndex"), Integer)
        Me.btnNew.ImeMode = CType(resources.GetObject("btnNew.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnNew.Location = CType(resources.GetObject("btnNew.Location"), System.Drawing.Point)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.RightToLeft = CType(resources.GetObject("btnNew.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.btnNew, CType(resources.GetObject("btnNew.ShowHelp"), Boolean))
        Me.btnNew.Size = CType(resources.GetObject("btnNew.Size"), System.Drawing.Size)
        Me.btnNew.TabIndex = CType(resources.GetObject("btnNew.TabIndex"), Integer)
        Me.btnNew.Text = resources.GetString("btnNew.Text")
        Me.btnNew.TextAlign = CType(resources.GetObject("btnNew.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnNew.Visible = CType(resources.GetObject("btnNew.Visible"), Boolean)
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = resources.GetString("Label1.AccessibleDescription")
        Me.Label1.AccessibleName = resources.GetString("Label1.AccessibleName")
        Me.Label1.Anchor = CType(resources.GetObject("Label1.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = CType(resources.GetObject("Label1.AutoSize"), Boolean)
        Me.Label1.Dock = CType(resources.GetObject("Label1.Dock"), System.Windows.Forms.DockStyle)
        Me.Label1.Enabled = CType(resources.GetObject("Label1.Enabled"), Boolean)
        Me.Label1.Font = CType(resources.GetObject("Label1.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.Label1, resources.GetString("Label1.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.Label1, CType(resources.GetObject("Label1.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.Label1, resources.GetString("Label1.HelpString"))
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = CType(resources.GetObject("Label1.ImageAlign"), System.Drawing.ContentAlignment)
        Me.Label1.ImageIndex = CType(resources.GetObject("Label1.ImageIndex"), Integer)
        Me.Label1.ImeMode = CType(resources.GetObject("Label1.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Label1.Location = CType(resources.GetObject("Label1.Location"), System.Drawing.Point)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = CType(resources.GetObject("Label1.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.Label1, CType(resources.GetObject("Label1.ShowHelp"), Boolean))
        Me.Label1.Size = CType(resources.GetObject("Label1.Size"), System.Drawing.Size)
        Me.Label1.TabIndex = CType(resources.GetObject("Label1.TabIndex"), Integer)
        Me.Label1.Text = resources.GetString("Label1.Text")
        Me.Label1.TextAlign = CType(resources.GetObject("Label1.TextAlign"), System.Drawing.ContentAlignment)
        Me.Label1.Visible = CType(resources.GetObject("Label1.Visible"), Boolean)
        '
        'choiceSelect
        '
        Me.choiceSelect.AccessibleDescription = resources.GetString("choiceSelect.AccessibleDescription")
        Me.choiceSelect.AccessibleName = resources.GetString("choiceSelect.AccessibleName")
        Me.choiceSelect.Anchor = CType(resources.GetObject("choiceSelect.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.choiceSelect.BackgroundImage = CType(resources.GetObject("choiceSelect.BackgroundImage"), System.Drawing.Image)
        Me.choiceSelect.Dock = CType(resources.GetObject("choiceSelect.Dock"), System.Windows.Forms.DockStyle)
        Me.choiceSelect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.choiceSelect.Enabled = CType(resources.GetObject("choiceSelect.Enabled"), Boolean)
        Me.choiceSelect.Font = CType(resources.GetObject("choiceSelect.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.choiceSelect, resources.GetString("choiceSelect.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.choiceSelect, CType(resources.GetObject("choiceSelect.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.choiceSelect, resources.GetString("choiceSelect.HelpString"))
        Me.choiceSelect.ImeMode = CType(resources.GetObject("choiceSelect.ImeMode"), System.Windows.Forms.ImeMode)
        Me.choiceSelect.IntegralHeight = CType(resources.GetObject("choiceSelect.IntegralHeight"), Boolean)
        Me.choiceSelect.ItemHeight = CType(resources.GetObject("choiceSelect.ItemHeight"), Integer)
        Me.choiceSelect.Location = CType(resources.GetObject("choiceSelect.Location"), System.Drawing.Point)
        Me.choiceSelect.MaxDropDownItems = CType(resources.GetObject("choiceSelect.MaxDropDownItems"), Integer)
        Me.choiceSelect.MaxLength = CType(resources.GetObject("choiceSelect.MaxLength"), Integer)
        Me.choiceSelect.Name = "choiceSelect"
        Me.choiceSelect.RightToLeft = CType(resources.GetObject("choiceSelect.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.choiceSelect, CType(resources.GetObject("choiceSelect.ShowHelp"), Boolean))
        Me.choiceSelect.Size = CType(resources.GetObject("choiceSelect.Size"), System.Drawing.Size)
        Me.choiceSelect.TabIndex = CType(resources.GetObject("choiceSelect.TabIndex"), Integer)
        Me.choiceSelect.Text = resources.GetString("choiceSelect.Text")
        Me.choiceSelect.Visible = CType(resources.GetObject("choiceSelect.Visible"), Boolean)
        '
        'grdTaskList
        '
        Me.grdTaskList.AccessibleDescription = resources.GetString("grdTaskList.AccessibleDescription")
        Me.grdTaskList.AccessibleName = resources.GetString("grdTaskList.AccessibleName")
        Me.grdTaskList.Anchor = CType(resources.GetObject("grdTaskList.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.grdTaskList.BackgroundImage = CType(resources.GetObject("grdTaskList.BackgroundImage"), System.Drawing.Image)
        Me.grdTaskList.CaptionFont = CType(resources.GetObject("grdTaskList.CaptionFont"), System.Drawing.Font)
        Me.grdTaskList.CaptionText = resources.GetString("grdTaskList.CaptionText")
        Me.grdTaskList.DataMember = ""
        Me.grdTaskList.Dock = CType(resources.GetObject("grdTaskList.Dock"), System.Windows.Forms.DockStyle)
        Me.grdTaskList.Enabled = CType(resources.GetObject("grdTaskList.Enabled"), Boolean)
        Me.grdTaskList.Font = CType(resources.GetObject("grdTaskList.Font"), System.Drawing.Font)
        Me.grdTaskList.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider1.SetHelpKeyword(Me.grdTaskList, resources.GetString("grdTaskList.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.grdTaskList, CType(resources.GetObject("grdTaskList.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.grdTaskList, resources.GetString("grdTaskList.HelpString"))
        Me.grdTaskList.ImeMode = CType(resources.GetObject("grdTaskList.ImeMode"), System.Windows.Forms.ImeMode)
        Me.grdTaskList.Location = CType(resources.GetObject("grdTaskList.Location"), System.Drawing.Point)
        Me.grdTaskList.Name = "grdTaskList"
        Me.grdTaskList.ReadOnly = True
        Me.grdTaskList.RightToLeft = CType(resources.GetObject("grdTaskList.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.grdTaskList, CType(resources.GetObject("grdTaskList.ShowHelp"), Boolean))
        Me.grdTaskList.Size = CType(resources.GetObject("grdTaskList.Size"), System.Drawing.Size)
        Me.grdTaskList.TabIndex = CType(resources.GetObject("grdTaskList.TabIndex"), Integer)
        Me.grdTaskList.TabStop = False
        Me.grdTaskList.Visible = CType(resources.GetObject("grdTaskList.Visible"), Boolean)
        '
        'lblUser
        '
        Me.lblUser.AccessibleDescription = resources.GetString("lblUser.AccessibleDescription")
        Me.lblUser.AccessibleName = resources.GetString("lblUser.AccessibleName")
        Me.lblUser.Anchor = CType(resources.GetObject("lblUser.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblUser.AutoSize = CType(resources.GetObject("lblUser.AutoSize"), Boolean)
        Me.lblUser.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUser.Dock = CType(resources.GetObject("lblUser.Dock"), System.Windows.Forms.DockStyle)
        Me.lblUser.Enabled = CType(resources.GetObject("lblUser.Enabled"), Boolean)
        Me.lblUser.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblUser.Font = CType(resources.GetObject("lblUser.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.lblUser, resources.GetString("lblUser.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblUser, CType(resources.GetObject("lblUser.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblUser, resources.GetString("lblUser.HelpString"))
        Me.lblUser.Image = CType(resources.GetObject("lblUser.Image"), System.Drawing.Image)
        Me.lblUser.ImageAlign = CType(resources.GetObject("lblUser.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblUser.ImageIndex = CType(resources.GetObject("lblUser.ImageIndex"), Integer)
        Me.lblUser.ImeMode = CType(resources.GetObject("lblUser.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblUser.Location = CType(resources.GetObject("lblUser.Location"), System.Drawing.Point)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.RightToLeft = CType(resources.GetObject("lblUser.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.lblUser, CType(resources.GetObject("lblUser.ShowHelp"), Boolean))
        Me.lblUser.Size = CType(resources.GetObject("lblUser.Size"), System.Drawing.Size)
        Me.lblUser.TabIndex = CType(resources.GetObject("lblUser.TabIndex"), Integer)
        Me.lblUser.Text = resources.GetString("lblUser.Text")
        Me.lblUser.TextAlign = CType(resources.GetObject("lblUser.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblUser.Visible = CType(resources.GetObject("lblUser.Visible"), Boolean)
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = resources.GetString("HelpProvider1.HelpNamespace")
        '
        'frmTaskList
        '
        Me.AcceptButton = Me.btnOK
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.lblUser)
        Me.Controls.Add(Me.grdTaskList)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnNew)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.choiceSelect)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.Menu = Me.MainMenu1
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "frmTaskList"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        CType(Me.grdTaskList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
