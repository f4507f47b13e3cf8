''' <summary>
''' Runs an action on a dialog of type T once a modal call has shown it, so that tests can drive
''' dialogs that the library shows with ShowDialog.
''' </summary>
Friend Class FormDriver(Of T As Form)
    Private WithEvents moTimer As New Timer With {.Interval = 50}
    Private ReadOnly moAction As Action(Of T)
    Public Shown As Boolean

    Public Sub New(ByVal oAction As Action(Of T))
        moAction = oAction
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For Each oForm As Form In Application.OpenForms
            If TypeOf oForm Is T AndAlso oForm.Visible Then
                moTimer.Stop()
                Shown = True
                Try
                    moAction(DirectCast(oForm, T))
                Finally
                    If oForm.Visible Then oForm.Close()
                End Try
                Exit For
            End If
        Next
    End Sub
End Class
