' Shapes of the websocket messages. messageData wraps an id, a type and a messagePayload. The
' payload carries request fields such as query, variables and access token, alongside response
' data as ChatInputs and a list of errors.
Imports System.Collections.Generic

Public Class messagePayload

    Public Property accessToken As String
    Public Property challenge As String
    Public Property challengeKey As String
    Public Property language As String = "en"
    Public Property operationName As String
    Public Property query As String
    ''' <summary>
    ''' variables and extensions start as plain New Object() instances rather than Nothing.
    ''' </summary>
    Public Property variables As Object = New Object()
    Public Property extensions As Object = New Object()
    Public Property data As New ChatInputs()
    Public Property errors As New List(Of messageErrors)

End Class

Public Class messageErrors

    Public Property path As String()
    Public Property message As String = Nothing

End Class

Public Class messageChats
    Public Property chatId As String
End Class

''' <summary>
''' One graphql-ws message: the subscription id, the message type and its payload.
''' </summary>
Public Class messageData
    Public Property id As String
    Public Property type As String
    Public Property payload As New messagePayload
End Class
