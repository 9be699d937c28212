<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWorkUnit
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not (components Is Nothing) Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Erforderlich für den Windows Form-Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbl_TaskShort As System.Windows.Forms.Label

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Friend WithEvents txt_WorkTime As System.Windows.Forms.TextBox
    Friend WithEvents btn_Ok As System.Windows.Forms.Button
    Friend WithEvents btn_Cancel As System.Windows.Forms.Button
    Friend WithEvents grpBox_taskShort As System.Windows.Forms.GroupBox
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents rtfBox As calratorRTF.calratorRTF
    Friend WithEvents txt_Title As System.Windows.Forms.TextBox
    Friend WithEvents lbl_WorkTime As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lbl_TaskShort = New System.Windows.Forms.Label
        Me.txt_WorkTime = New System.Windows.Forms.TextBox
        Me.txt_Title = New System.Windows.Forms.TextBox
        Me.lbl_WorkTime = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.btn_Ok = New System.Windows.Forms.Button
        Me.btn_Cancel = New System.Windows.Forms.Button
        Me.grpBox_taskShort = New System.Windows.Forms.GroupBox
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider
        Me.rtfBox = New calratorRTF.calratorRTF
        Me.grpBox_taskShort.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_TaskShort
        '
        Me.lbl_TaskShort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lbl_TaskShort.Location = New System.Drawing.Point(8, 16)
        Me.lbl_TaskShort.Name = "lbl_TaskShort"
        Me.lbl_TaskShort.Size = New System.Drawing.Size(392, 32)
        Me.lbl_TaskShort.TabIndex = 5
        Me.lbl_TaskShort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt_WorkTime
        '
        Me.txt_WorkTime.Location = New System.Drawing.Point(80, 72)
        Me.txt_WorkTime.MaxLength = 4
        Me.txt_WorkTime.Name = "txt_WorkTime"
        Me.txt_WorkTime.Size = New System.Drawing.Size(64, 20)
        Me.txt_WorkTime.TabIndex = 1
        Me.txt_WorkTime.Text = ""
        Me.txt_WorkTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_Title
        '
        Me.txt_Title.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txt_Title.Location = New System.Drawing.Point(80, 120)
        Me.txt_Title.MaxLength = 50
        Me.txt_Title.Name = "txt_Title"
        Me.txt_Title.Size = New System.Drawing.Size(330, 20)
        Me.txt_Title.TabIndex = 3
        Me.txt_Title.Text = ""
        '
        'lbl_WorkTime
        '
        Me.lbl_WorkTime.Location = New System.Drawing.Point(8, 72)
        Me.lbl_WorkTime.Name = "lbl_WorkTime"
        Me.lbl_WorkTime.Size = New System.Drawing.Size(64, 23)
        Me.lbl_WorkTime.TabIndex = 0
        Me.lbl_WorkTime.Text = "WorkTime"
        Me.lbl_WorkTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(8, 112)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(64, 23)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "Short"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_Ok
        '
        Me.btn_Ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Ok.Location = New System.Drawing.Point(256, 272)
        Me.btn_Ok.Name = "btn_Ok"
        Me.btn_Ok.TabIndex = 5
        Me.btn_Ok.Text = "&Ok"
        '
        'btn_Cancel
        '
        Me.btn_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_Cancel.Location = New System.Drawing.Point(336, 272)
        Me.btn_Cancel.Name = "btn_Cancel"
        Me.btn_Cancel.TabIndex = 6
        Me.btn_Cancel.Text = "&Cancel"
        '
        'grpBox_taskShort
        '
        Me.grpBox_taskShort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBox_taskShort.Controls.Add(Me.lbl_TaskShort)
        Me.grpBox_taskShort.Location = New System.Drawing.Point(8, 0)
        Me.grpBox_taskShort.Name = "grpBox_taskShort"
        Me.grpBox_taskShort.Size = New System.Drawing.Size(408, 56)
        Me.grpBox_taskShort.TabIndex = 4
        Me.grpBox_taskShort.TabStop = False
        Me.grpBox_taskShort.Text = "TicketShort"
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = "WinHelpDesk.chm"
        '
        'rtfBox
        '
        Me.rtfBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtfBox.Location = New System.Drawing.Point(8, 144)
        Me.rtfBox.Name = "rtfBox"
        Me.rtfBox.ReadOnly = False
        Me.rtfBox.Rtf = "{\rtf1\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fnil\fcharset0 Microsoft Sa" & _
            "ns Serif;}}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "{\*\generator Riched20 5.40.11.2210;}\viewkind4\uc1\pard\f0\fs17\par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(0)
        Me.rtfBox.Size = New System.Drawing.Size(408, 120)
        Me.rtfBox.TabIndex = 4
        '
        'frmWorkUnit
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btn_Cancel
        Me.ClientSize = New System.Drawing.Size(426, 303)
        Me.Controls.Add(Me.rtfBox)
        Me.Controls.Add(Me.grpBox_taskShort)
        Me.Controls.Add(Me.btn_Cancel)
        Me.Controls.Add(Me.btn_Ok)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.lbl_WorkTime)
        Me.Controls.Add(Me.txt_Title)
        Me.Controls.Add(Me.txt_WorkTime)
        Me.HelpProvider1.SetHelpKeyword(Me, "frmWorkUnit.html")
        Me.HelpProvider1.SetHelpNavigator(Me, System.Windows.Forms.HelpNavigator.Topic)
        Me.MaximizeBox = False
        Me.Name = "frmWorkUnit"
        Me.HelpProvider1.SetShowHelp(Me, True)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "WorkUnit"
        Me.grpBox_taskShort.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
