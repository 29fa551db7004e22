''' <summary>
''' Holds bet, card and account state as plain property bags, with a few properties that derive
''' values when read or assigned. BetStat carries one bet's amount, payout, roll, target and status,
''' plus per-game collections: mines, drawn and selected numbers, and card hands built from Cards.
''' Several BetStat getters compute their result on every read instead of returning stored data.
''' Cards turns raw rank and suit codes into a count value, a display symbol and a colour as they
''' are assigned, so rank and suit must be set and the read-only value, warna and SSuit then read.
''' User keeps its balances as InfoBalance entries holding InfoCurrency amounts and looks them up by
''' currency code.
''' </summary>
Public Class BetStat

    Private _win As Boolean
    Private _amount, _payout, _profit, _roll, _last_payout As Double
    Private _target, _target_payout As Double
    Private _mines, _revealed, _draw, _numbers As New ArrayList
    ''' <summary>
    ''' Starts as "IN_PROGRESS" until status is assigned.
    ''' </summary>
    Private _status As String = "IN_PROGRESS"
    ''' <summary>
    ''' Stored as the raw word; the condition property turns it into a symbol only on read.
    ''' </summary>
    Private _condition As String = "below" 'above/below
    Property handResult As String
    Public Property bplayer As Double
    Public Property banker As Double
    Public Property tie As Double

    Public Property multiplierTarget As Double
    Public Property drawnNumbers As New List(Of Integer)
    Public Property selectedNumbers As New List(Of Integer)

    ''' <summary>
    ''' Defaults to 0.0 and is independent of payout, which alone feeds LastPayout.
    ''' </summary>
    Public Property realPayout As Double = 0.0
    Public ReadOnly Property duplicateNumber As List(Of Integer)
        Get
            ' Joins both lists, so a number present in each appears twice; selected {3, 7} and
            ' drawn {7, 12} give {3, 7, 7, 12}.
            _duplicates = selectedNumbers.ToArray.Concat(drawnNumbers).ToList
            ' Keeps each value seen more than once, so the example yields {7}; a number repeated
            ' within a single list also counts. The list is rebuilt on every read.
            _duplicates = _duplicates.ToArray.GroupBy(Function(i) i).Where(Function(g) g.Count > 1).Select(Function(g) g.Key).ToList
            Return _duplicates
        End Get
    End Property
    Private _duplicates As New List(Of Integer)
    Private _unpicked_numbers As New List(Of Integer)
    Public ReadOnly Property unpickedNumbers As List(Of Integer)
        Get
            ' Recreated on each read so results from earlier reads don't accumulate.
            _unpicked_numbers = New List(Of Integer)

            ' Candidates are 0 through 39, and each one absent from drawnNumbers is kept; with
            ' drawn {0, 5} the result has 38 entries starting 1, 2, 3, 4, 6. Selected numbers play
            ' no part.
            For Each n In New Integer() {0, 1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37, 38, 39}
                If drawnNumbers.IndexOf(n) > -1 Then
                Else
                    _unpicked_numbers.Add(n)
                End If
            Next

            Return _unpicked_numbers
        End Get
    End Property
    Public Property minesCount As Integer
    Public Property target As Double
        Get
            Return _target
        End Get
        Set(value As Double)
            _target = value
        End Set
    End Property
    Property condition As String
        Get
            ' Only the exact lowercase "below" maps to "<"; "above", "Below" or any other stored
            ' value, including Nothing, reads as ">".
            If _condition = "below" Then
                Return "<"
            Else
                Return ">"
            End If

        End Get
        Set(value As String)
            _condition = value
        End Set
    End Property
    Property win As Boolean
        Get
            Return _win
        End Get
        Set(value As Boolean)
            _win = value
        End Set
    End Property
    Public Property result
    Public Property roll As Double
        Get
            Return _roll
        End Get
        Set(value As Double)
            _roll = value
        End Set
    End Property
    Property amount As Double
        Get
            Return _amount
        End Get
        Set(value As Double)
            _amount = value
        End Set
    End Property

    Property payout As Double
        Get
            Return _payout
        End Get
        Set(value As Double)
            _payout = value
            ' Payout only ever raises LastPayout: setting 1.5 then 1.2 leaves LastPayout at 1.5
            ' while payout reads 1.2.
            If _payout > _last_payout Then
                _last_payout = _payout
            End If

        End Set
    End Property

    Property LastPayout As Double
        Get
            Return _last_payout
        End Get
        Set(value As Double)
            ' Direct assignment skips the high-water check, so this is the only way to lower or
            ' reset LastPayout, for example to 0 before a new bet.
            _last_payout = value
        End Set
    End Property

    Property profit As Double
        Get
            Return _profit
        End Get
        Set(value As Double)
            _profit = value
        End Set
    End Property

    Property mines As ArrayList
        Get
            Return _mines
        End Get
        Set(value As ArrayList)
            _mines = value
        End Set
    End Property

    Property revealed As ArrayList
        Get
            Return _revealed
        End Get
        Set(value As ArrayList)
            _revealed = value
        End Set
    End Property

    Public Property startCard As New Cards
    ''' <summary>
    ''' Typed As Object, so any value can be assigned and readers must cast it themselves.
    ''' </summary>
    Public Property rounds As New Object
    Private _hilorevealed As New List(Of HiLoRevealed)
    Public Property hilorevealed As List(Of HiLoRevealed)
        Get
            Return _hilorevealed
        End Get
        Set(value As List(Of HiLoRevealed))
            _hilorevealed = value
        End Set
    End Property
    Property draw As ArrayList
        Get
            Return _draw
        End Get
        Set(value As ArrayList)
            _draw = value
        End Set
    End Property
    Property numbers As ArrayList
        Get
            Return _numbers
        End Get
        Set(value As ArrayList)
            _numbers = value
        End Set
    End Property

    Property status As String
        Get
            Return _status
        End Get
        Set(value As String)
            _status = value
        End Set
    End Property

    Private _initialHand As New List(Of Cards)

    Public Property initialHand As List(Of Cards)
        Get
            ' Every read rewrites each card's iid to its list index, so three cards come back
            ' numbered "0", "1", "2", replacing any iid set earlier; reordering the list renumbers
            ' them on the next read.
            For i As Integer = 0 To _initialHand.Count - 1 Step +1
                _initialHand(i).iid = i
            Next
            Return _initialHand
        End Get
        Set(value As List(Of Cards))
            _initialHand = value
        End Set
    End Property
    Public Property playerHand As New List(Of Cards)
    Public Property player As New Object

    Public Property dealer As New List(Of BlackJackHand)
    Public Property playerCards As New List(Of Cards)
    Public Property bankerCards As New List(Of Cards)
End Class

Public Class BlackJackHand
    Public Property actions As String()
    Public Property cards As New List(Of Cards)
    Public Property value As Integer
End Class

Public Class DealerHands
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so hands can be added to without assigning
    ''' first.
    ''' </summary>
    Private _hands As New List(Of Hands)
    Public Property hands As List(Of Hands)
        Get
            Return _hands
        End Get
        Set(value As List(Of Hands))
            _hands = value
        End Set
    End Property
End Class

Public Class Hands
    Private _cards As New List(Of Cards)
    Public Property cards As List(Of Cards)
        Get
            Return _cards
        End Get
        Set(value As List(Of Cards))
            _cards = value
        End Set
    End Property

    Private _value As Integer
    Public Property value As Integer
        Get
            Return _value
        End Get
        Set(value As Integer)
            _value = value
        End Set
    End Property
End Class

Public Class Card
    Public Property suit As String
    Public Property rank As String
    Public Property iid As String

End Class
Public Class CCard
    Public Property suit As String
    Public Property rank As String
End Class


Public Class MyRounds
    ''' <summary>
    ''' No type is declared, so payoutMultiplier is an Object.
    ''' </summary>
    Public Property payoutMultiplier
    Public Property card As New Cards
    Public Property guess As String
End Class

Public Class Cards


    Private _rank As String
    Private _suit As String
    Private _cg As String
    Private _ss As String
    Private _warna As String
    ''' <summary>
    ''' Filled only by the rank setter; there is no other way to set it.
    ''' </summary>
    Private _value As String
    Public Property iid As String
    Public ReadOnly Property value As String
        Get
            Return _value
        End Get
    End Property
    Public Property rank As String
        Get
            Return _rank
        End Get
        Set(value As String)
            _rank = value
            ' Face cards count as "10"; every other rank is copied unchanged, so "A" stays "A" and
            ' "7" stays "7".
            If _rank = "J" Or _rank = "Q" Or _rank = "K" Then
                _value = "10"
            Else
                _value = _rank
            End If

        End Set
    End Property

    Public ReadOnly Property warna As String
        Get
            Return _warna
        End Get
    End Property
    Public Property suit As String
        Get
            Return _suit
        End Get
        Set(value As String)
            ' The one-letter code is saved before mapping so SSuit can return it alongside the
            ' display symbol.
            _ss = value
            Select Case (value)
                Case "S"
                    _suit = "♤"
                    _warna = "black"
                Case "H"
                    _suit = "♥"
                    _warna = "red"
                Case "C"
                    _suit = "♧"
                    _warna = "black"
                ' Any code other than S, H or C, including "D", an unexpected letter or Nothing,
                ' lands here and becomes a red diamond.
                Case Else
                    _suit = "♢"
                    _warna = "red"
            End Select
        End Set
    End Property

    Public ReadOnly Property SSuit As String
        Get
            Return _ss
        End Get
    End Property


End Class

Public Class RaceUser
    Public Property rank As Integer
    Public Property amount As Double
    Public Property currency As String
End Class

Public Class SimpleUser
    Public Property name As String
    Public Property id As String
    Public Property balances As New List(Of InfoBalance)
End Class

Public Class User

    Private _username As String
    Private _user_id As String
    Private _balances As New List(Of InfoBalance)

    Private _balance As Double
    ''' <summary>
    ''' Starts empty, so it can be read or appended to before any assignment.
    ''' </summary>
    Public Property racePosition As New List(Of RaceUser)

    Public Property activeBet As New Bet
    Public Property hasTfaEnabled As Boolean = False
    Public Property activeServerSeed As New Seeds
    Public Property activeClientSeed As New Seeds
    Public Property previousServerSeed As New Seeds

    Public Property name As String
        Get
            Return _username
        End Get
        Set(ByVal value As String)
            _username = value
        End Set
    End Property
    Public Property id As String
        Get
            Return _user_id
        End Get
        Set(ByVal value As String)
            _user_id = value
        End Set
    End Property

    Private _userBalance As Double
    Public Property userBalance As Double
        Get
            Return _userBalance
        End Get
        Set(ByVal value As Double)
            _userBalance = value
        End Set
    End Property

    Public Property balances As List(Of InfoBalance)
        Get
            Return _balances
        End Get
        Set(value As List(Of InfoBalance))
            _balances = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the available amount of the first balance whose currency matches nm ignoring case,
    ''' so "BTC" matches "btc"; vault amounts are never counted.
    ''' </summary>
    Function currency(nm As String) As Double
        For Each b In _balances
            If b.available.currency.ToLower = nm.ToLower Then
                Return b.available.amount
            End If
        Next

        ' Reached only when nothing matches, so an unknown currency reads the same as an empty
        ' balance.
        Return 0.0
    End Function
End Class


Public Class CurrencyLists
    ''' <summary>
    ''' Defaults to "btc" until currency is assigned.
    ''' </summary>
    Private _currency As String = "btc"
    Public Property currency As String
        Get
            Return _currency
        End Get
        Set(value As String)
            _currency = value
        End Set
    End Property

    Private _balance As Double
    Public Property balance As Double
        Get
            Return _balance
        End Get
        Set(value As Double)
            _balance = value
        End Set
    End Property

End Class

Public Class InfoBalance

    ''' <summary>
    ''' Starts as a new InfoCurrency so available.amount can be read before any assignment, as
    ''' User.currency does.
    ''' </summary>
    Private _available As New InfoCurrency
    Public Property vault As New InfoCurrency

    Public Property available As InfoCurrency
        Get
            Return _available
        End Get
        Set(value As InfoCurrency)
            _available = value
        End Set
    End Property

End Class
Public Class InfoCurrency
    Public Property amount As Double
    Public Property currency As String

End Class

Public Class HiLoInfo

    ''' <summary>
    ''' Starts empty rather than Nothing, so revealed can be read or appended to at once.
    ''' </summary>
    Private _revealed As New List(Of HiLoRevealed)

    Public Property revealed As List(Of HiLoRevealed)
        Get
            Return _revealed
        End Get
        Set(value As List(Of HiLoRevealed))
            _revealed = value
        End Set
    End Property

    Private _total_payout As Double
    Private _current_profit As Double

    ''' <summary>
    ''' totalPayout and currentProfit are plain stored values, not computed from revealed.
    ''' </summary>
    Public Property totalPayout As Double
        Get
            Return _total_payout
        End Get
        Set(value As Double)
            _total_payout = value
        End Set
    End Property

    Public Property currentProfit As Double
        Get
            Return _current_profit
        End Get
        Set(value As Double)
            _current_profit = value
        End Set
    End Property

End Class
