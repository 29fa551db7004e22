''' <summary>
''' Plain data classes that carry request parameters: an authentication flag, a request made of an
''' operation name, query text and variables, and the bet or action settings for several games,
''' tips, rain, vault transfers, paging and client seeds. Almost every member is an auto-property,
''' so values pass in and out unchanged. MinesData is the one exception: its fields setter stores
''' each value shifted down by one. Collection and card members start as empty instances, so reading
''' them before assignment does not give Nothing.
''' </summary>
Public Class isAuthData
    Property isAuthenticated As Boolean = False
End Class

Public Class RequestData
    Property operationName As String
    Property query As String
    ''' <summary>
    ''' Starts as a bare Object rather than Nothing, so a request built without variables still
    ''' holds a value here.
    ''' </summary>
    Property variables As Object = New Object()
End Class

Public Class DiceData
    Property amount As Double
    Property condition As String
    Property currency As String
    Property target As Double
    Property risk As String
    Property segments As Integer
    Property rows As Integer
    Property multiplierTarget As Double
End Class

Public Class VideoPokerData
    Property amount As Double
    Property currency As String
    ''' <summary>
    ''' Begins as an empty list, so callers can add held cards straight away without creating the
    ''' list first.
    ''' </summary>
    Property held As Global.System.Collections.Generic.List(Of CCard) = New Global.System.Collections.Generic.List(Of CCard)()
End Class

Public Class BlackJackData
    Property amount As Double
    Property currency As String
    Property action As String
End Class

Public Class BaccaratData
    Property player As Double
    Property banker As Double
    Property tie As Double
    Property currency As String
End Class

Public Class KenoData
    Property amount As Double
    Property currency As String
    Property risk As String
    Property numbers As Integer()
End Class

Public Class HiLoDataRequest
    Property amount As Double
    Property currency As String
    Property game As String
    Property guess As String
    ''' <summary>
    ''' Preset to a HiLoCard whose rank and suit are still unset, so startCard is never Nothing on a
    ''' new request.
    ''' </summary>
    Property startCard As HiLoCard = New HiLoCard()
End Class

Public Class HiLoData
    Property amount As Double
    Property currency As String
    Property game As String
    Property guess As String
    Property startCard As HiLoCard = New HiLoCard()
    Property identifier As String
End Class

Public Class HiLoCard
    Property rank As String
    Property suit As String
End Class

Public Class MinesData
    Property amount As Double
    Property currency As String
    Property minesCount As Integer
    Property game As String
    ''' <summary>
    ''' The backing list starts empty, so reading fields before any assignment returns an empty
    ''' list.
    ''' </summary>
    Private _fields As Global.System.Collections.Generic.List(Of Integer) = New Global.System.Collections.Generic.List(Of Integer)()

    Public Property fields As Global.System.Collections.Generic.List(Of Integer)
        Get
            Return Me._fields
        End Get
        Set(value As Global.System.Collections.Generic.List(Of Integer))
            ' Each assignment builds a fresh list, so the stored list is separate from the
            ' caller's list, and each value is one less than given: for example [1, 5, 25] is
            ' stored as [0, 4, 24].
            Dim newValue As Global.System.Collections.Generic.List(Of Integer) = New Global.System.Collections.Generic.List(Of Integer)()

            ' An empty input list skips the loop and leaves an empty list stored.
            If (value.Count > 0) Then

                For Each item As Integer In value
                    newValue.Add(item - 1)
                Next
            End If

            Me._fields = newValue
        End Set
    End Property
End Class
Public Class vaultBalances
    Property vault As Boolean = False
    Property available As Boolean = False
End Class

Public Class PaggingData
    Property limit As Integer
    Property offset As Integer
End Class

Public Class ClientSeedData
    Property seed As String
End Class

Public Class TipData
    Property amount As Double
    Property chatId As String
    Property currency As String
    Property isPublic As Boolean = False
    Property userId As String
End Class

Public Class RainData
    Property amount As Double
    Property chatId As String
    Property currency As String
    Property userCount As Integer
End Class

Public Class VaultData
    Property amount As Double
    Property currency As String
End Class

Public Class CrashData
    Property amount As Double
    Property currency As String
    Property cashoutAt As Double
End Class

Public Class SlotData
    Property amount As Double
    Property currency As String
    Property lines As Integer
    Property identifier As String
End Class

Public Class HiLoSimulation
    Property c As Cards = New Cards()
    ''' <summary>
    ''' Both odds members default to empty object arrays, though they are typed as Object.
    ''' </summary>
    Property odds As Object = New Object() {}
    Property c_odds As Object = New Object() {}
End Class
