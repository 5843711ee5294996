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
		' The scrollbars must be found before the Clear below, which removes every child, the
		' grid's own scrollbars included.
		While ienum.MoveNext()
			If Not CType(ienum.Current, Control) Is Nothing Then

				' Only an exact type name matches, so scrollbar subclasses are not kept. If
				' several match, the last one found wins.
				If CType(ienum.Current, Control).GetType().ToString() = "System.Windows.Forms.HScrollBar" Then
					' Get a reference to the original horizontal scrollbar control
					sb = CType(ienum.Current, HScrollBar)
				End If

				If CType(ienum.Current, Control).GetType().ToString() = "System.Windows.Forms.VScrollBar" Then
					' Get a reference to the original vertical scrollbar
					ssb = CType(ienum.Current, VScrollBar)
				End If

			End If

		End While

		' Clears all of the controls
		dgGrid.Controls.Clear()

		' Re-add the scrollbar controls
		dgGrid.Controls.Add(sb)
		dgGrid.Controls.Add(ssb)
	End Sub

End Class
