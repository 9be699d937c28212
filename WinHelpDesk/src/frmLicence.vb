' Shows the stored install name and licence key, and on OK registers them only if either field
' changed since the form loaded. The load handler fills the fields from the licence manager and
' snapshots them. The OK handler validates by decoding, stores the key, decodes again and loads
' the result into the configuration.
Imports selviLin

Public Class frmLicence

    Inherits System.Windows.Forms.Form

    Private licMgr As calratorLicMgr

    Private startInstallName As String
    Private startLicenseKey As String


    Private Sub frmLicence_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = selviLin.modConfig.appIcon
        licMgr = New calratorLicMgr(modMain.appNameLic, modMain.appVersion)
        Dim licenceInfo() As String = licMgr.findAppKey()
        If Not licenceInfo Is Nothing Then
            txtInstallName.Text = licenceInfo(0)
            txtLicenceKey.Text = licenceInfo(1)
        End If
        ' The snapshot is taken after filling, so an unchanged stored licence skips
        ' re-registration.
        startInstallName = txtInstallName.Text
        startLicenseKey = txtLicenceKey.Text
        Me.Text = modMain.appNameShow & ": " & Me.Text
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' check what is changet and then try to register it.
        If txtInstallName.Text = "" Or txtLicenceKey.Text = "" Then
            modMsgBoxes.MsgBox2Level(resGetString("#licGuiInstOrKeyMissing"))
            Exit Sub
        End If
        If startInstallName <> txtInstallName.Text Or startLicenseKey <> txtLicenceKey.Text Then
            Dim TableTest As Hashtable
            Try
                ' This first decode is the validation: if it throws, nothing is stored and the
                ' dialog stays open without an OK result.
                TableTest = licMgr.decodeAppKey(txtLicenceKey.Text, txtInstallName.Text)
                licMgr.storeAppKey(txtLicenceKey.Text, txtInstallName.Text) ' we registrate it
                ' to be shure that all is rebuild into the config
                TableTest = licMgr.decodeAppKey(txtLicenceKey.Text, txtInstallName.Text)
                selviLin.modConfig.licenceKeyCfgLoad(TableTest)
                modMsgBoxes.MsgBox2Level(resGetString("#licGuiLoaded"))
            Catch ex As Exception
                modMsgBoxes.MsgBox2Level(resGetString("#licGuiWrong"), ex.Message)
                Exit Sub
            End Try
        End If
        ' Reached when nothing changed or registration succeeded.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub
End Class
