Imports AdvancedColumnStyles
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' These tests put the column styles into a real DataGrid and look for the per-row controls in
''' grid.Controls; the assembly attribute above runs them one at a time, since they share the UI
''' thread, its open forms and the Dialogs timer.
''' </summary>
Public Class ColumnStylesTests

    ''' <summary>
    ''' Each style needs its MappingName set before it gets here, and the table style maps
    ''' dtTable.TableName; Pump(500) lets the shown form lay out and the styles add their controls
    ''' before any assertion, and the caller closes the form through grid.FindForm().
    ''' </summary>
    Private Function MakeGrid(ByVal dtTable As DataTable, ByVal ParamArray styles As DataGridColumnStyle()) As DataGrid
        Dim frm As New Form()
        Dim grid As New DataGrid()
        grid.Size = New Size(400, 200)
        Dim ts As New DataGridTableStyle()
        ts.MappingName = dtTable.TableName
        ts.GridColumnStyles.AddRange(styles)
        grid.TableStyles.Add(ts)
        grid.DataSource = dtTable
        frm.Controls.Add(grid)
        frm.Show()
        Pump(500)
        Return grid
    End Function

    <Fact()> Public Sub CheckBoxToggleReachesTableOnCommit()
        Dim dt As New DataTable("T")
        dt.Columns.Add("Done", GetType(Boolean))
        dt.Rows.Add(False)
        dt.Rows.Add(True)
        Dim col As New DataGridCheckBoxColumnStyle(dt, "Done")
        col.MappingName = "Done"
        Dim grid As DataGrid = MakeGrid(dt, col)
        ' The list is taken in control order, and the test relies on that order matching row
        ' order, so boxes(1) stands for row 1, whose value is True.
        Dim boxes As List(Of DataGridCheckBox) = grid.Controls.OfType(Of DataGridCheckBox)().ToList()
        Assert.Equal(2, boxes.Count)
        Assert.True(boxes(1).Visible AndAlso boxes(1).Checked)
        ' The box only has to lie inside its cell, unlike the link label later, whose bounds must
        ' equal the cell's.
        Assert.True(grid.GetCellBounds(1, 0).Contains(boxes(1).Bounds))
        boxes(0).Checked = True
        ' Moving the current cell to another row is what commits the toggled box; without this
        ' step the table is not expected to have changed.
        grid.CurrentCell = New DataGridCell(1, 0)
        Assert.Equal(True, dt.Rows(0)("Done"))
        grid.FindForm().Close()
    End Sub

    <Fact()> Public Sub CheckBoxesServeSortedLaterAndNullRows()
        Dim dt As New DataTable("T")
        dt.Columns.Add("Done", GetType(Boolean))
        dt.Columns.Add("Name", GetType(String))
        dt.Rows.Add(DBNull.Value, "c")
        dt.Rows.Add(False, "b")
        dt.Rows.Add(False, "a")
        ' Sorting by Name shows the rows as a, b, c, which is table rows 2, 1, 0, so the first box
        ' belongs to table row 2.
        dt.DefaultView.Sort = "Name"
        ' No answers are given, so any message box would be answered OK and recorded; the empty
        ' check near the end of the test asserts that none appeared.
        Using dialogs As New Dialogs()
            Dim col As New DataGridCheckBoxColumnStyle(dt, "Done")
            col.MappingName = "Done"
            Dim grid As DataGrid = MakeGrid(dt, col)
            Dim boxes As List(Of DataGridCheckBox) = grid.Controls.OfType(Of DataGridCheckBox)().ToList()
            Assert.Equal(3, boxes.Count)
            Assert.True(boxes(2).Visible)
            boxes(0).Checked = True
            grid.CurrentCell = New DataGridCell(1, 0)
            ' The box checked was on display row 0, which is "a", or table row 2, so only that row
            ' turns True, while the null in row 0 stays DBNull.
            Assert.Equal(New Object() {DBNull.Value, False, True}, dt.Rows.Cast(Of DataRow)().Select(Function(r) r("Done")))
            ' A row added after the grid exists must get a box of its own; "d" sorts last, so
            ' index 3 is both its table row and its display position, and Pump(300) gives the grid
            ' time to add it.
            dt.Rows.Add(True, "d")
            Pump(300)
            boxes = grid.Controls.OfType(Of DataGridCheckBox)().ToList()
            Assert.True(boxes(3).Visible AndAlso boxes(3).Checked)
            Assert.Empty(dialogs.Messages)
            grid.FindForm().Close()
        End Using
    End Sub

    ''' <summary>
    ''' The edited table starts as Ann, Bob and the lookup table as Ann, Bob, Cy; dt is passed ByRef
    ''' so that the test can read back what was committed, and the sort is set before the grid is
    ''' built.
    ''' </summary>
    Private Function ComboGrid(ByVal bolShowAll As Boolean, ByRef dt As DataTable, Optional ByVal strSort As String = "") As DataGrid
        dt = New DataTable("T")
        dt.Columns.Add("Owner", GetType(String))
        dt.Rows.Add("Ann")
        dt.Rows.Add("Bob")
        Dim dtOwners As New DataTable("Owners")
        dtOwners.Columns.Add("Name", GetType(String))
        dtOwners.Rows.Add("Ann")
        dtOwners.Rows.Add("Bob")
        dtOwners.Rows.Add("Cy")
        Dim col As New DataGridComboBoxColumnStyle(dt, dtOwners, "Name", "Owner")
        col.MappingName = "Owner"
        col.ShowAll = bolShowAll
        dt.DefaultView.Sort = strSort
        Return MakeGrid(dt, col)
    End Function

    <Fact()> Public Sub ComboChoiceReachesTableOnCommit()
        Dim dt As DataTable = Nothing
        Dim grid As DataGrid = ComboGrid(False, dt)
        Dim combos As List(Of DataGridComboBox) = grid.Controls.OfType(Of DataGridComboBox)().ToList()
        ' Every combo lists all three lookup rows, and without ShowAll only the current row's
        ' combo is shown.
        Assert.Equal(3, combos(0).Items.Count)
        Assert.True(combos(0).Visible)
        Assert.False(combos(1).Visible)
        Assert.Equal("Ann", combos(0).Text)
        ' Index 2 is "Cy"; the choice reaches row 0 when the current cell moves to row 1, and the
        ' combo of the row that was left is hidden.
        combos(0).SelectedIndex = 2
        grid.CurrentCell = New DataGridCell(1, 0)
        Assert.Equal("Cy", dt.Rows(0)("Owner"))
        Assert.False(combos(0).Visible)
        grid.FindForm().Close()
    End Sub

    <Fact()> Public Sub ComboServesSortedNewAndEmptyTables()
        Dim dt As DataTable = Nothing
        ' With "Owner DESC" the first display row is Bob, so choosing Cy and moving away turns the
        ' table into Ann, Cy; row 2 is the grid's new-row position, and its combo, the last one,
        ' must be shown.
        Dim grid As DataGrid = ComboGrid(False, dt, "Owner DESC")
        Dim combos As List(Of DataGridComboBox) = grid.Controls.OfType(Of DataGridComboBox)().ToList()
        Assert.Equal("Bob", combos(0).Text)
        combos(0).SelectedIndex = 2
        grid.CurrentCell = New DataGridCell(2, 0)
        Assert.Equal(New Object() {"Ann", "Cy"}, dt.Rows.Cast(Of DataRow)().Select(Function(r) r("Owner")))
        Assert.True(grid.Controls.OfType(Of DataGridComboBox)().Last().Visible)
        grid.FindForm().Close()
        ' The grid here has no rows at all and uses the first table as its lookup; the test only
        ' asks that building and closing it does not throw.
        Dim dtEmpty As DataTable = dt.Clone()
        Dim col As New DataGridComboBoxColumnStyle(dtEmpty, dt, "Owner", "Owner")
        col.MappingName = "Owner"
        MakeGrid(dtEmpty, col).FindForm().Close()
    End Sub

    <Fact()> Public Sub ShowAllKeepsEveryComboShown()
        Dim dt As DataTable = Nothing
        Dim grid As DataGrid = ComboGrid(True, dt)
        ' DoEvents lets the grid handle the move to row 1 before the combos are inspected.
        grid.CurrentCell = New DataGridCell(1, 0)
        Application.DoEvents()
        Dim combos As List(Of DataGridComboBox) = grid.Controls.OfType(Of DataGridComboBox)().ToList()
        Assert.All(combos, Sub(c) Assert.True(c.Visible))
        ' With ShowAll, both combos stay visible and each shows its own row; changing combos(0)
        ' leaves combos(1) at Bob, and row 1's choice of Ann is committed when the current cell
        ' returns to row 0.
        Assert.Equal(New String() {"Ann", "Bob"}, combos.Select(Function(c) c.Text))
        combos(0).SelectedIndex = 2
        Assert.Equal(New String() {"Cy", "Bob"}, combos.Select(Function(c) c.Text))
        combos(1).SelectedIndex = 0
        grid.CurrentCell = New DataGridCell(0, 0)
        Assert.Equal("Ann", dt.Rows(1)("Owner"))
        grid.FindForm().Close()
    End Sub

    ''' <summary>
    ''' The label takes its text from the cell and fills the cell's bounds exactly; a null cell
    ''' shows the column's NullText.
    ''' </summary>
    <Fact()> Public Sub LinkLabelHoldsItsCellText()
        Dim dt As New DataTable("T")
        dt.Columns.Add("Link", GetType(String))
        dt.Rows.Add("http://localhost/a")
        dt.Rows.Add(DBNull.Value)
        Dim col As New DataGridLinkedLableColumnStyle(dt, "Link", "Link")
        col.MappingName = "Link"
        Dim grid As DataGrid = MakeGrid(dt, col)
        Dim links As List(Of DataGridLinkLable) = grid.Controls.OfType(Of DataGridLinkLable)().ToList()
        Assert.Equal("http://localhost/a", links(0).Text)
        Assert.True(links(0).Visible)
        Assert.Equal(grid.GetCellBounds(0, 0), links(0).Bounds)
        Assert.Equal(col.NullText, links(1).Text)
        grid.FindForm().Close()
    End Sub

    ''' <summary>
    ''' Thirty rows cannot all fit in the 200-pixel grid; a 31st row is added after the grid is
    ''' built, and making it current scrolls the grid to the bottom.
    ''' </summary>
    <Fact()> Public Sub RowControlsFollowScrollingAndLaterRows()
        Dim dt As New DataTable("T")
        dt.Columns.Add("Done", GetType(Boolean))
        dt.Columns.Add("Link", GetType(String))
        For i As Integer = 0 To 29
            dt.Rows.Add(True, "http://localhost/" & i)
        Next
        Using dialogs As New Dialogs()
            Dim colDone As New DataGridCheckBoxColumnStyle(dt, "Done")
            colDone.MappingName = "Done"
            Dim colLink As New DataGridLinkedLableColumnStyle(dt, "Link", "Link")
            colLink.MappingName = "Link"
            Dim grid As DataGrid = MakeGrid(dt, colDone, colLink)
            dt.Rows.Add(True, "http://localhost/30")
            grid.CurrentCell = New DataGridCell(30, 1)
            Pump(300)
            For Each controls As IEnumerable(Of Control) In New IEnumerable(Of Control)() {grid.Controls.OfType(Of DataGridCheckBox)(), grid.Controls.OfType(Of DataGridLinkLable)()}
                ' Each control's position in the list is taken as its row number; row 30 must be
                ' shown, and no row below 20 may still be visible after the scroll.
                Dim shown As Integer() = controls.Select(Function(c, i) If(c.Visible, i, -1)).Where(Function(i) i >= 0).ToArray()
                Assert.Contains(30, shown)
                Assert.All(shown, Sub(i) Assert.True(i >= 20, "row " & i & " is out of view"))
            Next
            Assert.Equal("http://localhost/30", grid.Controls.OfType(Of DataGridLinkLable)().Last().Text)
            Assert.Empty(dialogs.Messages)
            grid.FindForm().Close()
        End Using
    End Sub

    ''' <summary>
    ''' The 600-pixel column is wider than the 400-pixel grid, and the 30 rows are more than it can
    ''' show.
    ''' </summary>
    <Fact()> Public Sub ClearDatagridControlsKeepsOnlyTheScrollBars()
        Dim dt As New DataTable("T")
        dt.Columns.Add("Done", GetType(Boolean))
        For i As Integer = 1 To 30
            dt.Rows.Add(True)
        Next
        Dim col As New DataGridCheckBoxColumnStyle(dt, "Done")
        col.MappingName = "Done"
        col.Width = 600
        Dim grid As DataGrid = MakeGrid(dt, col)
        ' The two scroll bars are read through non-public DataGrid properties by reflection, so
        ' that their parent can be checked after the clear.
        Dim scrollBars As Control() = New String() {"HorizScrollBar", "VertScrollBar"}.Select(Function(p) CType(GetType(DataGrid).GetProperty(p, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(grid, Nothing), Control)).ToArray()
        Assert.Equal(30, grid.Controls.OfType(Of DataGridCheckBox)().Count())
        Dim helper As New AdvancedColumnStylesHelper()
        helper.ClearDatagridControls(grid)
        Assert.Empty(grid.Controls.OfType(Of DataGridCheckBox)())
        ' ClearDatagridControls must remove every check box while leaving both scroll bars in the
        ' grid.
        Assert.All(scrollBars, Sub(c) Assert.Same(grid, c.Parent))
        grid.FindForm().Close()
    End Sub

End Class
