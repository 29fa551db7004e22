Imports System.Reflection

Public Class StartTests
    <Fact>
    Public Sub MainWindowOpensWithSavedTokenPatternAndEveryDocument()
        Ui.Run(Sub()
                   ' The settings are written before the window is made, so Form1 reads them when
                   ' it loads.
                   HiLoBot.My.Settings.token = "saved-token"
                   HiLoBot.My.Settings.last_pattern = "1,1,0,7"
                   Dim f As Form1 = Ui.OpenMainWindow()

                   Assert.Equal("saved-token", f.TextBox2.Text)
                   Assert.Equal("1,1,0,7", f.TextBox1.Text)
                   Assert.NotNull(f.Icon)
                   Assert.True(f.Visible)

                   ' GqlS is private and holds the GraphQL documents the form loaded.
                   Dim gqls = GetType(Form1).GetField("GqlS", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                   ' Maps each property of GqlS, names as they stand, to the operation name its
                   ' text must hold.
                   Dim loaded As New Dictionary(Of String, String) From {
                       {"initializeUser", "initialUserRequest"}, {"hiloActiveBet", "HiloActiveBet"},
                       {"hiloBet", "HiloBet"}, {"hiloNext", "HiloNext"}, {"hiloCashout", "HiloCashout"},
                       {"requestWebSocketChalange", "requestWebSocketChallenge"},
                       {"rotateSeed", "RotateSeedPair"}, {"betIID", "BetIid"}}
                   For Each doc In loaded
                       ' CallByName reads each property late-bound by name; the name must follow a
                       ' space.
                       Dim text As String = CallByName(gqls, doc.Key, CallType.Get)
                       Assert.Contains(" " & doc.Value, text)
                   Next
               End Sub)
    End Sub
End Class
