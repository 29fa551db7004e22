''' <summary>
''' Plain data: lose and win records pairing a strike with a count, plus the biggest strikes.
''' </summary>
Class DStrategy
    ''' <summary>
    ''' Both lists are created empty with each new instance.
    ''' </summary>
    Public Property lose As New List(Of HiLoBot.DstrategyLose)
    Public Property win As New List(Of HiLoBot.DstrategyWin)
    Public Property biggest_lose_strike As Integer
    Public Property biggest_win_strike As Integer
End Class

Class DstrategyLose
    Public Property strike As Integer
    Public Property count As Integer
End Class

Class DstrategyWin
    Public Property strike As Integer
    Public Property count As Integer
End Class
