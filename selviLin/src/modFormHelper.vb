' Moves a DataGrid's current row to the row whose id column holds a given value, then by default
' clears all row selection highlights through GridDropSelection. Both methods search the bound
' DataTable's DefaultView, so row positions follow any sort on the grid.
Imports System.Windows.Forms

Public Module modFormHelper
    Public Sub GridPosition(ByVal _grid As DataGrid, _
                ByVal _id As String, _
                ByVal _idColumnName As String, _
                Optional ByVal _dropSelection As Boolean = True)

        Dim actualRow As Integer
        Dim myRow As Integer
        Dim myDataView As DataView

        actualRow = _grid.CurrentRowIndex

        myDataView = CType(_grid.DataSource, DataTable).DefaultView ' für sort usw.

        ' The loop does not stop at a match, so with duplicate ids the last matching row becomes
        ' current.
        For myRow = 0 To myDataView.Count - 1
            If myDataView(myRow).Row(_idColumnName) = _id Then
                _grid.CurrentRowIndex = myRow
            End If
        Next

        If _dropSelection Then GridDropSelection(_grid)

    End Sub

    Public Sub GridDropSelection(ByVal _grid As DataGrid)
        Dim myRow As Integer
        Dim myDataView As DataView

        myDataView = CType(_grid.DataSource, DataTable).DefaultView ' für sort usw.

        ' An IndexOutOfRangeException from IsSelected or UnSelect ends the loop early and is
        ' ignored.
        Try
            For myRow = 0 To myDataView.Count - 1
                If _grid.IsSelected(myRow) Then _grid.UnSelect(myRow)
            Next
        Catch ex As IndexOutOfRangeException
        End Try
    End Sub

End Module
