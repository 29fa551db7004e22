Imports System.Reflection

''' <summary>Harmless mistakes leave the window usable.</summary>
Public Class MistakeTests
    <Fact>
    Public Sub WrongTokenLeavesLoginOpenForAnother()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = Ui.OpenMainWindow()
                       f.TextBox2.Text = "wrong-token"
                       f.Button8.PerformClick()
                       Ui.WaitFor(Function() f.Button8.Enabled, "login enabled again")
                       Assert.Equal("Login", f.Button8.Text)
                       Assert.False(f.Button1.Enabled)
                       ' Login works off the UI thread, so the window is checked only once Button8
                       ' is enabled again and still reads Login, with High disabled and nothing
                       ' recorded at the site.
                       Assert.False(Functions.logged_in)
                       Assert.Empty(site.Stand.Received)

                       ' The same window then logs in with the right token, so the failed attempt
                       ' left no state in the way.
                       f.TextBox2.Text = Site.Token
                       f.Button8.PerformClick()
                       Ui.WaitFor(Function() f.Button8.Text = "Logout" AndAlso f.Button1.Enabled, "login")
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub CashoutWithNoGameOrOnlySkipsGivesTheButtonsBack()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' Cashout before any game has started must still give back all five
                       ' buttons.
                       f.Button4.PerformClick()
                       Ui.WaitFor(Function() Ui.ButtonsBack(f), "buttons back with no game")

                       ' Skip on an ace sends one guess and waits until the site has it and the
                       ' buttons are back.
                       Ui.PlayOn(f, site, "A", f.Button3)
                       f.Button4.PerformClick()
                       Ui.WaitFor(Function() Ui.ButtonsBack(f), "buttons back with only skips")
                       ' No cashout request is sent after only skips, and the site's last bet
                       ' stays active, so the game goes on.
                       Assert.DoesNotContain(site.Stand.Received, Function(r) r.Key = "HiloCashout")
                       Assert.True(CBool(site.Stand.LastBet()("active")))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub PatternEntryThatIsNoNumberEndsAutoBetting()
        Ui.Run(Sub()
                   Using site As New Site()
                       Dim f As Form1 = site.OpenAndLogin()
                       ' In the pattern "7,x,0" the x is no number.
                       Ui.StartAuto(f, "7", "7,x,0")
                       Ui.WaitFor(Function() Ui.ButtonsBack(f) AndAlso f.Button5.Text = "Pause On Pattern", "auto ended")
                       ' Pumping a while longer gives any late bet time to reach the site before
                       ' the guesses are counted.
                       Ui.Pump(300)
                       ' Only one guess, a skip, reaches the site: the run ends at x, and the 0
                       ' after it is never sent.
                       Assert.Equal({"skip"}, site.Guesses().ToArray())
                       ' The auto flag is private, so reflection reads it to show that auto
                       ' betting really ended.
                       Assert.False(CBool(GetType(Form1).GetField("_auto_bet", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                   End Using
               End Sub)
    End Sub

    <Fact>
    Public Sub RightClickOnTheLogWithNoRowDoesNotThrow()
        Ui.Run(Sub()
                   Dim f As Form1 = Ui.OpenMainWindow()
                   ' OnMouseUp is protected, so reflection raises a right click at (5, 5) on the
                   ' empty log.
                   GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.ListView1, {New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0)})
                   Assert.False(f.betMenu.Visible)
               End Sub)
    End Sub
End Class
