''' <summary>
''' Plain data pairing a rank string with an integer count.
''' </summary>
Public Class HiLoCount
    Public Property rank As String
    Public Property count As Integer
End Class
