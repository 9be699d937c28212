''' <summary>
''' The About dialog of the ticket list's Help menu: the program's name and version.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAbout As New Label
    Friend WithEvents btnOk As New Button

    Public Sub New()
        Me.Text = appNameShow
        Me.Icon = appIcon
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(280, 90)
        lblAbout.Text = appNameShow & " " & appVersion
        lblAbout.SetBounds(12, 12, 256, 30)
        btnOk.Text = "OK"
        btnOk.DialogResult = DialogResult.OK
        btnOk.SetBounds(100, 52, 80, 26)
        Me.AcceptButton = btnOk
        Me.Controls.AddRange(New Control() {lblAbout, btnOk})
    End Sub

End Class
