' Loads the Customer table, sorted by cusShort, into a grid and lets the user edit it and open
' contracts for a customer. Before loading, it looks for a licence key and fetches a temporary
' licence when none is found; any licence error aborts the app. Saving goes through a clFormHelper
' created on first load, which OK, Store and double-click all call. Double-clicking saves pending
' edits, opens frmContract for the current customer, then reselects that customer. Mouse-downs and
' a Ctrl flag tracked by the key handlers feed the grid's context menu.
Imports WinHelpDesk.clFormHelper
Imports selviLin.modDB
Imports selviLin.modAbortApp

Imports selviLin.modFormHelper
Imports selviLin.modResource
Imports selviLin.modConfig
Imports selviLin.modLogger
Imports selviLin.modMsgBoxes

Public Class frmCustomer
    Inherits System.Windows.Forms.Form

    Private myCon As frmContextMenu
    ''' <summary>
    ''' Created only once, in Load; the button and double-click handlers call it without a null
    ''' check, so they rely on Load having run first.
    ''' </summary>
    Private frmHelper As clFormHelper = Nothing
    ''' <summary>
    ''' True while Ctrl is held in the grid, and passed with each mouse-down to the context menu.
    ''' </summary>
    Private ctrlKeyPress As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        nativeInit()
        
    End Sub

#End Region

    ''' <summary>
    ''' Serves both as the select's sort column and as the key column handed to the helper and to
    ''' storeMyChanges.
    ''' </summary>
    Private Const mySort As String = "cusShort"
#Region "Component Part"

    Private Sub nativeInit()
        'Initialize the right click context menu
        myCon = New frmContextMenu(Me.Name, grdCustomer)
        grdCustomer.ContextMenu = myCon

        ' Registers the form with the test driver; Closing removes it again.
        selviLin.clTestDriver.addForm(Me)
    End Sub

    Private Sub frmCustomer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#loadfrmCustomer"))

        Me.Icon = appIcon

        Dim dt As DataTable
        Try
            ' If findAppKey returns Nothing, a temporary licence is fetched and stored; an
            ' exception from either step ends in AbortApp with the licence message.
            Dim myLic As New calratorLicMgr(appNameLic, appVersion)
            Dim appKey() As String = myLic.findAppKey
            If appKey Is Nothing Then
                'The licence is missing i case reload
                myLic.getAndStoreTempLic()
            End If

        Catch ex As Exception
            AbortApp("#licLicenceProblem", ex.Message)
        End Try


        'getting the data from the database
        dt = selectRows("Customer", "", "", mySort, "")
        ' A row left without a short name now raises an error in the DataTable instead of holding
        ' a null.
        dt.Columns(mySort).AllowDBNull = False
        grdCustomer.SetDataBinding(dt, "")

        'overide setting
        If frmHelper Is Nothing Then
            frmHelper = New clFormHelper(Me.Name, grdCustomer, "Customer", mySort)
        End If

    End Sub

    Private Sub frmCustomer_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        logMsg(logSeverity.sevInfo, logClass.classGUI, "frmCustomer: Closing")

        selviLin.clTestDriver.removeForm(Me)

    End Sub

    Private Sub grdCustomer_DoubleClick(ByVal sender As Object, ByVal ne As System.EventArgs) Handles grdCustomer.DoubleClick
        logMsg(logSeverity.sevInfo, logClass.classGUI, "frmCustomer: grdCustomer DoubleClick")

        Dim e As System.Data.DeletedRowInaccessibleException
        Dim et As System.IndexOutOfRangeException
        Dim en As New System.NullReferenceException

        Try
            Dim row As Integer
            Dim dr As DataRow
            Dim customerID As String
            Dim customerName As String
            Dim customerShort As String

            ' A Detached row is a new grid row not yet added to the table; opening contracts is
            ' refused until the user finishes it.
            For row = 0 To CType(grdCustomer.DataSource, DataTable).DefaultView.Count - 1
                If CType(grdCustomer.DataSource, DataTable).DefaultView.Item(row).Row.RowState = DataRowState.Detached Then
                    MsgBox("Please complete entering the row")
                    Exit Sub
                End If
            Next row

            ' Reads through DefaultView, so the grid's row index maps to the displayed sorted
            ' order rather than the table's storage order.
            dr = CType(grdCustomer.DataSource, DataTable).DefaultView.Item(grdCustomer.CurrentRowIndex).Row

            customerID = CStr(dr.Item("cusCustomerID"))
            customerName = IIf(dr.IsNull("cusName"), "", dr.Item("cusName"))
            customerShort = CStr(dr.Item(mySort))


            ' Pending edits are stored first; on failure the grid is redrawn, the cursor is put
            ' back on this customer by ID, and no contract form opens.
            If Not (frmHelper.storeMyChanges(grdCustomer.CurrentCell.RowNumber, , mySort)) Then
                grdCustomer.Refresh()
                GridPosition(grdCustomer, customerID, "cusCustomerID")
                Exit Sub
            End If

            'ContactID to load
            Dim myForm As New frmContract(customerName, customerID, customerShort)
            myForm.ShowDialog(Me)
            myForm.Dispose()

            GridPosition(grdCustomer, customerID, "cusCustomerID")

        Catch e
            MsgBox2Level(resGetString("#noDelAccess"))

        Catch et
            MsgBox2Level(resGetString("#notAvail"))

        Catch en
            MsgBox2Level(resGetString("#notAvail"))

        End Try

    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        logMsg(logSeverity.sevInfo, logClass.classGUI, "frmCustomer: btnOk")

        frmHelper.setValues()
        ' The form closes with OK only when saving succeeds; otherwise it stays open so the user
        ' can correct the rows.
        If frmHelper.storeMyChanges() Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Else
            grdCustomer.Refresh()
        End If
    End Sub

    Private Sub btnStore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStore.Click
        logMsg(logSeverity.sevInfo, logClass.classGUI, "frmCustomer: btnStore")

        frmHelper.setValues()
        ' Store saves without closing the form.
        If Not (frmHelper.storeMyChanges(, , mySort)) Then
            grdCustomer.Refresh()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        logMsg(logSeverity.sevInfo, logClass.classGUI, "frmCustomer: btnCancel")
    End Sub

    Private Sub grdCustomer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdCustomer.MouseDown
        Dim x As Integer = e.X
        Dim y As Integer = e.Y

        ' At each press, the menu receives the grid coordinates and the current Ctrl state;
        ' DoEvents then lets pending window messages run.
        myCon.setMouseClick(sender, x, y, ctrlKeyPress)

        Application.DoEvents()
    End Sub

    Private Sub grdCustomer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdCustomer.KeyDown
        Dim myKey As System.Windows.Forms.Keys = e.Modifiers

        ' Modifiers must equal Control alone, so Ctrl+Shift does not set the flag; KeyUp clears it
        ' only when Ctrl itself is released.
        If myKey = Keys.Control Then
            ctrlKeyPress = True
        End If
    End Sub

    Private Sub grdCustomer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdCustomer.KeyUp
        Dim myKey As System.Windows.Forms.Keys = e.KeyCode

        If myKey = Keys.ControlKey Then
            ctrlKeyPress = False
        End If
    End Sub

    Public Sub initTest()
        selviLin.clTestDriver.addForm(Me)
    End Sub
#End Region

    Private Sub grdCustomer_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdCustomer.CurrentCellChanged

    End Sub
End Class
