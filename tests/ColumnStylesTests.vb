Imports AdvancedColumnStyles
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ColumnStylesTests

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
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next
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
        Process.Start("import", "-window root /tmp/shot1.png").WaitForExit()
        Dim boxes = grid.Controls.OfType(Of DataGridCheckBox)().ToList()
        Assert.Equal(2, boxes.Count)
        Console.WriteLine("cur " & grid.CurrentCell.RowNumber & "," & grid.CurrentCell.ColumnNumber & " " & boxes(0).Visible & boxes(0).Bounds.ToString())
        boxes(0).Checked = True
        grid.CurrentCell = New DataGridCell(0, 0)
        grid.CurrentCell = New DataGridCell(1, 0)
        Application.DoEvents()
        Assert.Equal(True, dt.Rows(0)("Done"))
        grid.FindForm().Close()
    End Sub

End Class
