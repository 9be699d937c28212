Partial Class frmEmployee
#Region " Windows Form Designer generated code "

	Inherits System.Windows.Forms.Form

	'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Wird vom Windows Form-Designer benötigt.
	Private components As System.ComponentModel.IContainer

	Friend WithEvents btnOk As System.Windows.Forms.Button
	Friend WithEvents btnStore As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents grdEmployee As System.Windows.Forms.DataGrid

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.grdEmployee = New System.Windows.Forms.DataGrid
		Me.btnOk = New System.Windows.Forms.Button
		Me.btnStore = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		CType(Me.grdEmployee, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'grdEmployee
		'
		Me.grdEmployee.AccessibleName = ""
		Me.grdEmployee.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right)
		Me.grdEmployee.BackgroundColor = System.Drawing.Color.LightGray
		Me.grdEmployee.CaptionText = "Employees"
		Me.grdEmployee.DataMember = ""
		Me.grdEmployee.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.grdEmployee.ImeMode = System.Windows.Forms.ImeMode.NoControl
		Me.grdEmployee.Location = New System.Drawing.Point(16, 16)
		Me.grdEmployee.Name = "grdEmployee"
		Me.grdEmployee.Size = New System.Drawing.Size(560, 204)
		Me.grdEmployee.TabIndex = 0
		'
		'btnOk
		'
		Me.btnOk.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.btnOk.Location = New System.Drawing.Point(336, 236)
		Me.btnOk.Name = "btnOk"
		Me.btnOk.TabIndex = 1
		Me.btnOk.Text = "&OK"
		'
		'btnStore
		'
		Me.btnStore.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.btnStore.Location = New System.Drawing.Point(416, 236)
		Me.btnStore.Name = "btnStore"
		Me.btnStore.TabIndex = 2
		Me.btnStore.Text = "&Apply"
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(496, 236)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "&Cancel"
		'
		'HelpProvider1
		'
		Me.HelpProvider1.HelpNamespace = "WinHelpDesk.chm"
		'
		'frmEmployee
		'
		Me.AcceptButton = Me.btnOk
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(592, 273)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnStore)
		Me.Controls.Add(Me.btnOk)
		Me.Controls.Add(Me.grdEmployee)
		Me.HelpProvider1.SetHelpKeyword(Me, "frmEmployee.html")
		Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
		Me.MinimumSize = New System.Drawing.Size(376, 184)
		Me.Name = "frmEmployee"
		Me.HelpProvider1.SetShowHelp(Me, True)
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Maintenance of Employees"
		CType(Me.grdEmployee, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region

End Class
