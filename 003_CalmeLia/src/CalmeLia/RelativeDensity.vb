' Estimates relative density, as a percentage, from SPT counts and effective vertical stress.
' getDr applies one correlation per RelativeDensityMethod value, then clamps the result to 0–100
' and rounds it to one decimal; only Yoshida1988 can return the sentinel -99999.
' getDr_GibbsHoltz1957 is a separate linear interpolation over thresholds that depend on stress.
Namespace CalmeLia
Friend Module RelativeDensity

    Public Enum RelativeDensityMethod
        GibbsHoltz1957 = 1
        Meyerhof1957 = 2
        Yoshida1988 = 3
        IdrissBoulanger2003 = 4
        Skempton1986_FineSand = 5
        Skempton1986_CoarseSand = 6
        CubrinovskiIshihara1999_CleanSand = 7
        CubrinovskiIshihara1999_SiltySand = 8
        CubrinovskiIshihara1999_AllSands = 9
        CubrinovskiIshihara1999_D50 = 10
    End Enum

    ''' <summary>
    ''' N160 defaults to 0 and is not replaced by N60, so IdrissBoulanger2003 and the three
    ''' N160-based Cubrinovski cases give 0 when it is omitted. D50 defaults to 1.
    ''' </summary>
    Public Function getDr(ByVal SvEff As Single, N60 As Single, ref As RelativeDensityMethod, Optional ByVal N160 As Single = 0, Optional D50 As Single = 1) As Single

        Dim myDr As Single
        Select Case ref
            Case RelativeDensityMethod.GibbsHoltz1957

                ' For N60 = 20 and SvEff = 47.88: 20 / (12 + 17) ≈ 0.690, whose square root is ≈
                ' 0.830, giving 83.0.
                myDr = 100 * (((N60 / ((12 * SvEff / 47.88) + 17))) ^ 0.5)

            Case RelativeDensityMethod.Meyerhof1957
                ' For N60 = 20 and SvEff = 98: 20 / 1.708 ≈ 11.71, √ ≈ 3.42, and × 20.41 ≈ 69.8.
                myDr = 20.41 * Math.Sqrt(N60 / (SvEff / 98 + 0.708))

            Case RelativeDensityMethod.Yoshida1988
                If SvEff <= 0 Then
                    myDr = -99999
                    ' Jumps past the clamp, which would otherwise turn the sentinel into 0.
                    GoTo Label_End
                Else
                    myDr = 25 * (SvEff ^ -0.12) * (N60 ^ 0.46)

                End If


            Case RelativeDensityMethod.IdrissBoulanger2003

                myDr = Math.Sqrt(N160 / 46) * 100

            Case RelativeDensityMethod.Skempton1986_FineSand

                myDr = 13.48 * Math.Sqrt(N60)

            Case RelativeDensityMethod.Skempton1986_CoarseSand

                myDr = 12.4 * Math.Sqrt(N60)

            Case RelativeDensityMethod.CubrinovskiIshihara1999_AllSands

                myDr = 100 * Math.Sqrt((N160) / (39))

            Case RelativeDensityMethod.CubrinovskiIshihara1999_CleanSand

                myDr = 100 * Math.Sqrt((N160) / (51))

            Case RelativeDensityMethod.CubrinovskiIshihara1999_SiltySand

                myDr = 100 * Math.Sqrt((N160) / (26))

            Case RelativeDensityMethod.CubrinovskiIshihara1999_D50

                ' A zero SvEff makes the 100 / SvEff term infinite, which the clamp below turns
                ' into 100 when N60 is positive.
                myDr = 100 * Math.Sqrt(((N60 * (0.23 + 0.06 / D50) ^ 1.7) / (9)) * (100 / SvEff))

        End Select

        ' Results outside 0–100 are pinned to the nearest bound. For example,
        ' Skempton1986_FineSand with N60 = 64 computes 107.8 and returns 100.
        myDr = Math.Max(0, myDr)
        myDr = Math.Min(100, myDr)

        myDr = Math.Round(myDr, 1)

Label_End:
        Return myDr

    End Function

    ''' <summary>
    ''' Interpolates linearly between thresholds that depend on stress. atm and n251f through n851f
    ''' are the counts at which the result reaches 20, 30, …, 90 for the given SvEff, and each is a
    ''' piecewise-linear function of SvEff with its own break point.
    ''' </summary>
    Private Function getDr_GibbsHoltz1957(SvEff As Single, N60 As Single) As Single

        Dim atm As Single
        Dim n251f As Single
        Dim n351f As Single
        Dim n451f As Single
        Dim n551f As Single
        Dim n651f As Single
        Dim n751f As Single
        Dim n851f As Single

        If SvEff <= 250 Then
            atm = SvEff / 100


        Else
            atm = (SvEff - 125) / 50

        End If


        If SvEff <= 300 Then
            n251f = SvEff / 42.86
        Else

            n251f = (SvEff + 50) / 50

        End If

        If SvEff <= 345 Then
            n351f = (SvEff + 47.05) / 31.36
        Else

            n351f = (SvEff - 86.67) / 20.67

        End If

        If SvEff <= 300 Then
            n451f = (SvEff + 51.37) / 20.55
        Else
            n451f = (SvEff + 45.45) / 20.2

        End If

        If SvEff <= 338 Then
            n551f = (SvEff + 59.65) / 13.25
        Else
            n551f = (SvEff + 35.85) / 12.46

        End If

        If SvEff <= 388 Then
            n651f = (SvEff + 73.9) / 9.24
        Else
            n651f = (SvEff + 42.77) / 8.615

        End If

        If SvEff <= 211 Then
            n751f = (SvEff + 70.33) / 7.033
        Else

            n751f = (SvEff + 37) / 6.2

        End If

        ' n851f has two break points, at 140 and 244, instead of one.
        If SvEff <= 140 Then
            n851f = (SvEff + 84) / 5.6
        ElseIf SvEff <= 244 Then
            n851f = (SvEff + 68) / 5.2
        Else
            n851f = (SvEff + 36) / 4.667

        End If


        ' The result is neither clamped nor rounded, so it can go below 20 under atm and past 90
        ' above n851f. Example: SvEff = 100 gives n251f ≈ 2.33 and n351f ≈ 4.69, so N60 = 3 yields
        ' 30 + 0.667 / 2.356 × 10 ≈ 32.8.
        If N60 < n251f Then
            getDr_GibbsHoltz1957 = (20 + (N60 - atm) / (n251f - atm) * 10)
        ElseIf N60 >= n251f And N60 < n351f Then
            getDr_GibbsHoltz1957 = (30 + (N60 - n251f) / (n351f - n251f) * 10)
        ElseIf N60 >= n351f And N60 < n451f Then
            getDr_GibbsHoltz1957 = (40 + (N60 - n351f) / (n451f - n351f) * 10)
        ElseIf N60 >= n451f And N60 < n551f Then
            getDr_GibbsHoltz1957 = (50 + (N60 - n451f) / (n551f - n451f) * 10)
        ElseIf N60 >= n551f And N60 < n651f Then
            getDr_GibbsHoltz1957 = (60 + (N60 - n551f) / (n651f - n551f) * 10)
        ElseIf N60 >= n651f And N60 < n751f Then
            getDr_GibbsHoltz1957 = (70 + (N60 - n651f) / (n751f - n651f) * 10)

        ElseIf N60 >= n751f Then
            getDr_GibbsHoltz1957 = (80 + (N60 - n751f) / (n851f - n751f) * 10)
        End If


    End Function

End Module
End Namespace
