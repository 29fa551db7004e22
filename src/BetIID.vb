''' <summary>
''' Data holder carrying a single bet identifier string, betId.
''' </summary>
Public Class BetIID
    Public Property betId As String
End Class
