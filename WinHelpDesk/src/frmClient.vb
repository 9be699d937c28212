' Edits the Client table in a grid bound at Load and sorted by cltShort, with a context menu on
' the grid. A single clFormHelper is created on the first Load and reused afterwards. OK and Store
' both push the grid values into it and then save. OK closes the dialog only when saving succeeds,
' and a failed save only refreshes the grid. Mouse clicks on the grid reach the context menu
' together with a Ctrl-pressed flag that the key handlers keep up to date. Closing the form logs
' and unregisters it from the test driver.
Option Strict On
Option Explicit On 
Imports selviLin
Public Class frmClient

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Code nach dem Aufruf von InitializeComponent hinzu
        nativeInit()
    End Sub

    Private frmHelper As clFormHelper = Nothing
    Private Sub nativeInit()
        AddHandler MyBase.Closed, AddressOf Me.closingForm

        myContext = New frmContextMenu(Me.Name, grdClient)
        grdClient.ContextMenu = myContext

    End Sub
    Private myContext As frmContextMenu
    Private Sub closingForm(ByVal sender As Object, ByVal e As System.EventArgs)
        logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#closefrmClient", Nothing, Nothing, Nothing, Nothing, Nothing))
        clTestDriver.removeForm(Me)
    End Sub
    Private Sub frmClient_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = appIcon
        logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#loadfrmClient", Nothing, Nothing, Nothing, Nothing, Nothing))
        ' Select-Statement für Grid zusammenbauen
        Dim dtClient As DataTable = selectRows("Client", "", "", "cltShort", "")
        ' Once this is set, a new or edited row must have a short name before the table accepts
        ' it, which stops clients without a display name from being stored.
        dtClient.Columns("cltShort").AllowDBNull = False
        grdClient.SetDataBinding(dtClient, "")
        ' frmHelper-Instanz übernimmt ab dem ersten store das Speichern der Formularinhalte
        If frmHelper Is Nothing Then
            frmHelper = New clFormHelper(Me.Name, grdClient, "Client", "cltShort")
        End If
        initTest()
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' don't care about data returned 
        frmHelper.setValues()
        ' DialogResult is set only on success, so a failed save leaves the dialog open for
        ' correction.
        If frmHelper.storeMyChanges(0, "", "") Then
            Me.DialogResult = DialogResult.OK
        Else
            ' show error
            grdClient.Refresh()
        End If
    End Sub

    Private Sub btnStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStore.Click
        ' don't care about data returned 
        frmHelper.setValues()
        If Not frmHelper.storeMyChanges(0, "", "") Then
            ' show error
            grdClient.Refresh()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    End Sub
    ' Für den "klick tab-zeile checken"
    Private Sub grdClient_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdClient.MouseDown
        Dim xPosition As Integer = e.X
        Dim yPosition As Integer = e.Y
        ' The click position is passed together with the current Ctrl state so the menu can tell a
        ' plain click from a Ctrl-click.
        myContext.setMouseClick(CType(sender, System.Windows.Forms.DataGrid), xPosition, yPosition, ctrlKeyPress)
    End Sub
    Private ctrlKeyPress As Boolean
    Private Sub grdClient_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClient.KeyDown
        ' Only Ctrl on its own sets the flag: Ctrl+Shift gives a different Modifiers value and is
        ' ignored.
        Select Case e.Modifiers
            Case Keys.Control
                ctrlKeyPress = True
        End Select
    End Sub
    Private Sub grdClient_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClient.KeyUp
        Select Case e.KeyCode
            ' The flag is cleared on release of the Ctrl key itself, whatever other keys are still
            ' held.
            Case Keys.ControlKey
                ctrlKeyPress = False
        End Select
    End Sub

    Public Sub initTest()
        clTestDriver.addForm(Me)
    End Sub
End Class
