Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLogin
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents txtName As System.Windows.Forms.TextBox
	Friend WithEvents txtPassword As System.Windows.Forms.TextBox
	Friend WithEvents lblName As System.Windows.Forms.Label
	Friend WithEvents lblPassword As System.Windows.Forms.Label
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
	Friend WithEvents btnHelp As System.Windows.Forms.Button
'NOTE: The following procedure is required by the Windows Form Designer
'It can be modified using the Windows Form Designer.
'Do not modify it using the code editor.
<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtName = New System.Windows.Forms.TextBox
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me.lblName = New System.Windows.Forms.Label
		Me.lblPassword = New System.Windows.Forms.Label
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOk = New System.Windows.Forms.Button
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		Me.btnHelp = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'txtName
		'
		Me.txtName.Location = New System.Drawing.Point(24, 40)
		Me.txtName.Name = "txtName"
		Me.txtName.Size = New System.Drawing.Size(248, 20)
		Me.txtName.TabIndex = 0
		Me.txtName.Text = ""
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(24, 96)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(248, 20)
		Me.txtPassword.TabIndex = 1
		Me.txtPassword.Text = ""
		'
		'lblName
		'
		Me.lblName.Location = New System.Drawing.Point(24, 24)
		Me.lblName.Name = "lblName"
		Me.lblName.Size = New System.Drawing.Size(100, 16)
		Me.lblName.TabIndex = 4
		Me.lblName.Text = "Name:"
		'
		'lblPassword
		'
		Me.lblPassword.Location = New System.Drawing.Point(24, 80)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.Size = New System.Drawing.Size(100, 16)
		Me.lblPassword.TabIndex = 5
		Me.lblPassword.Text = "Password:"
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(200, 136)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "&Cancel"
		'
		'btnOk
		'
		Me.btnOk.Location = New System.Drawing.Point(112, 136)
		Me.btnOk.Name = "btnOk"
		Me.btnOk.TabIndex = 3
		Me.btnOk.Text = "&OK"
		'
		'HelpProvider1
		'
		Me.HelpProvider1.HelpNamespace = "WinHelpDesk.chm"
		'
		'btnHelp
		'
		Me.btnHelp.Location = New System.Drawing.Point(24, 136)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.TabIndex = 2
		Me.btnHelp.Text = "&Help"
		'
		'frmLogin
		'
		Me.AcceptButton = Me.btnOk
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(292, 181)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.btnOk)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.lblPassword)
		Me.Controls.Add(Me.lblName)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me.txtName)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.HelpProvider1.SetHelpKeyword(Me, "frmLogIn.html")
		Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
		Me.MaximumSize = New System.Drawing.Size(298, 206)
		Me.MinimumSize = New System.Drawing.Size(298, 206)
		Me.Name = "frmLogin"
		Me.HelpProvider1.SetShowHelp(Me, True)
		Me.Text = "Login"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
