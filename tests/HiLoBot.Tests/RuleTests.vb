''' <summary>The rules that the jobs rest on: parsing the site's replies, cards, the strip and the log.</summary>
Public Class RuleTests
    ''' <summary>
    ''' One hilo bet with start card 5 of hearts and one round, a 9 of spades guessed higherEqual,
    ''' at multiplier 1.43; the next test changes every 1.43 to 1.
    ''' </summary>
    Private Const HiloNextReply As String = "{""data"":{""hiloNext"":{""id"":""b1"",""active"":true,""amount"":0.001,""payout"":0,""payoutMultiplier"":1.43,""game"":""hilo""," &
        """state"":{""startCard"":{""rank"":""5"",""suit"":""H""},""rounds"":[{""card"":{""rank"":""9"",""suit"":""S""},""guess"":""higherEqual"",""payoutMultiplier"":1.43}]}}}}"

    <Fact>
    Public Sub StakeResponseReadsHiloUserAndErrorReplies()
        ' Setting RawContent alone is enough for Success, HiLoNext, User and errors to read from
        ' it.
        Dim resp As New StakeResponse With {.RawContent = HiloNextReply}
        Assert.True(resp.Success)
        Dim bet As Bet = resp.HiLoNext
        Assert.Equal("b1", bet.id)
        Assert.True(bet.active)
        ' win is true though payout is 0; it follows the multiplier 1.43 being above one.
        Assert.True(bet.state.win)
        ' Suit H gives the colour red.
        Assert.Equal("red", bet.state.startCard.warna)
        Dim round As HiLoRevealed = bet.state.rounds(0)
        ' The suit letter S is read back as the symbol ♤.
        Assert.Equal("9♤", round.card.rank & round.card.suit)
        Assert.Equal("higherEqual", round.guess)

        ' The same response object is reused for a user reply.
        resp.RawContent = "{""data"":{""user"":{""id"":""u1"",""name"":""player"",""balances"":[" &
            "{""available"":{""amount"":0.5,""currency"":""btc""},""vault"":{""amount"":0,""currency"":""btc""}}," &
            "{""available"":{""amount"":2,""currency"":""eth""},""vault"":{""amount"":1,""currency"":""eth""}}]}}}"
        Assert.Equal("player", resp.User.name)
        Assert.Equal("u1", resp.User.id)
        ' balances(1) is the second entry, eth, with 2 available.
        Assert.Equal("eth", resp.User.balances(1).available.currency)
        Assert.Equal(2.0, resp.User.balances(1).available.amount)

        ' An error reply keeps the bet read before it and is no success.
        resp.RawContent = "{""errors"":[{""message"":""You do not have enough balance"",""errorType"":""insufficientBalance""}],""data"":null}"
        Assert.False(resp.Success)
        Assert.Equal("insufficientBalance", resp.errors.Single().errorType)
        Assert.Equal("You do not have enough balance", resp.errors.Single().message)
        Assert.Equal("b1", resp.HiLoNext.id)
    End Sub

    <Fact>
    Public Sub AMultiplierOfOneIsNoWin()
        ' Replace changes both the bet's and the round's multiplier to 1.
        Dim resp As New StakeResponse With {.RawContent = HiloNextReply.Replace("1.43", "1")}
        Assert.False(resp.HiLoNext.state.win)
    End Sub

    <Fact>
    Public Sub IsHiLowComparesRanksWithAceLowest()
        Ui.Run(Sub()
                   ' Going by these cases, "0" comes when the first rank is above the second, "1"
                   ' when below (A under 7, 10 under J), and "3" when they are equal.
                   Assert.Equal("0", Functions.isHiLow("K", "7"))
                   Assert.Equal("1", Functions.isHiLow("A", "7"))
                   Assert.Equal("1", Functions.isHiLow("10", "J"))
                   Assert.Equal("3", Functions.isHiLow("7", "7"))
                   ' An unknown rank falls back to high.
                   Assert.Equal("1", Functions.isHiLow("X", "7"))
               End Sub)
    End Sub

    <Fact>
    Public Sub SuitsTurnIntoSymbolsAndColours()
        ' Each tuple holds the suit letter, its symbol and its colour; a lowercase h is not read
        ' as hearts but gives the diamond symbol and red.
        For Each c In {("H", "♥", "red"), ("D", "♢", "red"), ("S", "♤", "black"), ("C", "♧", "black"), ("h", "♢", "red")}
            Dim card As New Cards With {.suit = c.Item1}
            Dim revealed As New HiLoRevealed With {.suit = c.Item1}
            ' suit gives the symbol, and SSuit gives back the letter as set; Cards and
            ' HiLoRevealed must agree.
            Assert.Equal((c.Item2, c.Item3, c.Item1), (card.suit, card.warna, card.SSuit))
            Assert.Equal((c.Item2, c.Item3, c.Item1), (revealed.suit, revealed.warna, revealed.SSuit))
        Next
    End Sub

    ''' <summary>
    ''' Builds a hilo bet from rank and suit pairs: the first pair is the start card and each later
    ''' pair a round, so ("7","H","9","S") gives start 7♥ and one round 9♤; win follows the same
    ''' multiplier-above-one rule as a parsed reply.
    ''' </summary>
    Private Shared Function HiloBet(multiplier As Double, payout As Double, ParamArray cards As String()) As Bet
        Dim bet As New Bet With {.id = "bet-1", .game = "hilo", .amount = 0.001, .amountMultiplier = 1, .payout = payout, .payoutMultiplier = multiplier}
        bet.state.startCard = New Cards With {.rank = cards(0), .suit = cards(1)}
        Dim rounds As New List(Of HiLoRevealed)
        For i As Integer = 2 To cards.Length - 1 Step 2
            rounds.Add(New HiLoRevealed With {.card = New Cards With {.rank = cards(i), .suit = cards(i + 1)}})
        Next
        bet.state.rounds = rounds
        bet.state.win = multiplier > 1
        Return bet
    End Function

    <Fact>
    Public Sub CardStripMakesRedCardsRedLinks()
        Ui.Run(Sub()
                   Dim strip As New LinkLabel
                   ' Each card, start card included, shows as rank and symbol followed by a space,
                   ' trailing space included.
                   Functions.cardDisplay(strip, HiloBet(1, 0, "10", "H", "K", "S", "A", "D", "7", "C"))
                   Assert.Equal("10♥ K♤ A♢ 7♧ ", strip.Text)
                   ' Only red cards become links: "10♥" at 0 with length 3, then "K♤ " at 4, so
                   ' "A♢" at 7 with length 2.
                   Assert.Equal({(0, 3), (7, 2)}, strip.Links.Cast(Of LinkLabel.Link).Select(Function(l) (l.Start, l.Length)).ToArray())
                   Assert.Equal(Color.Red, strip.LinkColor)

                   ' Reusing the strip with only black cards shows that the old links are cleared.
                   Functions.cardDisplay(strip, HiloBet(1, 0, "Q", "S", "2", "C"))
                   Assert.Equal("Q♤ 2♧ ", strip.Text)
                   Assert.Empty(strip.Links)
               End Sub)
    End Sub

    <Fact>
    Public Sub HiloLogRowShowsCardsStakeProfitAndOutcome()
        Ui.Run(Sub()
                   Dim log As New ListView
                   Dim won As Bet = HiloBet(1.5, 0.0015, "7", "H", "9", "S")
                   ' The row shows the logged bet's own cards, whatever game is current.
                   Functions.current_game = HiloBet(1, 0, "2", "C", "3", "C", "4", "C")
                   ' With 1 as the last argument the log keeps one row, as the second call shows.
                   Functions.addToLog(log, won, 1)
                   Dim row As ListViewItem = log.Items(0)
                   ' Columns are id, multiplier with two decimals and cards joined by commas,
                   ' stake to 8 places, profit 0.0015 − 0.001 = 0.0005, and game.
                   Assert.Equal({"bet-1", "[1.50x] 7♥, 9♤", "0.00100000", "0.00050000", "hilo"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
                   Assert.Equal(Color.LightGreen, row.BackColor)

                   ' The newest row goes on top; past the limit the oldest is dropped.
                   Dim lost As Bet = HiloBet(0, 0, "A", "D", "5", "C")
                   lost.id = "bet-2"
                   Functions.current_game = lost
                   Functions.addToLog(log, lost, 1)
                   Assert.Equal("bet-2", log.Items.Cast(Of ListViewItem).Single().Text)
                   ' Profit is payout 0 less stake 0.001.
                   Assert.Equal("-0.00100000", log.Items(0).SubItems(3).Text)
                   Assert.Equal(Color.LightPink, log.Items(0).BackColor)
               End Sub)
    End Sub
End Class
