''' <summary>
''' Wrapper whose data property holds a ChatInputs instance, created on construction.
''' </summary>
Public Class ChatMessages

    Public Property data As New ChatInputs

End Class
