''' <summary>
''' Column style that lays a real check box over each cell and writes its state back to the bound
''' table on commit.
''' </summary>
Public Class DataGridCheckBoxColumnStyle
    Inherits Windows.Forms.DataGridColumnStyle

    ' Margins (in pixels)for the control
    Private xMargin As Integer = 2
    Private yMargin As Integer = 1


    ' The check boxes used to modify the value seen 
    ' in the column
    Private checkBoxes() As DataGridCheckBox

    ' Keep track of whether we are in edit mode
    Private InEdit As Boolean = False

    Private _mappingName As String
    Private _firstRowTop As Integer = 0

    'Constructor
    Sub New(ByRef DataSource As DataTable, ByVal MappingName As String)
        MyBase.New()

        _mappingName = MappingName

        Try
            ' One check box per row that exists at construction, and the array index is the row
            ' number used everywhere below; rows added later get theirs when first painted.
            ReDim checkBoxes(DataSource.Rows.Count - 1)
            'default value fill
            For i As Integer = 0 To DataSource.Rows.Count - 1
                checkBoxes(i) = New DataGridCheckBox
                ' The cell value converts to Boolean implicitly; a null cell leaves the box unchecked.
                checkBoxes(i).Checked = Not IsDBNull(DataSource.Rows(i).Item(_mappingName)) AndAlso DataSource.Rows(i).Item(_mappingName)
                'default value
                checkBoxes(i).Enabled = _Enabled
                ' Enabled here always takes the initial False, because the property can't be set
                ' before the constructor runs; DrawControl reapplies it on each paint. Each box
                ' stays hidden until its row is painted.
                checkBoxes(i).Visible = False
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        Try
            RollBack()
            HideButton()
            EndEdit()
        Catch exception As Exception
            MsgBox("DataGridButton_Abort")
        End Try
    End Sub


    Protected Overrides Function Commit(ByVal DataSource As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        ' Written through the CurrencyManager, so a sorted grid writes to the row that it shows.
        AdvancedColumnStylesHelper.AddRowControls(checkBoxes, RowNum, DataGridTableStyle.DataGrid)
        SetColumnValueAtRow(DataSource, RowNum, checkBoxes(RowNum).Checked)

        Try
            HideButton()
            ' If an exception is caught, the function ends without Return and yields False.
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
    ''' Does nothing, but DrawControl calls it on every paint, so anything added here runs for each
    ''' painted cell.
    ''' </summary>
    Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        'Called when the cell enter Edit Mode
    End Sub

    ''' <summary>
    ''' No value is assigned, so this returns 0.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
        'End user cannot see
    End Function


    Protected Overrides Function GetPreferredHeight(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As Integer
        'supported for backwards comp
    End Function

    ''' <summary>
    ''' No value is assigned, so this returns an empty Size.
    ''' </summary>
    Protected Overrides Function GetPreferredSize(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As System.Drawing.Size
        'end user cannot see
    End Function

    ''' <summary>
    ''' All paint paths end in DrawControl; alignment and brushes are ignored.
    ''' </summary>
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer)
        DrawControl(Bounds, RowNum, g, Source)
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        DrawControl(Bounds, RowNum, g, Source)
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal BackBrush As System.Drawing.Brush, ByVal ForeBrush As System.Drawing.Brush, ByVal AlignToRight As Boolean)
        Paint(g, Bounds, Source, RowNum, AlignToRight)
    End Sub

    Protected Sub DrawControl(ByVal Bounds As Rectangle, ByVal RowNum As Integer, ByVal g As Graphics, ByVal Source As System.Windows.Forms.CurrencyManager)
        Try
            Using brush As New SolidBrush(DataGridTableStyle.BackColor)
                g.FillRectangle(brush, Bounds)
            End Using
            AdvancedColumnStylesHelper.AddRowControls(checkBoxes, RowNum, DataGridTableStyle.DataGrid)
            AdvancedColumnStylesHelper.HideOnScroll(checkBoxes, DataGridTableStyle.DataGrid, _firstRowTop)

            ' Each paint reloads the box from the bound value, so a toggle only lasts once Commit
            ' has written it back. A null cell shows unchecked.
            Dim Value As Object = Me.GetColumnValueAtRow(Source, RowNum)
            checkBoxes(RowNum).Checked = Not IsDBNull(Value) AndAlso Value
            'default value
            checkBoxes(RowNum).Enabled = _Enabled

            ' The box starts 7 px left of the cell centre and runs to the right edge. For X=100
            ' and Width=80, that gives X=133 and Width=47, ending at 180. CInt rounds halves to
            ' even, so a width of 81 halves to 40.
            Dim rect As New Rectangle(Bounds.X + CInt(Bounds.Width / 2) - 7, Bounds.Y, Bounds.Width - CInt(Bounds.Width / 2) + 7, Bounds.Height)
            checkBoxes(RowNum).Bounds = rect
            checkBoxes(RowNum).Visible = True

            Edit(Source, RowNum, Bounds, True)

        Catch ex As Exception
            MsgBox("DataGridButton_ Paint")
        End Try
    End Sub

    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)
        'Initial settings
        Try
            MyBase.SetDataGridInColumn(Value)

            If Not Value Is Nothing Then
                For i As Integer = 0 To checkBoxes.Length - 1
                    ' As a child control of the grid, each box is drawn over the cell at the
                    ' bounds DrawControl sets.
                    Value.Controls.Add(checkBoxes(i))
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
    ''' 1 px for solid grid lines, otherwise 0.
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

    Private Sub EndEdit()
        Try
            InEdit = False
            Invalidate()
        Catch exception As Exception
            MsgBox("DataGridButton_ EndEdit")
        End Try
    End Sub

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

    Private Sub HideButton()
        'Not need now but later it is needded so we can leave
    End Sub

    Private Sub RollBack()
        'Not need now but later it is needded so we can leave
    End Sub

    'set/return the state from user
    Private _Enabled As Boolean = False
    ''' <summary>
    ''' A change reaches the check boxes at the next paint, not immediately.
    ''' </summary>
    Public Property Enabled() As Boolean
        Get
            Enabled = _Enabled
        End Get
        Set(ByVal Value As Boolean)
            _Enabled = Value
        End Set
    End Property
End Class
