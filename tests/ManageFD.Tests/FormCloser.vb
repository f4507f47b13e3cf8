''' <summary>
''' Closes, one a tick, every visible form but the main window, newest first, and records the type
''' of each; so a test can click through jobs that show dialogs and message boxes.
''' </summary>
Friend Class FormCloser
    Implements IDisposable
    Private WithEvents moTimer As New Timer With {.Interval = 100}
    Private ReadOnly moMain As Form
    Public ReadOnly Closed As New List(Of String)

    Public Sub New(ByVal oMain As Form)
        moMain = oMain
        moTimer.Start()
    End Sub

    Private Sub moTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles moTimer.Tick
        For i As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim oForm As Form = Application.OpenForms(i)
            If oForm IsNot moMain AndAlso oForm.Visible Then
                Closed.Add(oForm.GetType().Name)
                ' Closed after the tick, since closing may show a message box of its own; a form
                ' that keeps coming back is left open, and the test sees it in Closed.
                If Closed.Count <= 10 Then oForm.BeginInvoke(New MethodInvoker(AddressOf oForm.Close))
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moTimer.Dispose()
    End Sub
End Class
