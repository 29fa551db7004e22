' Builds GraphQL operations for a casino account's bets, balances, seeds, tips and chat data, and
' sends them over HTTP. Each public Sub fills a RequestData with an operation name, a query text
' and a variables object, then appends it to requestLists; nothing goes out until execute is
' called. execute passes the list to Request, which posts JSON to base_url through RestSharp.
' Request uses the shared cookie container and a token from settings, and turns the reply into a
' response object holding timing, status, raw content and a success flag. Several builders copy
' the shared query field instead of a literal, so callers must set that field first.
Imports System.Net
Imports RestSharp
Imports System.Threading

Public Class StakeRequest
    ''' <summary>
    ''' Every request from this instance uses this one container, so cookies the server sets on one
    ''' reply are sent back with the next request.
    ''' </summary>
    Public cc As New CookieContainer()
    Public sid As String = ""
    Public x_csrf_token As String
    Public x_api_key As String
    Public x_api_secret As String
    Public x_api_nonce As String


    ''' <summary>
    ''' Read from settings when the object is created; Request builds the client's base address from
    ''' this field on each call, so changing it affects later sends.
    ''' </summary>
    Public base_url As String = My.Settings.base_url
    ''' <summary>
    ''' Queue of pending operations. Every builder appends to it and nothing in this class removes
    ''' entries; execute hands the whole list to Request.
    ''' </summary>
    Public requestLists As New List(Of RequestData)
    ''' <summary>
    ''' Shared query text used by InitializeUser, HiLoActiveBet, HiLoBet, hiloNextGuess,
    ''' hiloCashout, changeClientSeed, GetUiid and requestWebSocketChalange. It defaults to Nothing,
    ''' so it must be assigned before any of those run, or the queued entry carries no query.
    ''' </summary>
    Public query As String = Nothing

    ''' <summary>
    ''' Queues the same operation name as userAuth, but with whatever text is currently in the
    ''' shared query field.
    ''' </summary>
    Public Sub InitializeUser()
        Dim requestData As New RequestData
        requestData.operationName = "initialUserRequest"
        requestData.query = query
        requestLists.Add(requestData)
    End Sub

    Public Sub userAuth()
        Dim requestData As New RequestData
        requestData.operationName = "initialUserRequest"
        ' Asks for the user's profile flags, roles, available and vault balances, and active and
        ' previous seed data in one operation.
        requestData.query = "query initialUserRequest {  user {    ...UserAuth    __typename  }}fragment UserAuth on User {  id  name  email  hasPhoneNumberVerified  hasEmailVerified  hasPassword  intercomHash  createdAt  hasTfaEnabled  mixpanelId  hasOauth  roles {    name    __typename  }  balances {    ...UserBalanceFragment    __typename  }  activeClientSeed {    id    seed    __typename  }  previousServerSeed {    id    seed    __typename  }  activeServerSeed {    id    seedHash    nextSeedHash    nonce    blocked    __typename  }  __typename}fragment UserBalanceFragment on UserBalance {  available {    amount    currency    __typename  }  vault {    amount    currency    __typename  }  __typename}"
        requestLists.Add(requestData)
    End Sub

    Public Sub getBalance()
        Dim requestData As New RequestData
        requestData.operationName = "StakeBalances"
        ' The query's @include directives read the two Boolean variables. Here available is True
        ' and vault is False, so only available balances come back; vaultBalance sends the same
        ' text with both set to True.
        requestData.query = "query StakeBalances($available: Boolean = false, $vault: Boolean = false) { user {  id  name  balances {   available @include(if: $available) {    currency    amount    __typename   }   vault @include(if: $vault) {    currency    amount    __typename   }   __typename  }  __typename }}"

        Dim vb As New vaultBalances()
        vb.vault = False
        vb.available = True

        requestData.variables = vb
        requestLists.Add(requestData)
    End Sub

    Public Sub vaultBalance()
        Dim requestData As New RequestData
        requestData.operationName = "StakeBalances"
        requestData.query = "query StakeBalances($available: Boolean = false, $vault: Boolean = false) { user {  id  name  balances {   available @include(if: $available) {    currency    amount    __typename   }   vault @include(if: $vault) {    currency    amount    __typename   }   __typename  }  __typename }}"

        Dim vb As New vaultBalances()
        ' Both flags are True, so the reply includes vault balances alongside available ones.
        vb.vault = True
        vb.available = True

        requestData.variables = vb
        requestLists.Add(requestData)
    End Sub

    ''' <summary>
    ''' Condition and currency are sent exactly as given; only target is transformed before it is
    ''' queued.
    ''' </summary>
    Public Sub diceRoll(amount As Double, target As Double, Optional condition As String = "below", Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "diceRoll"
        requestData.query = "mutation diceRoll($amount: Float!, $target: Float!, $condition: CasinoGameDiceConditionEnum!, $currency: CurrencyEnum!) {   diceRoll(amount: $amount, target: $target, condition: $condition, currency: $currency) {     ...CasinoBetFragment     state {       ...DiceStateFragment       __typename     }     __typename   } }  fragment CasinoBetFragment on CasinoBet {   id   active   payoutMultiplier   amountMultiplier   amount   payout   updatedAt   currency   game   user {     id     name     __typename   }   __typename }  fragment DiceStateFragment on CasinoGameDice {   result   target   condition   __typename }"

        Dim dtaDice As New DiceData()

        dtaDice.amount = amount
        dtaDice.condition = condition
        dtaDice.currency = currency

        ' The value sent is 9900 divided by the target argument. For example, target 2 gives 4950
        ' and target 3 gives 3300.
        Dim tmpTarget = (99 * 100) / target
        ' Only the exact string "above" mirrors the value against 10000, so 4950 becomes 5050. Any
        ' other condition string keeps the unmirrored value.
        If condition = "above" Then
            tmpTarget = 10000 - tmpTarget
        End If

        ' Divides by 100 and rounds to two decimals through FormatNumber, then parses the result
        ' back. Target 2 gives 49.5 for below and 50.5 for above; target 3 gives 33 for below and
        ' 67 for above.
        dtaDice.target = CDbl(FormatNumber(tmpTarget / 100, 2))
        requestData.variables = dtaDice
        requestLists.Add(requestData)
    End Sub

    Public Sub wheelSpin(amount As Double, risk As String, Optional segments As Integer = 4, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "wheelSpin"
        requestData.query = "mutation wheelSpin($amount: Float!, $currency: CurrencyEnum!, $risk: CasinoGameWheelRiskEnum!, $segments: Int!) {   wheelSpin(amount: $amount, currency: $currency, risk: $risk, segments: $segments) {     ...CasinoBetFragment     state {       ...WheelStateFragment       __typename     }     __typename   } }  fragment CasinoBetFragment on CasinoBet {   id   active   payoutMultiplier   amountMultiplier   amount   payout   updatedAt   currency   game   user {     id     name     __typename   }   __typename }  fragment WheelStateFragment on CasinoGameWheel {   result   segments   risk   __typename }"

        ' DiceData is reused as the variables container here. Only amount, risk, segments and
        ' currency are filled in.
        Dim dtaDice As New DiceData()
        dtaDice.amount = amount
        dtaDice.risk = risk
        dtaDice.segments = segments
        dtaDice.currency = currency

        requestData.variables = dtaDice
        requestLists.Add(requestData)
    End Sub

    Public Sub HiLoState()
        Dim requestData As New RequestData
        requestData.operationName = "getHiloState"
        requestData.query = "query getHiloState($game: BetEnum!) {  user {   id   activeBet(game: $game) {    ...HiloBet    __typename   }   __typename  } } fragment HiloBet on Bet {  ...MyBetFragment  state {   ... on BetGameHilo {    startCard {     suit     rank     __typename    }    rounds {     card {      rank      suit      __typename     }     guess     payoutMultiplier     __typename    }    __typename   }   __typename  }  user {   id   name   __typename  }  __typename } fragment MyBetFragment on Bet {  id  iid  active  amountMultiplier  payoutMultiplier  payout  amount  game  currency  updatedAt  user {   id   name   __typename  }  __typename }"

        Dim datHilo As New HiLoData()
        ' The game variable picks which active bet the query returns; here it selects the hilo
        ' game.
        datHilo.game = "hilo"
        requestData.variables = datHilo

        requestLists.Add(requestData)
    End Sub

    Public Sub HiLoActiveBet()
        Dim requestData As New RequestData
        requestData.operationName = "HiloActiveBet"
        requestData.query = query
        requestData.variables = Nothing
        requestLists.Add(requestData)
    End Sub

    ''' <summary>
    ''' Uses the shared query text. The start card is passed through unchanged as startCard in the
    ''' variables.
    ''' </summary>
    Public Sub HiLoBet(amount As Double, guess As String, sc As HiLoCard, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "HiloBet"
        requestData.query = query

        Dim datHilo As New HiLoData()
        datHilo.amount = amount
        datHilo.guess = guess
        datHilo.startCard = sc
        datHilo.currency = currency

        requestData.variables = datHilo
        requestLists.Add(requestData)
    End Sub

    Public Sub hiloNextGuess(guess As String)
        Dim requestData As New RequestData
        requestData.operationName = "HiloNext"
        requestData.query = query

        Dim datHilo As New HiLoData()
        ' Only the guess is set; the operation carries no amount or card.
        datHilo.guess = guess

        requestData.variables = datHilo
        requestLists.Add(requestData)
    End Sub

    Public Sub hiloCashout()
        Dim requestData As New RequestData
        requestData.operationName = "HiloCashout"
        requestData.query = query

        Dim datHilo As New HiLoData()
        ' The identifier is the first 15 characters of a 20-character random string, generated
        ' fresh on each call.
        datHilo.identifier = Functions.randomString(20).Substring(0, 15)

        requestData.variables = datHilo
        requestLists.Add(requestData)
    End Sub

    Public Sub minesActiveGame()
        Dim requestData As New RequestData
        requestData.operationName = "minesActiveGame"
        requestData.query = "query minesActiveGame($game: BetEnum!) {  user {   id   activeBet(game: $game) {    ...MinesBetFragment    __typename   }   __typename  } } fragment MinesBetFragment on Bet {  ...MyBetFragment  state {   ... on BetGameMines {    rounds {     field     payoutMultiplier     __typename    }    mines    minesCount    __typename   }   __typename  }  __typename } fragment MyBetFragment on Bet {  id  iid  active  amountMultiplier  payoutMultiplier  payout  amount  game  currency  updatedAt  user {   id   name   __typename  }  __typename }"
        Dim dtaMines As New MinesData
        ' Sets game to "mines" so the query returns the active mines bet, if there is one.
        dtaMines.game = "mines"
        requestData.variables = dtaMines
        requestLists.Add(requestData)
    End Sub

    Public Sub minesBet(amount As Double, mines As Integer, fields As String(), Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "minesBet"
        requestData.query = "mutation minesBet($amount: Float!, $currency: CurrencyEnum!, $minesCount: Int!, $fields: [Int!]) {  minesBet(amount: $amount, currency: $currency, minesCount: $minesCount, fields: $fields) {   ...MinesBetFragment   __typename  } } fragment MinesBetFragment on Bet {  ...MyBetFragment  state {   ... on BetGameMines {    rounds {     field     payoutMultiplier     __typename    }    mines    minesCount    __typename   }   __typename  }  __typename } fragment MyBetFragment on Bet {  id  iid  active  amountMultiplier  payoutMultiplier  payout  amount  game  currency  updatedAt  user {   id   name   __typename  }  __typename }"

        ' Each tile string is parsed with Integer.Parse. Non-numeric text throws here, before
        ' anything is appended, which leaves the queue unchanged.
        Dim selectedTiles As List(Of String) = fields.ToList()
        requestData.variables = New MinesData() With {
            .amount = amount,
            .currency = currency,
            .fields = selectedTiles.ConvertAll(Function(str) Integer.Parse(str)),
            .minesCount = mines
        }

        requestLists.Add(requestData)
    End Sub

    Public Sub minesCashout()
        Dim requestData As New RequestData
        requestData.operationName = "minesCashout"
        ' This mutation has no arguments, so no variables object is attached.
        requestData.query = "mutation minesCashout {  minesCashout {   ...MinesBetFragment   __typename  } } fragment MinesBetFragment on Bet {  ...MyBetFragment  state {   ... on BetGameMines {    rounds {     field     payoutMultiplier     __typename    }    mines    minesCount    __typename   }   __typename  }  __typename } fragment MyBetFragment on Bet {  id  iid  active  amountMultiplier  payoutMultiplier  payout  amount  game  currency  updatedAt  user {   id   name   __typename  }  __typename }"
        requestLists.Add(requestData)
    End Sub

    Public Sub plinkoBet(amount As Double, risk As String, Optional rows As Integer = 8, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "plinkoBet"
        requestData.query = "mutation plinkoBet($amount: Float!, $currency: CurrencyEnum!, $risk: BetGamePlinkoRiskEnum!, $rows: Int!) {  plinkoBet(amount: $amount, currency: $currency, risk: $risk, rows: $rows) {    ...MyBetFragment    state {      ... on BetGamePlinko {        path        point        __typename      }      __typename    }    __typename  }}fragment MyBetFragment on Bet {  id  iid  active  amountMultiplier  payoutMultiplier  payout  amount  game  currency  updatedAt  user {    id    name    __typename  }  __typename}"

        ' DiceData is reused again; rows defaults to 8 when the caller omits it.
        Dim dtaDice As New DiceData()
        dtaDice.amount = amount
        dtaDice.risk = risk
        dtaDice.rows = rows
        dtaDice.currency = currency

        requestData.variables = dtaDice
        requestLists.Add(requestData)
    End Sub

    Public Sub limboBet(amount As Double, Optional multipleTarget As Double = 2, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "limboBet"
        requestData.query = "mutation limboBet($amount: Float!, $multiplierTarget: Float!, $currency: CurrencyEnum!) { limboBet(amount: $amount, currency: $currency, multiplierTarget: $multiplierTarget) {  ...BetFragment  state {   ...LimboStateFragment    __typename   }   __typename  }
} fragment BetFragment on Bet {  active  id  iid  payoutMultiplier  amountMultiplier  amount  payout  updatedAt  currency  game  user {   id   name   __typename  }  __typename
} fragment LimboStateFragment on BetGameLimbo {  result  multiplierTarget  __typename
}"
        Dim dtaDice As New DiceData()
        dtaDice.amount = amount
        ' The multipleTarget parameter feeds the multiplierTarget variable the mutation declares;
        ' it defaults to 2.
        dtaDice.multiplierTarget = multipleTarget
        dtaDice.currency = currency
        requestData.variables = dtaDice
        requestLists.Add(requestData)
    End Sub

    Public Sub videoPokerActive()
        Dim requestData As New RequestData
        requestData.operationName = "videoPokerActiveBet"
        ' The game is written inline in the query as videoPoker, so this operation needs no
        ' variables.
        requestData.query = "query videoPokerActiveBet {  user {   id   activeBet(game: videoPoker) {    ...BetFragment    state {     ...VideoPokerStateFragment     __typename    }    __typename   }   __typename  }
} fragment BetFragment on Bet {  active  id  iid  payoutMultiplier  amountMultiplier  amount  payout  updatedAt  currency  game  user {   id   name   __typename  }  __typename
} fragment VideoPokerStateFragment on BetGameVideoPoker {  playerHand {   suit   rank   __typename  }  initialHand {   suit   rank   __typename  }  handResult  __typename
}"
        requestLists.Add(requestData)
    End Sub

    Public Sub videoPokerBet(amount As Double, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "videoPokerBet"
        requestData.query = "mutation videoPokerBet($amount: Float!, $currency: CurrencyEnum!) {  videoPokerBet(amount: $amount, currency: $currency) {   ...BetFragment   state {    ...VideoPokerStateFragment    __typename   }   __typename  }
} fragment BetFragment on Bet {  active  id  iid  payoutMultiplier  amountMultiplier  amount  payout  updatedAt  currency  game  user {   id   name   __typename  }  __typename
} fragment VideoPokerStateFragment on BetGameVideoPoker {  playerHand {   suit   rank   __typename  }  initialHand {   suit   rank   __typename  }  handResult  __typename
}"
        Dim dtaPoker As New VideoPokerData()
        dtaPoker.amount = amount
        dtaPoker.currency = currency

        requestData.variables = dtaPoker
        requestLists.Add(requestData)
    End Sub

    Public Sub videoPokerNext(held As List(Of CCard))
        Dim requestData As New RequestData
        requestData.operationName = "videoPokerNext"
        requestData.query = "mutation videoPokerNext($held: [VideoPokerNextHeldInput]!) {  videoPokerNext(held: $held) {   ...BetFragment   state {    ...VideoPokerStateFragment    __typename   }   __typename  }
} fragment BetFragment on Bet {  active  id  iid  payoutMultiplier  amountMultiplier  amount  payout  updatedAt  currency  game  user {   id   name   __typename  }  __typename
} fragment VideoPokerStateFragment on BetGameVideoPoker {  playerHand {   suit   rank   __typename  }  initialHand {   suit   rank   __typename  }  handResult  __typename
}"
        Dim dtaPoker As New VideoPokerData()
        ' The held cards list is placed into the variables as-is; the query declares it as a list
        ' of VideoPokerNextHeldInput.
        dtaPoker.held = held

        requestData.variables = dtaPoker
        requestLists.Add(requestData)
    End Sub

    Public Sub blackjackBet(amount As Double, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "blackjackBet"
        requestData.query = "mutation blackjackBet($amount: Float!, $currency: CurrencyEnum!) {  blackjackBet(amount: $amount, currency: $currency) {    ...CasinoBetFragment    state {      ...BlackjackStateFragment      __typename    }    __typename  }}fragment CasinoBetFragment on CasinoBet {  id  active  payoutMultiplier  amountMultiplier  amount  payout  updatedAt  currency  game  user {    id    name    __typename  }  __typename}fragment BlackjackStateFragment on CasinoGameBlackjack {  player {    value    actions    cards {      rank      suit      __typename    }    __typename  }  dealer {    value    actions    cards {      rank      suit      __typename    }    __typename  }  __typename}"

        Dim dtaBlack As New BlackJackData()
        dtaBlack.amount = amount
        dtaBlack.currency = currency
        requestData.variables = dtaBlack
        requestLists.Add(requestData)
    End Sub

    Public Sub blackjackNext(act As String)
        Dim requestData As New RequestData
        requestData.operationName = "blackjackNext"
        requestData.query = "mutation blackjackNext($action: BlackjackNextActionInput!) {  blackjackNext(action: $action) {    ...CasinoBetFragment    state {      ...BlackjackStateFragment      __typename    }    __typename  }}fragment CasinoBetFragment on CasinoBet {  id  active  payoutMultiplier  amountMultiplier  amount  payout  updatedAt  currency  game  user {    id    name    __typename  }  __typename}fragment BlackjackStateFragment on CasinoGameBlackjack {  player {    value    actions    cards {      rank      suit      __typename    }    __typename  }  dealer {    value    actions    cards {      rank      suit      __typename    }    __typename  }  __typename}"
        Dim dtaBlack As New BlackJackData()
        ' The act string becomes the action variable, typed BlackjackNextActionInput in the
        ' mutation.
        dtaBlack.action = act
        requestData.variables = dtaBlack
        requestLists.Add(requestData)
    End Sub


    Public Sub kenoBet(amount As Double, risk As String, tiles As List(Of Integer), Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "kenoBet"
        ' Besides the bet state, this query asks for the user's available balances, so one reply
        ' carries both.
        requestData.query = "mutation kenoBet($amount: Float!, $currency: CurrencyEnum!, $numbers: [Int!]!, $risk: CasinoGameKenoRiskEnum) {   kenoBet(amount: $amount, currency: $currency, numbers: $numbers, risk: $risk) {     ...CasinoBetFragment     state {       ...KenoStateFragment       __typename     }     __typename   } }  fragment CasinoBetFragment on CasinoBet {   id   active   payoutMultiplier   amountMultiplier   amount   payout   updatedAt   currency   game   user {     id  balances {  available {   currency   amount   __typename  }  __typename  }   name     __typename   }   __typename }  fragment KenoStateFragment on CasinoGameKeno {   drawnNumbers   selectedNumbers   __typename }"

        Dim dtaKeno As New KenoData()
        dtaKeno.amount = amount
        dtaKeno.currency = currency
        ' Risk is lowercased before sending; the chosen tiles are copied into an array for the
        ' numbers variable.
        dtaKeno.risk = risk.ToLower()
        dtaKeno.numbers = tiles.ToArray()

        requestData.variables = dtaKeno
        requestLists.Add(requestData)
    End Sub

    Public Sub userSeed()
        Dim requestData As New RequestData
        requestData.operationName = "ChangeClientSeedQuery"
        requestData.query = "query ChangeClientSeedQuery { user { id activeClientSeed { id seed __typename } activeServerSeed { id seedHash nonce __typename } __typename }}"
        requestLists.Add(requestData)
    End Sub

    Public Sub rotateServerSeed()
        Dim requestData As New RequestData
        requestData.operationName = "RotateSeedPairMutation"
        requestData.query = "mutation RotateSeedPairMutation($seed: String!) {  rotateSeedPair(seed: $seed) {    clientSeed {      user {        id        activeClientSeed {          id          seed          __typename        }        activeServerSeed {          id          nonce          seedHash          nextSeedHash          __typename        }        __typename      }      __typename    }    __typename  }}"
        Dim dta As New ClientSeedData()
        ' Always sends a fresh random seed: the first 15 characters of a 20-character random
        ' string, lowercased. It takes no caller input.
        dta.seed = Functions.randomString(20).Substring(0, 15).ToLower()
        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub changeClientSeed(Optional cs As String = Nothing)
        Dim dta As New ClientSeedData()
        dta.seed = cs
        ' Only Nothing triggers a generated seed; any other value the caller passes is sent
        ' unchanged.
        If cs Is Nothing Then
            dta.seed = Functions.randomString(20).Substring(0, 15).ToLower()
        End If

        Dim requestData As New RequestData
        requestData.operationName = "RotateSeedPair"
        ' Uses operation name RotateSeedPair with the shared query text, unlike rotateServerSeed,
        ' which carries its own literal mutation.
        requestData.query = query
        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub sendTip(amount As Double, chatId As String, userId As String, Optional isPublic As Boolean = False, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "SendTipMutation"
        requestData.query = "mutation SendTipMutation($userId: String!, $amount: Float!, $currency: CurrencyEnum!, $isPublic: Boolean, $chatId: String!) {  sendTip(userId: $userId, amount: $amount, currency: $currency, isPublic: $isPublic, chatId: $chatId) {    id    amount    currency    user {      id      name      __typename    }    sendBy {      id      name      balances {        available {          amount          currency          __typename        }        __typename      }      __typename    }    __typename  }}"
        ' The tip's fields map one-to-one onto the mutation's variables; isPublic defaults to
        ' False and currency to btc.
        Dim dta As New TipData()

        dta.amount = amount
        dta.chatId = chatId
        dta.userId = userId
        dta.isPublic = isPublic
        dta.currency = currency

        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub sendRain(amount As Double, total As Integer, chatId As String, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "SendRainMutation"
        requestData.query = "mutation SendRainMutation($chatId: String!, $userCount: Float!, $amount: Float!, $currency: CurrencyEnum!) {  sendRain(chatId: $chatId, userCount: $userCount, amount: $amount, currency: $currency) {    id    amount    currency    user {      id      balances {        available {          amount          currency          __typename        }        __typename      }      __typename    }    __typename  }}"
        Dim dta As New RainData()

        dta.amount = amount
        dta.chatId = chatId
        ' The total argument fills the userCount variable.
        dta.userCount = total
        dta.currency = currency

        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub receivedTips(Optional l As Integer = 50, Optional o As Integer = 0)
        Dim requestData As New RequestData
        requestData.operationName = "receivedTips"
        requestData.query = "query receivedTips($offset: Int, $limit: Int) {  user {   id   tipList(offset: $offset, limit: $limit) {    id    amount    currency    createdAt    sendBy {     id     name     __typename    }    __typename   }   __typename  } }"
        ' l is the page size and o the starting offset; the defaults of 50 and 0 fetch the first
        ' 50 received tips.
        Dim dta As New PaggingData()
        dta.limit = l
        dta.offset = o

        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub PublicChatsQuery()
        Dim requestData As New RequestData
        requestData.operationName = "PublicChats"
        ' The query text is read from a file under the application's startup folder each time this
        ' runs, not cached.
        requestData.query = Functions.readFileContent(Application.StartupPath + "\graphql\public-chat.gql")
        requestLists.Add(requestData)
    End Sub


    Public Sub UserQuery(nm As String)
        Dim requestData As New RequestData
        requestData.operationName = "User"
        requestData.query = "query User($name: String!) {  user(name: $name) {   id   name   __typename  } }"
        ' A User object carries the name variable that the query looks up.
        Dim dta As New User()
        dta.name = nm
        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub GetUiid(id As String)
        Dim requestData As New RequestData
        requestData.operationName = "BetIid"
        requestData.query = query
        ' The bet id is wrapped in BetIID as betId; the query text comes from the shared field.
        Dim dtaId As New BetIID()
        dtaId.betId = id
        requestData.variables = dtaId
        requestLists.Add(requestData)
    End Sub

    Public Sub MyRacePos()
        Dim requestData As New RequestData
        requestData.operationName = "RaceModalQuery"
        requestData.query = "query RaceModalQuery($isAuthenticated: Boolean = false) { user @include(if: $isAuthenticated) { id racePosition(padding: 1) { user { id __typename } rank amount currency __typename } __typename }}"
        Dim dta As New isAuthData()
        ' Setting isAuthenticated to True satisfies the @include directive, so the user's race
        ' position is part of the reply.
        dta.isAuthenticated = True
        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub


    Public Sub UserBetLists(nm As String)
        Dim requestData As New RequestData
        ' The query is anonymous, so operationName is left as Nothing. The 50-bet limit is fixed
        ' inside the query text.
        requestData.operationName = Nothing
        requestData.query = "query ($name: String!) { user(name: $name){ houseBetList(limit: 50){ id iid bet { ... on CasinoBet { game amount amountMultiplier currency payout payoutMultiplier }}}}}"
        Dim dta As New User()
        dta.name = nm
        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub CreateVaultDeposit(amount As Double, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "CreateVaultDepositMutation"
        requestData.query = "mutation CreateVaultDepositMutation($amount: Float!, $currency: CurrencyEnum!) { createVaultDeposit(amount: $amount, currency: $currency) { id amount currency user { id balances {  available {  amount  currency  __typename  }  vault {  amount  currency  __typename  }  __typename } __typename } __typename } }"
        Dim dta As New VaultData()
        dta.amount = amount
        dta.currency = currency

        requestData.variables = dta

        requestLists.Add(requestData)
    End Sub


    ''' <summary>
    ''' Minus one marks a side as not bet; only sides greater than minus one are set on the
    ''' variables, so the others stay unset.
    ''' </summary>
    Public Sub baccaratBet(Optional player As Double = -1, Optional banker As Double = -1, Optional tie As Double = -1, Optional currency As String = "btc")
        Dim requestData As New RequestData
        requestData.operationName = "baccaratBet"
        requestData.query = "mutation baccaratBet($tie: Float, $player: Float, $banker: Float, $currency: CurrencyEnum!) {  baccaratBet(tie: $tie, player: $player, banker: $banker, currency: $currency) {    ...MyBetFragment    state {      ... on BetGameBaccarat {        result        playerCards {          suit          rank          __typename        }        bankerCards {          suit          rank          __typename        }        __typename      }      __typename    }    __typename  }}fragment MyBetFragment on Bet {  id  iid  active  amountMultiplier  payoutMultiplier  payout  amount  game  currency  updatedAt  user {    id    name    __typename  }  __typename}"
        Dim dta As New BaccaratData()
        If player > -1 Then
            ' Drops the fractional part, then scales by 0.00000001. Both 150 and 150.9 become
            ' 0.0000015. A passed 0 still counts, because it is greater than minus one.
            dta.player = Math.Truncate(player) * 0.00000001
        End If

        If banker > -1 Then
            dta.banker = Math.Truncate(banker) * 0.00000001
        End If

        If tie > -1 Then
            dta.tie = Math.Truncate(tie) * 0.00000001
        End If
        dta.currency = currency

        requestData.variables = dta
        requestLists.Add(requestData)
    End Sub

    Public Sub kenoPayouts()
        Dim requestData As New RequestData
        requestData.operationName = Nothing
        ' Anonymous query with no variables; it asks for payout tables per risk level.
        requestData.query = "query kenoPayouts { info { kenoPayouts { payouts risk __typename } __typename }}"
        requestLists.Add(requestData)
    End Sub

    Public Sub requestWebSocketChalange()
        Dim requestData As New RequestData
        requestData.operationName = "requestWebSocketChallenge"
        requestData.query = query
        requestLists.Add(requestData)
    End Sub

    ''' <summary>
    ''' T must have a parameterless constructor and derive from StakeResponse, so a default instance
    ''' can be created and deserialized into.
    ''' </summary>
    Private Async Function Request(Of T As {New, StakeResponse})(Optional resLink As String = Nothing, Optional resMethod As Method = Nothing, Optional formData As Object = Nothing, Optional respType As String = "json", Optional prx As String = "") As Task(Of T)
        ' Created before the Try, so every path, including transport failures, returns an object
        ' and never Nothing.
        Dim res As New T()
        Try
            ' Timing starts before the client is configured, so elapsedTime includes setup as well
            ' as the network round trip.
            Dim startTime = CDbl(Functions.CurrentDate())
            ' This sets a process-wide setting on every call, which affects all
            ' ServicePointManager-based connections in the process.
            System.Net.ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            Dim restClient = New RestClient()
            restClient.BaseUrl = New Uri(base_url)
            restClient.CookieContainer = cc
            restClient.UserAgent = "Mozilla/5.0 (Macintosh; Intel Mac OS X 10_14_6) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/80.0.3987.163 Safari/537.36"

            If prx <> "" Then
                ' The proxy string is split on colons as host:port. The second part must convert
                ' with CInt, and any further parts are ignored.
                Dim dta() = prx.Split(":"c)
                restClient.Proxy = New WebProxy(dta(0), CInt(dta(1)))
            End If

            Dim cancel As New CancellationTokenSource()
            Dim restRequest As New RestRequest()

            With restRequest
                ' execute passes an empty string rather than Nothing, so Resource is set to empty
                ' and the request goes to the base URL itself.
                If Not resLink Is Nothing Then
                    .Resource = resLink
                End If
                ' If the caller omits resMethod, Nothing becomes Method's zero value.
                .Method = resMethod
                If prx <> "" Then
                    .UseDefaultCredentials = True
                End If

                ' The same token from settings is sent in two headers, once as a bearer
                ' authorization and once as x-access-token.
                .AddHeader("authorization", String.Format("Bearer {0}", My.Settings.token))
                .AddHeader("x-access-token", My.Settings.token)

                If respType = "json" Then
                    .AddHeader("X-Requested-With", "XMLHttpRequest")
                End If

                If Not formData Is Nothing Then
                    ' The argument is late-bound and indexed with (0), so only its first element
                    ' becomes the JSON body. From execute, that is the first RequestData in
                    ' requestLists.
                    .AddJsonBody(formData(0))
                    .JsonSerializer.ContentType = "application/json; charset=utf-8"
                End If
            End With

            ' ExecuteTaskAsync returns a response object rather than throwing for HTTP error
            ' statuses; those are handled by the status checks below.
            Dim resp = Await restClient.ExecuteTaskAsync(restRequest, cancel.Token)

            res.elapsedTime = CDbl(Functions.CurrentDate()) - startTime

            ' Codes above 400 only record the status; Success keeps whatever the new T started
            ' with. A status of exactly 400 goes to the Else branch and is parsed like any other
            ' reply.
            If resp.StatusCode > 400 Then
                res.WebStatusCode = resp.StatusCode
            ElseIf resp.StatusCode <= 0 Then
                res.WebStatusCode = resp.StatusCode
                res.Success = False
            Else
                Try
                    ' Only "json" replies are deserialized into T. For other response types, res
                    ' stays the pre-built instance.
                    If respType = "json" Then
                        Dim JsonDeserialize = New RestSharp.Deserializers.JsonDeserializer()
                        ' Deserializing replaces res with a new instance, so the elapsed time set
                        ' on the earlier instance is carried over by hand.
                        Dim elapsedTime As Double = res.elapsedTime
                        res = JsonDeserialize.Deserialize(Of T)(resp)
                        res.elapsedTime = elapsedTime
                        res.Success = True
                    End If

                    If respType = "html" Then
                        ' HTML replies are not parsed; they are marked successful and kept as raw
                        ' text.
                        res.Success = True
                    End If

                    res.ErrorMessage = Nothing
                    res.WebStatusCode = resp.StatusCode
                    ' Removes CRLF pairs from the stored raw text; lone LF characters stay.
                    res.RawContent = Replace(resp.Content, vbCrLf, "")
                Catch ex As Exception
                    res.ErrorMessage = resp.Content
                    res.Success = False
                    res.WebStatusCode = resp.StatusCode
                    res.RawContent = resp.Content
                End Try

                ' A 200 forces Success to true, so a reply that carries GraphQL errors still
                ' counts as answered, unless parsing failed and left its content in ErrorMessage.
                If resp.StatusCode = HttpStatusCode.OK AndAlso res.ErrorMessage Is Nothing Then
                    res.Success = True
                End If
            End If
        Catch webEx As WebException
            ' Only a WebException is caught here; its status code is recorded when it carries an
            ' HTTP response.
            res.ErrorMessage = webEx.Message
            Dim httpResp = TryCast(webEx.Response, HttpWebResponse)
            If httpResp IsNot Nothing Then
                res.WebStatusCode = httpResp.StatusCode
            End If
            Console.WriteLine(webEx.Message)
        End Try

        ' If the first reported error is an insufficient-balance type, or its message contains the
        ' balance phrase, the shared Functions.bot_stopped flag is set so other code can see that
        ' betting should stop.
        If res.errors.Count > 0 Then
            If res.errors.First().errorType = "insufficientBalance" Or res.errors.First().message.IndexOf("dont have enough balance") > -1 Then
                Functions.bot_stopped = True
            End If
        End If

        Return res
    End Function

    ''' <summary>
    ''' Sends everything queued so far as one POST and returns the parsed reply. The builders above
    ''' must be called first to fill requestLists.
    ''' </summary>
    Public Async Function execute() As Task(Of StakeResponse)
        Return Await Request(Of StakeResponse)("", Method.POST, requestLists, "json", "")
    End Function
End Class
