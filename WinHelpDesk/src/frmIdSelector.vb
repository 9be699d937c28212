' Offers a modal picker that lists rows of a caller-chosen table and returns the ID and short text
' of the confirmed row. The caller gives table, filter, fields, order and the two column names to
' the constructor. Loading queries and binds the rows, then GridInit hides the ID column and
' restores saved widths. A double click or OK runs doSelection, which fills the result fields and
' saves widths through GridExtractUserConfig.
Imports selviLin

Public Class frmIdSelector

	Dim parTitle As String = ""
	Dim parTable As String = ""
	Dim parWhere As String = ""
	Dim parFields As String = ""
	Dim parOrder As String = ""
	Dim parFieldnameID As String = ""
	Dim parFieldnameShort As String = ""
	Dim parGridTitle As String = ""

	''' <summary>
	''' Read by the caller after the dialog closes; both keep these defaults if no row was current.
	''' </summary>
	Public selectedID As String = "000000000000"
	Public selectedShort As String = ""

	Public Sub New()
		MyBase.New()

		'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
		InitializeComponent()

	End Sub

	Public Sub New(ByVal _title As String, ByVal _gridTitle As String, ByVal _table As String, _
			ByVal _where As String, ByVal _fields As String, ByVal _order As String, _
			ByVal _fieldnameID As String, ByVal _fieldnameShort As String)

		Me.New()
		parTitle = _title
		parTable = _table
		parWhere = _where
		parFields = _fields
		parOrder = _order
		parFieldnameID = _fieldnameID
		parFieldnameShort = _fieldnameShort
		parGridTitle = _gridTitle

	End Sub

	Private Sub frmIdSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Dim dt As DataTable

		Me.Icon = appIcon

		' A title beginning with # is a resource key and is translated; any other title is shown
		' as given.
		If parTitle.Substring(0, 1) = "#" Then
			Me.Text = resGetString(parTitle)
		Else
			Me.Text = parTitle
		End If

		dt = selectRows(parTable, parWhere, parFields, parOrder)

		grdSelect1.CaptionText = parGridTitle
		grdSelect1.SetDataBinding(dt, "")

		GridInit(grdSelect1, Me, parFieldnameID)

	End Sub

	Private Sub grdSelect1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSelect1.DoubleClick

		doSelection()

	End Sub

	Private Sub grdSelect1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grdSelect1.Paint

		Try
			Dim i As Integer
			' Walks rows upward until IsSelected throws IndexOutOfRangeException past the last
			' row, leaving only the current row highlighted.
			For i = 0 To Integer.MaxValue
				If i = grdSelect1.CurrentRowIndex() Then
					If grdSelect1.IsSelected(i) = False Then
						grdSelect1.Select(i)
					End If
				Else
					If grdSelect1.IsSelected(i) = True Then
						grdSelect1.UnSelect(i)
					End If
				End If
			Next
		Catch exp As IndexOutOfRangeException
		End Try

	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

		doSelection()

	End Sub

	Private Sub doSelection()

		Dim inx As Integer
		Dim dt As DataTable

		Me.DialogResult = DialogResult.OK

		GridExtractUserConfig(grdSelect1, Me)

		inx = grdSelect1.CurrentRowIndex

		If inx >= 0 Then
			dt = grdSelect1.DataSource
			' Indexes DefaultView because the grid shows the table through that view, so the index
			' matches the row shown even after sorting.
			selectedID = dt.DefaultView.Item(inx).Row(parFieldnameID)
			selectedShort = dt.DefaultView.Item(inx).Row(parFieldnameShort)
		End If

	End Sub

	Public Shared Sub GridInit(ByVal _grid As DataGrid, ByVal _form As Form, ByVal _hideColumns As String, Optional ByVal _readOnly As Boolean = True)

		Dim myHide As String
		Dim myGridName As String
		Dim myFormName As String
		Dim ts As New DataGridTableStyle
		Dim hiddenCols As ArrayList
		Dim col As DataGridColumnStyle
		Dim itm As Object
		Dim colWidth As Integer
		Dim tablename As String

		' Commas around the list make the pattern match whole names, e.g. "empID, name" becomes
		' ",empID, name," where "name" matches ", name," case-insensitively but "nam" matches
		' nothing.
		myHide = ("," & _hideColumns & ",")
		myGridName = _grid.Name
		myFormName = _form.Name
		tablename = CType(_grid.DataSource, DataTable).TableName

		ts.MappingName = tablename
		_grid.TableStyles.Clear()
		' The new style starts with no column styles; the loop expects the bound grid to fill it
		' with one per table column.
		_grid.TableStyles.Add(ts)
		hiddenCols = New ArrayList
		For Each col In _grid.TableStyles(0).GridColumnStyles
			If System.Text.RegularExpressions.Regex.IsMatch(myHide, "(?i), *" & col.MappingName & ", *") Then
				hiddenCols.Add(col)
			Else
				col.HeaderText = resGetString("#col_" & col.MappingName)
				' Keyed by form name plus column name, the same key GridExtractUserConfig writes;
				' a value of zero or less keeps the default width.
				colWidth = getConfigInt("columnwidth", myFormName & col.MappingName)
				If colWidth > 0 Then
					col.Width = colWidth
				End If
			End If
		Next
		' Removal waits until the enumeration ends, since changing the collection inside For Each
		' would throw.
		For Each itm In hiddenCols
			_grid.TableStyles(0).GridColumnStyles.Remove(itm)
		Next

		' Passing False leaves the grid's ReadOnly setting as it was rather than clearing it.
		If _readOnly Then
			_grid.ReadOnly = True
		End If

	End Sub

	Public Shared Sub GridExtractUserConfig(ByVal _grid As DataGrid, ByVal _form As Form)

		Dim myFormName As String
		Dim col As DataGridColumnStyle

		myFormName = _form.Name

		' Reads TableStyles(0), so GridInit must have run on this grid first.
		For Each col In _grid.TableStyles(0).GridColumnStyles
			setConfigValue("columnwidth", myFormName & col.MappingName, col.Width)
		Next

	End Sub

	Public Shared Sub GridPosition(ByVal _grid As DataGrid, ByVal _form As Form, _
		ByVal _id As String, ByVal _idColumnName As String, Optional ByVal _dropSelection As Boolean = True)

		Dim origIndex As Integer = _grid.CurrentRowIndex
		Dim my_Dataview As DataView = CType(_grid.DataSource, DataTable).DefaultView
		Dim i As Integer

		' The loop does not stop on a match, so with duplicate IDs the last match becomes current;
		' with no match the position is unchanged.
		For i = 0 To my_Dataview.Count - 1
			If my_Dataview(i).Row.Item(_idColumnName) = _id Then
				_grid.CurrentRowIndex = i
			End If
		Next

		If _dropSelection Then
			GridDropSelection(_grid, _form)
		End If

	End Sub

	Public Shared Sub GridPosition(ByVal _grid As DataGrid, ByVal _form As Form, ByVal _index As Integer, Optional ByVal _dropSelection As Boolean = True)

		_grid.CurrentRowIndex = _index

		If _dropSelection Then
			GridDropSelection(_grid, _form)
		End If

	End Sub

	Public Shared Sub GridDropSelection(ByVal _grid As DataGrid, ByVal _form As Form)

		Dim my_Dataview As DataView = CType(_grid.DataSource, DataTable).DefaultView
		Dim i As Integer

		Try
			' Unselects every row, the current one included, unlike the picker's Paint handler.
			For i = 0 To my_Dataview.Count - 1
				If _grid.IsSelected(i) Then
					_grid.UnSelect(i)
				End If
			Next
		Catch exp As IndexOutOfRangeException
		End Try

	End Sub

End Class
