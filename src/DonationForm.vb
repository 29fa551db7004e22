''' <summary>
''' Tips the author's account on the site from the logged-in user's balance, in the currency
''' chosen in the main window.
''' </summary>
Public Class DonationForm
    Private Const author_name As String = "telvelix"

    Private Async Sub SendButton(sender As Object, e As EventArgs) Handles Button1.Click
        Dim resp As StakeResponse
        Try
            Call enabledControl(Button1, False)
            Call changeTextControl(Label2, String.Format("Status: {0}", "Sending..."))

            Dim user_req As New StakeRequest
            user_req.UserQuery(author_name)
            resp = Await user_req.execute
            If showError(resp) Then Exit Try
            Dim user_id As String = resp.User.id

            Dim chat_req As New StakeRequest
            chat_req.PublicChatsQuery()
            resp = Await chat_req.execute
            If showError(resp) Then Exit Try

            Dim tip_req As New StakeRequest
            tip_req.sendTip(NumericUpDown1.Value, resp.PublicChats.First.id, user_id, False, _currency)
            resp = Await tip_req.execute
            If showError(resp) Then Exit Try
            Call changeTextControl(Label2, String.Format("Status: {0}", "Thank you! Tip sent"))
        Catch ex As Exception
            Call changeTextControl(Label2, String.Format("Status: {0}", ex.Message))
        End Try
        Call enabledControl(Button1, True)
    End Sub

    ''' <summary>
    ''' Shows the site's error, or the HTTP code of a failed request, and tells whether there was one.
    ''' </summary>
    Private Function showError(resp As StakeResponse) As Boolean
        If resp.errors.Count > 0 Then
            Call changeTextControl(Label2, String.Format("Status: {0}", resp.errors.First.message))
        ElseIf Not resp.Success Then
            Call changeTextControl(Label2, String.Format("Status: HTTP {0}", resp.WebStatusCode))
        Else
            Return False
        End If
        Return True
    End Function
End Class
