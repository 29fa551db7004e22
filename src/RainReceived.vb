''' <summary>
''' Record of a received rain amount with its room and currency.
''' </summary>
Public Class RainReceived

    Public Property room As String
    Public Property currency As String
    Public Property amount As Double

End Class
