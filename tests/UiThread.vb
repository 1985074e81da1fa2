''' <summary>Runs test code on one shared STA thread, as Windows Forms needs.</summary>
Public Module UiThread
    ''' <summary>
    ''' Jobs from every test go into this one queue. A single worker takes them in order, so all UI
    ''' code runs on the same STA thread that Windows Forms requires.
    ''' </summary>
    Private Jobs As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private Worker As Threading.Thread

    Public Sub Run(ByVal Job As Action)
        ' The lock creates the worker only once, even when tests call Run in parallel.
        ' IsBackground lets the process exit while the worker waits on the empty queue.
        SyncLock Jobs
            If Worker Is Nothing Then
                Worker = New Threading.Thread(Sub()
                                        For Each j As Action In Jobs.GetConsumingEnumerable()
                                            j()
                                        Next
                                    End Sub)
                Worker.SetApartmentState(Threading.ApartmentState.STA)
                Worker.IsBackground = True
                Worker.Start()
            End If
        End SyncLock
        Dim Failure As Exception = Nothing
        Dim Done As New Threading.ManualResetEventSlim(False)
        ' Exceptions are caught on the worker and rethrown to the caller with the original as the
        ' inner exception. Run blocks until its job ends, so calling Run from inside a job would
        ' wait forever.
        Jobs.Add(Sub()
                     Try
                         Job()
                     Catch ex As Exception
                         Failure = ex
                     Finally
                         Done.Set()
                     End Try
                 End Sub)
        Done.Wait()
        If Failure IsNot Nothing Then Throw New Exception("On the UI thread: " & Failure.Message, Failure)
    End Sub
End Module
