' Turns JSON replies from a GraphQL betting server into typed objects and keeps them between
' replies. A caller assigns the reply text to RawContent. The setter strips tabs and line breaks
' and calls Initialize, which wraps the text in brackets and walks each reply item. For each item,
' the first matching key under "data" decides what it fills: the user and its seeds, the single
' current bet, the tip and bet lists, the chat rooms, RespInfo or errors. The bet-named properties
' all return that same stored Bet, first setting its state.win flag. GqlScript is a separate
' holder of string properties that nothing in this file reads.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

''' <summary>
''' Plain holder of ten string properties; StakeResponse neither reads nor fills them.
''' </summary>
Public Class GqlScript
    Public Property hiloBet As String
    Public Property hiloNext As String
    Public Property hiloCashout As String
    Public Property initializeUser As String
    Public Property hiloActiveBet As String
    Public Property requestWebSocketChalange As String
    Public Property socketHouseBet As String
    Public Property betIID As String
    Public Property socketAvailableBalance As String
    Public Property rotateSeed As String
End Class
Public Class StakeResponse
    ' new Stake
    Private _user As New User
    Private _user_balance As Double
    ''' <summary>
    ''' Single bet slot shared by every game. Each game branch in Initialize replaces it with a new
    ''' Bet, and every bet-named property returns this same instance. Reading DiceRoll after a limbo
    ''' reply therefore returns the limbo bet.
    ''' </summary>
    Private _bet As New Bet
    ''' <summary>
    ''' Backing field for elapsedTime; nothing in this class computes it, so it holds whatever a
    ''' caller last stored.
    ''' </summary>
    Private _elapsedTime As Double
    Private _tip_lists As New List(Of TipLists)
    Private _bet_lists As New List(Of Bet)

    ''' <summary>
    ''' Creates RespInfo, errors and PublicChats up front so they are non-null before any parse. A
    ''' reply without those keys leaves these empty objects in place.
    ''' </summary>
    Public Sub New()
        RespInfo = New ResponseInfo
        errors = New List(Of ErrorDetail)
        PublicChats = New List(Of RoomInfo)
    End Sub

    Private m_Success As Boolean
    ''' <summary> True, если шлюз ответил</summary>
    Public Property Success As Boolean
        Get
            Return m_Success
        End Get
        Friend Set(Value As Boolean)
            m_Success = Value
        End Set
    End Property

    Private m_WebStatusCode As Integer
    ''' <summary>Код состояни HTTP</summary>
    Public Property WebStatusCode As Integer
        Get
            Return m_WebStatusCode
        End Get
        Friend Set(Value As Integer)
            m_WebStatusCode = Value
        End Set
    End Property

    Private m_ErrorMessage As String
    ''' <summary>Сообщение об ошибки от отправителя сообщения или шлюза</summary>
    Public Property ErrorMessage As String
        Get
            Return m_ErrorMessage
        End Get
        Friend Set(Value As String)
            m_ErrorMessage = Value
        End Set
    End Property

    Private m_raw_content As String = ""
    ''' <summary>Необработанные Содержимое ответа</summary>
    Public Property RawContent As String
        Get
            Return m_raw_content
        End Get
        Set(Value As String)
            ' Removes every run of tab, CR and LF characters, so pretty-printed JSON becomes one
            ' line. For example, "{\n\t"data":1\n}" becomes "{"data":1}".
            Dim pattern As String = "[\t\r\n]+"
            Dim Replacement As String = ""
            Dim rgx As New Text.RegularExpressions.Regex(pattern)
            ' Regex.Replace throws ArgumentNullException when Value is Nothing, so assigning
            ' Nothing ends here and Initialize does not run.
            m_raw_content = rgx.Replace(Value, Replacement)
            m_raw_content = Replace(m_raw_content, vbCrLf, "")
            ' Parsing runs on every assignment, so setting RawContent is all a caller does to
            ' parse a reply. Values from earlier replies stay unless the new one overwrites them.
            Initialize()
        End Set
    End Property

    ''' <summary>
    ''' Parses m_raw_content into the fields below. Only m_Success and errors are reset on each
    ''' call. The user, the bet and the lists keep their old values unless the new reply carries
    ''' them, so a reply without a bet leaves the previous bet readable.
    ''' </summary>
    Public Sub Initialize()
        ' Only Success changes on this path; errors, the user, the bet and the lists keep their
        ' previous values.
        If m_raw_content Is Nothing Then
            m_Success = False
        Else
            Try
                ' The brackets turn one object "{...}" into a one-element array and
                ' comma-separated objects into one item each. If the content is already an array,
                ' its item is a JArray, and the JObject cast in the loop below throws into the
                ' outer Catch.
                Dim objArray As ArrayList = JsonConvert.DeserializeObject(Of ArrayList)("[" & m_raw_content & "]")
                ' Success is set before any item is inspected. Empty content "" becomes "[]",
                ' which yields no items, so Success stays True with an empty errors list.
                m_Success = True 'Reset
                errors = New List(Of ErrorDetail)
                For Each jItem As JObject In objArray
                    ' The first item carrying "errors" stops the whole loop. Its own data and any
                    ' later items are not read, and errors holds only that item's list.
                    If Not jItem("errors") Is Nothing Then
                        m_Success = False
                        errors = JsonConvert.DeserializeObject(Of List(Of ErrorDetail))(jItem("errors").ToString())
                        Exit For
                    End If
                    ' If an item has no "data", indexing Nothing throws here. The outer Catch sets
                    ' Success to False, and the remaining items are skipped.
                    If Not jItem("data")("info") Is Nothing Then
                        ' RespInfo is replaced only when the item carries data.info; otherwise the
                        ' previous or constructor-made object stays.
                        RespInfo = JsonConvert.DeserializeObject(Of ResponseInfo)(jItem("data")("info").ToString())
                    End If

                    ' Swallows the NullReferenceException raised when data has no "user". Replies
                    ' without a user can then still reach the dispatch below, and seeds present
                    ' here are copied before any branch runs.
                    Try
                        If Not jItem("data")("user")("activeServerSeed") Is Nothing Then
                            _user.activeServerSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("user")("activeServerSeed").ToString())
                        End If
                        If Not jItem("data")("user")("activeClientSeed") Is Nothing Then
                            _user.activeClientSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("user")("activeClientSeed").ToString())
                        End If
                    Catch ex As Exception
                    End Try
                    'publicChats
                    If Not jItem("data")("publicChats") Is Nothing Then
                        PublicChats = JsonConvert.DeserializeObject(Of List(Of RoomInfo))(jItem("data")("publicChats").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("rotateServerSeed") Is Nothing Then
                        ' If rotateServerSeed has no "user", indexing Nothing throws. The outer
                        ' Catch then ends the parse and stores the content in ErrorMessage.
                        If Not jItem("data")("rotateServerSeed")("user")("activeServerSeed") Is Nothing Then
                            _user.activeServerSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("rotateServerSeed")("user")("activeServerSeed").ToString())
                        End If
                        If Not jItem("data")("rotateServerSeed")("user")("previousServerSeed") Is Nothing Then
                            _user.previousServerSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("rotateServerSeed")("user")("previousServerSeed").ToString())
                        End If
                        Continue For
                    End If
                    If Not jItem("data")("changeClientSeed") Is Nothing Then
                        If Not jItem("data")("changeClientSeed")("user")("activeClientSeed") Is Nothing Then
                            _user.activeClientSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("changeClientSeed")("user")("activeClientSeed").ToString())
                        End If
                        Continue For
                    End If
                    ' Each game branch deserializes the whole object under its key into a new Bet
                    ' and replaces _bet. The Bet read before is dropped, including its state.
                    If Not jItem("data")("limboBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("limboBet").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("rouletteBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("rouletteBet").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("blackjackBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("blackjackBet").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("baccaratBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("baccaratBet").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("blackjackNext") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("blackjackNext").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("kenoBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("kenoBet").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("videoPokerBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("videoPokerBet").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("videoPokerNext") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("videoPokerNext").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("plinkoBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("plinkoBet").ToString())
                        Continue For

                    End If
                    If Not jItem("data")("wheelSpin") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("wheelSpin").ToString())
                        Continue For
                    End If
                    '---------------------------------
                    If Not jItem("data")("diceRoll") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("diceRoll").ToString())
                        Continue For
                    End If

                    If Not jItem("data")("hiloCashout") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("hiloCashout").ToString())
                        ' The rounds array is deserialized a second time as a List(Of
                        ' HiLoRevealed) and assigned over state.rounds. If the reply has no state
                        ' or no rounds, ToString on Nothing throws into the outer Catch, after
                        ' _bet has already been replaced.
                        _bet.state.rounds = JsonConvert.DeserializeObject(Of List(Of HiLoRevealed))(jItem("data")("hiloCashout")("state")("rounds").ToString())

                        Continue For
                    End If
                    '---------------------------------
                    If Not jItem("data")("minesCashout") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("minesCashout").ToString())
                        ' Mines replies reuse the HiLoRevealed list type for their rounds, the
                        ' same way as the hilo branches.
                        _bet.state.rounds = JsonConvert.DeserializeObject(Of List(Of HiLoRevealed))(jItem("data")("minesCashout")("state")("rounds").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("hiloBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("hiloBet").ToString())
                        _bet.state.rounds = JsonConvert.DeserializeObject(Of List(Of HiLoRevealed))(jItem("data")("hiloBet")("state")("rounds").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("minesBet") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("minesBet").ToString())
                        _bet.state.rounds = JsonConvert.DeserializeObject(Of List(Of HiLoRevealed))(jItem("data")("minesBet")("state")("rounds").ToString())
                        Continue For
                    End If
                    If Not jItem("data")("hiloNext") Is Nothing Then
                        _bet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("hiloNext").ToString())
                        _bet.state.rounds = JsonConvert.DeserializeObject(Of List(Of HiLoRevealed))(jItem("data")("hiloNext")("state")("rounds").ToString())
                        Continue For
                    End If
                    '---------------------------------
                    If Not jItem("data")("user") Is Nothing Then
                        ' Tracks whether name, racePosition or balances were copied field by
                        ' field, so the whole-object fallback at the end of the chain does not
                        ' overwrite them.
                        Dim userFieldsRead As Boolean = False
                        If Not jItem("data")("user")("name") Is Nothing Then
                            ' The id is read only when name is present. A user with a name but no
                            ' id makes ToString on Nothing throw into the outer Catch.
                            _user.id = jItem("data")("user")("id").ToString()
                            _user.name = jItem("data")("user")("name").ToString()
                            userFieldsRead = True
                        End If

                        If Not jItem("data")("user")("racePosition") Is Nothing Then
                            _user.racePosition = JsonConvert.DeserializeObject(Of List(Of RaceUser))(jItem("data")("user")("racePosition").ToString())
                            userFieldsRead = True
                        End If
                        If Not jItem("data")("user")("balances") Is Nothing Then
                            _user.balances = JsonConvert.DeserializeObject(Of List(Of InfoBalance))(jItem("data")("user")("balances").ToString())
                            userFieldsRead = True
                        End If
                        ' Only the first present key among tipList, activeBet, betList and
                        ' activeServerSeed is handled; the others in the same item are ignored.
                        ' The final branch replaces the whole _user, dropping its seeds and
                        ' activeBet. It runs only when none of these keys were found and
                        ' userFieldsRead is False. For example, {"user":{"id":"1"}} yields a new
                        ' User whose id is "1".
                        If Not jItem("data")("user")("tipList") Is Nothing Then
                            _tip_lists = JsonConvert.DeserializeObject(Of List(Of TipLists))(jItem("data")("user")("tipList").ToString())
                        ElseIf Not jItem("data")("user")("activeBet") Is Nothing Then
                            ' A JSON null activeBet is a JValue, not Nothing, and its ToString is
                            ' "". Such a value is skipped, and the previous activeBet stays.
                            If jItem("data")("user")("activeBet").ToString() <> "" Then
                                _user.activeBet = JsonConvert.DeserializeObject(Of Bet)(jItem("data")("user")("activeBet").ToString())
                            End If
                        ElseIf Not jItem("data")("user")("betList") Is Nothing Then
                            ' The bet list is replaced as a whole, not merged with earlier lists.
                            _bet_lists = JsonConvert.DeserializeObject(Of List(Of Bet))(jItem("data")("user")("betList").ToString())
                        ElseIf Not jItem("data")("user")("activeServerSeed") Is Nothing Then
                            ' Reached only when the user object has none of tipList, activeBet or
                            ' betList. Unlike the early seed read, this branch also picks up
                            ' previousServerSeed.
                            _user.activeServerSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("user")("activeServerSeed").ToString())

                            If Not jItem("data")("user")("activeClientSeed") Is Nothing Then
                                _user.activeClientSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("user")("activeClientSeed").ToString())
                            End If
                            If Not jItem("data")("user")("previousServerSeed") Is Nothing Then
                                _user.previousServerSeed = JsonConvert.DeserializeObject(Of Seeds)(jItem("data")("user")("previousServerSeed").ToString())
                            End If
                        ElseIf Not userFieldsRead Then
                            _user = JsonConvert.DeserializeObject(Of User)(jItem("data")("user").ToString())
                        End If
                    End If
                Next
            Catch ex As Exception
                ' A parse failure is no success, and the content that failed is kept in
                ' ErrorMessage. The fields keep whatever was set before the exception.
                Console.WriteLine(ex.ToString())
                m_Success = False
                m_ErrorMessage = m_raw_content
            End Try


        End If
    End Sub
    ''' <summary>
    ''' Holds data.info from the last reply that carried it; it is never cleared between parses.
    ''' </summary>
    Public Property RespInfo As ResponseInfo
    ' End new stake


    Public ReadOnly Property TipLists As List(Of TipLists)
        Get
            ' Returns the current list object. A later tipList reply assigns a new list, so a
            ' reference taken earlier keeps the old entries.
            Return _tip_lists
        End Get
    End Property
    Public ReadOnly Property BetLists As List(Of Bet)
        Get
            Return _bet_lists
        End Get
    End Property
    ''' <summary>
    ''' The seed properties read through _user. After Initialize replaces the whole user, they show
    ''' the new object's seeds, which are Nothing if that reply had none.
    ''' </summary>
    Public ReadOnly Property ClientSeed As Seeds
        Get
            Return _user.activeClientSeed
        End Get
    End Property
    Public ReadOnly Property ServerSeed As Seeds
        Get
            Return _user.activeServerSeed
        End Get
    End Property
    Public ReadOnly Property PreviousSeed As Seeds
        Get
            Return _user.previousServerSeed
        End Get
    End Property
    Public ReadOnly Property User As User
        Get
            Return _user
        End Get
    End Property

    ''' <summary>
    ''' The getter changes the stored bet. state.win is reset to False and set True only when
    ''' payoutMultiplier exceeds 1. A multiplier of 1.0 (stake returned) gives False, and 1.5 gives
    ''' True. A reply with "state": null leaves state Nothing, and then this getter throws
    ''' NullReferenceException.
    ''' </summary>
    Public ReadOnly Property PlinkoBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    ''' <summary>
    ''' Same win rule and same shared instance as PlinkoBet; the property name does not pick a
    ''' different bet.
    ''' </summary>
    Public ReadOnly Property BlackJackBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property BaccaratBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property RouletteBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property

    Public ReadOnly Property KenoBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property VideoPokerBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property

    ''' <summary>
    ''' Same rule as PlinkoBet: win is True only when payoutMultiplier is above 1.
    ''' </summary>
    Public ReadOnly Property DiceRoll As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    ''' <summary>
    ''' Unlike the other bet properties, win comes from comparing state.result with
    ''' state.multiplierTarget. A result of 2.5 against a target of 2.0 gives True, and equal values
    ''' give False.
    ''' </summary>
    Public ReadOnly Property LimboRoll As Bet
        Get
            _bet.state.win = False
            If _bet.state.result > _bet.state.multiplierTarget Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    ''' <summary>
    ''' The mines and hilo properties use the payoutMultiplier rule above 1 on the same stored bet.
    ''' A cashout at multiplier 1 therefore reads as no win.
    ''' </summary>
    Public ReadOnly Property MinesCashout As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property MinesBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property HiLoCashout As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property HiLoNext As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property HiLoBet As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property
    Public ReadOnly Property WheelSpin As Bet
        Get
            _bet.state.win = False
            If _bet.payoutMultiplier > 1 Then
                _bet.state.win = True
            End If
            Return _bet
        End Get
    End Property

    ''' <summary>
    ''' Never set by parsing; callers store a timing value here and read it back.
    ''' </summary>
    Public Property elapsedTime As Double
        Get
            Return _elapsedTime
        End Get
        Set(value As Double)
            _elapsedTime = value
        End Set
    End Property
    ''' <summary>
    ''' Emptied on each parse, and replaced, not appended, when a reply item carries errors.
    ''' </summary>
    Public Property errors As List(Of ErrorDetail)
    ''' <summary>
    ''' Replaced as a whole when a reply item carries publicChats, which also ends processing of
    ''' that item.
    ''' </summary>
    Public Property PublicChats As List(Of RoomInfo)
End Class
''' <summary>
''' One entry of a user's tipList. The constructor creates sendBy so it is non-null when the tip
''' JSON has no sender.
''' </summary>
Public Class TipLists
    Public Sub New()
        sendBy = New User
    End Sub
    Public Property amount As Double
    Public Property currency As String
    Public Property sendBy As User
End Class
''' <summary>
''' Shape of one entry in a reply's "errors" array, filled by Initialize.
''' </summary>
Public Class ErrorDetail
    Public Property path As String()
    Public Property message As String
    Public Property errorType As String
End Class

''' <summary>
''' Filled from activeServerSeed, activeClientSeed and previousServerSeed objects. Missing numeric
''' fields stay 0 and missing strings stay Nothing.
''' </summary>
Public Class Seeds
    Private _active As Boolean
    Private _seed As String
    Private _seed_hash As String
    Private _createdAt As String
    Private _next_nonce As Integer
    Public Property nonce As Integer
    Public Property nextNonce As Integer
        Get
            Return _next_nonce
        End Get
        Set(value As Integer)
            _next_nonce = value
        End Set
    End Property
    Public Property active As Boolean
        Get
            Return _active
        End Get
        Set(value As Boolean)
            _active = value
        End Set
    End Property
    Public Property seed As String
        Get
            Return _seed
        End Get
        Set(value As String)
            _seed = value
        End Set
    End Property
    Public Property seedHash As String
        Get
            Return _seed_hash
        End Get
        Set(value As String)
            _seed_hash = value
        End Set
    End Property
    Public Property createdAt As String
        Get
            Return _createdAt
        End Get
        Set(value As String)
            _createdAt = value
        End Set
    End Property
End Class


Public Class BoomHit
    Private _nbr As Integer
    Private _count As Integer
    Public Property Number As Integer
        Get
            Return _nbr
        End Get
        Set(value As Integer)
            _nbr = value
        End Set
    End Property
    Public Property Count As Integer
        Get
            Return _count
        End Get
        Set(value As Integer)
            _count = value
        End Set
    End Property
End Class
''' <summary>
''' One shape for all games: game-specific data sits in state. Because _state starts as a new
''' BetStat, the win getters work on the initial _bet before any reply is parsed.
''' </summary>
Public Class Bet
    Private _id As String
    Private _iid As String
    Private _game As String
    Private _state As New BetStat
    Private _amount As Double
    Private _payout As Double
    Private _payoutMultiplier As Double
    Private _amountMultiplier As Double

    ''' <summary>
    ''' Gives every Bet a non-null user and an inactive flag. Deserialization replaces user with
    ''' whatever the JSON supplies.
    ''' </summary>
    Public Sub New()
        user = New SimpleUser
        active = False
    End Sub


    ''' <summary>
    ''' betUser
    ''' </summary>
    Public Property user As SimpleUser
    Public Property realProfit As Double
    Public Property active As Boolean
    Public Property state As BetStat
        Get
            Return _state
        End Get
        Set(value As BetStat)
            _state = value
        End Set
    End Property

    Public Property amount As Double
        Get
            Return _amount
        End Get
        Set(value As Double)
            _amount = value
        End Set
    End Property
    Public Property payout As Double
        Get
            Return _payout
        End Get
        Set(value As Double)
            _payout = value
        End Set
    End Property
    Public Property payoutMultiplier As Double
        Get
            Return _payoutMultiplier
        End Get
        Set(value As Double)
            _payoutMultiplier = value
        End Set
    End Property
    Public Property amountMultiplier As Double
        Get
            Return _amountMultiplier
        End Get
        Set(value As Double)
            _amountMultiplier = value
        End Set
    End Property
    Public Property id As String
        Get
            Return _id
        End Get
        Set(value As String)
            _id = value
        End Set
    End Property
    Public Property iid As String
        Get
            Return _iid
        End Get
        Set(value As String)
            _iid = value
        End Set
    End Property
    Public Property game As String
        Get
            Return _game
        End Get
        Set(value As String)
            _game = value
        End Set
    End Property

End Class

''' <summary>
''' One public chat room; DonationForm sends the tip through its id.
''' </summary>
Public Class RoomInfo
    Public Property id As String
End Class
