Partial Class frmTaskTree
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

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents frmTreeMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents btn_Detail As System.Windows.Forms.MenuItem
    Friend WithEvents btn_New As System.Windows.Forms.MenuItem
    Friend WithEvents btn_Close As System.Windows.Forms.Button
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.frmTreeMenu = New System.Windows.Forms.ContextMenu()
        Me.btn_Detail = New System.Windows.Forms.MenuItem()
        Me.btn_New = New System.Windows.Forms.MenuItem()
        Me.btn_Close = New System.Windows.Forms.Button()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeView1.ContextMenu = Me.frmTreeMenu
        Me.TreeView1.ImageIndex = -1
        Me.TreeView1.Location = New System.Drawing.Point(16, 24)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = -1
        Me.TreeView1.Size = New System.Drawing.Size(168, 224)
        Me.TreeView1.TabIndex = 0
        '
        'frmTreeMenu
        '
        Me.frmTreeMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.btn_Detail, Me.btn_New})
        '
        'btn_Detail
        '
        Me.btn_Detail.Index = 0
        Me.btn_Detail.Text = "Detail"
        '
        'btn_New
        '
        Me.btn_New.Index = 1
        Me.btn_New.Text = "New Sub Ticket"
        '
        'btn_Close
        '
        Me.btn_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Close.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Close.Location = New System.Drawing.Point(112, 264)
        Me.btn_Close.Name = "btn_Close"
        Me.btn_Close.TabIndex = 1
        Me.btn_Close.Text = "&Close"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "WinHelpDesk.chm"
        '
        'frmTaskTree
        '
        Me.AcceptButton = Me.btn_Close
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(200, 301)
        Me.Controls.Add(Me.btn_Close)
        Me.Controls.Add(Me.TreeView1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpProvider1.SetHelpKeyword(Me, "frmTaskTree.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.MinimumSize = New System.Drawing.Size(120, 160)
        Me.Name = "frmTaskTree"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ticket Tree"
        Me.ResumeLayout(False)

    End Sub

End Class
