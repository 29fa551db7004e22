Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs a test body on its own UI thread, as the program's main thread, and pumps its messages
''' while the program's background threads post back to the window.
''' </summary>
Friend Module Ui
    Friend Sub Run(body As Action)
        Dim err As Exception = Nothing
        Dim th As New Thread(Sub()
                                 Try
                                     SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                     body()
                                 Catch ex As Exception
                                     err = ex
                                 Finally
                                     For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         f.Dispose()
                                     Next
                                 End Try
                             End Sub)
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        th.Join()
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>Pumps messages until the condition holds; fails after the time-out.</summary>
    Friend Sub WaitFor(condition As Func(Of Boolean), Optional what As String = "condition", Optional seconds As Integer = 20)
        Dim until As Date = Date.UtcNow.AddSeconds(seconds)
        While Not condition()
            If Date.UtcNow > until Then Throw New TimeoutException("Timed out waiting for " & what)
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>Pumps messages for a while, for the window to settle.</summary>
    Friend Sub Pump(Optional ms As Integer = 300)
        Dim until As Date = Date.UtcNow.AddMilliseconds(ms)
        While Date.UtcNow < until
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>The main window as the program makes it: My.Forms' Form1, shown.</summary>
    Friend Function OpenMainWindow() As Form1
        Dim f As Form1 = HiLoBot.My.MyProject.Forms.Form1
        f.Show()
        Application.DoEvents()
        Return f
    End Function
End Module
