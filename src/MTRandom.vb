''' <summary>
''' Mersenne Twister MT19937: 624 words of state, tempered 32-bit outputs. The Functions module
''' seeds it from a hash and draws reals and whole numbers from it.
''' </summary>
Public Class MTRandom
    Private Const N As Integer = 624
    Private Const M As Integer = 397
    Private Const MATRIX_A As UInteger = &H9908B0DFUI
    Private Const UPPER_MASK As UInteger = &H80000000UI
    Private Const LOWER_MASK As UInteger = &H7FFFFFFFUI

    Private mt(N - 1) As UInteger
    Private mti As Integer = N + 1

    Public Sub New(seed As UInteger)
        init_genrand(seed)
    End Sub

    Public Sub init_genrand(seed As UInteger)
        mt(0) = seed
        For mti = 1 To N - 1
            mt(mti) = CUInt((1812433253UL * (mt(mti - 1) Xor (mt(mti - 1) >> 30)) + CULng(mti)) And &HFFFFFFFFUL)
        Next
    End Sub

    Private Function genrand_int32() As UInteger
        Dim y As UInteger
        If mti >= N Then
            For kk As Integer = 0 To N - 1
                y = (mt(kk) And UPPER_MASK) Or (mt((kk + 1) Mod N) And LOWER_MASK)
                mt(kk) = mt((kk + M) Mod N) Xor (y >> 1) Xor If((y And 1UI) <> 0, MATRIX_A, 0UI)
            Next
            mti = 0
        End If
        y = mt(mti)
        mti += 1
        y = y Xor (y >> 11)
        y = y Xor ((y << 7) And &H9D2C5680UI)
        y = y Xor ((y << 15) And &HEFC60000UI)
        y = y Xor (y >> 18)
        Return y
    End Function

    ''' <summary>A real on [0,1].</summary>
    Public Function genrand_real1() As Double
        Return genrand_int32() * (1.0 / 4294967295.0)
    End Function

    ''' <summary>A whole number from a to b, both included.</summary>
    Public Function genrand_intRange(a As Integer, b As Integer) As Integer
        Return a + CInt(Math.Floor(genrand_int32() * (1.0 / 4294967296.0) * (b - a + 1)))
    End Function
End Class
