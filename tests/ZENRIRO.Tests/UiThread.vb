Imports System.Collections.Concurrent
Imports System.Threading

' Mono's Windows Forms keeps its windows on the thread that made them: every test runs its forms
' on this one thread, whichever thread xunit gives the test.
Friend Module UiThread
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private ReadOnly worker As Thread = StartWorker()

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                For Each a As Action In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    Friend Sub Run(ByVal body As Action)
        Dim err As Exception = Nothing
        Using done As New ManualResetEventSlim(False)
            work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             err = ex
                         Finally
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub
End Module
