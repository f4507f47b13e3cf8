' Moves the current cell and selection of a DataGridView to its first, previous, next or last row,
' and every move lands on column 0. Previous and next step from the current cell's row. The
' exception is the first call after the shared Search flag is set: that call steps from the shared
' SelectedRowIndex instead and then clears the flag. Both shared values are common to every
' instance, and errors in any move go to the cException handler instead of propagating.
Imports System.Windows.Forms

Public Class cGridNavigate
	

	Public Sub New()
	End Sub

#Region "Data Members"			

	Private moException As New cException
	''' <summary>
	''' Starting row for one previous/next step while Search is True; for example, with it at 5 and
	''' the current row at 2, MoveNext lands on row 6.
	''' </summary>
	Friend Shared Property SelectedRowIndex() As Int32
		Get
			Return moSelectedRowIndex
		End Get
		Set(ByVal Value As Int32)
			moSelectedRowIndex = Value
		End Set
	End Property
	Private Shared moSelectedRowIndex As Int32
	Friend Shared Property Search() As Boolean
		Get
			Return mbSearch
		End Get
		Set(ByVal Value As Boolean)
			mbSearch = Value
		End Set
	End Property
	Private Shared mbSearch As Boolean
#End Region

	Public Sub MoveFirst(ByVal grd As DataGridView)
		Dim iRowIndex As Int32
		Try

			With grd
				If .Rows.Count > 0 Then
					iRowIndex = 0
					.FirstDisplayedScrollingRowIndex = .Rows(iRowIndex).Index
					.Refresh()
					.CurrentCell = .Rows(iRowIndex).Cells(0)
					.Rows(iRowIndex).Selected = True
				End If
			End With

		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	Public Sub MovePrevious(ByVal grd As DataGridView)

		Dim iRowIndex As Int32

		Try
			With grd
				If .Rows.Count > 0 Then
					If mbSearch = True Then
						If moSelectedRowIndex <> .CurrentCell.RowIndex Then
							iRowIndex = moSelectedRowIndex
						Else
							iRowIndex = .CurrentCell.RowIndex
						End If
						mbSearch = False
					Else
						iRowIndex = .CurrentCell.RowIndex
					End If

					iRowIndex -= 1

					' Stepping back from row 0 gives -1, so the grid stays at the top.
					If iRowIndex <> -1 Then
						.Refresh()
						.CurrentCell = .Rows(iRowIndex).Cells(0)							
						.Rows(iRowIndex).Selected = True
					End If
				End If
			End With
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	Public Sub MoveNext(ByVal grd As DataGridView)
		Dim iRowIndex As Int32

		Try
			With grd
				If .Rows.Count > 1 Then

					If mbSearch = True Then
						If moSelectedRowIndex <> .CurrentCell.RowIndex Then
							iRowIndex = moSelectedRowIndex
						Else
							iRowIndex = .CurrentCell.RowIndex
						End If
						mbSearch = False
					Else
						iRowIndex = .CurrentCell.RowIndex
					End If

					iRowIndex += 1

					' Past the last row nothing moves, but the Search flag has still been cleared.
					If iRowIndex < .Rows.Count Then
						.Refresh()
						.CurrentCell = .Rows(iRowIndex).Cells(0)
						.Rows(iRowIndex).Selected = True
					End If
				End If
			End With
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub
	Public Sub MoveLast(ByVal grd As DataGridView)
		Dim iRowIndex As Int32

		Try
			With grd
				' Grids with two or fewer rows are left unchanged.
				If .Rows.Count > 2 Then
					iRowIndex = .Rows.Count - 1
					.FirstDisplayedScrollingRowIndex = .Rows(iRowIndex).Index
					.Refresh()
					.CurrentCell = .Rows(iRowIndex).Cells(0)
					.Rows(iRowIndex).Selected = True
				End If
			End With
		Catch ex As Exception
			moException.HandleException(ex)
		End Try
	End Sub


End Class
