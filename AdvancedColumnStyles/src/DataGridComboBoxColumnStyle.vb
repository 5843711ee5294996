''' <summary>
''' Column style with one combo box per row. Items come from ItemsSource, and the display text of
''' the chosen item is written back on commit.
''' </summary>
Public Class DataGridComboBoxColumnStyle
    Inherits Windows.Forms.DataGridColumnStyle

    ' Margins (in pixels)for the control
    Private xMargin As Integer = 2
    Private yMargin As Integer = 1


    ' The combo boxes used to modify the value seen 
    ' in the column
    Private ComboBoxes() As DataGridComboBox

    Private _itemsSource As DataTable
    Private _displayMember As String
    Private _firstRowTop As Integer = 0

    ' Keep track whether the cell is painted for the first time
    ' either by new column inserted, show all is trigered 
    ' and column size changed
    Private FirstCall As Boolean = True
    Private InEdit As Boolean = False
    ''' <summary>
    ''' When True, every row keeps its combo box shown; when False, only the cell being edited shows
    ''' one.
    ''' </summary>
    Public ShowAll As Boolean = False
    Public _Enabled As Boolean = True


    Sub New(ByRef DataSource As DataTable, ByRef ItemsSource As DataTable, ByVal DisplayMember As String, ByVal MappingName As String)
        MyBase.New()

        _itemsSource = ItemsSource
        _displayMember = DisplayMember

        Try
            ' One combo box per row, indexed by row number; the new-row line and rows added later
            ' get theirs in AddComboBoxes.
            ReDim ComboBoxes(DataSource.Rows.Count - 1)
            For i As Integer = 0 To DataSource.Rows.Count - 1
                ComboBoxes(i) = New DataGridComboBox()
                ' A binding context of its own, so each row's combo keeps its own position in ItemsSource.
                ComboBoxes(i).BindingContext = New BindingContext()
                ComboBoxes(i).DataSource = ItemsSource
                ComboBoxes(i).DisplayMember = DisplayMember
                'set state
                ComboBoxes(i).Enabled = _Enabled
                'show all visible for all
                If ShowAll = False Then
                    ' ShowAll is still False here, because it can only be set after construction,
                    ' so every combo box starts hidden.
                    ComboBoxes(i).Visible = False
                Else
                    ComboBoxes(i).Visible = True
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

        'initial value
        Me.Width = New DataGridComboBox().DropDownWidth + 25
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
        ' Only a visible combo box, meaning the row being edited or, with ShowAll, any shown row, is
        ' saved; without ShowAll it is then hidden.
        AddComboBoxes(RowNum)
        If ComboBoxes(RowNum).Visible Then
            EndEdit()
            ' The display text is stored rather than a value member, and Edit matches items by
            ' that same text, written through the CurrencyManager to the row that the grid shows.
            SetColumnValueAtRow(DataSource, RowNum, ComboBoxes(RowNum).GetItemText(ComboBoxes(RowNum).SelectedItem))
            If ShowAll = False Then ComboBoxes(RowNum).Visible = False
        End If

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

    Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        'Called when the cell enter Edit Mode
        AddComboBoxes(RowNum)
        If Me.ShowAll = False Then
            'Set the combo box to the size of the cell and make it visible
            ComboBoxes(RowNum).Bounds = Bounds
            ComboBoxes(RowNum).Visible = True

            ' Selects the item whose display text equals the cell text; if several match, the last
            ' one wins. With no match, the previous selection stays.
            For j As Integer = 0 To ComboBoxes(RowNum).Items.Count - 1
                If Me.ComboBoxes(RowNum).GetItemText(ComboBoxes(RowNum).Items(j)) = GetText(GetColumnValueAtRow(Source, RowNum)) Then
                    Me.ComboBoxes(RowNum).SelectedItem = ComboBoxes(RowNum).Items(j)
                End If
            Next
        Else
            ComboBoxes(RowNum).Bounds = Bounds
            ComboBoxes(RowNum).Visible = True
            For j As Integer = 0 To ComboBoxes(RowNum).Items.Count - 1
                If Me.ComboBoxes(RowNum).GetItemText(ComboBoxes(RowNum).Items(j)) = GetText(GetColumnValueAtRow(Source, RowNum)) Then
                    Me.ComboBoxes(RowNum).SelectedItem = ComboBoxes(RowNum).Items(j)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Combo box height plus the 1 px margin; for a preferred height of 21 this gives 22.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
        'End user cannot see
        Return New DataGridComboBox().PreferredHeight + yMargin
    End Function


    ''' <summary>
    ''' For a 13 px font this gives 14.
    ''' </summary>
    Protected Overrides Function GetPreferredHeight(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As Integer
        'Calcultaion only based on font height
        Return FontHeight + yMargin
    End Function

    ''' <summary>
    ''' No value is assigned, so this returns an empty Size.
    ''' </summary>
    Protected Overrides Function GetPreferredSize(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As System.Drawing.Size
        'end user cannot see
    End Function

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer)
        DrawControl(Bounds, RowNum, g, Source)
    End Sub

    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Bounds As System.Drawing.Rectangle, ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal AlignToRight As Boolean)
        If ShowAll Then
            ' After a scroll every combo box is hidden and placed again as its row is painted.
            If AdvancedColumnStylesHelper.HideOnScroll(ComboBoxes, DataGridTableStyle.DataGrid, _firstRowTop) Then FirstCall = True
            'first time each column creation shows empty rect not reflecting the content because at this stage
            'the controls aren't instantiated (combo box first call). Later first call doesn't happend because the rect is alredy instantiated 
            'from data source.
            If FirstCall Then
                'rectangle instantiation - otherwise only refesh empty rect
                Edit(Source, RowNum, Bounds, True)
            End If
            'after last control instantiated first call is not necessary make false
            If RowNum = ComboBoxes.Length - 1 Then
                ' FirstCall is cleared only when the last row index is painted. Until then, every
                ' ShowAll paint calls Edit again.
                FirstCall = False
            End If
        End If
        'refresh control 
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
            ' Text is drawn under the combo box, so it shows wherever the box is hidden.
            Using brush As New SolidBrush(DataGridTableStyle.ForeColor)
                g.DrawString(GetText(GetColumnValueAtRow(Source, RowNum)), DataGridTableStyle.DataGrid.Font, brush, Bounds)
            End Using
        Catch exception As Exception
            MsgBox("DataGridButton_ DrawControl")
        End Try
    End Sub

    Protected Overrides Sub SetDataGridInColumn(ByVal Value As System.Windows.Forms.DataGrid)
        'Initial settings
        Try
            MyBase.SetDataGridInColumn(Value)

            If Not Value Is Nothing Then
                For i As Integer = 0 To ComboBoxes.Length - 1
                    ' Added as children of the grid so they sit over the cells.
                    Value.Controls.Add(ComboBoxes(i))
                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "DataGridButton_ SetDataGridInColumn")
        End Try
    End Sub

    ''' <summary>
    ''' Adds combo boxes up to RowNum, for the new-row line and rows added to the table after
    ''' construction; the next ShowAll paint places them.
    ''' </summary>
    Private Sub AddComboBoxes(ByVal RowNum As Integer)
        For i As Integer = ComboBoxes.Length To RowNum
            AdvancedColumnStylesHelper.AddRowControls(ComboBoxes, i, DataGridTableStyle.DataGrid)
            ComboBoxes(i).BindingContext = New BindingContext()
            ComboBoxes(i).DataSource = _itemsSource
            ComboBoxes(i).DisplayMember = _displayMember
            ComboBoxes(i).Enabled = _Enabled
            FirstCall = True
        Next
    End Sub

    Protected Overrides Sub UpdateUI(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer, ByVal InstantText As String)
        'Not need now
    End Sub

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
                ' A null cell is matched in Edit against an item whose text equals NullText.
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

    ''' <summary>
    ''' Creates no combo boxes, so members that index ComboBoxes fail after this constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    'set/return the state from user
    Public Property Enabled() As Boolean
        Get
            Enabled = Me._Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me._Enabled = Value
        End Set
    End Property

    'set the first call true - to be initiated on the first call of paint event
    Private Sub ColumnWidthChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.WidthChanged
        ' Makes the next ShowAll paint reposition every combo box to the new width.
        FirstCall = True
    End Sub

End Class
