' Drives a six-column DataGridView used as a numbered, read-only list. Init_DataGridView empties
' the grid, sorts it once on column 0, then locks editing, selection and sorting; after that,
' Add_DataGridView1 appends rows and Chg_DataGridView1 rewrites one in place. Column 0 receives
' the 1-based row number and columns 1 to 5 the five trimmed strings, with each cell's
' selected-text color set to the given color. Add and Chg move the current cell to column 1 of the
' row they touch and silently swallow any exception.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports S2000
Imports AMDHSPD

''' <summary>
''' Keeps no state; every method acts only on the grid passed to it.
''' </summary>
Public Class clsDataGridView

    ' *******************************************************
    ' listview処理
    ' *******************************************************
    Public Sub Init_DataGridView(ByVal DataGridView1 As System.Windows.Forms.DataGridView)

        Dim Column As DataGridViewColumn

        DataGridView1.Rows.Clear()

        '初期データセットでソートかかる
        Application.DoEvents()

        ' Column 0 is taken from the columns, since after the clear there may be no row 0 (a
        ' second call finds the placeholder gone). With no columns this throws, outside the Try.
        Column = DataGridView1.Columns(0)
        Dim Direction As System.ComponentModel.ListSortDirection = System.ComponentModel.ListSortDirection.Ascending
        If Not DataGridView1.SortedColumn Is Nothing AndAlso DataGridView1.SortedColumn.Equals(Column) Then
            Direction = System.ComponentModel.ListSortDirection.Ascending
        End If
        ' Direction is Ascending whichever branch runs, so the grid is sorted ascending on column
        ' 0 before the sort modes are switched off below.
        DataGridView1.Sort(Column, Direction)

        DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        DataGridView1.MultiSelect = False
        DataGridView1.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        DataGridView1.ReadOnly = True
        ' With AllowUserToAddRows off, Rows.Count equals the number of data rows.
        ' Add_DataGridView1 relies on this to find the new row's index.
        DataGridView1.AllowUserToAddRows = False
        DataGridView1.RowHeadersVisible = False

        ' NotSortable stops header clicks from reordering rows, so the numbers in column 0 stay in
        ' row order.
        For Each Column In DataGridView1.Columns
            Column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        Try
            ' When no row 0 exists, this throws and the empty Catch ends the method. If a row does
            ' exist, it is made current and then cleared with the others.
            DataGridView1.CurrentCell = DataGridView1(1, 0)
            DataGridView1.Rows.Clear()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub Add_DataGridView1(ByVal DataGridView1 As System.Windows.Forms.DataGridView, _
                                     ByVal aForColor As System.Drawing.Color, _
                                     ByVal aData1 As String, ByVal aData2 As String, ByVal aData3 As String, _
                                     ByVal aData4 As String, ByVal aData5 As String)

        Dim RowCnt As Integer

        ' For example, with 3 rows RowCnt is 3, Rows.Add puts the new row at index 3, and column 0
        ' gets 4. If the add-row placeholder were still on, Rows.Count would include it and the
        ' index would be off by one.
        RowCnt = DataGridView1.Rows.Count
        Try
            DataGridView1.Rows.Add()
            DataGridView1(0, RowCnt).Value = CStr(RowCnt + 1).Trim
            ' A Nothing argument throws at its Trim after Rows.Add has run, so a partly filled row
            ' stays in the grid and the empty Catch hides the error.
            DataGridView1(1, RowCnt).Value = aData1.Trim
            DataGridView1(2, RowCnt).Value = aData2.Trim
            DataGridView1(3, RowCnt).Value = aData3.Trim
            DataGridView1(4, RowCnt).Value = aData4.Trim
            DataGridView1(5, RowCnt).Value = aData5.Trim

            ' SelectionForeColor colors the text only while the cell is selected; unselected text
            ' keeps the grid's default color.
            DataGridView1(0, RowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(1, RowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(2, RowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(3, RowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(4, RowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(5, RowCnt).Style.SelectionForeColor = aForColor

            ' Making column 1 current selects the whole row under FullRowSelect and brings it into
            ' view.
            DataGridView1.CurrentCell = DataGridView1(1, RowCnt)
            DataGridView1.Refresh()
        Catch ex As Exception
        End Try

    End Sub

    Public Sub Chg_DataGridView1(ByVal DataGridView1 As System.Windows.Forms.DataGridView, _
                                 ByVal aRowCnt As Integer, _
                                 ByVal aForColor As System.Drawing.Color, _
                                 ByVal aData1 As String, ByVal aData2 As String, ByVal aData3 As String, _
                                 ByVal aData4 As String, ByVal aData5 As String)

        Try
            ' aRowCnt is the 0-based row index, and the number cell is rewritten as index+1. An
            ' out-of-range index throws before any cell changes, and the error is ignored.
            DataGridView1(0, aRowCnt).Value = CStr(aRowCnt + 1).Trim
            ' As in Add_DataGridView1, a Nothing argument throws partway through, so the cells
            ' before it stay rewritten and the rest keep their old values.
            DataGridView1(1, aRowCnt).Value = aData1.Trim
            DataGridView1(2, aRowCnt).Value = aData2.Trim
            DataGridView1(3, aRowCnt).Value = aData3.Trim
            DataGridView1(4, aRowCnt).Value = aData4.Trim
            DataGridView1(5, aRowCnt).Value = aData5.Trim

            DataGridView1(0, aRowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(1, aRowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(2, aRowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(3, aRowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(4, aRowCnt).Style.SelectionForeColor = aForColor
            DataGridView1(5, aRowCnt).Style.SelectionForeColor = aForColor

            DataGridView1.CurrentCell = DataGridView1(1, aRowCnt)
            DataGridView1.Refresh()
        Catch ex As Exception
        End Try

    End Sub

End Class
