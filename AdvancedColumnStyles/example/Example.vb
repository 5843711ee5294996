Imports AdvancedColumnStyles

''' <summary>
''' A grid of a few tasks with a check box, a combo box and a link label column.
''' </summary>
Public Class Example
    Inherits Form

    ''' <summary>
    ''' Main runs the form's message loop on the calling thread and returns once the form is closed.
    ''' </summary>
    Shared Sub Main()
        Application.Run(New Example())
    End Sub

    Public Sub New()
        ' The table's name "Tasks" has to match ts.MappingName below, or the grid ignores the
        ' table style and shows default columns.
        Dim dtTasks As New DataTable("Tasks")
        dtTasks.Columns.Add("Task", GetType(String))
        dtTasks.Columns.Add("Done", GetType(Boolean))
        dtTasks.Columns.Add("Owner", GetType(String))
        dtTasks.Columns.Add("Link", GetType(String))
        dtTasks.Rows.Add("Write the report", True, "Ann", "http://localhost/report")
        dtTasks.Rows.Add("Check the figures", False, "Bob", "mailto:bob@localhost")
        dtTasks.Rows.Add("Send it out", False, "Ann", "https://localhost/send")

        Dim dtOwners As New DataTable("Owners")
        dtOwners.Columns.Add("Name", GetType(String))
        dtOwners.Rows.Add("Ann")
        dtOwners.Rows.Add("Bob")

        Dim grid As New DataGrid()
        grid.Dock = DockStyle.Fill
        Dim ts As New DataGridTableStyle()
        ts.MappingName = "Tasks"
        Dim colTask As New DataGridTextBoxColumn()
        colTask.MappingName = "Task"
        colTask.HeaderText = "Task"
        colTask.Width = 130
        ' Besides MappingName, the custom column styles take the table and column names in their
        ' constructors, so the two have to name the same column.
        Dim colDone As New DataGridCheckBoxColumnStyle(dtTasks, "Done")
        colDone.MappingName = "Done"
        colDone.HeaderText = "Done"
        colDone.Enabled = True
        ' dtOwners' Name column lists the values that the tasks' Owner column holds, Ann and Bob.
        Dim colOwner As New DataGridComboBoxColumnStyle(dtTasks, dtOwners, "Name", "Owner")
        colOwner.MappingName = "Owner"
        colOwner.HeaderText = "Owner"
        colOwner.ShowAll = True
        Dim colLink As New DataGridLinkedLableColumnStyle(dtTasks, "Link", "Link")
        colLink.MappingName = "Link"
        colLink.HeaderText = "Link"
        colLink.Width = 170
        ' The order of this array is the order in which the grid shows the columns, and each
        ' MappingName matches a dtTasks column.
        ts.GridColumnStyles.AddRange(New DataGridColumnStyle() {colTask, colDone, colOwner, colLink})
        grid.TableStyles.Add(ts)
        ' The table style is added before DataSource is set, so the grid's first layout already
        ' uses it.
        grid.DataSource = dtTasks

        Controls.Add(grid)
        ClientSize = New Size(480, 160)
        Text = "AdvancedColumnStyles example"
    End Sub

End Class
