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

End Class
