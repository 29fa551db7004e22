''' <summary>
''' Nested holder for withdrawal fee and minimum, each a Double reached through currency then value.
''' </summary>
Public Class ResponseInfo

    Public Property currency As New WithdrawInfo

End Class

Public Class WithdrawInfo

    Public Property withdrawalFee As New InfoValue
    Public Property withdrawalMin As New InfoValue

End Class

Public Class InfoValue

    Public Property value As Double

End Class
