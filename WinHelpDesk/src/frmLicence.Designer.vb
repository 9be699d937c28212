<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLicence
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents txtInstallName As System.Windows.Forms.TextBox
    Friend WithEvents txtLicenceKey As System.Windows.Forms.TextBox
    Friend WithEvents lblInstallName As System.Windows.Forms.Label
    Friend WithEvents lblLicence As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmLicence))
        Me.txtInstallName = New System.Windows.Forms.TextBox
        Me.txtLicenceKey = New System.Windows.Forms.TextBox
        Me.lblInstallName = New System.Windows.Forms.Label
        Me.lblLicence = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.SuspendLayout()
        '
        'txtInstallName
        '
        Me.txtInstallName.AccessibleDescription = resources.GetString("txtInstallName.AccessibleDescription")
        Me.txtInstallName.AccessibleName = resources.GetString("txtInstallName.AccessibleName")
        Me.txtInstallName.Anchor = CType(resources.GetObject("txtInstallName.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtInstallName.AutoSize = CType(resources.GetObject("txtInstallName.AutoSize"), Boolean)
        Me.txtInstallName.BackgroundImage = CType(resources.GetObject("txtInstallName.BackgroundImage"), System.Drawing.Image)
        Me.txtInstallName.Dock = CType(resources.GetObject("txtInstallName.Dock"), System.Windows.Forms.DockStyle)
        Me.txtInstallName.Enabled = CType(resources.GetObject("txtInstallName.Enabled"), Boolean)
        Me.txtInstallName.Font = CType(resources.GetObject("txtInstallName.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.txtInstallName, resources.GetString("txtInstallName.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.txtInstallName, CType(resources.GetObject("txtInstallName.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.txtInstallName, resources.GetString("txtInstallName.HelpString"))
        Me.txtInstallName.ImeMode = CType(resources.GetObject("txtInstallName.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtInstallName.Location = CType(resources.GetObject("txtInstallName.Location"), System.Drawing.Point)
        Me.txtInstallName.MaxLength = CType(resources.GetObject("txtInstallName.MaxLength"), Integer)
        Me.txtInstallName.Multiline = CType(resources.GetObject("txtInstallName.Multiline"), Boolean)
        Me.txtInstallName.Name = "txtInstallName"
        Me.txtInstallName.PasswordChar = CType(resources.GetObject("txtInstallName.PasswordChar"), Char)
        Me.txtInstallName.RightToLeft = CType(resources.GetObject("txtInstallName.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtInstallName.ScrollBars = CType(resources.GetObject("txtInstallName.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.HelpProvider1.SetShowHelp(Me.txtInstallName, CType(resources.GetObject("txtInstallName.ShowHelp"), Boolean))
        Me.txtInstallName.Size = CType(resources.GetObject("txtInstallName.Size"), System.Drawing.Size)
        Me.txtInstallName.TabIndex = CType(resources.GetObject("txtInstallName.TabIndex"), Integer)
        Me.txtInstallName.Text = resources.GetString("txtInstallName.Text")
        Me.txtInstallName.TextAlign = CType(resources.GetObject("txtInstallName.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtInstallName.Visible = CType(resources.GetObject("txtInstallName.Visible"), Boolean)
        Me.txtInstallName.WordWrap = CType(resources.GetObject("txtInstallName.WordWrap"), Boolean)
        '
        'txtLicenceKey
        '
        Me.txtLicenceKey.AccessibleDescription = resources.GetString("txtLicenceKey.AccessibleDescription")
        Me.txtLicenceKey.AccessibleName = resources.GetString("txtLicenceKey.AccessibleName")
        Me.txtLicenceKey.Anchor = CType(resources.GetObject("txtLicenceKey.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtLicenceKey.AutoSize = CType(resources.GetObject("txtLicenceKey.AutoSize"), Boolean)
        Me.txtLicenceKey.BackgroundImage = CType(resources.GetObject("txtLicenceKey.BackgroundImage"), System.Drawing.Image)
        Me.txtLicenceKey.Dock = CType(resources.GetObject("txtLicenceKey.Dock"), System.Windows.Forms.DockStyle)
        Me.txtLicenceKey.Enabled = CType(resources.GetObject("txtLicenceKey.Enabled"), Boolean)
        Me.txtLicenceKey.Font = CType(resources.GetObject("txtLicenceKey.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.txtLicenceKey, resources.GetString("txtLicenceKey.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.txtLicenceKey, CType(resources.GetObject("txtLicenceKey.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.txtLicenceKey, resources.GetString("txtLicenceKey.HelpString"))
        Me.txtLicenceKey.ImeMode = CType(resources.GetObject("txtLicenceKey.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtLicenceKey.Location = CType(resources.GetObject("txtLicenceKey.Location"), System.Drawing.Point)
        Me.txtLicenceKey.MaxLength = CType(resources.GetObject("txtLicenceKey.MaxLength"), Integer)
        Me.txtLicenceKey.Multiline = CType(resources.GetObject("txtLicenceKey.Multiline"), Boolean)
        Me.txtLicenceKey.Name = "txtLicenceKey"
        Me.txtLicenceKey.PasswordChar = CType(resources.GetObject("txtLicenceKey.PasswordChar"), Char)
        Me.txtLicenceKey.RightToLeft = CType(resources.GetObject("txtLicenceKey.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtLicenceKey.ScrollBars = CType(resources.GetObject("txtLicenceKey.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.HelpProvider1.SetShowHelp(Me.txtLicenceKey, CType(resources.GetObject("txtLicenceKey.ShowHelp"), Boolean))
        Me.txtLicenceKey.Size = CType(resources.GetObject("txtLicenceKey.Size"), System.Drawing.Size)
        Me.txtLicenceKey.TabIndex = CType(resources.GetObject("txtLicenceKey.TabIndex"), Integer)
        Me.txtLicenceKey.Text = resources.GetString("txtLicenceKey.Text")
        Me.txtLicenceKey.TextAlign = CType(resources.GetObject("txtLicenceKey.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtLicenceKey.Visible = CType(resources.GetObject("txtLicenceKey.Visible"), Boolean)
        Me.txtLicenceKey.WordWrap = CType(resources.GetObject("txtLicenceKey.WordWrap"), Boolean)
        '
        'lblInstallName
        '
        Me.lblInstallName.AccessibleDescription = resources.GetString("lblInstallName.AccessibleDescription")
        Me.lblInstallName.AccessibleName = resources.GetString("lblInstallName.AccessibleName")
        Me.lblInstallName.Anchor = CType(resources.GetObject("lblInstallName.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblInstallName.AutoSize = CType(resources.GetObject("lblInstallName.AutoSize"), Boolean)
        Me.lblInstallName.Dock = CType(resources.GetObject("lblInstallName.Dock"), System.Windows.Forms.DockStyle)
        Me.lblInstallName.Enabled = CType(resources.GetObject("lblInstallName.Enabled"), Boolean)
        Me.lblInstallName.Font = CType(resources.GetObject("lblInstallName.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.lblInstallName, resources.GetString("lblInstallName.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblInstallName, CType(resources.GetObject("lblInstallName.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblInstallName, resources.GetString("lblInstallName.HelpString"))
        Me.lblInstallName.Image = CType(resources.GetObject("lblInstallName.Image"), System.Drawing.Image)
        Me.lblInstallName.ImageAlign = CType(resources.GetObject("lblInstallName.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblInstallName.ImageIndex = CType(resources.GetObject("lblInstallName.ImageIndex"), Integer)
        Me.lblInstallName.ImeMode = CType(resources.GetObject("lblInstallName.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblInstallName.Location = CType(resources.GetObject("lblInstallName.Location"), System.Drawing.Point)
        Me.lblInstallName.Name = "lblInstallName"
        Me.lblInstallName.RightToLeft = CType(resources.GetObject("lblInstallName.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.lblInstallName, CType(resources.GetObject("lblInstallName.ShowHelp"), Boolean))
        Me.lblInstallName.Size = CType(resources.GetObject("lblInstallName.Size"), System.Drawing.Size)
        Me.lblInstallName.TabIndex = CType(resources.GetObject("lblInstallName.TabIndex"), Integer)
        Me.lblInstallName.Text = resources.GetString("lblInstallName.Text")
        Me.lblInstallName.TextAlign = CType(resources.GetObject("lblInstallName.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblInstallName.Visible = CType(resources.GetObject("lblInstallName.Visible"), Boolean)
        '
        'lblLicence
        '
        Me.lblLicence.AccessibleDescription = resources.GetString("lblLicence.AccessibleDescription")
        Me.lblLicence.AccessibleName = resources.GetString("lblLicence.AccessibleName")
        Me.lblLicence.Anchor = CType(resources.GetObject("lblLicence.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.lblLicence.AutoSize = CType(resources.GetObject("lblLicence.AutoSize"), Boolean)
        Me.lblLicence.Dock = CType(resources.GetObject("lblLicence.Dock"), System.Windows.Forms.DockStyle)
        Me.lblLicence.Enabled = CType(resources.GetObject("lblLicence.Enabled"), Boolean)
        Me.lblLicence.Font = CType(resources.GetObject("lblLicence.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.lblLicence, resources.GetString("lblLicence.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.lblLicence, CType(resources.GetObject("lblLicence.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.lblLicence, resources.GetString("lblLicence.HelpString"))
        Me.lblLicence.Image = CType(resources.GetObject("lblLicence.Image"), System.Drawing.Image)
        Me.lblLicence.ImageAlign = CType(resources.GetObject("lblLicence.ImageAlign"), System.Drawing.ContentAlignment)
        Me.lblLicence.ImageIndex = CType(resources.GetObject("lblLicence.ImageIndex"), Integer)
        Me.lblLicence.ImeMode = CType(resources.GetObject("lblLicence.ImeMode"), System.Windows.Forms.ImeMode)
        Me.lblLicence.Location = CType(resources.GetObject("lblLicence.Location"), System.Drawing.Point)
        Me.lblLicence.Name = "lblLicence"
        Me.lblLicence.RightToLeft = CType(resources.GetObject("lblLicence.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.lblLicence, CType(resources.GetObject("lblLicence.ShowHelp"), Boolean))
        Me.lblLicence.Size = CType(resources.GetObject("lblLicence.Size"), System.Drawing.Size)
        Me.lblLicence.TabIndex = CType(resources.GetObject("lblLicence.TabIndex"), Integer)
        Me.lblLicence.Text = resources.GetString("lblLicence.Text")
        Me.lblLicence.TextAlign = CType(resources.GetObject("lblLicence.TextAlign"), System.Drawing.ContentAlignment)
        Me.lblLicence.Visible = CType(resources.GetObject("lblLicence.Visible"), Boolean)
        '
        'btnOk
        '
        Me.btnOk.AccessibleDescription = resources.GetString("btnOk.AccessibleDescription")
        Me.btnOk.AccessibleName = resources.GetString("btnOk.AccessibleName")
        Me.btnOk.Anchor = CType(resources.GetObject("btnOk.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackgroundImage = CType(resources.GetObject("btnOk.BackgroundImage"), System.Drawing.Image)
        Me.btnOk.Dock = CType(resources.GetObject("btnOk.Dock"), System.Windows.Forms.DockStyle)
        Me.btnOk.Enabled = CType(resources.GetObject("btnOk.Enabled"), Boolean)
        Me.btnOk.FlatStyle = CType(resources.GetObject("btnOk.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnOk.Font = CType(resources.GetObject("btnOk.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.btnOk, resources.GetString("btnOk.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnOk, CType(resources.GetObject("btnOk.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnOk, resources.GetString("btnOk.HelpString"))
        Me.btnOk.Image = CType(resources.GetObject("btnOk.Image"), System.Drawing.Image)
        Me.btnOk.ImageAlign = CType(resources.GetObject("btnOk.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnOk.ImageIndex = CType(resources.GetObject("btnOk.ImageIndex"), Integer)
        Me.btnOk.ImeMode = CType(resources.GetObject("btnOk.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnOk.Location = CType(resources.GetObject("btnOk.Location"), System.Drawing.Point)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.RightToLeft = CType(resources.GetObject("btnOk.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.btnOk, CType(resources.GetObject("btnOk.ShowHelp"), Boolean))
        Me.btnOk.Size = CType(resources.GetObject("btnOk.Size"), System.Drawing.Size)
        Me.btnOk.TabIndex = CType(resources.GetObject("btnOk.TabIndex"), Integer)
        Me.btnOk.Text = resources.GetString("btnOk.Text")
        Me.btnOk.TextAlign = CType(resources.GetObject("btnOk.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnOk.Visible = CType(resources.GetObject("btnOk.Visible"), Boolean)
        '
        'btnCancel
        '
        Me.btnCancel.AccessibleDescription = resources.GetString("btnCancel.AccessibleDescription")
        Me.btnCancel.AccessibleName = resources.GetString("btnCancel.AccessibleName")
        Me.btnCancel.Anchor = CType(resources.GetObject("btnCancel.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.BackgroundImage = CType(resources.GetObject("btnCancel.BackgroundImage"), System.Drawing.Image)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Dock = CType(resources.GetObject("btnCancel.Dock"), System.Windows.Forms.DockStyle)
        Me.btnCancel.Enabled = CType(resources.GetObject("btnCancel.Enabled"), Boolean)
        Me.btnCancel.FlatStyle = CType(resources.GetObject("btnCancel.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnCancel.Font = CType(resources.GetObject("btnCancel.Font"), System.Drawing.Font)
        Me.HelpProvider1.SetHelpKeyword(Me.btnCancel, resources.GetString("btnCancel.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me.btnCancel, CType(resources.GetObject("btnCancel.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me.btnCancel, resources.GetString("btnCancel.HelpString"))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageAlign = CType(resources.GetObject("btnCancel.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnCancel.ImageIndex = CType(resources.GetObject("btnCancel.ImageIndex"), Integer)
        Me.btnCancel.ImeMode = CType(resources.GetObject("btnCancel.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnCancel.Location = CType(resources.GetObject("btnCancel.Location"), System.Drawing.Point)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = CType(resources.GetObject("btnCancel.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me.btnCancel, CType(resources.GetObject("btnCancel.ShowHelp"), Boolean))
        Me.btnCancel.Size = CType(resources.GetObject("btnCancel.Size"), System.Drawing.Size)
        Me.btnCancel.TabIndex = CType(resources.GetObject("btnCancel.TabIndex"), Integer)
        Me.btnCancel.Text = resources.GetString("btnCancel.Text")
        Me.btnCancel.TextAlign = CType(resources.GetObject("btnCancel.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnCancel.Visible = CType(resources.GetObject("btnCancel.Visible"), Boolean)
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = resources.GetString("HelpProvider1.HelpNamespace")
        '
        'frmLicence
        '
        Me.AcceptButton = Me.btnOk
        Me.AccessibleDescription = resources.GetString("$this.AccessibleDescription")
        Me.AccessibleName = resources.GetString("$this.AccessibleName")
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblLicence)
        Me.Controls.Add(Me.lblInstallName)
        Me.Controls.Add(Me.txtLicenceKey)
        Me.Controls.Add(Me.txtInstallName)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpKeyword(Me, resources.GetString("$this.HelpKeyword"))
        Me.HelpProvider1.SetHelpNavigator(Me, CType(resources.GetObject("$this.HelpNavigator"), System.Windows.Forms.HelpNavigator))
        Me.HelpProvider1.SetHelpString(Me, resources.GetString("$this.HelpString"))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "frmLicence"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.HelpProvider1.SetShowHelp(Me, CType(resources.GetObject("$this.ShowHelp"), Boolean))
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.ResumeLayout(False)

    End Sub

End Class
