' Shared state and helpers for a WinForms betting client: module-level fields hold the session,
' seeds, bet statistics and list views, while the Subs below update controls from any thread. Each
' control helper checks InvokeRequired and, when called off the UI thread, re-queues itself
' through BeginInvoke with a matching delegate, so the real update always runs on the thread that
' owns the control. addToLog turns a Bet into a one-line summary whose format depends on the game.
' The hashing and token functions turn HMAC-SHA256 digests into integers, and nums_to_mine_array
' maps those integers to tile numbers. The random helpers seed MTRandom from an HMAC-SHA512 of a
' random string keyed by the current time, and the payout helpers search step by step for a
' multiplier or base bet that covers a loss.
Imports System.Net.NetworkInformation
Imports System.Text
Imports Newtonsoft.Json
Imports System.IO
Imports System.Security.Cryptography
Imports System.Math
Imports System.Globalization
Imports System.Numerics
Imports System.Runtime.InteropServices

''' <summary>
''' Every Public field here is global to the application, so any form or thread reading or writing
''' it shares one copy, with no locking.
''' </summary>
Module Functions
    Public _selected_balance_idx As Integer = 0
    Public main_window_pos_x, main_window_pos_y, simple_window_pos_x, simple_window_pos_y As Integer
    Public mainView As New Form

    Public _currency As String = "btc"
    ''' <summary>
    ''' Read as a 25-tile grid with five tiles per row and tiles numbered from 1, these four arrays
    ''' are the first two rows, the last two rows, the two left columns and the two right columns.
    ''' </summary>
    Public mines_zone_top() As Integer = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
    Public mines_zone_bottom() As Integer = {16, 17, 18, 19, 20, 21, 22, 23, 24, 25}
    Public mines_zone_left() As Integer = {1, 2, 6, 7, 11, 12, 16, 17, 21, 22}
    Public mines_zone_right() As Integer = {4, 5, 9, 10, 14, 15, 19, 20, 24, 25}

    Public recalculateInProccess As Boolean = False
    Public lvMines As New ListView
    Public lvPlinko As New ListView
    Public lvGames As New ListView
    Public lvKeno As New ListView
    Public lvLogs As New ListView

    ''' <summary>
    ''' -1 means no row is picked; any other value is an index into the matching list view.
    ''' </summary>
    Public _idx_mines_pick As Int32 = -1
    Public _idx_plinko_pick As Int32 = -1

    Public _server_seed As New Seeds
    Public _client_seed As New Seeds
    Public _previous_seed As New Seeds

    Public current_user As New User
    Public current_game As New Bet

    Public bot_stopped As Boolean = True
    Public logged_in As Boolean = False
    Public first_roll As Boolean = False
    Public _start_to_bet As Boolean = True
    Public default_title As String = "Stake - mines"

    Public base_bet As Double
    Public cur_bet As Double

    Public sess_lost_amounts As Double
    Public sess_profit As Double
    Public biggest_lose_amount As Double

    Public stop_on_profit As Double
    Public tip_amount_to As Double
    Public sess_wagering As Double

    Public sess_tie, sess_tie_strike As Integer
    Public sess_roll, sess_win, sess_lost, sess_win_strike, sess_lose_strike As Integer
    Public biggest_win_strikes, biggest_lose_strikes As Integer
    Public def_tile_pick, current_tile_pick As Integer
    Public second_remaining As Integer
    Public seed_sess_roll As Integer

    Public _elapsed_time As UInt32 = 0
    Public logView As New ListView
    ''' <summary>
    ''' Declared WithEvents so that Handles clauses elsewhere can bind to the Elapsed events of
    ''' these timers.
    ''' </summary>
    Public WithEvents _rest_timer As New System.Timers.Timer
    Public WithEvents _kurs_timer As New System.Timers.Timer
    Public lastKursTimer As Long

    Public _hash As String = ""
    Public bet_lists As New List(Of Bet)
    Public card_display_text As String = String.Empty

    ''' <summary>
    ''' Unlike the helpers below, this waits for the action: control.Invoke blocks the caller until
    ''' the UI thread has run it, while BeginInvoke only queues the work and returns at once.
    ''' </summary>
    Public Sub Invoke(control As Control, action As Action)
        If control.InvokeRequired Then
            control.Invoke(New MethodInvoker(Sub() action.Invoke), Nothing)
        Else
            action.Invoke()
        End If
    End Sub

    ''' <summary>
    ''' Each delegate matches the parameter list of one helper below, so the helper can pass itself
    ''' to BeginInvoke with its arguments in an object array of the same order.
    ''' </summary>
    Public Delegate Sub akTextControl(ctr As Control, text As String)
    Public Delegate Sub akEnableDisabledControl(ctr As Control, bool As Boolean)
    Public Delegate Sub akValueControl(ctr As NumericUpDown, value As Double)
    Public Delegate Sub akCheckedControl(ctr As CheckBox, bool As Boolean)
    Public Delegate Sub akCheckedRBControl(ctr As RadioButton, bool As Boolean)
    Public Delegate Sub akRainAddToLogControl(lf As ListView, obj As RainReceived, idx As Integer, limit As Integer)
    Public Delegate Sub akTipsAddToLogControl(lf As ListView, obj As TipLists, limit As Integer)
    Public Delegate Sub akVaultAddToLogControl(lf As ListView, obj As InfoBalance, limit As Integer)
    Public Delegate Sub akAddToLogControl(lf As ListView, obj As Bet, limit As Integer)
    Public Delegate Sub akclearListViewItemControl(lf As ListView)
    Public Delegate Sub akBalanceControl(ctr As ComboBox, balances As List(Of InfoBalance), idx As Integer, show_amount As Boolean)
    Public Delegate Sub akCardDisplay(ctr As LinkLabel, bet As Bet)

    ''' <summary>
    ''' Returns UTC milliseconds since the Unix epoch as text, which the random helpers use as an
    ''' HMAC key that changes every millisecond.
    ''' </summary>
    Public Function CurrentDate() As String
        Dim t As TimeSpan = DateTime.UtcNow - DateTime.Parse("1970/01/01 00:00:00", CultureInfo.InvariantCulture)
        Dim timeStamp As Double = t.TotalMilliseconds
        ' Assigning the Double to a Long rounds it to a whole number, so the string never has a
        ' fractional part.
        Dim timeStampInt As Long = timeStamp
        Return timeStampInt.ToString()
    End Function

    Public Sub enabledControl(ctr As Control, bool As Boolean)
        If (ctr.InvokeRequired) Then
            ctr.BeginInvoke(New akEnableDisabledControl(AddressOf enabledControl), {ctr, bool})
        Else
            ctr.Enabled = bool
        End If
    End Sub

    Public Sub checkedControl(ctr As CheckBox, bool As Boolean)
        If (ctr.InvokeRequired) Then
            ctr.BeginInvoke(New akCheckedControl(AddressOf checkedControl), {ctr, bool})
        Else
            ctr.Checked = bool
        End If
    End Sub

    Public Sub checkedRBControl(ctr As RadioButton, bool As Boolean)
        If (ctr.InvokeRequired) Then
            ctr.BeginInvoke(New akCheckedRBControl(AddressOf checkedRBControl), {ctr, bool})
        Else
            ctr.Checked = bool
        End If
    End Sub

    ''' <summary>
    ''' Fills the combo box with one entry per balance, in list order, then selects idx; with
    ''' show_amount off only the upper-case currency code is listed.
    ''' </summary>
    Public Sub BalanceControl(ctr As ComboBox, balances As List(Of InfoBalance), Optional idx As Integer = 0, Optional show_amount As Boolean = True)
        Try
            ' A call from a worker thread is queued on the UI thread and returns before the combo
            ' box changes.
            If (ctr.InvokeRequired) Then
                ctr.BeginInvoke(New akBalanceControl(AddressOf BalanceControl), {ctr, balances, idx, show_amount})
            Else
                ctr.Items.Clear()
                For Each obj As InfoBalance In balances
                    If show_amount = True Then
                        ' Multiplying by 1e8 and truncating drops digits past the eighth decimal
                        ' instead of rounding: 0.123456789 becomes 12345678.9, then 12345678, and
                        ' is shown as 0.12345678.
                        Dim amount = Truncate(obj.available.amount * 100000000)
                        ctr.Items.Add(String.Format("{0} {1}", obj.available.currency.ToUpper(), FormatNumber(amount * 0.00000001, 8)))
                    Else
                        ctr.Items.Add(String.Format("{0}", obj.available.currency.ToUpper()))
                    End If
                Next
                ' If idx is outside the list, this throws and the empty Catch swallows it, leaving
                ' the items filled but nothing selected.
                ctr.SelectedIndex = idx
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes the start card and every revealed round card as space-separated text, and turns each
    ''' card whose warna is "red" into a link coloured red, so those cards stand out from the rest.
    ''' </summary>
    Public Sub cardDisplay(ctr As LinkLabel, bet As Bet)
        If (ctr.InvokeRequired) Then
            ctr.BeginInvoke(New akCardDisplay(AddressOf cardDisplay), {ctr, bet})
        Else
            Try
                ' Each card is written as rank, suit and a trailing space; the positions below
                ' depend on that trailing space.
                Dim tt As String = bet.state.startCard.rank & bet.state.startCard.suit & " "
                Dim startPos As New List(Of Integer)
                Dim endPos As New List(Of Integer)

                If bet.state.startCard.warna = "red" Then
                    If bet.state.startCard.rank = "10" Then
                        endPos.Add(3)
                    Else
                        endPos.Add(2)
                    End If
                    ' Start of the card just appended: the text length minus the card's characters
                    ' and its space. With "10H" the text is "10H " (length 4), so the start is 4 -
                    ' (3 + 1) = 0 and the link length is 3.
                    startPos.Add(tt.Length - ((bet.state.startCard.rank & bet.state.startCard.suit).Length + 1))
                End If

                If bet.state.rounds IsNot Nothing Then
                    If bet.state.rounds.Count > 0 Then
                        For rx As Integer = 0 To bet.state.rounds.Count - 1
                            Dim CardObjArr As HiLoRevealed = bet.state.rounds(rx)
                            Dim nCard As Cards = CardObjArr.card
                            tt &= nCard.rank & nCard.suit & " "
                            If nCard.warna = "red" Then
                                ' For a second card "KD" the text becomes "10H KD " (length 7), so
                                ' the start is 7 - (2 + 1) = 4 and the link length is 2, because
                                ' only rank "10" has two characters.
                                startPos.Add(tt.Length - ((nCard.rank & nCard.suit).Length + 1))
                                If nCard.rank = "10" Then
                                    endPos.Add(3)
                                Else
                                    endPos.Add(2)
                                End If
                            End If
                        Next
                    End If
                End If
                ' The font and size are read before the text and links change and are put back
                ' after each link is added, so the label keeps the font and size it had before.
                Dim f As Font = ctr.Font
                Dim s As Size = ctr.Size

                ' The shown text is also kept in the shared card_display_text for other code to
                ' read.
                card_display_text = tt
                ctr.Text = tt
                ctr.Links.Clear()
                If startPos.Count > 0 Then
                    For sx As Integer = 0 To startPos.Count - 1
                        ' startPos and endPos are filled in pairs, so index sx gives the start and
                        ' length of the same card.
                        ctr.Links.Add(startPos(sx), endPos(sx))
                        ctr.Font = f
                        ctr.Size = s
                        ctr.LinkColor = Color.Red
                        ctr.DisabledLinkColor = Color.Red
                    Next
                End If

            Catch exp As Exception
                Console.WriteLine(exp.ToString)
            End Try
        End If
    End Sub

    Public Sub changeTextControl(ctr As Control, text As String)
        If (ctr.InvokeRequired) Then
            ctr.BeginInvoke(New akTextControl(AddressOf changeTextControl), {ctr, text})
        Else
            ctr.Text = text
        End If
    End Sub

    Public Sub changeValueControl(ctr As NumericUpDown, value As Double)
        If (ctr.InvokeRequired) Then
            ctr.BeginInvoke(New akValueControl(AddressOf changeValueControl), {ctr, value})
        Else
            ctr.Value = value
        End If
    End Sub

    ''' <summary>
    ''' Rain entries are inserted at the top, so the newest is first and, once over the limit, the
    ''' bottom (oldest) row is dropped.
    ''' </summary>
    Public Sub addToRainLog(lf As ListView, obj As RainReceived, Optional idx As Integer = -1, Optional limit As Integer = 2000)
        Try
            If lf.InvokeRequired Then
                lf.BeginInvoke(New akRainAddToLogControl(AddressOf addToRainLog), {lf, obj, idx, limit})
            Else
                Dim li_ft As New ListViewItem
                li_ft.Text = obj.room
                li_ft.SubItems.Add(obj.currency)
                li_ft.SubItems.Add(FormatNumber(obj.amount, 8))

                lf.Items.Insert(0, li_ft)
                If lf.Items.Count > limit Then lf.Items.RemoveAt(lf.Items.Count - 1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the rain and bet logs, tips are appended at the bottom, so when the limit is passed
    ''' the oldest row at index 0 is removed.
    ''' </summary>
    Public Sub addToTipLog(lf As ListView, obj As TipLists, Optional limit As Integer = 2000)
        Try
            If lf.InvokeRequired Then
                lf.BeginInvoke(New akTipsAddToLogControl(AddressOf addToTipLog), {lf, obj, limit})
            Else
                Dim li_ft As New ListViewItem
                li_ft.Text = obj.sendBy.name
                li_ft.SubItems.Add(FormatNumber(obj.amount, 8) & " " & obj.currency.ToUpper())

                lf.Items.Add(li_ft)
                If lf.Items.Count > limit Then lf.Items.RemoveAt(0)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same order as the tip log: the newest vault row goes at the bottom and the top row is
    ''' removed once the count passes the limit.
    ''' </summary>
    Public Sub addToVaultLog(lf As ListView, obj As InfoBalance, Optional limit As Integer = 2000)
        Try
            If lf.InvokeRequired Then
                lf.BeginInvoke(New akVaultAddToLogControl(AddressOf addToVaultLog), {lf, obj, limit})
            Else
                Dim li_ft As New ListViewItem
                li_ft.Text = obj.vault.currency
                li_ft.SubItems.Add(FormatNumber(obj.vault.amount, 8))

                lf.Items.Add(li_ft)
                If lf.Items.Count > limit Then lf.Items.RemoveAt(0)
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row per bet with the bet id, a result summary chosen by game, the wager, the
    ''' profit, and the game name, inserted at the top, with the bottom row removed once the count
    ''' passes the limit.
    ''' </summary>
    Public Sub addToLog(lf As ListView, obj As Bet, Optional limit As Integer = 2000)
        Try
            If lf.InvokeRequired Then
                lf.BeginInvoke(New akAddToLogControl(AddressOf addToLog), {lf, obj, limit})
            Else
                Dim li_ft As New ListViewItem
                li_ft.Text = obj.id

                ' Default summary of multiplier and raw result; dice and limbo replace it below,
                ' and the other branches add their own column, so this value is only used by those
                ' two games.
                Dim multi As String = String.Format("{0}x|{1}", FormatNumber(obj.payoutMultiplier, 2), obj.state.result)
                Dim spliter As String = "|"
                If obj.game = "dice" Or obj.game = "limbo" Then
                    spliter = "|"
                    ' The result is cut to two decimals, not rounded: 50.729 gives
                    ' Truncate(5072.9) = 5072, so 50.72 is shown.
                    multi = String.Format("{0}x|{1}", FormatNumber(obj.payoutMultiplier, 2), FormatNumber(Truncate(obj.state.result * 100) / 100, 2))
                    If obj.game = "dice" Then
                        spliter = obj.state.condition
                        ' For dice the condition sign joins result and target, e.g.
                        ' "1.98x|50.72>50.5".
                        multi = String.Format("{0}x|{1}{2}{3}", FormatNumber(obj.payoutMultiplier, 2), FormatNumber(Truncate(obj.state.result * 100) / 100, 2), spliter, obj.state.target)
                    End If
                    li_ft.SubItems.Add(multi)
                ElseIf obj.game = "wheel" Or obj.game = "mines" Then
                    li_ft.SubItems.Add(FormatNumber(obj.payoutMultiplier, 2) & "x")
                ElseIf obj.game.ToLower = "hilo" Then
                    Try
                        ' Builds "[multiplier] start card, card, card" from the start card and
                        ' every revealed round; any missing field falls to the Catch, which shows
                        ' only the multiplier.
                        Dim hilofield As String = String.Format("[{0}x] ", FormatNumber(obj.payoutMultiplier, 2)) & obj.state.startCard.rank & obj.state.startCard.suit & ", "
                        Dim idx As Integer = 0
                        If obj.state.rounds.Count > 0 Then
                            For Each cd As HiLoRevealed In obj.state.rounds
                                hilofield &= cd.card.rank & cd.card.suit & ", "
                                idx += 1
                            Next
                        End If
                        ' Cuts the trailing ", " left after the last card.
                        li_ft.SubItems.Add(hilofield.Substring(0, hilofield.Length - 2))
                    Catch ex As Exception
                        Console.WriteLine(ex.ToString)
                        li_ft.SubItems.Add(FormatNumber(obj.payoutMultiplier, 2) & "x")
                    End Try
                ElseIf obj.game.ToLower = "baccarat" Then
                    Try
                        Dim plxss As String = ""
                        Dim plxv1 As String = ""
                        Dim idxp As Integer = 0
                        Dim idxb As Integer = 0
                        ' Keeps a running baccarat-style total: 10, J, Q and K add 0, A adds 1,
                        ' other ranks add their face value, and 10 is taken off whenever the total
                        ' reaches 10. Cards 7 then 8 give 7, then 15, then 5.
                        For Each card As Cards In obj.state.playerCards
                            If card.rank = "J" Or card.rank = "Q" Or card.rank = "K" Or card.rank = "10" Then
                                idxp += 0
                            ElseIf card.rank = "A" Then
                                idxp += 1
                            Else
                                ' CInt assumes every other rank is a numeric string; a non-numeric
                                ' rank throws and the Catch drops the whole summary column for
                                ' this bet.
                                idxp += CInt(card.rank)
                            End If

                            If idxp >= 10 Then
                                idxp -= 10
                            End If

                            plxss &= card.rank & card.suit & ", "
                        Next
                        plxss = plxss.Substring(0, plxss.Length - 2)
                        plxss = String.Format("({0}) {1}", idxp, plxss)
                        For Each card As Cards In obj.state.bankerCards
                            If card.rank = "J" Or card.rank = "Q" Or card.rank = "K" Or card.rank = "10" Then
                                idxb += 0
                            ElseIf card.rank = "A" Then
                                idxb += 1
                            Else
                                idxb += CInt(card.rank)
                            End If

                            If idxb >= 10 Then
                                idxb -= 10
                            End If

                            plxv1 &= card.rank & card.suit & ", "
                        Next
                        plxv1 = plxv1.Substring(0, plxv1.Length - 2)
                        plxv1 = String.Format("({0}) {1}", idxb, plxv1)
                        ' Result: "[multiplier] (player total) cards|(banker total) cards".
                        li_ft.SubItems.Add("[" & FormatNumber(obj.payoutMultiplier, 2) & "] " & plxss & "|" & plxv1)
                    Catch ex As Exception
                    End Try
                ElseIf obj.game.ToLower = "blackjack" Then
                    Try
                        Dim multiset As String = String.Format("{0}x | ", FormatNumber(obj.payoutMultiplier, 2))
                        Dim idx As Integer = 0
                        ' The player hands are serialised to JSON and read back as List(Of
                        ' BlackJackHand), which gives a typed list whatever object
                        ' obj.state.player holds, as long as its JSON shape matches.
                        Dim Player As List(Of BlackJackHand) = JsonConvert.DeserializeObject(Of List(Of BlackJackHand))(JsonConvert.SerializeObject(obj.state.player))
                        For Each dl As BlackJackHand In Player
                            ' Each player hand is shown as "(value) cards" with space-separated
                            ' cards, followed by " | "; dealer cards below are comma-separated.
                            multiset &= String.Format("({0}) ", dl.value)
                            For Each cd As Cards In dl.cards
                                multiset &= cd.rank & cd.suit & " "
                            Next
                            multiset = multiset.Substring(0, multiset.Length - 1)
                            multiset &= " | "
                        Next
                        For Each dl As BlackJackHand In obj.state.dealer
                            multiset &= String.Format("({0}) ", dl.value)
                            For Each cd As Cards In dl.cards
                                multiset &= cd.rank & cd.suit & ", "
                            Next
                            multiset = multiset.Substring(0, multiset.Length - 2)
                        Next
                        li_ft.SubItems.Add(multiset)
                    Catch ex As Exception
                        li_ft.SubItems.Add(FormatNumber(obj.payoutMultiplier, 2) & "x")
                    End Try
                ElseIf obj.game.ToLower = "roulette" Then
                    multi = String.Format("{0}x|{1}", FormatNumber(obj.payoutMultiplier, 2), obj.state.result)
                    li_ft.SubItems.Add(multi)
                ElseIf obj.game.ToLower.IndexOf("poker") > -1 Then
                    Try
                        Dim ListCards As String = String.Format("[{0}x] ", FormatNumber(obj.payoutMultiplier, 2))
                        Dim idx As Integer = 0

                        For Each cd As Cards In obj.state.playerHand
                            ListCards &= cd.rank & cd.suit & ", "
                            idx += 1
                        Next
                        li_ft.SubItems.Add(ListCards.Substring(0, ListCards.Length - 2))
                    Catch ex As Exception
                        Console.WriteLine(ex.ToString)
                        li_ft.SubItems.Add(FormatNumber(obj.payoutMultiplier, 2) & "x")
                    End Try
                Else
                    li_ft.SubItems.Add(FormatNumber(obj.payoutMultiplier, 2) & "x")
                End If

                ' Wager is amount times amountMultiplier; profit is payout minus that wager.
                ' Amount 0.001, amountMultiplier 1 and payout 0.00198 give a wager of 0.00100000
                ' and a profit of 0.00098000.
                li_ft.SubItems.Add(FormatNumber(obj.amount * obj.amountMultiplier, 8))
                li_ft.SubItems.Add(FormatNumber(obj.payout - (obj.amount * obj.amountMultiplier), 8))
                ' This renames the game on the Bet object itself, so the caller's object reads
                ' "video poker" from here on.
                If obj.game.ToLower.IndexOf("poker") > -1 Then obj.game = "video poker"
                li_ft.SubItems.Add(obj.game.ToLower)
                If obj.state.win Then
                    li_ft.BackColor = Color.LightGreen
                Else
                    li_ft.BackColor = Color.LightPink
                End If

                If obj.game.ToLower = "dice" Then
                    ' Turning off item style lets each sub-item keep its own colour, so the result
                    ' column can be greyed below while the other cells show win or loss.
                    li_ft.UseItemStyleForSubItems = False
                    For sx As Integer = 1 To li_ft.SubItems.Count - 1
                        If obj.state.win Then
                            li_ft.SubItems(sx).BackColor = Color.LightGreen
                        Else
                            li_ft.SubItems(sx).BackColor = Color.LightPink
                        End If
                    Next
                    If obj.state.condition = ">" Then
                        ' With condition ">" and target 50.5, the result cell turns grey when the
                        ' result lies between 49.5 and 50.5.
                        If obj.state.result > (100 - obj.state.target) And obj.state.result < obj.state.target Then
                            li_ft.SubItems(1).BackColor = Color.LightGray
                        End If
                    Else
                        ' With the other condition and target 49.5, the cell turns grey when the
                        ' result lies between 49.5 and 50.5 as well.
                        If obj.state.result < (100 - obj.state.target) And obj.state.result > obj.state.target Then
                            li_ft.SubItems(1).BackColor = Color.LightGray
                        End If
                    End If

                End If

                lf.Items.Insert(0, li_ft)
                If lf.Items.Count > limit Then lf.Items.RemoveAt(lf.Items.Count - 1)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Clears every row, queued to the UI thread when needed; any failure is swallowed.
    ''' </summary>
    Public Sub clearListViewItem(lf As ListView)
        Try
            If lf.InvokeRequired Then
                lf.BeginInvoke(New akclearListViewItemControl(AddressOf clearListViewItem), {lf})
            Else
                lf.Items.Clear()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the lower-case hex digest of the UTF-8 bytes of hash_string for md5, sha1, sha256 or
    ''' sha512, case-insensitively. An md5 result is 32 characters and a sha256 result is 64.
    ''' </summary>
    Public Function hash_generator(hash_type As String, hash_string As String)
        Dim hash

        If hash_type.ToLower = "md5" Then
            hash = MD5.Create()
        ElseIf hash_type.ToLower = "sha1" Then
            hash = SHA1.Create()
        ElseIf hash_type.ToLower = "sha256" Then
            hash = SHA256.Create()
        ElseIf hash_type.ToLower = "sha512" Then
            hash = SHA512.Create()
        Else
            ' For an unknown type the user gets a message box and the function returns False, not
            ' a string, so callers that use the result as text receive "False".
            MsgBox("Unknown type of hash : " & hash_type, MsgBoxStyle.Critical)
            Return False
        End If

        ''convert the input text to array of bytes
        Dim hashData() As Byte
        Dim enc As New UTF8Encoding
        Dim dataToHash() As Byte = enc.GetBytes(hash_string)
        ''hash input text and save it to second byte array 
        hashData = hash.ComputeHash(dataToHash)

        Return PrintByteArray(hashData)
    End Function

    ''' <summary>
    ''' Writes each byte as two hex digits and lower-cases the result, so {&amp;H0A, &amp;HFF} gives
    ''' "0aff"; an empty array gives "".
    ''' </summary>
    Public Function PrintByteArray(ByVal array() As Byte)
        Dim x As String = ""
        Dim i As Integer
        For i = 0 To array.Length - 1
            x += array(i).ToString("X2")
        Next
        Return x.ToLower()
    End Function

    ''' <summary>
    ''' HMAC-SHA512 with the UTF-8 bytes of HachKey as key over the UTF-8 bytes of StringToHash,
    ''' returned as 128 lower-case hex characters.
    ''' </summary>
    Public Function HashString512(ByVal StringToHash As String, ByVal HachKey As String) As String
        Dim UTF8 As New System.Text.UTF8Encoding()

        Dim keyByte As Byte() = UTF8.GetBytes(HachKey)
        Dim messageBytes As Byte() = UTF8.GetBytes(StringToHash)
        Dim hash As New System.Security.Cryptography.HMACSHA512(keyByte)

        Dim hashmessage As Byte() = hash.ComputeHash(messageBytes)
        Dim hexahash As String = Replace(BitConverter.ToString(hashmessage), "-", "")
        Return hexahash.ToLower()
    End Function

    Public Function HashString256(ByVal StringToHash As String, ByVal HachKey As String) As String
        Dim ByteSourceText As Byte() = System.Text.Encoding.ASCII.GetBytes(StringToHash)
        Dim ByteHashKEY As Byte() = System.Text.Encoding.ASCII.GetBytes(HachKey)
        ' Here the first argument's ASCII bytes are the HMAC key and the second argument's bytes
        ' are the message being hashed.
        Dim Md5ShaEncrypt As New System.Security.Cryptography.HMACSHA256(ByteSourceText)
        Dim ByteHash As Byte() = Md5ShaEncrypt.ComputeHash(ByteHashKEY)

        Dim retval As String = PrintByteArray(ByteHash)
        Return retval.ToLower()
    End Function

    ''' <summary>
    ''' Turns an HMAC-SHA256 of message (keyed by secret) into eight integers and appends them to
    ''' pos_array, which is also the return value.
    ''' </summary>
    Public Function CreateToken(message As String, secret As String, pos_array As List(Of Integer), Optional xx As Integer = 2)
        ' A Nothing secret becomes an empty string, so the HMAC still gets a key.
        secret = If(secret, "")
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim messageBytes As Byte() = encoding.GetBytes(message)
        Dim keyBytes As Byte() = encoding.GetBytes(secret)
        Dim Count As Integer = 1 ''mengelompokkan array
        Dim Combined As Double = 0 ''untuk drop koma  pd saat membagi array
        Using cryptographer = New System.Security.Cryptography.HMACSHA256(keyBytes)
            Dim bytes As Byte() = cryptographer.ComputeHash(messageBytes)
            ' BitConverter.ToString gives "AB-CD-..." for the 32 digest bytes, so splitting on "-"
            ' yields 32 two-digit hex strings, and "&H" & item converts each to 0 to 255.
            For Each item As String In BitConverter.ToString(bytes).Split("-"c)
                Dim decive As Integer = "&H" & item
                ' Every group of four bytes forms a fraction b1/256 + b2/256^2 + b3/256^3 +
                ' b4/256^4, which is always at least 0 and below 1.
                Combined += decive / Pow(256, Count) ''drop koma dengan membagi dengan 256 pangkat 1,2,3,4
                If Count Mod 4 = 0 Then ''kelipatan 4
                    ' The fraction times xx is cut at the "." of its string form, which keeps only
                    ' the integer part. Bytes 80 00 00 00 (hex) give 0.5, and with xx = 2 that is
                    ' 1.0, so 1 is added.
                    Dim iTpos As Integer = CInt(((Combined * xx).ToString.Split(".")).First())
                    pos_array.Add(iTpos)
                    ' Count goes back to 0 here and the Count += 1 below makes it 1, so the next
                    ' byte starts a new group.
                    Count = 0
                    Combined = 0
                    ' xx drops by one after each group, so with the default of 2 the eight groups
                    ' are scaled by 2, 1, 0, -1 and so on down to -5.
                    xx -= 1
                End If
                Count += 1
            Next

            Return pos_array
        End Using
    End Function

    ''' <summary>
    ''' Same digest-to-integer steps as CreateToken, appending eight values to pos_array, but it
    ''' returns the final xx, which is the starting xx minus 8.
    ''' </summary>
    Public Function CreateTokenKeno(message As String, secret As String, pos_array As List(Of Integer), Optional xx As Integer = 2)
        secret = If(secret, "")
        Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim messageBytes As Byte() = encoding.GetBytes(message)
        Dim keyBytes As Byte() = encoding.GetBytes(secret)
        Dim Count As Integer = 1 ''mengelompokkan array
        Dim Combined As Double = 0 ''untuk drop koma  pd saat membagi array
        Using cryptographer = New System.Security.Cryptography.HMACSHA256(keyBytes)
            Dim bytes As Byte() = cryptographer.ComputeHash(messageBytes)
            For Each item As String In BitConverter.ToString(bytes).Split("-"c)
                Dim decive As Integer = "&H" & item
                Combined += decive / Pow(256, Count) ''drop koma dengan membagi dengan 256 pangkat 1,2,3,4
                If Count Mod 4 = 0 Then ''kelipatan 4
                    Dim iTpos As Integer = CInt(((Combined * xx).ToString.Split(".")).First())
                    pos_array.Add(iTpos)
                    Count = 0
                    Combined = 0
                    xx -= 1
                End If
                Count += 1
            Next

            Return xx
        End Using
    End Function

    ''' <summary>
    ''' Runs the CreateToken steps three times, with keys "cs:nonce:0", "cs:nonce:1" and
    ''' "cs:nonce:2" over the same message, so 24 integers are appended to pos_array.
    ''' </summary>
    Public Function CreateMinesToken(message As String, cs As String, nonce As Integer, pos_array As List(Of Integer), Optional xx As Integer = 2)
        For c As Integer = 0 To 2
            ' With cs "abc" and nonce 5 the three keys are "abc:5:0", "abc:5:1" and "abc:5:2".
            Dim test As String = String.Format("{0}:{1}:{2}", cs, nonce, c)
            Dim encoding As System.Text.Encoding = System.Text.Encoding.ASCII
            Dim messageBytes As Byte() = encoding.GetBytes(message)
            Dim keyBytes As Byte() = encoding.GetBytes(test)
            Dim Count As Integer = 1 ''mengelompokkan array
            Dim Combined As Double = 0 ''untuk drop koma  pd saat membagi array
            Using cryptographer = New System.Security.Cryptography.HMACSHA256(keyBytes)
                Dim bytes As Byte() = cryptographer.ComputeHash(messageBytes)
                For Each item As String In BitConverter.ToString(bytes).Split("-"c)
                    Dim decive As Integer = "&H" & item
                    Combined += decive / Pow(256, Count) ''drop koma dengan membagi dengan 256 pangkat 1,2,3,4
                    If Count Mod 4 = 0 Then ''kelipatan 4
                        Dim iTpos As Integer = CInt(((Combined * xx).ToString.Split(".")).First())
                        pos_array.Add(iTpos)
                        Count = 0
                        Combined = 0
                        ' xx is not reset between the three passes, so the scale keeps falling
                        ' across all 24 values.
                        xx -= 1
                    End If
                    Count += 1
                Next
            End Using
        Next

        Return pos_array
    End Function

    ''' <summary>
    ''' Parses with Int32.TryParse and returns 0 for anything that fails, so "abc" and "0" give the
    ''' same result.
    ''' </summary>
    Public Function ConvertToInteger(ByVal input As String) As Integer
        Dim val As Integer = 0
        Int32.TryParse(input, val)
        Return val
    End Function

    ''' <summary>
    ''' Draws tiles without replacement: each number picks a position in what is left of 0 to 24,
    ''' that tile plus one goes into the result, and it is removed from the pool. Numbers {3, 3}
    ''' give tile 4, then position 3 of 0,1,2,4,... which is 4, so tile 5.
    ''' </summary>
    Public Function nums_to_mine_array(nums As List(Of Integer))
        Dim tamp_nums As New List(Of String)()
        Dim tamp_minus As New List(Of String)()
        Dim idx_minus As New List(Of String)()
        Try
            For x As Integer = 0 To 24
                tamp_nums.Add(x)
            Next
            For i As Integer = 0 To nums.Count - 1
                Try
                    ' An index past the end of the shrinking pool throws, and the inner Catch
                    ' skips that number alone, so the result can hold fewer entries than nums.
                    idx_minus.Add(tamp_nums(nums(i)) + 1)
                    tamp_nums.RemoveAt(nums(i))
                Catch ex As Exception
                End Try

            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        Return idx_minus
    End Function

    ''' <summary>
    ''' Same draw without replacement as nums_to_mine_array, but the results stay zero-based and the
    ''' pool is 0 to ttl inclusive, which is 25 entries by default.
    ''' </summary>
    Public Function nums_to_mine_array2(nums As List(Of Integer), Optional ttl As Integer = 24)
        Dim tamp_nums As New List(Of String)()
        Dim tamp_minus As New List(Of String)()
        Dim idx_minus As New List(Of String)()
        Try
            For x As Integer = 0 To ttl
                tamp_nums.Add(x)
            Next
            For i As Integer = 0 To nums.Count - 1
                Try
                    idx_minus.Add(tamp_nums(nums(i)))
                    tamp_nums.RemoveAt(nums(i))
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try

        Return idx_minus
    End Function

    ''' <summary>
    ''' Returns a value drawn from the range one to two by MTRandom's genrand_intRange, divided by
    ''' 100; any exception gives 0.
    ''' </summary>
    Public Function GenRand(one As Double, two As Double) As Double
        Try
            ' The seed text is an HMAC-SHA512 of the SHA-256 of a random string, keyed by the
            ' current millisecond time, so each call seeds from new input.
            Dim miHash As String = HashString512(hash_generator("sha256", randomString(20)), CurrentDate)
            ' The 128-character hex digest has its middle taken: 128 / 2 - 4 = 60, so characters
            ' 60 to 67 are used, which is eight hex digits and fits a UInt32.
            Dim miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
            Dim hexValue = "&H" & miHash1
            Dim decValue As UInt32 = hexValue
            Dim r = New MTRandom(decValue)
            Dim seed As UInt32 = decValue
            r.init_genrand(seed)
            Dim nbr = r.genrand_intRange(one, two)
            Return nbr / 100
        Catch ex As Exception
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Seeds MTRandom the same way as GenRand, takes genrand_real1 times 100 and rounds it to two
    ''' decimals, so 0.12345 gives 12.35. On error the result is 0.
    ''' </summary>
    Public Function randomOdds() As Double
        Dim nbr As Double = 0
        Try

            Dim miHash As String = HashString512(hash_generator("sha256", randomString(20)), CurrentDate)
            Dim miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
            Dim hexValue = "&H" & miHash1
            Dim decValue As UInt32 = hexValue
            Dim r = New MTRandom(decValue)
            Dim seed As UInt32 = decValue
            r.init_genrand(seed)
            Dim ss As Double = r.genrand_real1()
            nbr = FormatNumber(ss * 100, 2)
        Catch ex As Exception
        End Try

        Return nbr
    End Function

    ''' <summary>
    ''' Draws genrand_real1 times deviner and keeps its integer part, reseeding and drawing again
    ''' until the value is within min to max inclusive.
    ''' </summary>
    Public Function RandNumberRange(min As Integer, max As Integer, Optional deviner As Integer = 100) As UInt32
        Dim nbr As UInt32 = min
        Try
            Dim miHash As String = HashString512(hash_generator("sha256", randomString(20)), CurrentDate)
            Dim miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
            Dim hexValue = "&H" & miHash1
            Dim decValue As UInt32 = hexValue
            Dim r = New MTRandom(decValue)
            Dim seed As UInt32 = decValue
            r.init_genrand(seed)
            Dim ss As Double = r.genrand_real1()
            ' The value is formatted to two decimals and cut at the culture's decimal separator,
            ' which keeps the integer part: 0.4567 with deviner 100 gives "45.67", then 45.
            nbr = CInt(FormatNumber(ss * deviner, 2).Split(DecimalSeparator)(0))
            While nbr < min Or nbr > max
                miHash = HashString512(hash_generator("sha256", randomString(20)), CurrentDate)
                miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
                hexValue = "&H" & miHash1
                decValue = hexValue
                r = New MTRandom(decValue)
                seed = decValue
                r.init_genrand(seed)
                ss = r.genrand_real1()
                nbr = CInt(FormatNumber(ss * deviner, 2).Split(DecimalSeparator)(0))
            End While
        Catch ex As Exception
        End Try

        Return nbr
    End Function

    ''' <summary>
    ''' The first draw is seeded from HMAC-SHA512 of ss keyed by cs, so the same pair always gives
    ''' the same first value; only when that value is outside min to max do the retries switch to
    ''' time-based random seeds, which cannot be repeated.
    ''' </summary>
    Public Function RandNumberRange2(min As Integer, max As Integer, Optional deviner As Integer = 100, Optional ss As String = Nothing, Optional cs As String = Nothing) As Double
        Dim nbr As Double = min
        Try
            Dim miHash As String = HashString512(ss, cs)
            Dim miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
            Dim hexValue = "&H" & miHash1
            Dim decValue As UInt32 = hexValue
            Dim r = New MTRandom(decValue)
            Dim seed As UInt32 = decValue
            r.init_genrand(seed)
            Dim s1 As Double = r.genrand_real1()
            ' Unlike RandNumberRange, the two-decimal value is kept, so 0.4567 gives 45.67.
            nbr = FormatNumber(s1 * deviner, 2)
            While nbr < min Or nbr > max
                miHash = HashString512(hash_generator("sha256", randomString(20)), CurrentDate)
                miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
                hexValue = "&H" & miHash1
                decValue = hexValue
                r = New MTRandom(decValue)
                seed = decValue
                r.init_genrand(seed)
                s1 = r.genrand_real1()
                nbr = FormatNumber(s1 * deviner, 2)
            End While
        Catch ex As Exception
        End Try
        Return nbr
    End Function

    ''' <summary>
    ''' One draw seeded only from ss and cs, so it is repeatable for the same pair. There is no
    ''' range check here; min is returned only when an exception occurs.
    ''' </summary>
    Public Function RandNumberRange3(min As Integer, max As Integer, Optional deviner As Integer = 100, Optional ss As String = Nothing, Optional cs As String = Nothing) As Double
        Dim nbr As Double = min
        Try
            Dim miHash As String = HashString512(ss, cs)
            Dim miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
            Dim hexValue = "&H" & miHash1
            Dim decValue As UInt32 = hexValue
            Dim r = New MTRandom(decValue)
            Dim seed As UInt32 = decValue
            r.init_genrand(seed)
            Dim s1 As Double = r.genrand_real1()
            nbr = FormatNumber(s1 * deviner, 2)
        Catch ex As Exception
        End Try
        Return nbr
    End Function

    ''' <summary>
    ''' Returns an integer from the lower bound up to, but not including, the upper bound, using
    ''' System.Random seeded from an HMAC-SHA512 of a random string keyed by the time.
    ''' RandomNumber5(10) gives 0 to 9.
    ''' </summary>
    Public Function RandomNumber5(MaxNumber As Integer, Optional MinNumber As Integer = 0) As Integer
        Dim miHash As String = HashString512(randomString(20), CurrentDate)
        Dim miHash1 = miHash.Substring(miHash.Length / 2 - 4, 8)
        Dim hexValue = "&H" & miHash1
        Dim decValue As UInt32 = hexValue
        ' A seed of more than nine decimal digits is cut to its first nine so it fits the Int32
        ' seed of Random: 4000000000 becomes 400000000.
        If decValue.ToString.Length > 9 Then
            decValue = decValue.ToString.Substring(0, 9)
        End If
        Dim newRandom As New Random(decValue)

        ' The bounds are swapped when given in the wrong order, so RandomNumber5(0, 10) and
        ' RandomNumber5(10, 0) behave the same.
        If MinNumber > MaxNumber Then
            Dim t As Integer = MinNumber
            MinNumber = MaxNumber
            MaxNumber = t
        End If

        Return newRandom.Next(MinNumber, MaxNumber)
    End Function

    ''' <summary>
    ''' Joins numKeys results of RandomKeyGenerator.Generate, set up with letters, digits and
    ''' KeyChars = 12.
    ''' </summary>
    Public Function randomString(Optional numKeys As Integer = 20) As String
        Dim _key As String = ""
        Dim kg As New RandomKeyGenerator()
        kg.KeyLetters = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
        kg.KeyNumbers = "0123456789"
        kg.KeyChars = 12

        For i As Integer = 1 To numKeys
            _key &= kg.Generate()
        Next
        Return _key
    End Function

    ''' <summary>
    ''' Formats 0.5 with the current culture and takes its second character, which is "." or ","
    ''' depending on regional settings.
    ''' </summary>
    Public Function DecimalSeparator() As String
        ' Returns the decimal separator
        DecimalSeparator = Mid$(CStr(0.5), 2, 1)
    End Function

    ''' <summary>
    ''' Runs milliseconds / 10 + 1 passes of 10 ms, so the wait is roughly that long.
    ''' Example: 1000 gives 101 passes, about 1010 ms. It ends early once bot_stopped is set.
    ''' </summary>
    Public Sub sabarBos(ByVal milliseconds As Integer)
        For i As Integer = 0 To milliseconds / 10
            Threading.Thread.Sleep(10)
            ' DoEvents keeps the form responsive during the wait, which also lets UI handlers set
            ' bot_stopped so the loop can see it.
            Application.DoEvents()
            If bot_stopped Then Exit For
        Next
    End Sub

    ''' <summary>
    ''' Sleeps t times for interval milliseconds each, checking bot_stopped before every sleep: t =
    ''' 3 with 1000 ms waits up to about three seconds and ends early once the bot stops.
    ''' </summary>
    Public Sub DoNothing(Optional t As Integer = 1, Optional interval As Integer = 1000)
        Try
            For pX As Integer = 0 To t - 1
                If bot_stopped Then Exit For
                Threading.Thread.Sleep(interval)
                Application.DoEvents()
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same wait as DoNothing but it ignores bot_stopped, so it always runs all t sleeps.
    ''' </summary>
    Public Sub DoNothing2(Optional t As Integer = 1, Optional interval As Integer = 1000)
        Try
            For pX As Integer = 0 To t - 1
                Threading.Thread.Sleep(interval)
                Application.DoEvents()
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' On a stake of 100, searches in 0.01 steps for the percentage by which the net win (100 ×
    ''' multiple − 100) must grow to reach the gross return (100 × multiple).
    ''' </summary>
    Public Function test_calc_persen(multiple As Double) As Double
        Dim uangx = 100
        Dim multiwin As Double = uangx * multiple
        Dim multilost As Double = multiwin - uangx
        Dim baseuang = uangx
        Dim ddd_ss As Double = 0.01
        Dim ttt As Boolean = False
        Try
            While ttt = False
                ' The flag is set before the step, so one more increment follows the test that
                ' passes: for multiple 2 the net is 100 and the gross 200, the test first holds at
                ' about 100, and about 100.01 is returned.
                If multilost * (1 + ddd_ss / 100) >= multiwin Then ttt = True
                If multilost <= 1 Then
                    ' For net wins of 1 or less the step becomes CInt(100 / net) instead of 0.01,
                    ' so the search moves in much larger jumps.
                    ddd_ss += CInt(uangx / multilost)
                Else : ddd_ss += 0.01
                End If
            End While
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
        Return ddd_ss
    End Function

    ''' <summary>
    ''' Finds the smallest multiplier from 1.01 upward in steps of 0.01 whose profit on bb is
    ''' greater than ls + opit. With bb 1 and ls 0.5 the profit must exceed 0.5, giving about 1.51.
    ''' </summary>
    Public Function recalculatePayout(bb As Double, ls As Double, Optional opit As Double = 0.0) As Double
        Dim mbuh As Double = 1.01
        Try
            While bb * mbuh - bb <= ls + opit
                mbuh += 0.01
            End While
        Catch ex As Exception
        End Try
        Return mbuh
    End Function

    ''' <summary>
    ''' Raises the base bet until its profit at multiplier p covers ls + opit, setting
    ''' recalculateInProccess while it searches so other code can tell a search is running.
    ''' </summary>
    Public Function recalculateBaseBet(bb As Double, p As Double, ls As Double, Optional opit As Double = 0.0) As Double
        recalculateInProccess = True
        Dim b1 As Double = bb
        Try
            Dim tt As Double = bb * p - bb
            ' A bet whose profit already exceeds the target is returned as given.
            If tt > ls + opit Then
                Return bb
            End If
            ls += opit
            Dim inc As Integer = 1
            Dim i = 1
            ' With bb 1, p 2 and ls 5, the profit grows 1, 2, ... and the loop stops at b1 = 5,
            ' where 5 × 2 − 5 = 5 reaches ls. The loop also stops at once when bot_stopped is set,
            ' returning the bet reached so far.
            While ls > tt And bot_stopped = False
                b1 += inc
                tt = b1 * p - b1
                If tt >= ls Then
                    Exit While
                End If
                ' Every 10000 steps the increment grows tenfold (1, 10, 100, ...), so large
                ' targets are reached in fewer steps at the cost of coarser bets.
                If i Mod 10000 = 0 Then
                    inc *= 10
                End If
                i += 1
            End While
        Catch ex As Exception

        End Try
        recalculateInProccess = False
        Return b1
    End Function

    ''' <summary>
    ''' Computes Factor! recursively, so 5 gives 120 and 0 gives 1. Error 6 is the VB overflow
    ''' error; any error is only written to the console, and the function then returns its unset
    ''' value.
    ''' </summary>
    Public Function Factorial(ByVal Factor As Byte)
        On Error GoTo ErrorHandler
        If Factor = 0 Then
            Factorial = 1
        Else
            Factorial = Factor * Factorial(Factor - 1)
        End If
        Exit Function

ErrorHandler:
        If Err.Number = 6 Then
            Console.WriteLine("Overflow: Number passed to function was too large")
        Else
            Console.WriteLine("unknown reason for error")
        End If
    End Function

    ''' <summary>
    ''' Binomial coefficient n! / (r! (n − r)!): NCR(25, 2) = 300.
    ''' </summary>
    Public Function NCR(ByVal n As Byte, ByVal r As Byte)
        NCR = Factorial(n) / (Factorial(r) * Factorial(n - r))
    End Function

    ''' <summary>
    ''' Multiplier for picking diamond safe tiles on a 25-tile board with mines mines: 0.99 × C(25,
    ''' diamond) / C(25 − mines, diamond), rounded to two decimals. Mines 3 and diamond 2 give 0.99
    ''' × 300 / 231 ≈ 1.29.
    ''' </summary>
    Public Function getPayout(mines As Integer, diamond As Integer) As Double
        Return FormatNumber((0.99 * NCR(25, diamond)) / NCR(25 - mines, diamond), 2)
    End Function

    ''' <summary>
    ''' Swaps each position with one picked from itself to the end, so every ordering can come out;
    ''' the array passed in is changed in place and the same array is returned.
    ''' </summary>
    Public Function RandomizeList(ByVal items() As Integer) As Integer()
        Dim lowerBound As Integer = LBound(items)
        Dim upperBound As Integer = UBound(items)
        Dim r As Integer
        Dim temp As Integer
        For i As Integer = lowerBound To upperBound - 1
            ' Rnd lies in [0, 1), so this index always falls between i and upperBound inclusive.
            r = Int((upperBound - i + 1) * Rnd() + i)
            temp = items(i)
            items(i) = items(r)
            items(r) = temp
        Next
        Return items
    End Function

    ''' <summary>
    ''' Builds one text block: exception type, HRESULT as eight hex digits, message and stack trace,
    ''' then one "Line: Filename:" entry for each frame that has line information, which exists only
    ''' when debug symbols are available.
    ''' </summary>
    Public Function GetExceptionInfo(ByVal ex As Exception) As String
        Dim hresult = Marshal.GetHRForException(ex)
        Dim Info As String =
        ex.GetType.ToString &
        "(0x" &
        hresult.ToString("X8") &
         "): " &
         ex.Message &
         Environment.NewLine &
         ex.StackTrace &
         Environment.NewLine
        Dim st As StackTrace = New StackTrace(ex, True)
        For Each frame As StackFrame In st.GetFrames
            If frame.GetFileLineNumber() > 0 Then
                Info &=
                 "Line:" &
                   frame.GetFileLineNumber() &
                    " Filename: " &
                     Path.GetFileName(frame.GetFileName()) &
                      Environment.NewLine
            End If
        Next
        Return Info
    End Function

    ''' <summary>
    ''' Compares randomOdds (0 to 100) with nbr / 53 × 100. For nbr 10 the threshold is about 18.87,
    ''' so 0 is returned when the odds fall below it and 1 otherwise.
    ''' </summary>
    Public Function HiLoRandDirection(nbr As Integer) As Integer
        Try
            Dim odds = randomOdds()
            If nbr < 26 Then
                If odds < (nbr / 53 * 100) Then
                    Return 0
                Else
                    Return 1
                End If
            ElseIf nbr > 44 And nbr < 49 Then
                If odds < (nbr / 53 * 100) Then
                    Return 0
                Else
                    Return 1
                End If
            ElseIf nbr > 48 And nbr < 53 Then
                If odds < (nbr / 53 * 100) Then
                    Return 1
                Else
                    Return 0
                End If
            Else
                If odds < (nbr / 53 * 100) Then
                    Return 0
                Else
                    Return 1
                End If
            End If
        Catch ex As Exception
        End Try

        ' 3 is returned only when an exception escapes the comparisons above.
        Return 3 'error
    End Function

    ''' <summary>
    ''' Card index is rank position × 4 + suit position, with ranks 2 to A and suits in the order D,
    ''' H, S, C. Index 33 gives 33 \ 4 = 8, rank "10", and 33 Mod 4 = 1, suit "H". A number outside
    ''' 0 to 51 returns a card with no rank or suit set.
    ''' </summary>
    Public Function HiLoNumberToCard(nbr As Integer) As Cards
        Dim objCard As New Cards
        Select Case nbr
            Case 0, 1, 2, 3
                objCard.rank = "2"
                Select Case nbr
                    Case 0
                        objCard.suit = "D"
                    Case 1
                        objCard.suit = "H"
                    Case 2
                        objCard.suit = "S"
                    Case 3
                        objCard.suit = "C"
                End Select
            Case 4, 5, 6, 7
                objCard.rank = "3"
                Select Case nbr
                    Case 4
                        objCard.suit = "D"
                    Case 5
                        objCard.suit = "H"
                    Case 6
                        objCard.suit = "S"
                    Case 7
                        objCard.suit = "C"
                End Select
            Case 8, 9, 10, 11
                objCard.rank = "4"
                Select Case nbr
                    Case 8
                        objCard.suit = "D"
                    Case 9
                        objCard.suit = "H"
                    Case 10
                        objCard.suit = "S"
                    Case 11
                        objCard.suit = "C"
                End Select
            Case 12, 13, 14, 15
                objCard.rank = "5"
                Select Case nbr
                    Case 12
                        objCard.suit = "D"
                    Case 13
                        objCard.suit = "H"
                    Case 14
                        objCard.suit = "S"
                    Case 15
                        objCard.suit = "C"
                End Select
            Case 16, 17, 18, 19
                objCard.rank = "6"
                Select Case nbr
                    Case 16
                        objCard.suit = "D"
                    Case 17
                        objCard.suit = "H"
                    Case 18
                        objCard.suit = "S"
                    Case 19
                        objCard.suit = "C"
                End Select
            Case 20, 21, 22, 23
                objCard.rank = "7"
                Select Case nbr
                    Case 20
                        objCard.suit = "D"
                    Case 21
                        objCard.suit = "H"
                    Case 22
                        objCard.suit = "S"
                    Case 23
                        objCard.suit = "C"
                End Select
            Case 24, 25, 26, 27
                objCard.rank = "8"
                Select Case nbr
                    Case 24
                        objCard.suit = "D"
                    Case 25
                        objCard.suit = "H"
                    Case 26
                        objCard.suit = "S"
                    Case 27
                        objCard.suit = "C"
                End Select
            Case 28, 29, 30, 31
                objCard.rank = "9"
                Select Case nbr
                    Case 28
                        objCard.suit = "D"
                    Case 29
                        objCard.suit = "H"
                    Case 30
                        objCard.suit = "S"
                    Case 31
                        objCard.suit = "C"
                End Select
            Case 32, 33, 34, 35
                objCard.rank = "10"
                Select Case nbr
                    Case 32
                        objCard.suit = "D"
                    Case 33
                        objCard.suit = "H"
                    Case 34
                        objCard.suit = "S"
                    Case 35
                        objCard.suit = "C"
                End Select
            Case 36, 37, 38, 39
                objCard.rank = "J"
                Select Case nbr
                    Case 36
                        objCard.suit = "D"
                    Case 37
                        objCard.suit = "H"
                    Case 38
                        objCard.suit = "S"
                    Case 39
                        objCard.suit = "C"
                End Select
            Case 40, 41, 42, 43
                objCard.rank = "Q"
                Select Case nbr
                    Case 40
                        objCard.suit = "D"
                    Case 41
                        objCard.suit = "H"
                    Case 42
                        objCard.suit = "S"
                    Case 43
                        objCard.suit = "C"
                End Select
            Case 44, 45, 46, 47
                objCard.rank = "K"
                Select Case nbr
                    Case 44
                        objCard.suit = "D"
                    Case 45
                        objCard.suit = "H"
                    Case 46
                        objCard.suit = "S"
                    Case 47
                        objCard.suit = "C"
                End Select
            Case 48, 49, 50, 51
                objCard.rank = "A"
                Select Case nbr
                    Case 48
                        objCard.suit = "D"
                    Case 49
                        objCard.suit = "H"
                    Case 50
                        objCard.suit = "S"
                    Case 51
                        objCard.suit = "C"
                End Select
        End Select

        Return objCard
    End Function

    ''' <summary>
    ''' Inverse of HiLoNumberToCard: "10" and "H" give 4 × 8 + 1 = 33. Any unknown rank or suit
    ''' returns 0, the same as the two of diamonds.
    ''' </summary>
    Public Function convertToNumber(c As String, s As String) As Integer
        Dim idx As Integer = 0
        Select Case c
            Case "2"
                Select Case s
                    Case "D"
                        idx = 0
                    Case "H"
                        idx = 1
                    Case "S"
                        idx = 2
                    Case "C"
                        idx = 3
                End Select
            Case "3"
                Select Case s
                    Case "D"
                        idx = 4
                    Case "H"
                        idx = 5
                    Case "S"
                        idx = 6
                    Case "C"
                        idx = 7
                End Select
            Case "4"
                Select Case s
                    Case "D"
                        idx = 8
                    Case "H"
                        idx = 9
                    Case "S"
                        idx = 10
                    Case "C"
                        idx = 11
                End Select
            Case "5"
                Select Case s
                    Case "D"
                        idx = 12
                    Case "H"
                        idx = 13
                    Case "S"
                        idx = 14
                    Case "C"
                        idx = 15
                End Select
            Case "6"
                Select Case s
                    Case "D"
                        idx = 16
                    Case "H"
                        idx = 17
                    Case "S"
                        idx = 18
                    Case "C"
                        idx = 19
                End Select
            Case "7"
                Select Case s
                    Case "D"
                        idx = 20
                    Case "H"
                        idx = 21
                    Case "S"
                        idx = 22
                    Case "C"
                        idx = 23
                End Select
            Case "8"
                Select Case s
                    Case "D"
                        idx = 24
                    Case "H"
                        idx = 25
                    Case "S"
                        idx = 26
                    Case "C"
                        idx = 27
                End Select
            Case "9"
                Select Case s
                    Case "D"
                        idx = 28
                    Case "H"
                        idx = 29
                    Case "S"
                        idx = 30
                    Case "C"
                        idx = 31
                End Select
            Case "10"
                Select Case s
                    Case "D"
                        idx = 32
                    Case "H"
                        idx = 33
                    Case "S"
                        idx = 34
                    Case "C"
                        idx = 35
                End Select
            Case "J"
                Select Case s
                    Case "D"
                        idx = 36
                    Case "H"
                        idx = 37
                    Case "S"
                        idx = 38
                    Case "C"
                        idx = 39
                End Select
            Case "Q"
                Select Case s
                    Case "D"
                        idx = 40
                    Case "H"
                        idx = 41
                    Case "S"
                        idx = 42
                    Case "C"
                        idx = 43
                End Select
            Case "K"
                Select Case s
                    Case "D"
                        idx = 44
                    Case "H"
                        idx = 45
                    Case "S"
                        idx = 46
                    Case "C"
                        idx = 47
                End Select
            Case "A"
                Select Case s
                    Case "D"
                        idx = 48
                    Case "H"
                        idx = 49
                    Case "S"
                        idx = 50
                    Case "C"
                        idx = 51
                End Select
        End Select

        Return idx
    End Function

    ''' <summary>
    ''' Ranks run A = 1 up to K = 13. The result is the string "0", "1" or "3"; "Q" (12) against "5"
    ''' (5) gives "0".
    ''' </summary>
    Public Function isHiLow(c As String, cn As String) As String
        Dim res As String = 1

        Try
            Dim hmm As String() = {"A", "2", "3", "4", "5", "6", "7", "8", "9", "10", "J", "Q", "K"}
            Dim numambu As Integer() = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13}

            ' IndexOf returns -1 for an unknown rank, and indexing numambu with -1 throws, so the
            ' Catch leaves the starting value "1".
            Dim idx_posisi As Integer = numambu((hmm.ToList).IndexOf(c))
            Dim idx_posisi_next As Integer = numambu((hmm.ToList).IndexOf(cn))
            If idx_posisi > idx_posisi_next Then 'hi
                res = 0
            ElseIf idx_posisi < idx_posisi_next Then 'low
                res = 1
            ElseIf idx_posisi = idx_posisi_next Then 'tie
                res = 3
            End If
        Catch ex As Exception
        End Try


        Return res
    End Function

    ''' <summary>
    ''' Keeps only the characters Char.IsDigit accepts, so "a1b2" becomes "12" and a string with no
    ''' digits gives "".
    ''' </summary>
    Public Function RemoveNonDigitCharacters(S As String) As String
        Return New String(S.Where(Function(x) Char.IsDigit(x)).ToArray())
    End Function

    ''' <summary>
    ''' Reads the whole file as text; a missing or locked file throws to the caller, because there
    ''' is no Try here.
    ''' </summary>
    Public Function readFileContent(fname As String) As String
        Return System.IO.File.ReadAllText(fname)
    End Function
End Module
