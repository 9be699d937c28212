Option Strict On
Option Explicit On

Imports selviLin
Imports selviLin.modConfig


Partial Public Class frmLogin
	Inherits System.Windows.Forms.Form

    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        selviLin.clTestDriver.addForm(Me) 'für Testdriver
        Me.Text = appNameShow & ": " & Me.Text
        Me.Icon = appIcon
        If getConfigStr("lastEmployeeShort", "") <> "" Then
            Dim dt As DataTable
            dt = selviLin.modDB.selectRows("Employee", "empShort = '" & selviLin.modDB.sqlifyString(getConfigStr("lastEmployeeShort", "")) & "'", "", "", "")
            If dt.Rows.Count > 0 Then
                Me.txtName.Text = getConfigStr("lastEmployeeShort", "")
            End If
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim dt As DataTable
        dt = selviLin.modDB.selectRows("Employee", "empShort = '" & selviLin.modDB.sqlifyString(txtName.Text) & "'", "", "", "")
        Select Case dt.Rows.Count
            Case Is < 1
                '##### Error Message
                modMsgBoxes.MsgBox2Level(modResource.resGetString("#errLoginUserPwWrong", txtName.Text, Nothing, Nothing, Nothing, Nothing), "", Nothing)
                Exit Sub
            Case 1
                '###### store the employee data of actual user
                setConfigValue("actualEmployeeID", "", CStr(dt.Rows(0).Item("empEmployeeID")))
                setConfigValue("actualEmployeeShort", "", CStr(dt.Rows(0).Item("empShort")))
                setConfigValue("actualEmployeeIsAdmin", "", CStr(dt.Rows(0).Item("empIsAdmin")))
                setConfigValue("actualEmployeeIsSupervisor", "", CStr(dt.Rows(0).Item("empIsSupervisor")))
        End Select
        If Not (dt.Rows(0).IsNull("empPw") And Me.txtPassword.Text = "") Then
            If dt.Rows(0).IsNull("empPw") Then
                '##### Error Message
                modMsgBoxes.MsgBox2Level(modResource.resGetString("#errLoginUserPwWrong", txtName.Text, Nothing, Nothing, Nothing, Nothing), "", Nothing)
                Exit Sub
            End If
            If CStr(dt.Rows(0).Item("empPw")).Trim() <> CStr(encodePw("1"c, Me.txtPassword.Text)).Trim() Then
                '##### Error Message
                modMsgBoxes.MsgBox2Level(modResource.resGetString("#errLoginUserPwWrong", txtName.Text, Nothing, Nothing, Nothing, Nothing), "", Nothing)
                Exit Sub
            End If
        End If

        setConfigValue("lastEmployeeShort", "", txtName.Text)
        selviLin.clTestDriver.removeForm(Me) 'für Testdriver
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        selviLin.clTestDriver.removeForm(Me) 'für Testdriver
    End Sub
    ''' <summary>
    ''' encodes the password
    ''' </summary>
    ''' <param name="_method">Characters specifying the algorithm</param>
    ''' <param name="_pw">Password as string</param>
    ''' <returns>Scrambled password</returns>
    Friend Shared Function encodePw(ByVal _method As Char, ByVal _pw As String) As Object
        If _method <> "1"c Then Throw New ApplicationException("illegal encoding method")
        If _method = "1"c Then Return encodePw1(_pw)
    End Function
    ''' <summary>
    ''' Implements the scrambling algorithm
    ''' </summary>
    ''' <param name="_pw">The password to be scrambled</param>
    ''' <returns>Scrambled password starting with 1 (algorithm tag)</returns>
    ''' <sumary>Implements a simple scrambling algorithm operating in the
    ''' ASCII domain. It is based on logical XOR operations using arbitrary
    ''' choosen 8 bit integers as key values. The scrambled password is
    ''' written as two hex digits per character, in the range 00 through FF.</sumary>
    Private Shared Function encodePw1(ByVal _pw As String) As Object
        Dim encoded As String = "1"
        Dim xorKey() As Integer = {155, 244, 88, 22, 149}
        Dim xorVal As Integer
        Dim xorStr As String
        Dim i As Integer
        For i = 0 To _pw.Length - 1
            xorVal = Asc(_pw.Chars(i))
            xorVal = xorVal And &HFF '8 bit reduncancy
            xorVal = xorVal Xor xorKey(i Mod xorKey.Length)
            xorStr = "00" & Hex(xorVal) 'force two digits
            xorStr = xorStr.Substring(xorStr.Length - 2) ' cut the surplus characters (leading zeros)
            encoded &= xorStr ' append the new characters
        Next
        Return encoded
    End Function

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Me.OnHelpRequested(New System.Windows.Forms.HelpEventArgs(New System.Drawing.Point(0)))
    End Sub
End Class
