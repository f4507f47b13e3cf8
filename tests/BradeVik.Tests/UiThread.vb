Imports System.Collections.Concurrent
Imports System.Threading

''' <summary>
''' Runs test bodies one after another on a single STA thread, as a program's UI thread runs them.
''' Mono gives each thread its own My.Application log writer on the same file, so logging from two
''' test threads would collide.
''' </summary>
Friend Module UiThread
    Private ReadOnly moQueue As New BlockingCollection(Of Action)
    Private ReadOnly moThread As Thread = StartThread()

    Private Function StartThread() As Thread
        Dim oThread As New Thread(
            Sub()
                For Each oWork As Action In moQueue.GetConsumingEnumerable()
                    oWork()
                Next
            End Sub)
        oThread.IsBackground = True
        oThread.SetApartmentState(ApartmentState.STA)
        oThread.Start()
        Return oThread
    End Function

    Public Sub Run(ByVal oAction As Action)
        Dim oError As Exception = Nothing
        Using oDone As New ManualResetEventSlim
            moQueue.Add(
                Sub()
                    Try
                        oAction()
                    Catch ex As Exception
                        oError = ex
                    Finally
                        oDone.Set()
                    End Try
                End Sub)
            oDone.Wait()
        End Using
        If oError IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(oError).Throw()
    End Sub
End Module
