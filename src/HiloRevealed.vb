''' <summary>
''' Holds one revealed card in a hi-lo round, with its guess and payout multiplier, and turns raw
''' codes into display symbols as they are set. Setting guess stores a one-character arrow in cg.
''' Setting suit stores a suit symbol plus warna, and keeps the raw letter in SSuit.
''' </summary>
Public Class HiLoRevealed

    Dim _number As Integer = 0
    Public Property payoutMultiplier As Double
    Public Property card As New Cards

    ReadOnly Property cg As String
        Get
            Return _cg
        End Get
    End Property
    Property guess As String
        Get
            Return _guess
        End Get
        Set(value As String)
            ' Both "<=" and "<" map to "v", and ">=" and ">" map to "^". Any value not listed
            ' leaves cg at what the previous guess set.
            Select Case value
                Case "<=", "<"
                    _cg = "v"
                Case ">=", ">"
                    _cg = "^"
                Case "="
                    _cg = "¤"
            End Select
            _guess = value
        End Set
    End Property
    Private _rank, _suit, _guess, _cg, _ss, _warna As String
    Private _startCard As Boolean

    Property rank As String
        Get
            Return _rank
        End Get
        Set(value As String)
            _rank = value
        End Set
    End Property

    ReadOnly Property warna As String
        Get
            Return _warna
        End Get
    End Property

    Property suit As String
        Get
            Return _suit
        End Get
        Set(value As String)
            _ss = value
            Select Case value
                Case "S"
                    value = "♤"
                    _warna = "black"
                Case "H"
                    value = "♥"
                    _warna = "red"
                Case "C"
                    value = "♧"
                    _warna = "black"
                ' Anything other than S, H or C, including Nothing, becomes the diamond symbol
                ' with warna red; for example "D" becomes "♢".
                Case Else
                    value = "♢"
                    _warna = "red"
            End Select
            _suit = value
        End Set
    End Property

    ReadOnly Property SSuit As String
        Get
            Return _ss
        End Get
    End Property

    Public Property startCard As Boolean
        Get
            Return _startCard
        End Get
        Set(value As Boolean)
            _startCard = value
        End Set
    End Property

End Class
