Imports System.Collections.Concurrent
Imports System.Threading

' Mono's Windows Forms keeps its windows on the thread that made them: every test runs its forms
' on this one thread, whichever thread xunit gives the test. The screens tell of steps still
' missing with message boxes; a timer answers them so that none blocks, and keeps their texts.
Friend Module UiThread
    Friend ReadOnly Answered As New List(Of String)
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

    Private Sub AnswerMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each fo As Windows.Forms.Form In Windows.Forms.Application.OpenForms
            If fo.GetType().Name.Contains("MessageBox") Then
                Answered.Add(CStr(fo.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(fo)))
                fo.Close() : Exit For
            End If
        Next
    End Sub

    Friend Sub Run(ByVal body As Action)
        Dim err As Exception = Nothing
        Using done As New ManualResetEventSlim(False)
            work.Add(Sub()
                         Dim answer As New Windows.Forms.Timer With {.Interval = 100}
                         AddHandler answer.Tick, AddressOf AnswerMessageBoxes
                         answer.Start()
                         Try
                             body()
                         Catch ex As Exception
                             err = ex
                         Finally
                             answer.Dispose()
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If err IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(err).Throw()
    End Sub
End Module
