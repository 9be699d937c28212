' Shows a ticket and every ticket sharing its main ticket as a sorted tree, starting from the row
' that is current in a DataGrid given to the constructor. myInit reads that row, loads the main
' ticket's rows through selectRows and hangs each node under its super ticket. The Detail and New
' buttons and a double-click move the grid's current row to the selected ticket, open
' frmTaskDetail modally, then call myInit again to rebuild the tree. The form registers with
' clTestDriver in initTest and unregisters on closing.
Imports System.ComponentModel
Imports selviLin
Imports klvRTF

Partial Class frmTaskTree

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' myGrid is set only through this constructor's call to myInit.
    ''' </summary>
    Public Sub New(ByVal dataGrid As DataGrid)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        myInit(dataGrid)
    End Sub

#End Region
    Private Sub frmTaskTree_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Icon = appIcon
    End Sub

    ''' <summary>
    ''' Kept from the first myInit call; later rebuilds pass the same grid back in.
    ''' </summary>
    Private myGrid As DataGrid = Nothing

    Private Sub myInit(ByVal _dataGrid As DataGrid)
        initTest()
        logMsg(logSeverity.sevInfo, logClass.classGUI, resGetString("#loadfrmTaskTree", Nothing, Nothing, Nothing, Nothing, Nothing))

        If myGrid Is Nothing Then myGrid = _dataGrid

        TreeView1.Sorted = True

        Dim tnMain As New TreeNode
        Dim taskTbl As DataTable = CType(myGrid.DataSource, DataTable)
        ' The row comes from DefaultView at CurrentRowIndex, so it matches the grid's visible sort
        ' and filter order.
        Dim drow As DataRow = CType(CType(myGrid.DataSource, DataTable).DefaultView.Item(myGrid.CurrentRowIndex).Row, DataRow)

        Dim myTskID As String = drow("tskTaskID")
        Dim myTskMain As String = drow("tskTaskIDMain")
        ' A row whose tskTaskID equals its tskTaskIDMain is a main ticket. Otherwise the main row
        ' is fetched first: for ticket 7 with main 3, the query tskTaskID = '3' gives the root,
        ' then tskTaskIDMain = '3' gives the whole family.
        If drow("tskTaskID") = myTskMain Then
            tnMain = New TreeNode(drow("tskShort"))
            tnMain.Tag = drow
            ' Single quotes are doubled so an ID containing an apostrophe stays inside the filter
            ' literal.
            taskTbl = selectRows("Task", "tskTaskIDMain = '" & Replace(CStr(drow("tskTaskID")), "'", "''") & "'", "", "tskTaskID", "")
        Else
            taskTbl = selectRows("Task", "tskTaskID = '" & Replace(myTskMain, "'", "''") & "'", "", "", "")
            tnMain = New TreeNode(taskTbl.Rows(0)("tskShort"))
            tnMain.Tag = taskTbl.Rows(0)
            taskTbl = selectRows("Task", "tskTaskIDMain = '" & Replace(myTskMain, "'", "''") & "'", "", "tskTaskID", "")
        End If
        Me.TreeView1.BeginUpdate()
        Me.TreeView1.Nodes.Clear()

        Dim tn As New Hashtable

        Dim myCurrentNode As TreeNode
        For Each drow In taskTbl.Rows
            With drow
                ' Keyed by tskTaskID; Hashtable.Add throws if two rows share an ID.
                tn.Add(.Item("tskTaskID"), New TreeNode(.Item("tskShort")))
                tn.Item(.Item("tskTaskID")).Tag = drow
                If myTskID = .Item("tskTaskID") Then
                    myCurrentNode = CType(tn.Item(.Item("tskTaskID")), TreeNode)
                    myCurrentNode.Expand()
                End If
                ' The root is replaced by the node built from the table, so children attach to the
                ' same node that is added to the tree.
                If .Item("tskTaskID") = .Item("tskTaskIDMain") Then
                    tnMain = CType(tn.Item(.Item("tskTaskID")), TreeNode)
                    tnMain.Tag = tn.Item(.Item("tskTaskID")).Tag
                End If
            End With
        Next
        ' Linking runs only after every node exists, so a child can be attached to a parent that
        ' appears later in the rows; the main row is skipped so it is not nested under itself.
        For Each dKey As DictionaryEntry In tn
            Dim dr As DataRow = tn.Item(dKey.Key).Tag
            Dim mainRow As DataRow = tnMain.Tag
            If Not dr.Item("tskTaskID") = dr.Item("tskTaskIDMain") Then
                If dr.Item("tskTaskIDSuper").Equals(mainRow.Item("tskTaskID")) Then
                    ' The main row is part of taskTbl because its own tskTaskIDMain equals its
                    ' tskTaskID, so its node is in the table.
                    tn.Item(mainRow.Item("tskTaskID")).Nodes.Add(tn.Item(dKey.Key))
                Else
                    tn.Item(dr.Item("tskTaskIDSuper")).Nodes.Add(tn.Item(dKey.Key))
                End If
            End If
        Next
        Me.TreeView1.Nodes.Add(tnMain)
        ' Selects the node of the ticket that was current in the grid.
        Me.TreeView1.SelectedNode = myCurrentNode

        Me.TreeView1.EndUpdate()

    End Sub
    Private Sub frmTaskTree_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        logMsg(logSeverity.sevInfo, logClass.classGUI, "frmTaskTree: Closing")
        clTestDriver.removeForm(Me)
    End Sub

    Private Sub TreeView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TreeView1.DoubleClick
        btn_Detail_Click(sender, e)
    End Sub

    Private Sub btn_Detail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_Detail.Click
        openDetail(False)
    End Sub

    Private Sub btn_New_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn_New.Click
        openDetail(True)
    End Sub
    ''' <summary>
    ''' With _new True, frmTaskDetail receives the flag alongside the selected ID; either way the
    ''' dialog is disposed after closing and myInit rebuilds the tree from the database around the
    ''' newly set grid row.
    ''' </summary>
    Private Function openDetail(Optional ByVal _new As Boolean = False)
        Dim myNode As TreeNode = TreeView1.SelectedNode
        Dim myRow As DataRow = myNode.Tag
        Dim taskTbl As DataTable = CType(myGrid.DataSource, DataTable)
        Dim i As Integer
        ' Moves the grid's current row to the chosen ticket so that myInit rebuilds the tree
        ' around it; if several rows match, the last one wins. CurrentRowIndex counts rows of
        ' the grid's DefaultView, so the view is searched.
        For i = 0 To taskTbl.DefaultView.Count - 1
            If myRow("tskTaskID").Equals(taskTbl.DefaultView(i).Item("tskTaskID")) Then
                myGrid.CurrentRowIndex = i
            End If
        Next
        If _new Then
            With New frmTaskDetail(myRow("tskTaskID"), _new)
                .ShowInTaskbar = False
                .ShowDialog(Me)
                .Dispose()
            End With
        Else
            With New frmTaskDetail(myRow("tskTaskID"))
                .ShowInTaskbar = False
                .ShowDialog(Me)
                .Dispose()
            End With
        End If
        myInit(myGrid)
    End Function

    ''' <summary>
    ''' Runs at the start of every myInit, so addForm is called on each rebuild, not only once.
    ''' </summary>
    Public Sub initTest()
        clTestDriver.addForm(Me)
    End Sub

End Class
