Imports System.Reflection

''' <summary>Each job of the window, clicked as a user clicks it, against the stand-in site.</summary>
Public Class JobTests
    Private Shared Function Status(f As Form1) As String
        Return f.ToolStripStatusLabel1.Text
    End Function

    ''' <summary>The card strip that the stand-in's last bet should show.</summary>
    Private Shared Function Strip(bet As Newtonsoft.Json.Linq.JObject) As String
        Dim text As String = ""
        For Each c In {bet("state")("startCard")}.Concat(bet("state")("rounds").Select(Function(r) r("card")))
            Dim card As New Cards With {.rank = CStr(c("rank")), .suit = CStr(c("suit"))}
            text &= card.rank & card.suit & " "
        Next
        Return text
    End Function

    <Fact>
    Public Sub LoginFillsTheWindowAndLogoutResetsIt()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' The balance label shows the player's BTC amount with eight decimals, so
                       ' 0.01 reads ": 0.01000000 BTC".
                       Ui.WaitFor(Function() f.Text = "HiLoBot - player" AndAlso f.Label3.Text = ": 0.01000000 BTC", "user and balance")
                       Assert.Equal("Status: Logged in", Status(f))
                       ' The currency list must hold exactly these two entries, in this order,
                       ' matching the balances the site was opened with.
                       Assert.Equal({"BTC", "ETH"}, f.ComboBox3.Items.Cast(Of String).ToArray())
                       Assert.Equal(Site.Token, HiLoBot.My.Settings.token)
                       Assert.False(f.TextBox2.Enabled)

                       f.Button8.PerformClick()
                       ' Logging out counts as done only when the button reads Login again and the
                       ' play buttons are disabled.
                       Ui.WaitFor(Function() f.Button8.Text = "Login" AndAlso Not f.Button1.Enabled, "logout")
                       Assert.False(f.Button7.Enabled)
                       Assert.True(f.Button8.Enabled)
                       Assert.True(f.TextBox2.Enabled)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CurrencyChoiceShowsThatBalanceAndBetsInIt()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' Index 1 is ETH, so the label must switch at once to the ETH balance of 2,
                       ' and the stake that follows is drawn from ETH.
                       f.ComboBox3.SelectedIndex = 1
                       Assert.Equal(": 2.00000000 ETH", f.Label3.Text)
                       f.NumericUpDown1.Value = 0.5D
                       f.Button3.PerformClick()
                       Ui.WaitFor(Function() site.Guesses().Count = 1 AndAlso f.Button1.Enabled, "skip")
                       Assert.Equal(1.5, site.Stand.Balance("eth"), 8)
                       Assert.Equal(0.01, site.Stand.Balance("btc"), 8)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub HighLowAndSkipPlayOnTheChosenFirstCard()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       f.ComboBox2.SelectedItem = "H"
                       Ui.PlayOn(f, site, "7", f.Button3)
                       Dim bet = site.Stand.LastBet()
                       Assert.Equal("7", CStr(bet("state")("startCard")("rank")))
                       Assert.Equal("H", CStr(bet("state")("startCard")("suit")))
                       Assert.Equal(0.001, CDbl(bet("amount")), 8)

                       Dim plays As Integer = 1
                       For Each b In {f.Button1, f.Button2}
                           If Not CBool(site.Stand.LastBet()("active")) Then Exit For
                           b.PerformClick()
                           plays += 1
                           Ui.WaitFor(Function() site.Guesses().Count = plays AndAlso f.Button1.Enabled, "guess")
                       Next
                       bet = site.Stand.LastBet()
                       Dim last = bet("state")("rounds").Last
                       Ui.WaitFor(Function() f.LinkLabel1.Text = Strip(bet), "card strip")
                       ' The payout label holds the multiplier to two decimals and the profit on
                       ' the 0.001 stake. A multiplier of 0.99 × 13 / 7 ≈ 1.8386 would read
                       ' "Payout : 1.84x (0.00083857)".
                       Assert.Equal(String.Format("Payout : {0}x ({1})", FormatNumber(CDbl(last("payoutMultiplier")), 2),
                                                  FormatNumber(0.001 * CDbl(last("payoutMultiplier")) - 0.001, 8)), f.Label10.Text)
                       ' Guess 1 comes from the high button and guess 2, if it was played, from
                       ' the low button. Only the prefix is checked, because either button may
                       ' send its plain or its "Equal" form.
                       Assert.StartsWith("higher", site.Guesses()(1))
                       If plays = 3 Then Assert.StartsWith("lower", site.Guesses()(2))
                       ' The expected label truncates the balance to eight decimals instead of
                       ' rounding it, so 0.009999999 must read 0.00999999, not 0.01000000.
                       Ui.WaitFor(Function() f.Label3.Text = String.Format(": {0} BTC", FormatNumber(Math.Truncate(site.Stand.Balance("btc") * 100000000) * 0.00000001, 8)), "balance")
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CashoutEndsTheGameAndPaysIntoTheBalance()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' Seed 7 draws a 5 first: "higher" on an ace wins.
                       Ui.PlayOn(f, site, "A", f.Button1)
                       Dim multiplier As Double = CDbl(site.Stand.LastBet()("payoutMultiplier"))
                       Assert.True(multiplier > 1)
                       f.Button4.PerformClick()
                       Ui.WaitFor(Function() Not CBool(site.Stand.LastBet()("active")) AndAlso f.Button1.Enabled, "cashout")
                       ' After cashout the balance is 0.01 − 0.001 stake + 0.001 × 1.0725 =
                       ' 0.0100725, which is checked to ten decimals.
                       Assert.Equal(0.009 + 0.001 * multiplier, site.Stand.Balance("btc"), 10)
                       Ui.WaitFor(Function() f.Label3.Text = String.Format(": {0} BTC", FormatNumber(Math.Truncate(site.Stand.Balance("btc") * 100000000) * 0.00000001, 8)), "balance")
                       Assert.False(Functions.current_game.active)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub FinishedGameAddsALogRowAndCountsTheSessionProfit()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' Low on an ace guesses "equal"; seed 7 draws a 5, so the game is lost.
                       Ui.PlayOn(f, site, "A", f.Button2)
                       ' On an ace nothing is lower, so the low button sends "equal". Its chance
                       ' is 1/13, and the drawn 5 loses it.
                       Assert.Equal("equal", site.Guesses().Last)
                       Ui.WaitFor(Function() f.ListView1.Items.Count = 1, "log row")
                       Dim row As ListViewItem = f.ListView1.Items(0)
                       Assert.Equal(CStr(site.Stand.LastBet()("id")), row.Text)
                       ' After the bet id, the row holds the final multiplier with the cards
                       ' dealt, the stake, the profit and the game name. A loss pays 0, so the
                       ' profit is the whole stake with a minus sign.
                       Assert.Equal({"[0.00x] A♢, 5♧", "0.00100000", "-0.00100000", "hilo"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem).Skip(1).Select(Function(s) s.Text).ToArray())
                       ' A lost game's row is coloured light pink.
                       Assert.Equal(Color.LightPink, row.BackColor)
                       ' The session profit label carries this game's −0.001, since it is the only
                       ' game played.
                       Ui.WaitFor(Function() f.Label4.Text = ": -0.00100000 BTC", "session profit")
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoPlaysThePatternRaisesTheStakeOnLossAndPausesAtItsEnd()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       f.NumericUpDown2.Value = 2
                       f.NumericUpDown3.Value = 1
                       Ui.StartAuto(f, "7", "1,0")
                       Assert.Equal("Stop On Pattern", f.Button5.Text)
                       ' Seed 7: high on 7 draws a 5 and loses; the next game wins high on 7 and low on 9.
                       Ui.WaitFor(Function() site.Guesses().Count = 3 AndAlso f.Button1.Enabled AndAlso f.Button5.Enabled, "auto pause")
                       Ui.Pump(500)
                       ' Code 1 on 7 sends "higherEqual" twice, once per game. Code 0 on the 9
                       ' sends "lowerEqual", and then the pattern ends.
                       Assert.Equal({"higherEqual", "higherEqual", "lowerEqual"}, site.Guesses().ToArray())
                       Dim stakes = site.Stand.Received.Where(Function(r) r.Key = "HiloBet").Select(Function(r) CDbl(r.Value("amount"))).ToArray()
                       ' Two games were started, and the second stake is twice the first because
                       ' the first game was lost.
                       Assert.Equal(2, stakes.Length)
                       Assert.Equal(0.0001, stakes(0), 10)
                       Assert.Equal(0.0002, stakes(1), 10)
                       ' The game is still active, so reaching the pattern's end paused play
                       ' without cashing out.
                       Assert.True(CBool(site.Stand.LastBet()("active")))
                       Assert.Equal("Pause On Pattern", f.Button5.Text)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangeServerSeedRotatesOrShowsTheSitesError()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       f.Button7.PerformClick()
                       Ui.WaitFor(Function() Status(f) = "Status: Seed change" AndAlso f.Button7.Enabled, "seed change")
                       ' The last operation received is the seed rotation, and its client seed
                       ' must be 15 lower-case letters or digits.
                       Assert.Matches("^[a-z0-9]{15}$", CStr(site.Stand.Received.Last.Value("seed")))

                       Ui.PlayOn(f, site, "7", f.Button3)
                       f.Button7.PerformClick()
                       Ui.WaitFor(Function() Status(f) = "Status: Finish your active game before you rotate the seeds" AndAlso f.Button7.Enabled, "seed error")
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub LogsShowsAndHidesTheLogList()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       Dim height As Integer = f.Height
                       f.Button6.PerformClick()
                       ' Showing the logs makes the window taller by the list's height plus 30
                       ' pixels, and hiding them must restore the exact earlier height.
                       Assert.Equal(height + f.ListView1.Height + 30, f.Height)
                       f.Button6.PerformClick()
                       Assert.Equal(height, f.Height)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CopyPutsTheBetIdOnTheClipboard()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       Ui.PlayOn(f, site, "A", f.Button2)
                       Ui.WaitFor(Function() f.ListView1.Items.Count = 1, "log row")
                       f.ListView1.Items(0).Selected = True
                       ' OnMouseUp is protected, so it is called through reflection to raise a
                       ' right-button release at (5, 5) on the list.
                       GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ListView1, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})

                       Dim message As String = Nothing
                       ' A modal window would block PerformClick, but this timer's ticks still run
                       ' in its message loop. Each tick records the text of any window titled
                       ' "Information" and closes it, so the click can return.
                       Dim closer As New Timer With {.Interval = 50}
                       AddHandler closer.Tick, Sub()
                                                   For Each box In Application.OpenForms.Cast(Of Form).Where(Function(w) w.Text = "Information").ToList()
                                                       message = String.Join(" ", box.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                                       box.Close()
                                                   Next
                                               End Sub
                       closer.Start()
                       f.copyMenu.PerformClick()
                       Ui.WaitFor(Function() message IsNot Nothing, "copied message")
                       closer.Stop()
                       Assert.Equal("casino:1001", Clipboard.GetText())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub ResetStatsSetsTheSessionProfitBackToZero()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       Ui.PlayOn(f, site, "A", f.Button2)
                       Ui.WaitFor(Function() f.Label4.Text = ": -0.00100000 BTC", "session profit")
                       ' OnLinkClicked is protected, so reflection raises the click on the link's
                       ' first link.
                       GetType(LinkLabel).GetMethod("OnLinkClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.LinkLabel2, {New LinkLabelLinkClickedEventArgs(f.LinkLabel2.Links(0))})
                       ' The reset must take effect at once: the label reads zero right after the
                       ' click, with no wait.
                       Assert.Equal(": 0.00000000 BTC", f.Label4.Text)
                       Assert.Equal(0.0, Functions.sess_profit)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub DonationTipsTheAuthorOrShowsTheSitesError()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       f.Button9.PerformClick()
                       Dim donation As DonationForm = f.OwnedForms.OfType(Of DonationForm).Single()
                       Assert.True(donation.Visible)
                       donation.NumericUpDown1.Value = 0.002D
                       donation.Button1.PerformClick()
                       Ui.WaitFor(Function() donation.Label2.Text = "Status: Thank you! Tip sent", "tip")
                       Assert.Equal(0.008, site.Stand.Balance("btc"), 10)
                       Assert.Equal(0.002, site.Stand.Balance("btc", BettingSiteStandIn.BettingSite.AuthorName), 10)

                       donation.NumericUpDown1.Value = 1D
                       donation.Button1.PerformClick()
                       Ui.WaitFor(Function() donation.Label2.Text = "Status: You do not have enough balance" AndAlso donation.Button1.Enabled, "tip error")
                       ' The refused tip must not move any funds.
                       Assert.Equal(0.008, site.Stand.Balance("btc"), 10)
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoPlaysCodesFourAndFiveAgainstSevenAndSkips()
        Ui.Run(Sub()
                   Using site As New Site(seed:=17)
                       Dim f As Form1 = site.OpenAndLogin()
                       ' Seed 17 draws 8, 9, 12: on K code 5 is low, on 8 code 4 is the opposite of low.
                       Ui.StartAuto(f, "K", "5,4,7")
                       Ui.WaitFor(Function() site.Guesses().Count = 3 AndAlso f.Button5.Enabled AndAlso f.Button5.Text = "Pause On Pattern", "auto pause")
                       ' "lower" on a king wins with the 8, and "higherEqual" on the 8 wins with
                       ' the 9. Code 7 then sends "skip", and play pauses at the pattern's end.
                       Assert.Equal({"lower", "higherEqual", "skip"}, site.Guesses().ToArray())
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoPausesWhenThePayoutReachesPauseOnPayout()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' The second game's 1.84x is at least 1.5, so auto play must pause after
                       ' that guess even though the pattern has three more codes.
                       f.NumericUpDown4.Value = 1.5D
                       ' Seed 7: high on 7 loses to a 5, then wins 1.84x on a 9.
                       Ui.StartAuto(f, "7", "1,1,1,1,1")
                       Ui.WaitFor(Function() site.Guesses().Count = 2 AndAlso f.Button5.Enabled AndAlso f.Button5.Text = "Pause On Pattern", "pause on payout")
                       Ui.Pump(500)
                       ' Only two guesses were sent: the first game's losing one and the second
                       ' game's winning one.
                       Assert.Equal(2, site.Guesses().Count)
                       ' The paused game stays open, with no cashout.
                       Assert.True(CBool(site.Stand.LastBet()("active")))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub PressingAutoAgainStopsIt()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' Thirty skip codes make a pattern long enough that pressing the button can
                       ' interrupt it before it finishes.
                       Ui.StartAuto(f, "7", String.Join(",", Enumerable.Repeat("7", 30)), 200)
                       Ui.WaitFor(Function() site.Guesses().Count >= 1, "first skip")
                       f.Button5.PerformClick()
                       Ui.WaitFor(Function() f.Button5.Enabled AndAlso f.Button5.Text = "Pause On Pattern" AndAlso f.Button1.Enabled, "stop")
                       Dim played As Integer = site.Guesses().Count
                       Ui.Pump(800)
                       Assert.Equal(played, site.Guesses().Count)
                       Assert.True(played < 30)
                   End Using
               End Sub)
    End Sub
End Class
