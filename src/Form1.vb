' Plays a HiLo card game through GraphQL requests and also follows pushed house bets over a
' websocket. Button handlers start worker threads that call HiLoBet for the first card of a game,
' HiLoNextGuess for later guesses, or HiLoCashout. Each successful response reaches HiLoResponse,
' which refreshes the balance, cards, log and session totals and, in auto mode, calls autoBet
' again, so the calls form a loop. _first_card decides whether the next action opens a new game or
' continues current_game, and _auto_bet decides whether the loop goes on. Bet amounts and session
' totals are kept multiplied by 100000000 and turned back by multiplying by 0.00000001.
Imports System.Windows
Imports Newtonsoft.Json
Imports WebSocket4Net
Imports System.Security.Authentication

Public Class Form1
    ''' <summary>
    ''' Set by doLogin to the selected balance's available amount times 100000000.
    ''' </summary>
    Private _user_balance As Double = 0
    Dim _old_game As Bet = New Bet
    Private _last_socket_id As Integer = 999
    ''' <summary>
    ''' Captured in Form1_Load. Button6 toggles the height against _form_size, and a new game puts
    ''' Panel1 back to _panel_size.
    ''' </summary>
    Private _panel_size, _form_size As Integer
    ''' <summary>
    ''' True means the next guess opens a new game through HiLoBet. HiLoResponse sets it to False
    ''' while a game is active with rounds, and back to True when the game ends.
    ''' </summary>
    Private _first_card As Boolean = True

    ''' <summary>
    ''' Holds the GraphQL query texts read in Form1_Load and used by every request.
    ''' </summary>
    Private GqlS As New GqlScript

    ''' <summary>
    ''' Restores the saved token and pattern and reads each query from the graphql folder beside the
    ''' executable. The files are read in order, so if one is missing the Catch logs the error and
    ''' every file after it stays unloaded. lvLogs is set here so that addToLog writes into
    ''' ListView1.
    ''' </summary>
    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            Call changeTextControl(TextBox2, My.Settings.token)
            Call changeTextControl(TextBox1, My.Settings.last_pattern)
            Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
            Me.ComboBox1.SelectedIndex = 0
            Me.ComboBox2.SelectedIndex = 0
            Me.ComboBox3.SelectedIndex = 0

            lvLogs = ListView1
            _panel_size = Panel1.Width
            _form_size = Me.Height

            GqlS.initializeUser = readFileContent(Application.StartupPath & "\graphql\initialize-user.gql")
            GqlS.hiloActiveBet = readFileContent(Application.StartupPath & "\graphql\hilo-active-bet.gql")
            GqlS.hiloBet = readFileContent(Application.StartupPath & "\graphql\hilo-bet.gql")
            GqlS.hiloNext = readFileContent(Application.StartupPath & "\graphql\hilo-next.gql")
            GqlS.hiloCashout = readFileContent(Application.StartupPath & "\graphql\hilo-cashout.gql")
            GqlS.requestWebSocketChalange = readFileContent(Application.StartupPath & "\graphql\request-websocket-chalange.gql")
            GqlS.rotateSeed = readFileContent(Application.StartupPath & "\graphql\rotate-seed.gql")
            GqlS.betIID = readFileContent(Application.StartupPath & "\graphql\bet-iid.gql")
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between logging in and logging out. Logging out only resets the buttons and clears
    ''' logged_in; it sends no request.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Try
            If logged_in = False Then
                _first_card = True
                Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Try to login"))
                ' The token is saved before doLogin runs, because doConnect, chat_socket_Opened
                ' and houseBetSocket read it from My.Settings.
                My.Settings.token = Me.TextBox2.Text
                My.Settings.Save()
                Call enabledControl(sender, False)

                ' doLogin runs on a background thread so the form stays responsive while the
                ' request is awaited.
                Dim th As New Threading.Thread(AddressOf doLogin)
                th.IsBackground = True
                th.Start()
            ElseIf logged_in = True Then
                Call changeTextControl(Button8, "Login")
                Call enabledControl(Button1, False)
                Call enabledControl(Button2, False)
                Call enabledControl(Button3, False)
                Call enabledControl(Button4, False)
                Call enabledControl(Button5, False)
                Call enabledControl(Button6, False)
                Call enabledControl(Button7, False)
                Call enabledControl(Button8, True)
                Call enabledControl(Me.TextBox2, True)
                logged_in = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disables the seed button while changeSeed runs; changeSeed enables it again whether or not
    ''' the request succeeds.
    ''' </summary>
    Private Sub SeedButton(sender As Object, e As EventArgs) Handles Button7.Click
        Try
            Call enabledControl(sender, False)
            Dim th As New Threading.Thread(AddressOf changeSeed)
            th.IsBackground = True
            th.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Auto betting goes on while this is True. It is cleared by the stop button, by the end of the
    ''' pattern, by request errors, by the balance check in HiLoResponse and by the Catch in
    ''' autoBet.
    ''' </summary>
    Dim _auto_bet As Boolean = False
    ''' <summary>
    ''' Starting sets the base bet in units of 0.00000001 (0.0001 becomes 10000), clears the session
    ''' streak and roll counters and starts the loop. Stopping only sets the flags. The request
    ''' already in flight still finishes, and HiLoResponse then sees _auto_bet False and gives the
    ''' buttons back.
    ''' </summary>
    Private Sub AutoButton(sender As Object, e As EventArgs) Handles Button5.Click
        Try
            If _auto_bet = False Then
                _auto_bet = True

                base_bet = Me.NumericUpDown1.Value * 100000000.0
                cur_bet = base_bet
                sess_lose_strike = 0
                sess_roll = 0

                Call enabledControl(Button1, False)
                Call enabledControl(Button2, False)
                Call enabledControl(Button3, False)
                Call enabledControl(Button4, False)
                bot_stopped = False
                Call changeTextControl(sender, "Stop On Pattern")

                Dim th As New Threading.Thread(Sub() autoBet())
                th.IsBackground = True
                th.Start()
            Else
                _auto_bet = False
                bot_stopped = True
                is_connected = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any height other than the stored one counts as expanded, so a click shows the log list with
    ''' 30 extra pixels, or else returns to the stored height.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        If Me.Height = _form_size Then
            Me.Height = _form_size + ListView1.Height + 30
        Else
            Me.Height = _form_size
        End If
    End Sub

    ''' <summary>
    ''' Disables the betting buttons until HiLoCashout gives them back on each of its exit paths.
    ''' </summary>
    Private Sub CashoutButton(sender As Object, e As EventArgs) Handles Button4.Click
        Try
            Call enabledControl(Button1, False)
            Call enabledControl(Button2, False)
            Call enabledControl(Button3, False)
            Call enabledControl(Button4, False)
            Call enabledControl(Button5, False)

            Dim th As New Threading.Thread(AddressOf HiLoCashout)
            th.IsBackground = True
            th.Start()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On a first card, the combo box selections form the starting card (suit in upper case), the
    ''' stake is read afresh and the card panel is shrunk back. Otherwise "skip" is sent as the next
    ''' guess of current_game.
    ''' </summary>
    Private Sub SkipButton(sender As Object, e As EventArgs) Handles Button3.Click
        Try
            Call enabledControl(Button1, False)
            Call enabledControl(Button2, False)
            Call enabledControl(Button3, False)
            Call enabledControl(Button4, False)
            Call enabledControl(Button5, False)

            If _first_card = True Then
                cur_bet = Me.NumericUpDown1.Value * 100000000.0
                Me.Panel1.Invoke(Sub() Me.Panel1.Width = _panel_size)

                Dim c_card As New HiLoCard With {
                    .rank = Me.ComboBox1.Invoke(Function() ComboBox1.SelectedItem.ToString),
                    .suit = Me.ComboBox2.Invoke(Function() ComboBox2.SelectedItem.ToString.ToUpper)
                }
                Dim guess As String = "skip"

                Dim th As New Threading.Thread(AddressOf HiLoBet) With {.IsBackground = True}
                th.Start({c_card, cur_bet, guess})
            Else
                Dim th As New Threading.Thread(AddressOf HiLoNextGuess) With {.IsBackground = True}
                th.Start("skip")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Maps "low" to a guess the card allows. An Ace can only be matched by an equal card, so
    ''' "equal" is sent. Every card is lower than or equal to a King, so the strict "lower" is sent
    ''' for it. All other ranks send "lowerEqual".
    ''' </summary>
    Private Sub LowButton(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            Call enabledControl(Button1, False)
            Call enabledControl(Button2, False)
            Call enabledControl(Button3, False)
            Call enabledControl(Button4, False)
            Call enabledControl(Button5, False)

            If _first_card = True Then
                cur_bet = Me.NumericUpDown1.Value * 100000000.0
                Me.Panel1.Invoke(Sub() Me.Panel1.Width = _panel_size)

                Dim c_card As New HiLoCard With {
                    .rank = Me.ComboBox1.Invoke(Function() ComboBox1.SelectedItem.ToString),
                    .suit = Me.ComboBox2.Invoke(Function() ComboBox2.SelectedItem.ToString.ToUpper)
                }
                Dim guess As String = "lowerEqual"
                If c_card.rank = "A" Then
                    guess = "equal"
                ElseIf c_card.rank = "K" Then
                    guess = "lower"
                End If

                Dim th As New Threading.Thread(AddressOf HiLoBet) With {.IsBackground = True}
                th.Start({c_card, cur_bet, guess})
            Else
                ' Round-tripping through JSON turns current_game's rounds into a typed list. Last
                ' is the most recent card shown.
                Dim r As List(Of MyRounds) = JsonConvert.DeserializeObject(Of List(Of MyRounds))(JsonConvert.SerializeObject(current_game.state.rounds))

                Dim guess As String = "lowerEqual"
                If r.Last.card.rank = "A" Then
                    guess = "equal"
                ElseIf r.Last.card.rank = "K" Then
                    guess = "lower"
                End If

                Dim th As New Threading.Thread(AddressOf HiLoNextGuess) With {.IsBackground = True}
                th.Start(guess)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of LowButton. A King can only be matched by "equal", and an Ace sends the strict
    ''' "higher" because every card is higher than or equal to it.
    ''' </summary>
    Private Sub HighButton(sender As Object, e As EventArgs) Handles Button1.Click
        Try
            Call enabledControl(Button1, False)
            Call enabledControl(Button2, False)
            Call enabledControl(Button3, False)
            Call enabledControl(Button4, False)
            Call enabledControl(Button5, False)

            If _first_card = True Then
                cur_bet = Me.NumericUpDown1.Value * 100000000.0
                Me.Panel1.Invoke(Sub() Me.Panel1.Width = _panel_size)

                Dim c_card As New HiLoCard With {
                    .rank = Me.ComboBox1.Invoke(Function() ComboBox1.SelectedItem.ToString),
                    .suit = Me.ComboBox2.Invoke(Function() ComboBox2.SelectedItem.ToString.ToUpper)
                }
                Dim guess As String = "higherEqual"
                If c_card.rank = "K" Then
                    guess = "equal"
                ElseIf c_card.rank = "A" Then
                    guess = "higher"
                End If

                Dim th As New Threading.Thread(AddressOf HiLoBet) With {.IsBackground = True}
                th.Start({c_card, cur_bet, guess})
            Else
                Dim r As List(Of MyRounds) = JsonConvert.DeserializeObject(Of List(Of MyRounds))(JsonConvert.SerializeObject(current_game.state.rounds))

                Dim guess As String = "higherEqual"
                If r.Last.card.rank = "K" Then
                    guess = "equal"
                ElseIf r.Last.card.rank = "A" Then
                    guess = "higher"
                End If

                Dim th As New Threading.Thread(AddressOf HiLoNextGuess) With {.IsBackground = True}
                th.Start(guess)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Switches the shown balance and the currency used for bets. The amount is cut to 8 decimals,
    ''' not rounded: 0.123456789 becomes 12345678.9 units, is truncated to 12345678 and is shown as
    ''' 0.12345678.
    ''' </summary>
    Private Sub ComboBox3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox3.SelectedIndexChanged
        Try
            _selected_balance_idx = sender.SelectedIndex
            _currency = current_user.balances(_selected_balance_idx).available.currency

            Call changeTextControl(Me.Label3, String.Format(": {0} {1}", FormatNumber(Math.Truncate((current_user.balances(_selected_balance_idx).available.amount * 100000000)) * 0.00000001, 8), _currency.ToUpper))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Plays one step of the comma-separated pattern in TextBox1, choosing the code at index _idx.
    ''' A new game uses index 0. Inside a game, _idx is the number of rounds played: with "1,0,4",
    ''' one round reads code 0 and two rounds read code 4. At three rounds the index passes the end,
    ''' so the bot stops with the game still open.
    ''' </summary>
    Private Sub autoBet(Optional _idx As Integer = 0)
        Try
            If _auto_bet = False Then
                Call enabledControl(Button1, True)
                Call enabledControl(Button2, True)
                Call enabledControl(Button3, True)
                Call enabledControl(Button4, True)
                Call enabledControl(Button5, True)

                bot_stopped = True

                Exit Sub
            End If

            Dim x_card As New HiLoCard With {
                .rank = Me.ComboBox1.Invoke(Function() ComboBox1.SelectedItem.ToString),
                .suit = Me.ComboBox2.Invoke(Function() ComboBox2.SelectedItem.ToString.ToUpper)
            }

            ' The guess is made against the last drawn card, not the combo box card.
            If _first_card = False Then
                If current_game.state.rounds.Count > 0 Then
                    Dim r As List(Of MyRounds) = JsonConvert.DeserializeObject(Of List(Of MyRounds))(JsonConvert.SerializeObject(current_game.state.rounds))
                    x_card.rank = r.Last.card.rank
                    x_card.suit = r.Last.card.suit

                    _idx = r.Count

                    ' A target in NumericUpDown4 above 0 forces the stop branch as soon as the
                    ' last round's multiplier reaches it. This works by pushing _idx to the length
                    ' of the pattern.
                    If Me.NumericUpDown4.Value > 0 Then
                        If r.Last.payoutMultiplier >= Me.NumericUpDown4.Value Then
                            _idx = TextBox1.Text.Split(",").Count
                        End If
                    End If

                    If (_idx > TextBox1.Text.Split(",").Count - 1) Then
                        _auto_bet = False

                        ' Plays ding.wav from the program folder only when the file exists, as a
                        ' signal that the pattern is finished.
                        If IO.File.Exists(Application.StartupPath & "\ding.wav") = True Then
                            My.Computer.Audio.Play(Application.StartupPath & "\ding.wav", AudioPlayMode.Background)
                        End If

                        Call changeTextControl(Me.Button5, "Pause On Pattern")
                        Call enabledControl(Button1, True)
                        Call enabledControl(Button2, True)
                        Call enabledControl(Button3, True)
                        Call enabledControl(Button4, True)
                        Call enabledControl(Button5, True)

                        bot_stopped = True

                        Exit Sub
                    End If
                End If
            End If

            ' A pattern entry that is not a number, or an index past the end, throws here. The
            ' Catch below logs it to the console, no bet is sent and auto betting ends.
            Dim pattern_guess As Integer = TextBox1.Text.Split(",")(_idx)
            ' Any code that no Case below matches keeps this default "higherEqual".
            Dim guess As String = "higherEqual"
            Dim rank As Integer = 0
            ' Number ranks are used as they are. A, J, Q and K become 1, 11, 12 and 13, and any
            ' other text stays 0.
            If IsNumeric(x_card.rank) = True Then
                rank = x_card.rank
            Else
                If x_card.rank = "A" Then
                    rank = 1
                ElseIf x_card.rank = "J" Then
                    rank = 11
                ElseIf x_card.rank = "Q" Then
                    rank = 12
                ElseIf x_card.rank = "K" Then
                    rank = 13
                End If
            End If

            ' Code 4 takes the opposite of isHiLow's 0/1 result against 7: a 1 becomes low (0) and
            ' a 0 becomes high (1). A card of rank 7 picks low or high from the parity of
            ' RandomNumber5(1, 52). Any other isHiLow result falls through to code 5.
            If pattern_guess = 4 Then 'r 4
                If isHiLow(x_card.rank, 7) = 1 And rank <> 7 Then
                    pattern_guess = 0
                ElseIf isHiLow(x_card.rank, 7) = 0 And rank <> 7 Then
                    pattern_guess = 1
                Else
                    If rank = 7 Then
                        pattern_guess = 0
                        If RandomNumber5(1, 52) Mod 2 = 0 Then
                            pattern_guess = 1
                        End If
                    Else
                        pattern_guess = 5
                    End If
                End If
            End If

            ' Code 5 follows isHiLow's result against 7 directly, and rank 7 again picks at random
            ' from the parity of RandomNumber5.
            If pattern_guess = 5 And rank <> 7 Then
                pattern_guess = isHiLow(x_card.rank, 7)
            ElseIf pattern_guess = 5 And rank = 7 Then
                pattern_guess = 0
                If RandomNumber5(1, 52) Mod 2 = 0 Then
                    pattern_guess = 1
                End If
            End If

            ' The chosen code becomes a guess: 0 low, 1 high, 2 equal, 7 skip. Low and high get
            ' the same Ace and King adjustments as the manual buttons.
            Select Case pattern_guess
                Case 0
                    guess = "lowerEqual"
                    If x_card.rank = "A" Then
                        guess = "equal"
                    ElseIf x_card.rank = "K" Then
                        guess = "lower"
                    End If
                Case 1
                    guess = "higherEqual"
                    If x_card.rank = "K" Then
                        guess = "equal"
                    ElseIf x_card.rank = "A" Then
                        guess = "higher"
                    End If
                Case 2
                    guess = "equal"
                Case 7
                    guess = "skip"
            End Select

            ' These calls run on the current thread. Their responses come back through
            ' HiLoResponse, which calls autoBet again.
            If _first_card = True Then
                HiLoBet(New Object() {x_card, cur_bet, guess})
            Else
                HiLoNextGuess(guess)
            End If

        Catch ex As Exception
            ' Any failure ends auto betting and gives the buttons back, so the loop never stops
            ' with the controls locked.
            Console.WriteLine(ex.ToString)
            _auto_bet = False
            bot_stopped = True
            Call changeTextControl(Me.Button5, "Pause On Pattern")
            Call enabledControl(Button1, True)
            Call enabledControl(Button2, True)
            Call enabledControl(Button3, True)
            Call enabledControl(Button4, True)
            Call enabledControl(Button5, True)
        End Try
    End Sub

    ''' <summary>
    ''' Text of the right-clicked log row. copyBetId reads it and then clears it.
    ''' </summary>
    Dim _bet_id_log As String
    ''' <summary>
    ''' A right-click stores the selected row's first column and opens betMenu at the cursor. Its
    ''' copyMenu item then leads to copyBetId.
    ''' </summary>
    Private Sub ctrlCopyBetID(sender As Object, e As MouseEventArgs) Handles ListView1.MouseUp
        Try
            If e.Button = MouseButtons.Right Then
                ' Expects a selected row. With none selected, Item(0) throws and no menu is shown.
                _bet_id_log = ListView1.SelectedItems.Item(0).Text
                Me.betMenu.Show(MousePosition)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens the donation form as a non-modal window owned by this form.
    ''' </summary>
    Private Sub Button9_Click(sender As Object, e As EventArgs) Handles Button9.Click
        Try
            Dim dnForm As New DonationForm
            dnForm.Show(Me)
        Catch ex As Exception
        End Try
    End Sub

    Dim _bet_iid As String = Nothing

    Private WithEvents chat_socket As WebSocket4Net.WebSocket
    ''' <summary>
    ''' Sent as the challenge fields of connection_init in chat_socket_Opened.
    ''' </summary>
    Dim websocketChalange, websocketChalangeKey As String
    ''' <summary>
    ''' Set by login and by connection_ack, and cleared when auto betting is stopped.
    ''' chat_socket_Closed reconnects only while it is True.
    ''' </summary>
    Dim is_connected As Boolean = False
    Dim lastmessage As Date = Date.UtcNow
    ''' <summary>
    ''' Set when a closed socket is reopened. doLogin clears it.
    ''' </summary>
    Dim _from_chat_close As Boolean = False
    ''' <summary>
    ''' Opens a graphql-ws socket that sends the saved token as a jwt cookie and uses TLS 1.2, with
    ''' pings sent every 300 seconds. A reconnect builds a new socket, so the handlers are attached
    ''' again each time.
    ''' </summary>
    Private Sub doConnect()
        Try
            Dim cookies_list As New List(Of KeyValuePair(Of String, String))
            cookies_list.Add(New KeyValuePair(Of String, String)("jwt", My.Settings.token))

            Dim _url As String = "wss://api.stake.games/subscriptions"
            chat_socket = New WebSocket4Net.WebSocket(_url, "graphql-ws", cookies_list, Nothing, "Mozilla/5.0 (Macintosh; Intel Mac OS X 10_14_6) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/80.0.3987.163 Safari/537.36", "https://stake.games", WebSocketVersion.Rfc6455, Nothing, SslProtocols.Tls12, 0)
            chat_socket.EnableAutoSendPing = True
            chat_socket.AutoSendPingInterval = 300
            lastmessage = Date.UtcNow

            AddHandler chat_socket.MessageReceived, AddressOf chat_socket_MessageReceived
            AddHandler chat_socket.Opened, AddressOf chat_socket_Opened
            AddHandler chat_socket.Error, AddressOf chat_socket_Error
            AddHandler chat_socket.Closed, AddressOf chat_socket_Closed

            chat_socket.Open()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Follows the graphql-ws exchange. connection_ack starts subscription 1 through
    ''' houseBetSocket, and each "data" message with id 1 is a pushed house bet. Its iid and
    ''' multiplier are written into current_game, which is then logged. A multiplier below 1 counts
    ''' as a loss, so exactly 1 counts as a win here, while HiLoResponse needs more than 1.
    ''' </summary>
    Private Sub chat_socket_MessageReceived(sender As Object, e As MessageReceivedEventArgs)
        Try
            Dim p As messageData = JsonConvert.DeserializeObject(Of messageData)(e.Message)

            Select Case p.type
                Case "data"
                    Try
                        Select Case CInt(p.id)
                            Case 1
                                Dim hl_game As Bet = current_game
                                hl_game.game = "hilo"
                                hl_game.iid = p.payload.data.houseBets.iid
                                hl_game.payoutMultiplier = p.payload.data.houseBets.bet.payoutMultiplier
                                hl_game.state.win = True
                                If hl_game.payoutMultiplier < 1 Then
                                    hl_game.state.win = False
                                End If

                                addToLog(lvLogs, hl_game, 2000)
                        End Select
                    Catch ex As Exception
                        Console.WriteLine(ex.ToString)
                    End Try
                Case "connection_ack"
                    is_connected = True
                    Call houseBetSocket(1)
            End Select
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' While still connected, a close disposes the socket and reconnects at once. Otherwise the
    ''' socket is only disposed and Button1 is enabled.
    ''' </summary>
    Private Sub chat_socket_Closed(sender As Object, e As EventArgs)
        Try
            Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Connection close"))
            If is_connected Then
                _from_chat_close = True

                chat_socket.Dispose()
                Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Re-connecting..."))
                doConnect()
            Else
                chat_socket.Dispose()

                Call enabledControl(Button1, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub chat_socket_Error(sender As Object, e As SuperSocket.ClientEngine.ErrorEventArgs)
        Try
            Console.WriteLine("Error")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Starts the handshake with connection_init, which carries the token and challenge values. The
    ''' server's connection_ack is handled in chat_socket_MessageReceived.
    ''' </summary>
    Private Sub chat_socket_Opened(sender As Object, e As EventArgs)
        Try
            Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Connection open"))

            Dim fpayload As New messagePayload With {
                .accessToken = My.Settings.token,
                .challenge = websocketChalange,
                .challengeKey = websocketChalangeKey
            }

            Dim fmessage As New messageData With {
                .type = "connection_init",
                .payload = fpayload
            }

            Me.chat_socket.Send(JsonConvert.SerializeObject(fmessage))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the session profit and shows it as zero in the current currency.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Try
            sess_profit = 0
            Call changeTextControl(Me.Label4, String.Format(": {0} {1}", FormatNumber(sess_profit * 0.00000001, 8), _currency.ToUpper))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends a "start" message for the houseBets subscription. The id passed here is the one that
    ''' chat_socket_MessageReceived matches in its Case 1.
    ''' </summary>
    Private Sub houseBetSocket(idx As Integer)
        Try
            Dim paylod As New messagePayload
            Dim fmessage As New messageData

            paylod.accessToken = My.Settings.token
            paylod.operationName = "houseBets"
            paylod.query = GqlS.socketHouseBet

            fmessage.id = idx
            fmessage.type = "start"
            fmessage.payload = paylod

            Me.chat_socket.Send(JsonConvert.SerializeObject(fmessage))
        Catch ex As Exception
        End Try
    End Sub

    Dim error_attemp As Integer = 1
    ''' <summary>
    ''' Sends the rotate-seed query with a client seed of Nothing. A successful response shows
    ''' either its first error or "Seed change" in the status bar. Button7 is enabled again after
    ''' the Try block, so it comes back even when the request fails.
    ''' </summary>
    Public Async Sub changeSeed()
        Dim resp As StakeResponse
        Try
            Dim bet_req As New StakeRequest With {.query = GqlS.rotateSeed}
            bet_req.changeClientSeed(Nothing)

            resp = Await bet_req.execute

            If resp.Success Then
                If resp.errors.Count > 0 Then
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", resp.errors.First.message))
                Else
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Seed change"))
                End If
            End If
        Catch ex As Exception
        End Try

        Call enabledControl(Me.Button7, True)
    End Sub

    ''' <summary>
    ''' Loads the user with the initialize-user query. On success the whole user replaces
    ''' current_user, the balance list fills ComboBox3 and the game buttons become enabled, while
    ''' the token box is locked.
    ''' </summary>
    Public Async Sub doLogin()
        Dim resp As StakeResponse
        _from_chat_close = False

        Try
            Dim bet_req As New StakeRequest With {.query = GqlS.initializeUser}
            bet_req.InitializeUser()

            resp = Await bet_req.execute

            My.Settings.last_pattern = Me.TextBox1.Text
            If resp.Success Then
                Try
                    ' Balances are copied before the whole user is replaced. If the selected index
                    ' is out of range, the inner Catch logs the error and login still completes.
                    current_user.balances = resp.User.balances
                    _user_balance = current_user.balances(_selected_balance_idx).available.amount * 100000000
                    current_user = resp.User
                Catch ex As Exception
                    Console.WriteLine(ex.ToString)
                End Try

                is_connected = True
                Call changeTextControl(Me, String.Format("HiLoBot - {0}", current_user.name))
                Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Logged in"))
                Call BalanceControl(Me.ComboBox3, current_user.balances, _selected_balance_idx, False)
                Call changeTextControl(Button8, "Logout")

                Call enabledControl(Button1, True)
                Call enabledControl(Button2, True)
                Call enabledControl(Button3, True)
                Call enabledControl(Button4, True)
                Call enabledControl(Button5, True)
                Call enabledControl(Button6, True)
                Call enabledControl(Button7, True)
                Call enabledControl(Button8, True)
                Call enabledControl(Me.TextBox2, False)

                logged_in = True
            Else
                is_connected = False
                logged_in = False
                Call enabledControl(Button8, True)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Asks for current_game's bet iid again and again until a response carries data. Responses
    ''' without data, or unsuccessful ones, start the next pass straight away. The "house:" prefix
    ''' is removed from the stored iid.
    ''' </summary>
    Private Async Function GetIIDLoop() As Task
        Dim resp As StakeResponse
        Try
            Dim _continue As Boolean = True
            While _continue = True
                Dim bet_req As New StakeRequest With {.query = GqlS.betIID}
                bet_req.GetUiid(current_game.id)

                resp = Await bet_req.execute

                If resp.Success Then
                    ' Removing every bracket lets a response wrapped in an array parse as a single
                    ' object.
                    Dim u As messagePayload = JsonConvert.DeserializeObject(Of messagePayload)(resp.RawContent.Replace("[", "").Replace("]", ""))
                    If u.data IsNot Nothing Then
                        current_game.iid = u.data.bet.iid.Replace("house:", "")
                        Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Logged in"))

                        _continue = False
                    Else
                        Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", "Too many request"))
                    End If
                End If
            End While
        Catch ex As Exception
        End Try
    End Function

    Private Async Sub copyCtrl(sender As Object, e As EventArgs) Handles copyMenu.Click
        Try
            Await copyBetId()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the iid of the logged bet and copies it with a "casino:" prefix in place of
    ''' "house:", so "house:123" becomes "casino:123".
    ''' </summary>
    Private Async Function copyBetId() As Task
        Dim resp As StakeResponse
        Try
            If _bet_id_log IsNot Nothing Then
                Dim bet_req As New StakeRequest With {.query = GqlS.betIID}
                bet_req.GetUiid(_bet_id_log)

                resp = Await bet_req.execute

                If resp.Success Then
                    Dim u As messagePayload = JsonConvert.DeserializeObject(Of messagePayload)(resp.RawContent.Replace("[", "").Replace("]", ""))
                    If u.data IsNot Nothing Then
                        Clipboard.Clear()
                        Clipboard.SetText(String.Format("casino:{0}", u.data.bet.iid.Replace("house:", "")))
                        MessageBox.Show(Me.ListView1, "Bet ID Copied", "Information")
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' Cleared on every path, so a later menu click cannot reuse an old row.
        _bet_id_log = Nothing
    End Function

    ''' <summary>
    ''' Fetches the user again but replaces only the balances, then shows the selected one with the
    ''' same truncation to 8 decimals as ComboBox3.
    ''' </summary>
    Private Async Function UpdateBalance() As Task
        Dim resp As StakeResponse
        Try
            Dim bet_req As New StakeRequest With {.query = GqlS.initializeUser}
            bet_req.InitializeUser()

            resp = Await bet_req.execute

            If resp.Success Then
                current_user.balances = resp.User.balances
                Call changeTextControl(Me.Label3, String.Format(": {0} {1}", FormatNumber(Math.Truncate((current_user.balances(_selected_balance_idx).available.amount * 100000000)) * 0.00000001, 8), _currency.ToUpper))
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' obj1 is a three-element array of card, amount and guess. The stake sent is cur_bet times
    ''' 0.00000001, so 10000 units are sent as 0.0001.
    ''' </summary>
    Private Async Sub HiLoBet(obj1 As Object)
        Dim resp As StakeResponse

        Try
            Dim _card As HiLoCard = obj1(0)
            Dim _amount As Double = obj1(1)
            Dim _guess As String = obj1(2)

            Dim bet_req As New StakeRequest With {.query = GqlS.hiloBet}
            bet_req.HiLoBet((cur_bet * 0.00000001), _guess, _card, _currency)

            resp = Await bet_req.execute
            If resp.Success Then
                If resp.errors.Count > 0 Then
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", resp.errors.First.message))
                    If _first_card Then
                        _first_card = True
                    End If
                    _auto_bet = False
                    Call enabledControl(Button1, True)
                    Call enabledControl(Button2, True)
                    Call enabledControl(Button3, True)
                    Call enabledControl(Button4, True)
                    Call enabledControl(Button5, True)
                Else
                    ' The bet opens the game from the chosen card, and the same guess is then sent
                    ' as the first round.
                    HiLoNextGuess(_guess)
                End If
            Else
                If resp.errors.Count > 0 Then
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", resp.errors.First.message))
                End If
                ' An unsuccessful response is retried with the same arguments after DoNothing(5,
                ' 1000), and this repeats until a request succeeds.
                DoNothing(5, 1000)
                HiLoBet(obj1)
            End If

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends one guess for the active game. In auto mode sabarBos is called first with
    ''' NumericUpDown5's value. A clean response goes to HiLoResponse, errors end auto mode and give
    ''' the buttons back, and an unsuccessful response is retried like HiLoBet.
    ''' </summary>
    Private Async Sub HiLoNextGuess(guess As String)
        Dim resp As StakeResponse
        Try
            If _auto_bet Then sabarBos(Me.NumericUpDown5.Value)

            Dim bet_req As New StakeRequest With {.query = GqlS.hiloNext}
            bet_req.hiloNextGuess(guess)

            resp = Await bet_req.execute

            If resp.Success Then
                If resp.errors.Count > 0 Then
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", resp.errors.First.message))
                    If _first_card Then
                        _first_card = True
                    End If
                    _auto_bet = False
                    Call enabledControl(Button1, True)
                    Call enabledControl(Button2, True)
                    Call enabledControl(Button3, True)
                    Call enabledControl(Button4, True)
                    Call enabledControl(Button5, True)

                Else
                    HiLoResponse(resp.HiLoNext)
                End If
            Else
                If resp.errors.Count > 0 Then
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", resp.errors.First.message))
                End If
                DoNothing(5, 1000)
                HiLoNextGuess(guess)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cashes out the active game and passes the settled bet to HiLoResponse, which logs it and
    ''' updates the session totals. Each exit path gives the buttons back.
    ''' </summary>
    Private Async Sub HiLoCashout()
        Dim resp As StakeResponse
        Try
            Dim _rounds As List(Of MyRounds) = JsonConvert.DeserializeObject(Of List(Of MyRounds))(JsonConvert.SerializeObject(current_game.state.rounds))

            Dim _can_co As Boolean = False
            For Each rv In _rounds
                ' Cashout needs at least one round that was not a skip. Otherwise the method
                ' gives the buttons back and returns before any request.
                If (rv.guess.ToLower <> "skip") Then _can_co = True
            Next

            If _rounds.Count = 0 Or _can_co = False Then
                Call enabledControl(Button1, True)
                Call enabledControl(Button2, True)
                Call enabledControl(Button3, True)
                Call enabledControl(Button4, True)
                Call enabledControl(Button5, True)
                Exit Sub
            End If

            Dim bet_req As New StakeRequest With {.query = GqlS.hiloCashout}
            bet_req.hiloCashout()

            resp = Await bet_req.execute

            If resp.Success Then
                If resp.errors.Count > 0 Then
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", resp.errors.First.message))
                    If _first_card Then
                        _first_card = True
                    End If
                    _auto_bet = False
                    Call enabledControl(Button1, True)
                    Call enabledControl(Button2, True)
                    Call enabledControl(Button3, True)
                    Call enabledControl(Button4, True)
                    Call enabledControl(Button5, True)

                Else
                    HiLoResponse(resp.HiLoCashout)
                End If
            Else
                If resp.errors.Count > 0 Then
                    Me.StatusStrip1.Invoke(Sub() Me.ToolStripStatusLabel1.Text = String.Format("Status: {0}", resp.errors.First.message))
                End If
                Call enabledControl(Button1, True)
                Call enabledControl(Button2, True)
                Call enabledControl(Button3, True)
                Call enabledControl(Button4, True)
                Call enabledControl(Button5, True)
            End If
        Catch ex As Exception
            ' A game that has no rounds yet (none was played) throws above.
            Call enabledControl(Button1, True)
            Call enabledControl(Button2, True)
            Call enabledControl(Button3, True)
            Call enabledControl(Button4, True)
            Call enabledControl(Button5, True)
        End Try
    End Sub

    ''' <summary>
    ''' Handles every game result. It refreshes the balance, draws the cards, shows the payout and
    ''' replaces current_game. For a finished game it also updates the session totals, and in auto
    ''' mode it decides whether to keep going.
    ''' </summary>
    Private Async Sub HiLoResponse(res As Bet)
        Try
            If res.active Then
                If (res.state.rounds.Count > 0) Then
                    _first_card = False
                End If
            End If

            Await UpdateBalance()
            Dim r As List(Of MyRounds) = JsonConvert.DeserializeObject(Of List(Of MyRounds))(JsonConvert.SerializeObject(res.state.rounds))
            cardDisplay(LinkLabel1, res)

            ' Profit is amount times multiplier minus amount, so 0.0001 at 1.5x shows 0.00005000.
            Call changeTextControl(Me.Label10, String.Format("Payout : {0}x ({1})", FormatNumber(r.Last.payoutMultiplier, 2), FormatNumber((res.amount * r.Last.payoutMultiplier) - res.amount, 8)))
            current_game = res
            current_game.state.win = False
            ' Only a multiplier above 1 counts as a win here.
            If (current_game.payoutMultiplier > 1) Then
                current_game.state.win = True
            End If

            ' Widens the card panel to fit the drawn cards. It then sets the scroll position to
            ' twice the current horizontal scroll value plus 50, which keeps the newest card in
            ' view.
            Me.Panel1.Invoke(Sub()
                                 Me.Panel1.Width = LinkLabel1.Width + 20

                                 Dim _left As Integer = FlowLayoutPanel1.HorizontalScroll.Value + FlowLayoutPanel1.HorizontalScroll.Value + 50
                                 Me.FlowLayoutPanel1.AutoScrollPosition = New Point(_left, 0)
                             End Sub)

            ' A finished game opens a fresh one on the next action. Totals are kept in units: a
            ' stake of 0.0001 with a payout of 0 adds 10000 to wagering, takes 10000 from profit
            ' and adds 10000 to the lost amount, whose highest value is kept in
            ' biggest_lose_amount.
            If current_game.active = False Then
                _first_card = True
                addToLog(lvLogs, current_game, 2000)

                sess_roll += 1
                sess_wagering += current_game.amount * 100000000
                sess_profit += (current_game.payout - current_game.amount) * 100000000
                sess_lost_amounts -= (current_game.payout - current_game.amount) * 100000000

                If sess_lost_amounts > biggest_lose_amount Then
                    biggest_lose_amount = sess_lost_amounts
                End If

                ' Each finished game raises the local nonce by one.
                _server_seed.nonce += 1

                Call changeTextControl(Me.Label4, String.Format(": {0} {1}", FormatNumber((sess_profit * 0.00000001), 8), _currency.ToUpper))
            End If

            ' After each loss the streak grows, and on every NumericUpDown3-th loss in a row the
            ' stake is multiplied by NumericUpDown2. With 2 and 2 and a base of 10000, the second
            ' loss raises the stake to 20000 and the fourth to 40000. A win only clears the streak
            ' and leaves cur_bet at its raised value.
            If _auto_bet Then
                If Not current_game.active Then
                    If Not current_game.state.win Then
                        sess_lose_strike += 1

                        If sess_lose_strike Mod Me.NumericUpDown3.Value = 0 Then
                            cur_bet = cur_bet * Me.NumericUpDown2.Value
                        End If
                    Else
                        sess_lose_strike = 0
                    End If

                    ' Auto mode stops when the next stake would be more than the available balance
                    ' in units.
                    If (cur_bet > (current_user.balances(_selected_balance_idx).available.amount * 100000000)) Then
                        _auto_bet = False
                        _first_card = True
                        Call changeTextControl(Me.Button5, "Pause On Pattern")
                        Call enabledControl(Button1, True)
                        Call enabledControl(Button2, True)
                        Call enabledControl(Button3, True)
                        Call enabledControl(Button4, True)
                        Call enabledControl(Button5, True)

                        Exit Sub
                    End If
                End If

                ' Goes on with the pattern. While a game is open, the next index comes from its
                ' round count.
                autoBet(0)
            ElseIf _auto_bet = False Then
                Call changeTextControl(Me.Button5, "Pause On Pattern")
                Call enabledControl(Button1, True)
                Call enabledControl(Button2, True)
                Call enabledControl(Button3, True)
                Call enabledControl(Button4, True)
                Call enabledControl(Button5, True)

            End If

        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

End Class
