' Lets the user choose the active client from a combo box filled from the Client table,
' preselecting the client whose cltClientID equals the "actualclient" config value. If no row
' matches, the constructor reports and logs an error, unregisters and disposes the form, then
' throws, so callers must be ready for construction to fail. After the dialog closes, the caller
' reads the chosen ID through getClientNr, which stays Nothing until OK is clicked with a valid
' item.
Option Strict On
Option Explicit On 
Imports selviLin
Public Class frmChangeClient

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#loadChangeClient"))

        'Fügen Sie Code nach dem Aufruf von InitializeComponent hinzu
        Me.initTest()
        Dim myDataTable As DataTable = selectRows("Client")
        Dim myDataRow As DataRow
        Dim myItem As clComboItem
        For Each myDataRow In myDataTable.Rows
            ' Rows without a short name are never listed, so if the configured client has no
            ' cltShort the constructor ends in the error path.
            If Not (myDataRow("cltShort") Is System.DBNull.Value) Then
                myItem = New clComboItem(CStr(myDataRow("cltShort")), CStr(myDataRow("cltClientID")))
                Me.cmbChangeClient.Items.Add(myItem)
                ' If several rows match, the last one added stays selected.
                If myDataRow("cltClientID").Equals(getConfigStr("actualclient")) Then Me.cmbChangeClient.SelectedItem = myItem
            End If
        Next myDataRow
        If Me.cmbChangeClient.SelectedItem Is Nothing Then
            MsgBox2Level(resGetString("#errorActualClient"))
            logMsg(logSeverity.sevError, logClass.classDB, resGetString("#errorActualClient"))
            clTestDriver.removeForm(Me)
            Me.Dispose(True)
            Throw New Exception
        End If
    End Sub

    Private myHashtable As Hashtable

    Private Sub frmChangeClient_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#closeChangeClient", Nothing, Nothing, Nothing, Nothing, Nothing))
        clTestDriver.removeForm(Me)
    End Sub

    Private Sub btn_Ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Ok.Click
        clientNr = CType(cmbChangeClient.SelectedItem, clComboItem).getIndex
        ' For a String, comparing with Nothing in VB is also true for "", so an item whose index
        ' is empty is rejected the same as a missing one.
        If clientNr = Nothing Then
            MsgBox2Level(resGetString("#errorChangeClient", Nothing, Nothing, Nothing, Nothing, Nothing), "", Nothing)
            ' The OK button's own DialogResult would close the dialog; it stays open.
            Me.DialogResult = DialogResult.None
            Return
        End If
    End Sub
    Private clientNr As String = Nothing
    Public Function getClientNr() As String
        Return clientNr
    End Function
    Public Sub initTest()
        clTestDriver.addForm(Me)
    End Sub
End Class
