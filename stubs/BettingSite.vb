' A stand-in for the betting site's GraphQL HTTP endpoint, so that HiLoBot can be run and tested
' on this machine. It is not the site: it listens on 127.0.0.1 only, keeps one player, the
' author's account, their balances, hilo games, seeds and bets in memory for one run, and answers
' the operations that HiLoBot sends by their operationName, without parsing the GraphQL documents.
'
' mono BettingSiteStandIn.exe <port> <token> <user name> <balances, as btc=0.01,eth=2> <seed>
Imports System.Net
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Public Class BettingSite
    ''' <summary>The account that "Buy me a cup of coffee" tips.</summary>
    Public Const AuthorName As String = "telvelix"
    Private Shared ReadOnly Ranks As String() = {"A", "2", "3", "4", "5", "6", "7", "8", "9", "10", "J", "Q", "K"}
    Private Shared ReadOnly Suits As String() = {"D", "H", "S", "C"}

    Private ReadOnly listener As New HttpListener
    Private ReadOnly token As String
    Private ReadOnly cards As Random
    Private ReadOnly gate As New Object
    Private ReadOnly accounts As New List(Of Account)
    Private ReadOnly player As Account
    Private ReadOnly bets As New List(Of HiloGame)
    Private ReadOnly chatIds As String() = {Guid.NewGuid().ToString(), Guid.NewGuid().ToString()}
    Private game As HiloGame
    Private serverSeed As String = NewSeed()
    Private nonce As Integer

    Private ReadOnly log As New List(Of KeyValuePair(Of String, JObject))

    ''' <summary>Every operation that passed the token check, in order, with its variables.</summary>
    Public ReadOnly Property Received As List(Of KeyValuePair(Of String, JObject))
        Get
            SyncLock gate
                Return log.ToList()
            End SyncLock
        End Get
    End Property

    Public Shared Sub Main(args As String())
        Dim balances As New Dictionary(Of String, Double)
        For Each pair In args(3).Split(","c)
            balances.Add(pair.Split("="c)(0), Double.Parse(pair.Split("="c)(1), Globalization.CultureInfo.InvariantCulture))
        Next
        Dim site As New BettingSite(CInt(args(0)), args(1), args(2), balances, CInt(args(4)))
        site.Start()
        Console.WriteLine("Stand-in site listening on http://127.0.0.1:{0}/graphql", args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    Public Sub New(port As Integer, token As String, userName As String, balances As Dictionary(Of String, Double), seed As Integer)
        Me.token = token
        cards = New Random(seed)
        player = New Account With {.name = userName, .balances = New Dictionary(Of String, Double)(balances)}
        accounts.Add(player)
        accounts.Add(New Account With {.name = AuthorName})
        listener.Prefixes.Add(String.Format("http://127.0.0.1:{0}/", port))
    End Sub

    Public Sub Start()
        listener.Start()
        Dim th As New Threading.Thread(AddressOf Serve) With {.IsBackground = True}
        th.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
    End Sub

    ''' <summary>The available amount of an account, the player's by default.</summary>
    Public Function Balance(currency As String, Optional name As String = Nothing) As Double
        SyncLock gate
            Dim acc As Account = If(name Is Nothing, player, FindAccount(name))
            Return If(acc.balances.ContainsKey(currency), acc.balances(currency), 0.0)
        End SyncLock
    End Function

    ''' <summary>The last hilo bet, as the site answers it.</summary>
    Public Function LastBet() As JObject
        SyncLock gate
            Return JObject.FromObject(bets.Last().Json())
        End SyncLock
    End Function

    Private Sub Serve()
        While listener.IsListening
            Dim ctx As HttpListenerContext
            Try
                ctx = listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            Try
                Dim status As Integer = 200
                Dim reply As Object
                SyncLock gate
                    reply = Answer(ctx.Request, status)
                End SyncLock
                Dim bytes As Byte() = Text.Encoding.UTF8.GetBytes(JsonConvert.SerializeObject(reply))
                ctx.Response.StatusCode = status
                ctx.Response.ContentType = "application/json"
                ctx.Response.OutputStream.Write(bytes, 0, bytes.Length)
                ctx.Response.Close()
            Catch ex As Exception
                Console.WriteLine(ex)
            End Try
        End While
    End Sub

    Private Function Answer(req As HttpListenerRequest, ByRef status As Integer) As Object
        Try
            Dim body As JObject
            Using rd As New IO.StreamReader(req.InputStream)
                body = JObject.Parse(rd.ReadToEnd())
            End Using
            If String.IsNullOrEmpty(token) OrElse req.Headers("x-access-token") <> token Then
                Throw New Refusal("Invalid or missing access token", "unauthenticated", 403)
            End If
            Dim op As String = CStr(body("operationName"))
            Dim vars As JObject = If(TryCast(body("variables"), JObject), New JObject)
            If String.IsNullOrWhiteSpace(CStr(body("query"))) Then Throw New Refusal("The query is empty", "badRequest", 400)
            log.Add(New KeyValuePair(Of String, JObject)(op, vars))

            Select Case op
                Case "initialUserRequest"
                    Return New With {.data = New With {.user = player.Json()}}
                Case "HiloBet"
                    Return New With {.data = New With {.hiloBet = StartGame(CDbl(vars("amount")), CStr(vars("currency")), vars("startCard")).Json()}}
                Case "HiloNext"
                    Return New With {.data = New With {.hiloNext = NextCard(CStr(vars("guess"))).Json()}}
                Case "HiloCashout"
                    Return New With {.data = New With {.hiloCashout = Cashout().Json()}}
                Case "RotateSeedPair"
                    Return New With {.data = New With {.rotateSeedPair = RotateSeeds(CStr(vars("seed")))}}
                Case "BetIid"
                    Dim bet As HiloGame = bets.FirstOrDefault(Function(b) b.id = CStr(vars("betId")))
                    If bet Is Nothing Then Throw New Refusal("Bet not found", "notFound")
                    Return New With {.data = New With {.bet = New With {bet.id, .iid = "house:" & bet.iid}}}
                Case "User"
                    Dim acc As Account = FindAccount(CStr(vars("name")))
                    If acc Is Nothing Then Throw New Refusal("User not found", "notFound")
                    Return New With {.data = New With {.user = New With {acc.id, acc.name}}}
                Case "PublicChats"
                    Return New With {.data = New With {.publicChats = chatIds.Select(Function(id, i) New With {id, .name = If(i = 0, "English", "Other")})}}
                Case "SendTipMutation"
                    Return New With {.data = New With {.sendTip = SendTip(CStr(vars("userId")), CDbl(vars("amount")), CStr(vars("currency")))}}
                Case Else
                    Throw New Refusal("Unknown operation " & op, "badRequest", 400)
            End Select
        Catch r As Refusal
            status = r.Status
            Return New With {.errors = {New With {.message = r.Message, .errorType = r.ErrorType}}}
        End Try
    End Function

    Private Function StartGame(amount As Double, currency As String, startCard As JToken) As HiloGame
        If game IsNot Nothing AndAlso game.active Then Throw New Refusal("You already have an active hilo game", "existingGame")
        If amount <= 0 Then Throw New Refusal("The amount must be above 0", "invalidAmount")
        If amount > Balance(currency) Then Throw New Refusal("You do not have enough balance", "insufficientBalance")
        Dim rank As String = CStr(startCard?("rank"))
        Dim suit As String = CStr(startCard?("suit"))
        If Not Ranks.Contains(rank) OrElse Not Suits.Contains(suit) Then Throw New Refusal("Invalid start card", "invalidCard")

        player.balances(currency) -= amount
        nonce += 1
        game = New HiloGame With {.id = Guid.NewGuid().ToString(), .iid = 1000 + bets.Count + 1, .amount = amount,
                                  .currency = currency, .startRank = rank, .startSuit = suit, .rank = rank}
        bets.Add(game)
        Return game
    End Function

    Private Function NextCard(guess As String) As HiloGame
        If game Is Nothing OrElse Not game.active Then Throw New Refusal("No active hilo game", "notFound")
        Dim c As Integer = Array.IndexOf(Ranks, game.rank) + 1
        Dim chance As Double
        Select Case guess
            Case "higher" : chance = (13 - c) / 13
            Case "higherEqual" : chance = (14 - c) / 13
            Case "lower" : chance = (c - 1) / 13
            Case "lowerEqual" : chance = c / 13
            Case "equal" : chance = 1 / 13
            Case "skip" : chance = 1
            Case Else : chance = 0
        End Select
        If chance <= 0 Then Throw New Refusal(String.Format("The guess {0} cannot win on {1}", guess, game.rank), "invalidGuess")

        ' Cards come from the System.Random seeded in the constructor, so the server seed, the
        ' client seed and the nonce have no effect on them in this stub; on the real site each
        ' result is derived from those seeds, which is what lets a player check a finished game.
        Dim n As Integer = cards.Next(1, 14)
        Dim suit As String = Suits(cards.Next(0, 4))
        Dim won As Boolean
        Select Case guess
            Case "higher" : won = n > c
            Case "higherEqual" : won = n >= c
            Case "lower" : won = n < c
            Case "lowerEqual" : won = n <= c
            Case "equal" : won = n = c
            Case Else : won = True
        End Select
        If Not won Then
            game.active = False
            game.payoutMultiplier = 0
            game.payout = 0
        ElseIf guess <> "skip" Then
            game.payoutMultiplier *= 0.99 / chance
        End If
        game.rank = Ranks(n - 1)
        game.rounds.Add(New With {.card = New With {.rank = game.rank, suit}, guess, game.payoutMultiplier})
        Return game
    End Function

    Private Function Cashout() As HiloGame
        If game Is Nothing OrElse Not game.active Then Throw New Refusal("No active hilo game", "notFound")
        If game.rounds.All(Function(r) r.guess = "skip") Then Throw New Refusal("Make a guess before you cash out", "invalidCashout")
        game.active = False
        game.payout = game.amount * game.payoutMultiplier
        player.balances(game.currency) += game.payout
        Return game
    End Function

    Private Function RotateSeeds(seed As String) As Object
        If game IsNot Nothing AndAlso game.active Then Throw New Refusal("Finish your active game before you rotate the seeds", "existingGame")
        If String.IsNullOrEmpty(seed) Then Throw New Refusal("The client seed is empty", "invalidSeed")
        ' The client seed is only checked for being empty and then echoed back, never stored for
        ' later bets, unlike the real site, which keeps it as the active client seed.
        serverSeed = NewSeed()
        nonce = 0
        Dim hash As String = BitConverter.ToString(SHA256.Create().ComputeHash(Text.Encoding.ASCII.GetBytes(serverSeed))).Replace("-", "").ToLower()
        Return New With {.clientSeed = New With {.user = New With {player.id, .activeClientSeed = New With {seed},
                                                                     .activeServerSeed = New With {.seedHash = hash, nonce}}}}
    End Function

    Private Function SendTip(userId As String, amount As Double, currency As String) As Object
        Dim target As Account = accounts.FirstOrDefault(Function(a) a.id = userId)
        If target Is Nothing Then Throw New Refusal("User not found", "notFound")
        If amount <= 0 Then Throw New Refusal("The amount must be above 0", "invalidAmount")
        If amount > Balance(currency) Then Throw New Refusal("You do not have enough balance", "insufficientBalance")
        player.balances(currency) -= amount
        target.balances(currency) = If(target.balances.ContainsKey(currency), target.balances(currency), 0.0) + amount
        Return New With {.id = Guid.NewGuid().ToString(), amount, currency, .user = New With {target.id, target.name}, .sendBy = player.Json()}
    End Function

    Private Function FindAccount(name As String) As Account
        Return accounts.FirstOrDefault(Function(a) String.Equals(a.name, name, StringComparison.OrdinalIgnoreCase))
    End Function

    Private Shared Function NewSeed() As String
        Dim bytes(31) As Byte
        Using rng As New RNGCryptoServiceProvider()
            rng.GetBytes(bytes)
        End Using
        Return BitConverter.ToString(bytes).Replace("-", "").ToLower()
    End Function

    Private Class Refusal
        Inherits Exception
        Public ReadOnly ErrorType As String
        Public ReadOnly Status As Integer
        Public Sub New(message As String, errorType As String, Optional status As Integer = 200)
            MyBase.New(message)
            Me.ErrorType = errorType
            Me.Status = status
        End Sub
    End Class

    Private Class Account
        Public id As String = Guid.NewGuid().ToString()
        Public name As String
        Public balances As New Dictionary(Of String, Double)
        Public Function Json() As Object
            Return New With {id, name, .balances = balances.Select(Function(b) New With {
                .available = New With {.amount = b.Value, .currency = b.Key},
                .vault = New With {.amount = 0.0, .currency = b.Key}})}
        End Function
    End Class

    Private Class HiloGame
        Public id As String
        Public iid As Integer
        Public active As Boolean = True
        Public amount As Double
        Public currency As String
        Public payout As Double
        Public payoutMultiplier As Double = 1
        Public startRank, startSuit, rank As String
        Public rounds As New List(Of Object)
        Public Function Json() As Object
            Return New With {id, .iid = "house:" & iid, active, amount, .amountMultiplier = 1, payout, payoutMultiplier,
                             currency, .game = "hilo", .state = New With {.startCard = New With {.rank = startRank, .suit = startSuit}, rounds}}
        End Function
    End Class
End Class
