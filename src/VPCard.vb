''' <summary>
''' Pairs a Cards value with two integer positions, pos and idx.
''' </summary>
Public Class VPCard

    Public Property pos As Integer
    Public Property card As New Cards
    Public Property idx As Integer

End Class
