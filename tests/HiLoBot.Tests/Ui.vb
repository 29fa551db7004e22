Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the test bodies on one UI thread, as the program's main thread, and pumps its messages
''' while the program's background threads post back to the window.
''' </summary>
Friend Module Ui
    ' Mono's WindowsFormsSynchronizationContext posts through one control for the whole process, so
    ' every test that makes a control, or touches the Functions module that makes some, runs on
    ' this one UI thread.
    Private ReadOnly jobs As New Concurrent.BlockingCollection(Of Action)
    Private ReadOnly uiThread As Thread = StartUiThread()

    Private Function StartUiThread() As Thread
        Dim th As New Thread(Sub()
                                 SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
                                 For Each job In jobs.GetConsumingEnumerable()
                                     job()
                                 Next
                             End Sub) With {.IsBackground = True}
        th.SetApartmentState(ApartmentState.STA)
        th.Start()
        Return th
    End Function

    Friend Sub Run(body As Action)
        Dim err As Exception = Nothing
        Using done As New ManualResetEventSlim()
            jobs.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             err = ex
                         Finally
                             CloseWindows()
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>
    ''' Disposes the windows and their fonts here, on the UI thread, and lets the finalizers run
    ''' while it waits: libgdiplus crashes when the finalizer thread frees fonts while this thread
    ''' makes others.
    ''' </summary>
    Private Sub CloseWindows()
        Dim fonts As New List(Of Font)
        Dim collect As Action(Of Control) = Sub(c)
                                                fonts.Add(c.Font)
                                                For Each child As Control In c.Controls
                                                    collect(child)
                                                Next
                                            End Sub
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            collect(f)
            f.Dispose()
        Next
        For Each font In fonts.Distinct()
            font.Dispose()
        Next
        GC.Collect()
        GC.WaitForPendingFinalizers()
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

    ''' <summary>High, Low, Skip, Cashout and the auto button are all enabled.</summary>
    Friend Function ButtonsBack(f As Form1) As Boolean
        Return {f.Button1, f.Button2, f.Button3, f.Button4, f.Button5}.All(Function(b) b.Enabled)
    End Function

    ''' <summary>Starts a game on the first card with a button, as a user does, and waits for its answer.</summary>
    Friend Sub PlayOn(f As Form1, site As Site, rank As String, button As Button)
        f.ComboBox1.SelectedItem = rank
        f.NumericUpDown1.Value = 0.001D
        Dim before As Integer = site.Guesses().Count
        button.PerformClick()
        WaitFor(Function() site.Guesses().Count = before + 1 AndAlso ButtonsBack(f), "guess")
    End Sub

    ''' <summary>Starts auto betting on a first card with a pattern and a fast bet speed.</summary>
    Friend Sub StartAuto(f As Form1, rank As String, pattern As String, Optional speed As Integer = 10)
        f.ComboBox1.SelectedItem = rank
        f.NumericUpDown1.Value = 0.0001D
        f.NumericUpDown5.Value = speed
        f.TextBox1.Text = pattern
        f.Button5.PerformClick()
    End Sub
End Module

''' <summary>
''' The stand-in site on a free port of 127.0.0.1, with the program's settings pointed at it and
''' the program's shared state as at a new start.
''' </summary>
Friend Class Site
    Implements IDisposable
    Public Const Token As String = "test-token"
    Public ReadOnly Url As String
    Public ReadOnly Stand As BettingSiteStandIn.BettingSite

    Public Sub New(Optional seed As Integer = 7, Optional btc As Double = 0.01)
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
        Url = String.Format("http://127.0.0.1:{0}/graphql", port)
        Stand = New BettingSiteStandIn.BettingSite(port, Token, "player", New Dictionary(Of String, Double) From {{"btc", btc}, {"eth", 2.0}}, seed)
        Stand.Start()

        HiLoBot.My.Settings("base_url") = Url
        HiLoBot.My.Settings.token = ""
        HiLoBot.My.Settings.last_pattern = "1,0,1,0,5,4,2,7"
        Functions.logged_in = False
        Functions.bot_stopped = True
        Functions.current_user = New User
        Functions.current_game = New Bet
        Functions._selected_balance_idx = 0
        Functions._currency = "btc"
        Functions.sess_profit = 0
    End Sub

    ''' <summary>Opens the main window and logs in with the stand-in's token.</summary>
    Public Function OpenAndLogin() As Form1
        Dim f As Form1 = Ui.OpenMainWindow()
        f.TextBox2.Text = Token
        f.Button8.PerformClick()
        Ui.WaitFor(Function() f.Button8.Text = "Logout" AndAlso f.Button1.Enabled, "login")
        Return f
    End Function

    ''' <summary>The guesses that the stand-in received by HiloNext, in order.</summary>
    Public Function Guesses() As List(Of String)
        Return Stand.Received.Where(Function(r) r.Key = "HiloNext").Select(Function(r) CStr(r.Value("guess"))).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Stand.Stop()
    End Sub
End Class
