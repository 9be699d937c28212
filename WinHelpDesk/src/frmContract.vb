' Shows and edits one customer's contracts in a grid bound to a DataTable that is filtered by
' customer number. A constructor sets the customer number and builds the grid's context menu, and
' Load then queries, binds and configures the grid. The form registers with the test driver on
' Load and unregisters on Closing. The store buttons push edits through the form helper. Key and
' mouse handlers pass grid clicks and the Ctrl state to the context menu.
Imports selviLin

Partial Public Class frmContract
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' With no customer given, the customer number is twelve zeros and the label reads "Test",
        ' so Load selects contracts for that ID.
        nativeInit()

    End Sub

    Public Sub New(ByVal _customerName As String, ByVal _customerNr As String, ByVal _customerShort As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        If _customerName <> "" Then
            paramInit(_customerName, _customerNr, _customerShort)
        Else
            ' An empty name shows as "(null)" in the customer label.
            paramInit("(null)", _customerNr, _customerShort)
        End If

    End Sub

    Private customerNr As String
    Private myContext As frmContextMenu
    Private formHelper As clFormHelper = Nothing
    Private Sub nativeInit()
        customerNr = "000000000000"
        lblCustomer.Text = "Test"
        myContext = New frmContextMenu(Me.Name, Me.grdContract, customerNr)
        grdContract.ContextMenu = myContext
    End Sub
    Private Sub paramInit(ByVal _customerName As String, ByVal _customerNr As String, ByVal _customerShort As String)
        customerNr = _customerNr
        lblCustomer.Text = _customerName + " : " + _customerShort

        ' The menu is built after customerNr is assigned because it receives that value.
        myContext = New frmContextMenu(Me.Name, Me.grdContract, customerNr)
        grdContract.ContextMenu = myContext
    End Sub

    Private Sub frmContract_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        logMsg(logSeverity.sevTest, logClass.classConfig, resGetString("#closefrmContract", Nothing, Nothing, Nothing, Nothing, Nothing))
        ' Pairs with the addForm call in initTest, which runs on Load.
        clTestDriver.removeForm(Me)
    End Sub

    Private Sub frmContract_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Icon = appIcon

        initTest()  ' this function handles everything related to the internal test of this form.

        logMsg(logSeverity.sevTest, logClass.classConfig, resGetString("#loadfrmContract", Nothing, Nothing, Nothing, Nothing, Nothing))
        ' Quotes are doubled so a customer number like 12'3 becomes the filter cctCustomerID =
        ' '12''3' and stays inside the literal.
        Dim myTable As DataTable = selectRows("Contract", "cctCustomerID = '" + Replace(customerNr, "'", "''") + "'", "", "cctShort", "")

        myTable.Columns("cctShort").AllowDBNull = False ' contract id is not null.
        grdContract.SetDataBinding(myTable, "")

        ' The customer column is hidden below, so rows added in the grid take the current customer
        ' number from this default.
        myTable.Columns("cctCustomerID").DefaultValue = customerNr

        ' Created only once, so a repeated Load keeps the existing helper.
        If formHelper Is Nothing Then
            formHelper = New clFormHelper(Me.Name, Me.grdContract, "Contract", "cctShort")
        End If

        ' remove the customer column from the table style of this datagrid.
        Dim cust As DataGridColumnStyle = grdContract.TableStyles("Contract").GridColumnStyles("cctCustomerID")
        ' Removing only the column style hides the customer ID in the grid while it stays in the
        ' bound table.
        grdContract.TableStyles("Contract").GridColumnStyles.Remove(cust)
        grdContract.PerformLayout()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim result As Boolean

        checkForDB()

        formHelper.setValues()
        ' The first attempt uses row 0 with no filter or sort, and only its success closes the
        ' dialog with OK. On failure, the store is retried with the current row, the customer
        ' filter and the sort column, and the grid is refreshed if that also fails.
        result = formHelper.storeMyChanges(0, "", "")
        If result Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            If Not formHelper.storeMyChanges(grdContract.CurrentRowIndex, "cctCustomerID = '" + Replace(customerNr, "'", "''") + "'", "cctShort") Then
                grdContract.Refresh()
            End If

        End If

    End Sub
    Private Sub btnStore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStore.Click
        ' store variables into the database.

        checkForDB()

        formHelper.setValues()
        ' The grid is refreshed only when the store reports failure.
        If Not formHelper.storeMyChanges(grdContract.CurrentRowIndex, "cctCustomerID = '" + Replace(customerNr, "'", "''") + "'", "cctShort") Then
            grdContract.Refresh()
        End If
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

    End Sub

    Private Sub checkForDB()
    End Sub

    ''' <summary>
    ''' KeyDown sets this when Control is held, and KeyUp clears it when the Control key itself is
    ''' released. Each grid click passes its value to the context menu.
    ''' </summary>
    Private ctrlKeyPress As Boolean
    Private Sub grdContract_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdContract.MouseDown
        Dim xPos As Integer
        Dim yPos As Integer

        xPos = e.X
        yPos = e.Y
        ' The coordinates are relative to the grid.
        myContext.setMouseClick(CType(sender, DataGrid), xPos, yPos, ctrlKeyPress)
    End Sub
    Private Sub grdContract_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdContract.KeyDown
        Dim key As Keys = e.Modifiers
        If key = Keys.Control Then
            ctrlKeyPress = True
        End If
    End Sub
    Private Sub grdContract_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdContract.KeyUp
        Dim key As Keys = e.KeyCode
        If key = Keys.ControlKey Then
            ctrlKeyPress = False
        End If
    End Sub

#Region " Test Section "
    Public Sub initTest()
        ' Put here extra init code for the form
        clTestDriver.addForm(Me)
    End Sub
#End Region
End Class
