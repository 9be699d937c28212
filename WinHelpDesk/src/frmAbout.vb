''' <summary>
''' The About dialog of the ticket list's Help menu: the program's name, the version and, for a beta,
''' the beta text, as the menu works them out.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblAbout As New Label
    Friend WithEvents btnOk As New Button

    Public Sub New(ByVal version As String, ByVal beta As String)
        Me.Text = appNameShow
        Me.Icon = appIcon
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.ClientSize = New Size(280, 100)
        lblAbout.Text = appNameShow & " " & version & vbLf & beta
        lblAbout.SetBounds(12, 12, 256, 40)
        btnOk.Text = "OK"
        btnOk.DialogResult = DialogResult.OK
        btnOk.SetBounds(100, 62, 80, 26)
        Me.AcceptButton = btnOk
        Me.Controls.AddRange(New Control() {lblAbout, btnOk})
    End Sub

End Class
