''' <summary>
''' Data classes that hold incoming chat and game data: ChatInputs groups a ChatData message,
''' several Bet slots, an online count and an HBetInput. Every reference-typed property is created
''' with New, so the nested objects exist before any value is assigned to them. ChatRain's name
''' lookup is the only logic here.
''' </summary>
Public Class ChatInputs

    Public Property chatMessages As New ChatData
    Public Property limboBet As New Bet
    Public Property hiloBet As New Bet
    Public Property hiloCashout As New Bet
    Public Property hiloNext As New Bet
    Public Property videoPokerBet As New Bet
    Public Property videoPokerNext As New Bet
    Public Property baccaratBet As New Bet
    Public Property plinkoBet As New Bet
    Public Property minesBet As New Bet
    Public Property onlineCount As Integer
    Public Property bet As New Bet
    Public Property houseBets As New HBetInput

End Class

Public Class HBetInput

    Public Property id As String
    Public Property iid As String
    Public Property bet As New Bet
End Class


Public Class ChatData

    Public Property id As String
    Public Property data As New JenisPesan
    Public Property user As New ChatUser

End Class

Public Class JenisPesan
    Public Property rain As New ChatRain
    Public Property message As String = Nothing
End Class

Public Class ChatRain
    Public Property amount As Double
    Public Property currency As String
    Public Property rainUsers As New List(Of RainUsers)

    ''' <summary>
    ''' Returns True at the first rainUsers entry whose user.name equals nm. An empty list, no
    ''' match, or an exception caught inside the loop all give False.
    ''' </summary>
    Function isMyNameExists(nm As String) As Boolean
        Try
            If rainUsers.Count > 0 Then

                For Each usr As RainUsers In rainUsers
                    If usr.user.name = nm Then Return True
                Next

            End If

        Catch ex As Exception

        End Try
        Return False
    End Function

End Class

Public Class RainUsers
    Public Property user As New RainUser
End Class

Public Class ChatUser
End Class

Public Class RainUser
    Public Property name As String
End Class
