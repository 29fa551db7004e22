Imports System.Security.Cryptography

''' <summary>
''' Makes random keys of KeyChars characters, each drawn from KeyLetters and KeyNumbers.
''' </summary>
Public Class RandomKeyGenerator
    Private Shared ReadOnly rng As New RNGCryptoServiceProvider()

    Public Property KeyLetters As String = ""
    Public Property KeyNumbers As String = ""
    Public Property KeyChars As Integer

    Public Function Generate() As String
        Dim pool As String = KeyLetters & KeyNumbers
        Dim bytes(3) As Byte
        ' A negative KeyChars throws here as a negative capacity, and a KeyChars of zero returns
        ' an empty key.
        Dim key As New Text.StringBuilder(KeyChars)
        For i As Integer = 1 To KeyChars
            rng.GetBytes(bytes)
            ' Four random bytes per character form an unsigned 32-bit number, and its remainder by
            ' the pool length picks the character. An empty pool throws here, because Mod by zero
            ' throws.
            key.Append(pool(CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(pool.Length))))
        Next
        Return key.ToString()
    End Function
End Class
