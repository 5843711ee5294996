Option Strict On
Option Explicit On 

Imports System.Windows.Forms

Public Class AdvancedColumnStylesHelper

	Public Sub New()

	End Sub

	Public Sub ClearDatagridControls(ByVal dgGrid As DataGrid)
		Dim ienum As System.Collections.IEnumerator
		Dim sb As HScrollBar = Nothing
		Dim ssb As VScrollBar = Nothing

		' Enumerate through controls
		ienum = dgGrid.Controls.GetEnumerator()
		' The scrollbars must be found before the removal below.
		While ienum.MoveNext()
			If Not CType(ienum.Current, Control) Is Nothing Then

				' Subclasses match too, as the grid's own scrollbars are under Mono. If several
				' match, the last one found wins.
				If TypeOf ienum.Current Is HScrollBar Then
					' Get a reference to the original horizontal scrollbar control
					sb = CType(ienum.Current, HScrollBar)
				End If

				If TypeOf ienum.Current Is VScrollBar Then
					' Get a reference to the original vertical scrollbar
					ssb = CType(ienum.Current, VScrollBar)
				End If

			End If

		End While

		' Removes every control but the scrollbars. Clearing them all and adding the scrollbars back
		' never ends under Mono, whose grid puts a removed scrollbar straight back.
		For Each ctl As Control In dgGrid.Controls.Cast(Of Control)().ToArray()
			If ctl IsNot sb AndAlso ctl IsNot ssb Then dgGrid.Controls.Remove(ctl)
		Next
	End Sub

	''' <summary>
	''' Grows a column style's controls, one per row, up to RowNum, for rows added to the table after
	''' the style was built; each new control starts hidden, as a child of the grid.
	''' </summary>
	Friend Shared Sub AddRowControls(Of T As {Control, New})(ByRef controls As T(), ByVal RowNum As Integer, ByVal dgGrid As DataGrid)
		For i As Integer = controls.Length To RowNum
			ReDim Preserve controls(i)
			controls(i) = New T()
			controls(i).Visible = False
			dgGrid.Controls.Add(controls(i))
		Next
	End Sub

	''' <summary>
	''' Rows scrolled out of view are not painted again, so when the grid has scrolled since the
	''' last paint (the first row's top has moved), every control is hidden and the grid repainted,
	''' and the rows in view show theirs again. Returns True when that happened.
	''' </summary>
	Friend Shared Function HideOnScroll(ByVal controls As Control(), ByVal dgGrid As DataGrid, ByRef intFirstRowTop As Integer) As Boolean
		Dim intTop As Integer = dgGrid.GetCellBounds(0, 0).Y
		If intTop = intFirstRowTop Then Return False
		intFirstRowTop = intTop
		For Each ctl As Control In controls
			ctl.Visible = False
		Next
		dgGrid.Invalidate()
		Return True
	End Function

End Class
