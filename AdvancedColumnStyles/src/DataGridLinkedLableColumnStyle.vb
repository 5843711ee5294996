''' <summary>
''' Shows each row's value in one column as a link label laid over its cell in a Windows Forms
''' DataGrid, without editing the data. The constructor makes one hidden label per existing row,
''' indexed by row number, and SetDataGridInColumn adds them to the grid's controls. Every Paint
''' overload goes to DrawControl, which paints the cell background, makes sure the row has a label
''' and hides labels after a scroll. It then reloads the label's text from the bound value and moves
''' the label onto the cell. Commit and Abort write nothing back and only end edit mode.
''' </summary>
Public Class DataGridLinkedLableColumnStyle
    Inherits Windows.Forms.DataGridColumnStyle

    ' Margins (in pixels)for the control
    Private xMargin As Integer = 2
    ''' <summary>
    ''' Added once to preferred heights; xMargin is added on both sides of the preferred width.
    ''' </summary>
    Private yMargin As Integer = 1


    ' The link labels used to show the value seen 
    ' in the column
    Private lnk() As DataGridLinkLable
    Private OldVal As String = String.Empty
    ''' <summary>
    ''' Scroll reference handed to HideOnScroll on every paint.
    ''' </summary>
    Private _firstRowTop As Integer = 0

    ' Keep track of whether we are in edit mode
    Private InEdit As Boolean = False

    'Constructor
    Sub New(ByRef DataSource As DataTable, ByVal MappingName As String, ByVal LinkMember As String)
        MyBase.New()

        Try
            ' One label per row that exists at construction, indexed by row number; rows added
            ' later get theirs when first painted.
            ReDim lnk(DataSource.Rows.Count - 1)
            ' With zero rows, ReDim gives lnk(-1), an empty array, so SetDataGridInColumn adds no
            ' labels.
            For i As Integer = 0 To DataSource.Rows.Count - 1
                lnk(i) = New DataGridLinkLable()
                ' A null cell gives an empty string here; the first paint replaces it with
                ' NullText through GetText.
                lnk(i).Text = DataSource.Rows(i).Item(MappingName).ToString()
                ' Kept hidden until DrawControl positions it, so labels for rows that are off
                ' screen never show.
                lnk(i).Visible = False
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' RollBack and HideButton do nothing, so the only effect is EndEdit's repaint.
    ''' </summary>
    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        Try
            RollBack()
            HideButton()
            EndEdit()
        Catch exception As Exception
            MsgBox("DataGridButton_Abort")
        End Try
    End Sub


    ''' <summary>
    ''' The labels are display-only, so nothing is written to the data source. If a step throws, a
    ''' message box is shown and the function returns False.
    ''' </summary>
    Protected Overrides Function Commit(ByVal DataSource As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        Try
            HideButton()
            If Not InEdit Then
                Return True
            End If
            EndEdit()
            Return True
        Catch exception As Exception
            MsgBox("DataGridButton_Commit")
        End Try
    End Function

    Protected Overrides Sub ConcedeFocus()
        'Cannot happen after get focus
    End Sub

    ''' <summary>
    ''' DrawControl calls this after each paint, and it does nothing here.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        'Called when the cell enter Edit Mode
    End Sub

    Protected Overrides Function GetMinimumHeight() As Integer
        'End user cannot see
    End Function


    ''' <summary>
    ''' Counts the lines of the text and allows one font height for each line. For example, "a"
    ''' &amp; vbCrLf &amp; "b" finds a break at index 1, then -1, giving 2 lines: with FontHeight 13
    ''' the result is 13 * 2 + 1 = 27.
    ''' </summary>
    Protected Overrides Function GetPreferredHeight(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As Integer
        Dim CountNewLine As Integer = 0
        Dim CountLines As Integer = 0
        Dim Text As String = GetText(Value)
        While (CountNewLine <> -1)
            ' The search starts at index 1, so a line break at index 0 isn't counted.
            CountNewLine = Text.IndexOf(vbCrLf, CountNewLine + 1)
            CountLines = CountLines + 1
        End While
        Return FontHeight * CountLines + yMargin
    End Function

    ''' <summary>
    ''' Size.Ceiling rounds the measured text up. For example, 40.3 by 13.2 becomes 41 by 14; with
    ''' solid grid lines the width is 41 + 4 + 1 = 46 and the height is 14 + 1 = 15.
    ''' </summary>
    Protected Overrides Function GetPreferredSize(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As System.Drawing.Size
        'End User cannot see
        Dim PreferredSize As Size = Size.Ceiling(g.MeasureString(GetText(Value), DataGridTableStyle.DataGrid.Font))

        PreferredSize.Width += xMargin * 2 + DataGridTableGridLineWidth
        PreferredSize.Height += yMargin

        Return PreferredSize
    End Function

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer)
        DrawControl(Bounds, RowNum, g, Source)
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        DrawControl(Bounds, RowNum, g, Source)
    End Sub

    ''' <summary>
    ''' The brushes are not used; the background always comes from the table style's BackColor.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As System.Drawing.Brush, ByVal ForeBrush As System.Drawing.Brush, ByVal AlignToRight As Boolean)
        Paint(g, Bounds, Source, RowNum, AlignToRight)
    End Sub

    Protected Sub DrawControl(ByVal Bounds As Rectangle, ByVal RowNum As Integer, ByVal g As Graphics, ByVal Source As System.Windows.Forms.CurrencyManager)
        Try
            Using brush As New SolidBrush(DataGridTableStyle.BackColor)
                g.FillRectangle(brush, Bounds)
            End Using
            ' Done before lnk(RowNum) is indexed, so rows added after construction get a label.
            AdvancedColumnStylesHelper.AddRowControls(lnk, RowNum, DataGridTableStyle.DataGrid)
            AdvancedColumnStylesHelper.HideOnScroll(lnk, DataGridTableStyle.DataGrid, _firstRowTop)
            ' Read through the CurrencyManager, so a sorted grid shows the value of the row it
            ' displays.
            lnk(RowNum).Text = Me.GetText(Me.GetColumnValueAtRow(Source, RowNum))

            ' The label covers the whole cell, so it is what the user sees and clicks.
            lnk(RowNum).Bounds = Bounds
            lnk(RowNum).Visible = True
            Edit(Source, RowNum, Bounds, True)

        Catch exception As Exception
            ' Because this runs for every painted cell, a repeated failure brings up one message
            ' box per cell.
            MsgBox("DataGridButton_ Paint")
        End Try
    End Sub

    ''' <summary>
    ''' Adds every label created so far; labels made later get the grid passed to AddRowControls.
    ''' </summary>
    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)
        'Initial settings
        Try
            MyBase.SetDataGridInColumn(Value)

            ' Value is Nothing when the column leaves a grid, and then nothing is added.
            If Not Value Is Nothing Then
                For i As Integer = 0 To lnk.Length - 1
                    Value.Controls.Add(lnk(i))
                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "DataGridButton_ SetDataGridInColumn")
        End Try
    End Sub

    Protected Overrides Sub UpdateUI(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
        'Not need now
    End Sub

    ''' <summary>
    ''' Adds 1 pixel to the preferred width when solid grid lines are drawn.
    ''' </summary>
    Private ReadOnly Property DataGridTableGridLineWidth() As Integer
        Get
            'GridLineStyle
            If DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            End If
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Invalidate repaints the column, which reloads each visible label from its bound value.
    ''' </summary>
    Private Sub EndEdit()
        Try
            InEdit = False
            Invalidate()
        Catch exception As Exception
            MsgBox("DataGridButton_ EndEdit")
        End Try
    End Sub

    ''' <summary>
    ''' DBNull shows the column's NullText, Nothing shows an empty string, and any other value shows
    ''' its ToString.
    ''' </summary>
    Private Function GetText(ByVal Value As Object) As String
        Try
            If Value Is Global.System.DBNull.Value Then
                Return NullText
            End If
            If Not Value Is Nothing Then
                Return Value.ToString
            End If
            Return String.Empty
        Catch exception As Exception
            MsgBox("DataGridButton_ GetText")
        End Try
    End Function

    ''' <summary>
    ''' Empty hook that Abort and Commit call before ending edit mode.
    ''' </summary>
    Private Sub HideButton()
        'Not need now but later it is needded so we can leave
    End Sub

    ''' <summary>
    ''' Empty hook called first by Abort.
    ''' </summary>
    Private Sub RollBack()
        'Not need now but later it is needded so we can leave
    End Sub

End Class
