Partial Class frmIdSelector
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

	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents grdSelect1 As System.Windows.Forms.DataGrid

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
	'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.grdSelect1 = New System.Windows.Forms.DataGrid
		Me.btnOK = New System.Windows.Forms.Button
		Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
		CType(Me.grdSelect1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'grdSelect1
		'
		Me.grdSelect1.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right)
		Me.grdSelect1.DataMember = ""
		Me.grdSelect1.HeaderForeColor = System.Drawing.SystemColors.ControlText
		Me.grdSelect1.Location = New System.Drawing.Point(16, 16)
		Me.grdSelect1.Name = "grdSelect1"
		Me.grdSelect1.Size = New System.Drawing.Size(464, 144)
		Me.grdSelect1.TabIndex = 0
		'
		'btnOK
		'
		Me.btnOK.Anchor = (System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right)
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnOK.Location = New System.Drawing.Point(400, 176)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.TabIndex = 1
		Me.btnOK.Text = "&OK"
		'
		'HelpProvider1
		'
		Me.HelpProvider1.HelpNamespace = "WinHelpDesk.chm"
		'
		'frmIdSelector
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.CancelButton = Me.btnOK
		Me.ClientSize = New System.Drawing.Size(496, 213)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.grdSelect1)
		Me.HelpProvider1.SetHelpKeyword(Me, "frmIdSelector.html")
		Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
		Me.Name = "frmIdSelector"
		Me.HelpProvider1.SetShowHelp(Me, True)
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "frmIdSelector"
		CType(Me.grdSelect1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

	Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
#End Region

End Class
