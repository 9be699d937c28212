' Shows the Employee table in an editable grid ordered by empShort, and writes edits back through
' a clFormHelper when OK or Store is pressed. Loading first checks the licence. Each mouse press
' on the grid goes to a shared context menu along with whether Ctrl is held, which the grid's key
' events track. The form registers with clTestDriver when built and loaded, and removes itself
' when closing.
Imports selviLin

Public Class frmEmployee

	''' <summary>
	''' Created on the first load only, so later loads reuse the same helper bound to grdEmployee.
	''' </summary>
	Private frmHelper As clFormHelper = Nothing
	Dim myContext As frmContextMenu

	Public Sub New()
		MyBase.New()

		'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()

		'Initialisierungen nach dem Aufruf InitializeComponent() hinzufügen
		myInit()

	End Sub

	Private Sub myInit()

		myContext = New frmContextMenu(Me.Name, Me.grdEmployee)
		Me.ContextMenu = myContext

		Me.grdEmployee.ContextMenu = Me.ContextMenu

		Call initTest()

	End Sub

	Private Sub frmEmployee_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

		logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#closefrmEmployee"))
		clTestDriver.removeForm(Me)

	End Sub

	Private Sub frmEmployee_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Dim licMgr As calratorLicMgr
		Dim licValues() As String

		Me.Icon = appIcon
		Try
			' If no stored application key is found, a temporary licence is fetched and stored;
			' any exception here aborts the application with the licence message.
			licMgr = New calratorLicMgr(appNameLic, appVersion)
			licValues = licMgr.findAppKey
			If licValues Is Nothing Then
				Dim d As Hashtable = licMgr.getAndStoreTempLic
			End If
		Catch e1 As Exception
			AbortApp("#licLicenceProblem", e1.Message)
		End Try

		logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#loadfrmEmployee"))

		Dim dt As DataTable = selectRows("Employee", , , "empShort")
		' New or edited rows must carry an empShort, the column the table is ordered by.
		dt.Columns("empShort").AllowDBNull = False
		grdEmployee.SetDataBinding(dt, "")

		If frmHelper Is Nothing Then
			frmHelper = New clFormHelper(Me.Name, grdEmployee, "Employee", "empShort")
		End If

		Call initTest()

	End Sub

	Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

		frmHelper.setValues()
		' A failed store keeps the dialog open and redraws the grid; only success closes it with
		' OK.
		If frmHelper.storeMyChanges Then
			Me.DialogResult = DialogResult.OK
		Else
			grdEmployee.Refresh()
		End If

	End Sub

	Private Sub btnStore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStore.Click

		frmHelper.setValues()
		If frmHelper.storeMyChanges = False Then
			grdEmployee.Refresh()
		End If

	End Sub

	Dim ctrlKeyPress As Boolean = False

	Private Sub grdEmployee_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdEmployee.KeyDown

		' Modifiers must be Control alone, so Ctrl+Shift leaves the flag unset; KeyUp clears it
		' only when the Ctrl key itself is released.
		Select Case e.Modifiers
			Case Keys.Control
				ctrlKeyPress = True
		End Select

	End Sub

	Private Sub grdEmployee_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdEmployee.KeyUp

		Select Case e.KeyCode
			Case Keys.ControlKey
				ctrlKeyPress = False
		End Select

	End Sub

	Private Sub grdEmployee_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdEmployee.MouseDown

		Dim px As Integer = e.X
		Dim py As Integer = e.Y
		myContext.setMouseClick(sender, px, py, ctrlKeyPress)

	End Sub

	Public Sub initTest()

		clTestDriver.addForm(Me)

	End Sub

End Class
