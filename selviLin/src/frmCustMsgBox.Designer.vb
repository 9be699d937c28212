Partial Class frmCustMsgBox
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnDetail As System.Windows.Forms.Button
    Friend WithEvents txtTextMain As System.Windows.Forms.TextBox
    Friend WithEvents txtTextDetail As System.Windows.Forms.TextBox

    Friend WithEvents ctlImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ctlPicSeverity As System.Windows.Forms.PictureBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCustMsgBox))
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnDetail = New System.Windows.Forms.Button
        Me.txtTextMain = New System.Windows.Forms.TextBox
        Me.txtTextDetail = New System.Windows.Forms.TextBox
        Me.ctlPicSeverity = New System.Windows.Forms.PictureBox
        Me.ctlImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.AccessibleDescription = CType(resources.GetObject("btnClose.AccessibleDescription"), String)
        Me.btnClose.AccessibleName = CType(resources.GetObject("btnClose.AccessibleName"), String)
        Me.btnClose.Anchor = CType(resources.GetObject("btnClose.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackgroundImage = CType(resources.GetObject("btnClose.BackgroundImage"), System.Drawing.Image)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnClose.Dock = CType(resources.GetObject("btnClose.Dock"), System.Windows.Forms.DockStyle)
        Me.btnClose.Enabled = CType(resources.GetObject("btnClose.Enabled"), Boolean)
        Me.btnClose.FlatStyle = CType(resources.GetObject("btnClose.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnClose.Font = CType(resources.GetObject("btnClose.Font"), System.Drawing.Font)
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageAlign = CType(resources.GetObject("btnClose.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnClose.ImageIndex = CType(resources.GetObject("btnClose.ImageIndex"), Integer)
        Me.btnClose.ImeMode = CType(resources.GetObject("btnClose.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnClose.Location = CType(resources.GetObject("btnClose.Location"), System.Drawing.Point)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.RightToLeft = CType(resources.GetObject("btnClose.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnClose.Size = CType(resources.GetObject("btnClose.Size"), System.Drawing.Size)
        Me.btnClose.TabIndex = CType(resources.GetObject("btnClose.TabIndex"), Integer)
        Me.btnClose.Text = resources.GetString("btnClose.Text")
        Me.btnClose.TextAlign = CType(resources.GetObject("btnClose.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnClose.Visible = CType(resources.GetObject("btnClose.Visible"), Boolean)
        '
        'btnDetail
        '
        Me.btnDetail.AccessibleDescription = CType(resources.GetObject("btnDetail.AccessibleDescription"), String)
        Me.btnDetail.AccessibleName = CType(resources.GetObject("btnDetail.AccessibleName"), String)
        Me.btnDetail.Anchor = CType(resources.GetObject("btnDetail.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.btnDetail.BackgroundImage = CType(resources.GetObject("btnDetail.BackgroundImage"), System.Drawing.Image)
        Me.btnDetail.Dock = CType(resources.GetObject("btnDetail.Dock"), System.Windows.Forms.DockStyle)
        Me.btnDetail.Enabled = CType(resources.GetObject("btnDetail.Enabled"), Boolean)
        Me.btnDetail.FlatStyle = CType(resources.GetObject("btnDetail.FlatStyle"), System.Windows.Forms.FlatStyle)
        Me.btnDetail.Font = CType(resources.GetObject("btnDetail.Font"), System.Drawing.Font)
        Me.btnDetail.Image = CType(resources.GetObject("btnDetail.Image"), System.Drawing.Image)
        Me.btnDetail.ImageAlign = CType(resources.GetObject("btnDetail.ImageAlign"), System.Drawing.ContentAlignment)
        Me.btnDetail.ImageIndex = CType(resources.GetObject("btnDetail.ImageIndex"), Integer)
        Me.btnDetail.ImeMode = CType(resources.GetObject("btnDetail.ImeMode"), System.Windows.Forms.ImeMode)
        Me.btnDetail.Location = CType(resources.GetObject("btnDetail.Location"), System.Drawing.Point)
        Me.btnDetail.Name = "btnDetail"
        Me.btnDetail.RightToLeft = CType(resources.GetObject("btnDetail.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.btnDetail.Size = CType(resources.GetObject("btnDetail.Size"), System.Drawing.Size)
        Me.btnDetail.TabIndex = CType(resources.GetObject("btnDetail.TabIndex"), Integer)
        Me.btnDetail.Text = resources.GetString("btnDetail.Text")
        Me.btnDetail.TextAlign = CType(resources.GetObject("btnDetail.TextAlign"), System.Drawing.ContentAlignment)
        Me.btnDetail.Visible = CType(resources.GetObject("btnDetail.Visible"), Boolean)
        '
        'txtTextMain
        '
        Me.txtTextMain.AccessibleDescription = CType(resources.GetObject("txtTextMain.AccessibleDescription"), String)
        Me.txtTextMain.AccessibleName = CType(resources.GetObject("txtTextMain.AccessibleName"), String)
        Me.txtTextMain.Anchor = CType(resources.GetObject("txtTextMain.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtTextMain.AutoSize = CType(resources.GetObject("txtTextMain.AutoSize"), Boolean)
        Me.txtTextMain.BackgroundImage = CType(resources.GetObject("txtTextMain.BackgroundImage"), System.Drawing.Image)
        Me.txtTextMain.Dock = CType(resources.GetObject("txtTextMain.Dock"), System.Windows.Forms.DockStyle)
        Me.txtTextMain.Enabled = CType(resources.GetObject("txtTextMain.Enabled"), Boolean)
        Me.txtTextMain.Font = CType(resources.GetObject("txtTextMain.Font"), System.Drawing.Font)
        Me.txtTextMain.ImeMode = CType(resources.GetObject("txtTextMain.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtTextMain.Location = CType(resources.GetObject("txtTextMain.Location"), System.Drawing.Point)
        Me.txtTextMain.MaxLength = CType(resources.GetObject("txtTextMain.MaxLength"), Integer)
        Me.txtTextMain.Multiline = CType(resources.GetObject("txtTextMain.Multiline"), Boolean)
        Me.txtTextMain.Name = "txtTextMain"
        Me.txtTextMain.PasswordChar = CType(resources.GetObject("txtTextMain.PasswordChar"), Char)
        Me.txtTextMain.ReadOnly = True
        Me.txtTextMain.RightToLeft = CType(resources.GetObject("txtTextMain.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtTextMain.ScrollBars = CType(resources.GetObject("txtTextMain.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtTextMain.Size = CType(resources.GetObject("txtTextMain.Size"), System.Drawing.Size)
        Me.txtTextMain.TabIndex = CType(resources.GetObject("txtTextMain.TabIndex"), Integer)
        Me.txtTextMain.Text = resources.GetString("txtTextMain.Text")
        Me.txtTextMain.TextAlign = CType(resources.GetObject("txtTextMain.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtTextMain.Visible = CType(resources.GetObject("txtTextMain.Visible"), Boolean)
        Me.txtTextMain.WordWrap = CType(resources.GetObject("txtTextMain.WordWrap"), Boolean)
        '
        'txtTextDetail
        '
        Me.txtTextDetail.AccessibleDescription = CType(resources.GetObject("txtTextDetail.AccessibleDescription"), String)
        Me.txtTextDetail.AccessibleName = CType(resources.GetObject("txtTextDetail.AccessibleName"), String)
        Me.txtTextDetail.Anchor = CType(resources.GetObject("txtTextDetail.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.txtTextDetail.AutoSize = CType(resources.GetObject("txtTextDetail.AutoSize"), Boolean)
        Me.txtTextDetail.BackgroundImage = CType(resources.GetObject("txtTextDetail.BackgroundImage"), System.Drawing.Image)
        Me.txtTextDetail.Dock = CType(resources.GetObject("txtTextDetail.Dock"), System.Windows.Forms.DockStyle)
        Me.txtTextDetail.Enabled = CType(resources.GetObject("txtTextDetail.Enabled"), Boolean)
        Me.txtTextDetail.Font = CType(resources.GetObject("txtTextDetail.Font"), System.Drawing.Font)
        Me.txtTextDetail.ImeMode = CType(resources.GetObject("txtTextDetail.ImeMode"), System.Windows.Forms.ImeMode)
        Me.txtTextDetail.Location = CType(resources.GetObject("txtTextDetail.Location"), System.Drawing.Point)
        Me.txtTextDetail.MaxLength = CType(resources.GetObject("txtTextDetail.MaxLength"), Integer)
        Me.txtTextDetail.Multiline = CType(resources.GetObject("txtTextDetail.Multiline"), Boolean)
        Me.txtTextDetail.Name = "txtTextDetail"
        Me.txtTextDetail.PasswordChar = CType(resources.GetObject("txtTextDetail.PasswordChar"), Char)
        Me.txtTextDetail.ReadOnly = True
        Me.txtTextDetail.RightToLeft = CType(resources.GetObject("txtTextDetail.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.txtTextDetail.ScrollBars = CType(resources.GetObject("txtTextDetail.ScrollBars"), System.Windows.Forms.ScrollBars)
        Me.txtTextDetail.Size = CType(resources.GetObject("txtTextDetail.Size"), System.Drawing.Size)
        Me.txtTextDetail.TabIndex = CType(resources.GetObject("txtTextDetail.TabIndex"), Integer)
        Me.txtTextDetail.Text = resources.GetString("txtTextDetail.Text")
        Me.txtTextDetail.TextAlign = CType(resources.GetObject("txtTextDetail.TextAlign"), System.Windows.Forms.HorizontalAlignment)
        Me.txtTextDetail.Visible = CType(resources.GetObject("txtTextDetail.Visible"), Boolean)
        Me.txtTextDetail.WordWrap = CType(resources.GetObject("txtTextDetail.WordWrap"), Boolean)
        '
        'ctlPicSeverity
        '
        Me.ctlPicSeverity.AccessibleDescription = CType(resources.GetObject("ctlPicSeverity.AccessibleDescription"), String)
        Me.ctlPicSeverity.AccessibleName = CType(resources.GetObject("ctlPicSeverity.AccessibleName"), String)
        Me.ctlPicSeverity.Anchor = CType(resources.GetObject("ctlPicSeverity.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.ctlPicSeverity.BackgroundImage = CType(resources.GetObject("ctlPicSeverity.BackgroundImage"), System.Drawing.Image)
        Me.ctlPicSeverity.Dock = CType(resources.GetObject("ctlPicSeverity.Dock"), System.Windows.Forms.DockStyle)
        Me.ctlPicSeverity.Enabled = CType(resources.GetObject("ctlPicSeverity.Enabled"), Boolean)
        Me.ctlPicSeverity.Font = CType(resources.GetObject("ctlPicSeverity.Font"), System.Drawing.Font)
        Me.ctlPicSeverity.Image = CType(resources.GetObject("ctlPicSeverity.Image"), System.Drawing.Image)
        Me.ctlPicSeverity.ImeMode = CType(resources.GetObject("ctlPicSeverity.ImeMode"), System.Windows.Forms.ImeMode)
        Me.ctlPicSeverity.Location = CType(resources.GetObject("ctlPicSeverity.Location"), System.Drawing.Point)
        Me.ctlPicSeverity.Name = "ctlPicSeverity"
        Me.ctlPicSeverity.RightToLeft = CType(resources.GetObject("ctlPicSeverity.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.ctlPicSeverity.Size = CType(resources.GetObject("ctlPicSeverity.Size"), System.Drawing.Size)
        Me.ctlPicSeverity.SizeMode = CType(resources.GetObject("ctlPicSeverity.SizeMode"), System.Windows.Forms.PictureBoxSizeMode)
        Me.ctlPicSeverity.TabIndex = CType(resources.GetObject("ctlPicSeverity.TabIndex"), Integer)
        Me.ctlPicSeverity.TabStop = False
        Me.ctlPicSeverity.Text = resources.GetString("ctlPicSeverity.Text")
        Me.ctlPicSeverity.Visible = CType(resources.GetObject("ctlPicSeverity.Visible"), Boolean)
        '
        'ctlImageList1
        '
        Me.ctlImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ctlImageList1.ImageSize = CType(resources.GetObject("ctlImageList1.ImageSize"), System.Drawing.Size)
        Me.ctlImageList1.ImageStream = CType(resources.GetObject("ctlImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ctlImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'frmCustMsgBox
        '
        Me.AccessibleDescription = CType(resources.GetObject("$this.AccessibleDescription"), String)
        Me.AccessibleName = CType(resources.GetObject("$this.AccessibleName"), String)
        Me.Anchor = CType(resources.GetObject("$this.Anchor"), System.Windows.Forms.AnchorStyles)
        Me.AutoScaleBaseSize = CType(resources.GetObject("$this.AutoScaleBaseSize"), System.Drawing.Size)
        Me.AutoScroll = CType(resources.GetObject("$this.AutoScroll"), Boolean)
        Me.AutoScrollMargin = CType(resources.GetObject("$this.AutoScrollMargin"), System.Drawing.Size)
        Me.AutoScrollMinSize = CType(resources.GetObject("$this.AutoScrollMinSize"), System.Drawing.Size)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = CType(resources.GetObject("$this.ClientSize"), System.Drawing.Size)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ctlPicSeverity, Me.txtTextDetail, Me.txtTextMain, Me.btnDetail, Me.btnClose})
        Me.Dock = CType(resources.GetObject("$this.Dock"), System.Windows.Forms.DockStyle)
        Me.Enabled = CType(resources.GetObject("$this.Enabled"), Boolean)
        Me.Font = CType(resources.GetObject("$this.Font"), System.Drawing.Font)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = CType(resources.GetObject("$this.ImeMode"), System.Windows.Forms.ImeMode)
        Me.Location = CType(resources.GetObject("$this.Location"), System.Drawing.Point)
        Me.MaximumSize = CType(resources.GetObject("$this.MaximumSize"), System.Drawing.Size)
        Me.MinimumSize = CType(resources.GetObject("$this.MinimumSize"), System.Drawing.Size)
        Me.Name = "frmCustMsgBox"
        Me.RightToLeft = CType(resources.GetObject("$this.RightToLeft"), System.Windows.Forms.RightToLeft)
        Me.StartPosition = CType(resources.GetObject("$this.StartPosition"), System.Windows.Forms.FormStartPosition)
        Me.Text = resources.GetString("$this.Text")
        Me.Visible = CType(resources.GetObject("$this.Visible"), Boolean)
        Me.ResumeLayout(False)

    End Sub

End Class
