''' <summary>
''' Checks the program's Mersenne Twister against known outputs and its inclusive integer range, and
''' checks the random string maker. The string test goes through Ui.Run, which runs it on the one UI
''' thread.
''' </summary>
Public Class RandomTests
    ' The published MT19937 outputs for init_genrand(5489).
    Private ReadOnly reference As UInteger() = {3499211612UI, 581869302UI, 3890346734UI, 3586334585UI, 545404204UI}

    <Fact>
    Public Sub MTRandomFollowsTheReferenceSequence()
        ' The constructor's seed is replaced at once by the reseed below.
        Dim r As New MTRandom(1)
        r.init_genrand(5489)
        For Each expected In reference
            ' The expected values are divided by 2^32 − 1, and the results are compared to 12
            ' decimal places.
            Assert.Equal(expected / 4294967295.0, r.genrand_real1(), 12)
        Next
    End Sub

    <Fact>
    Public Sub MTRandomRangeKeepsBothEnds()
        Dim r As New MTRandom(5489)
        ' 3499211612 / 2^32 = 0.8147..., so the first whole number from 1 to 100 is 82.
        Assert.Equal(82, r.genrand_intRange(1, 100))
        Dim seen As New HashSet(Of Integer)
        For i As Integer = 1 To 2000
            ' After 2000 draws from 3 to 6, all four values and nothing else must appear, so both
            ' ends are reachable.
            seen.Add(r.genrand_intRange(3, 6))
        Next
        Assert.Equal({3, 4, 5, 6}, seen.OrderBy(Function(x) x).ToArray())
    End Sub

    <Fact>
    Public Sub RandomStringHasTwelveKeyCharactersPerKey()
        Ui.Run(Sub()
                   Dim s As String = Functions.randomString(20)
                   ' 20 keys of 12 characters give 240.
                   Assert.Equal(240, s.Length)
                   Assert.Matches("^[A-Za-z0-9]+$", s)
                   Assert.NotEqual(s, Functions.randomString(20))
               End Sub)
    End Sub
End Class
