<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustMsgBox
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustMsgBox))
        Me.LabelMsg1 = New System.Windows.Forms.Label
        Me.TextDetail = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ButtonQuestionDetail = New System.Windows.Forms.Button
        Me.ButtonQuestionMain = New System.Windows.Forms.Button
        Me.ButtonMailMain = New System.Windows.Forms.Button
        Me.ButtonMailDetail = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ButtonCopy = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelMsg1
        '
        Me.LabelMsg1.Location = New System.Drawing.Point(50, 8)
        Me.LabelMsg1.Name = "LabelMsg1"
        Me.LabelMsg1.Size = New System.Drawing.Size(240, 16)
        Me.LabelMsg1.TabIndex = 0
        Me.LabelMsg1.Text = "LabelMsg1"
        '
        'TextDetail
        '
        Me.TextDetail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextDetail.Location = New System.Drawing.Point(50, 59)
        Me.TextDetail.Multiline = True
        Me.TextDetail.Name = "TextDetail"
        Me.TextDetail.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextDetail.Size = New System.Drawing.Size(360, 184)
        Me.TextDetail.TabIndex = 0
        Me.TextDetail.Text = "Detail"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(305, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "[code]"
        '
        'ButtonQuestionDetail
        '
        Me.ButtonQuestionDetail.Image = CType(resources.GetObject("ButtonQuestionDetail.Image"), System.Drawing.Image)
        Me.ButtonQuestionDetail.Location = New System.Drawing.Point(8, 40)
        Me.ButtonQuestionDetail.Name = "ButtonQuestionDetail"
        Me.ButtonQuestionDetail.Size = New System.Drawing.Size(32, 24)
        Me.ButtonQuestionDetail.TabIndex = 5
        Me.ButtonQuestionDetail.Text = "?"
        Me.ToolTip1.SetToolTip(Me.ButtonQuestionDetail, "Detail info")
        '
        'ButtonQuestionMain
        '
        Me.ButtonQuestionMain.Image = CType(resources.GetObject("ButtonQuestionMain.Image"), System.Drawing.Image)
        Me.ButtonQuestionMain.Location = New System.Drawing.Point(44, 4)
        Me.ButtonQuestionMain.Name = "ButtonQuestionMain"
        Me.ButtonQuestionMain.Size = New System.Drawing.Size(32, 24)
        Me.ButtonQuestionMain.TabIndex = 5
        Me.ButtonQuestionMain.Text = "?"
        Me.ToolTip1.SetToolTip(Me.ButtonQuestionMain, "main cause message")
        '
        'ButtonMailMain
        '
        Me.ButtonMailMain.Image = CType(resources.GetObject("ButtonMailMain.Image"), System.Drawing.Image)
        Me.ButtonMailMain.Location = New System.Drawing.Point(336, 4)
        Me.ButtonMailMain.Name = "ButtonMailMain"
        Me.ButtonMailMain.Size = New System.Drawing.Size(32, 24)
        Me.ButtonMailMain.TabIndex = 6
        Me.ButtonMailMain.Text = "@"
        Me.ToolTip1.SetToolTip(Me.ButtonMailMain, "send message to Northwind")
        '
        'ButtonMailDetail
        '
        Me.ButtonMailDetail.Image = CType(resources.GetObject("ButtonMailDetail.Image"), System.Drawing.Image)
        Me.ButtonMailDetail.Location = New System.Drawing.Point(8, 104)
        Me.ButtonMailDetail.Name = "ButtonMailDetail"
        Me.ButtonMailDetail.Size = New System.Drawing.Size(32, 24)
        Me.ButtonMailDetail.TabIndex = 6
        Me.ButtonMailDetail.Text = "@"
        Me.ToolTip1.SetToolTip(Me.ButtonMailDetail, "send message and detail to Northwind")
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 20000
        '
        'ButtonCopy
        '
        Me.ButtonCopy.Image = CType(resources.GetObject("ButtonCopy.Image"), System.Drawing.Image)
        Me.ButtonCopy.Location = New System.Drawing.Point(370, 4)
        Me.ButtonCopy.Name = "ButtonCopy"
        Me.ButtonCopy.Size = New System.Drawing.Size(40, 24)
        Me.ButtonCopy.TabIndex = 8
        Me.ButtonCopy.Tag = ""
        Me.ToolTip1.SetToolTip(Me.ButtonCopy, "copy to clipboard")
        '
        'frmCustMsgBox
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.ClientSize = New System.Drawing.Size(422, 250)
        Me.Controls.Add(Me.ButtonCopy)
        Me.Controls.Add(Me.ButtonMailDetail)
        Me.Controls.Add(Me.ButtonMailMain)
        Me.Controls.Add(Me.ButtonQuestionMain)
        Me.Controls.Add(Me.ButtonQuestionDetail)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TextDetail)
        Me.Controls.Add(Me.LabelMsg1)
        Me.Name = "frmCustMsgBox"
        Me.Text = "frmCustMsgBox"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelMsg1 As System.Windows.Forms.Label
    Friend WithEvents TextDetail As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ButtonQuestionDetail As System.Windows.Forms.Button
    Friend WithEvents ButtonQuestionMain As System.Windows.Forms.Button
    Friend WithEvents ButtonMailMain As System.Windows.Forms.Button
    Friend WithEvents ButtonMailDetail As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ButtonCopy As System.Windows.Forms.Button
End Class
