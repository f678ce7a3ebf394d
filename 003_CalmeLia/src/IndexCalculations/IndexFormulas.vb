' Converts blow counts and effective stress into percentage-like values. ComputeRating picks one
' formula by RatingMethod, then clamps the result to 0..100 and rounds it to one decimal; the
' PowerLaw early exit skips that step. InterpolateIndex instead maps N60 onto a scale that rises
' by 10 per interval between eight breakpoints, whose positions move with SvEff.
Namespace IndexCalculations
Module IndexFormulas

    Enum RatingMethod
        None
        VelocityDepth
        VelocityDepthRoot
        PowerLaw
        RootRatio46
        DepthRoot1348
        DepthRoot124
        RootRatio51
        RootRatio26
        RootRatio39
        Combined
    End Enum

    ''' <summary>
    ''' N160 is read only by the RootRatio cases and D50 only by Combined. None, or any unmatched
    ''' value, leaves Dr at 0, so the result is 0.
    ''' </summary>
    Function ComputeRating(ByVal SvEff As Single, ByVal N60 As Single, ByVal method As RatingMethod, _
    Optional ByVal N160 As Single = 0.0, Optional ByVal D50 As Single = 1.0) As Single

        Dim Dr As Single

        Select Case method
            ' Worked case: SvEff = 47.88 and N60 = 29 make the denominator 12 + 17 = 29, so the
            ' ratio is 1 and Dr is 100.
            Case RatingMethod.VelocityDepth
                '[USBR3]

                Dr = 100 * (N60 / (12 * SvEff / 47.88 + 17)) ^ 0.5

            Case RatingMethod.VelocityDepthRoot
                Dr = 20.41 * Math.Sqrt(N60 / (SvEff / 98 + 0.708))

            Case RatingMethod.PowerLaw 'HEC-21

                ' The -99999 is returned before the clamp, so callers receive it as is. Otherwise
                ' SvEff = 0 would be raised to a negative power.
                If SvEff <= 0 Then Return -99999
                Dr = 25 * SvEff ^ -0.12 * N60 ^ 0.46

            Case RatingMethod.RootRatio46
                ' Each RootRatio case reaches 100 when N160 equals its divisor.
                Dr = Math.Sqrt(N160 / 46) * 100

            Case RatingMethod.DepthRoot1348
                ' The two DepthRoot cases ignore SvEff; with 13.48 the 100 cap is reached near N60
                ' = 55, and with 12.4 near N60 = 65.
                Dr = 13.48 * Math.Sqrt(N60)
            Case RatingMethod.DepthRoot124
                Dr = 12.4 * Math.Sqrt(N60)

            Case RatingMethod.RootRatio39
                Dr = 100 * Math.Sqrt(N160 / 39)
            Case RatingMethod.RootRatio51
                Dr = 100 * Math.Sqrt(N160 / 51)
            Case RatingMethod.RootRatio26
                Dr = 100 * Math.Sqrt(N160 / 26)

            Case RatingMethod.Combined
                ' With the default D50 of 1 the grain term is 0.29^1.7. SvEff is only a divisor,
                ' so SvEff = 0 with N60 > 0 makes the product infinite, which the clamp turns into
                ' 100.
                Dr = 100 * Math.Sqrt(N60 * (0.23 + 0.06 / D50) ^ 1.7 / 9 * (100 / SvEff))

        End Select

        ' A negative radicand in any case gives NaN, and Math.Max and Math.Min return NaN when
        ' either argument is NaN, so such a value passes the clamp unchanged.
        Dr = Math.Max(0, Dr)
        Dr = Math.Min(100, Dr)
        Return Math.Round(Dr, 1)

    End Function

    ''' <summary>
    ''' Each breakpoint i1..i8 is linear in SvEff, and each interval between breakpoints adds 10 to
    ''' the index. At SvEff = 100, i1 = 1 and i2 ≈ 2.33, so N60 = 1.5 gives 23.75.
    ''' </summary>
    Private Function InterpolateIndex(ByVal SvEff As Single, ByVal N60 As Single) As Single

        ' Each breakpoint switches formula at its own SvEff threshold, and the two pieces meet
        ' there: i1 gives 2.5 on both sides at 250, and i2 gives about 7 on both sides at 300.
        Dim i1, i2, i3, i4, i5, i6, i7 As Single

        If SvEff <= 250 Then
            i1 = SvEff / 100
        Else
            i1 = (SvEff - 125) / 50
        End If

        If SvEff <= 300 Then
            i2 = SvEff / 42.86
        Else
            i2 = (SvEff + 50) / 50
        End If

        If SvEff <= 345 Then
            i3 = (SvEff + 47.05) / 31.36
        Else
            i3 = (SvEff - 86.67) / 20.67
        End If

        If SvEff <= 300 Then
            i4 = (SvEff + 51.37) / 20.55
        Else
            i4 = (SvEff + 45.45) / 20.2
        End If

        If SvEff <= 338 Then
            i5 = (SvEff + 59.65) / 13.25
        Else
            i5 = (SvEff + 35.85) / 12.46
        End If

        If SvEff <= 388 Then
            i6 = (SvEff + 73.9) / 9.24
        Else
            i6 = (SvEff + 42.77) / 8.615
        End If

        If SvEff <= 211 Then
            i7 = (SvEff + 70.33) / 7.033
        Else
            i7 = (SvEff + 37) / 6.2
        End If

        Dim i8 As Single
        ' i8 has three pieces and is used only to set the width of the last interval, never as a
        ' branch test.
        If SvEff <= 140 Then
            i8 = (SvEff + 84) / 5.6
        ElseIf SvEff <= 244 Then
            i8 = (SvEff + 68) / 5.2
        Else
            i8 = (SvEff + 36) / 4.667
        End If

        ' There is no clamp, so an N60 below i1 gives less than 20. A NaN N60 matches no branch and
        ' returns 0.
        If N60 < i2 Then
            ' This branch also takes every N60 below i1, extending the first interval's slope
            ' downward.
            Return 20 + (N60 - i1) / (i2 - i1) * 10
        ElseIf N60 >= i2 And N60 < i3 Then
            Return 30 + (N60 - i2) / (i3 - i2) * 10
        ElseIf N60 >= i3 And N60 < i4 Then
            Return 40 + (N60 - i3) / (i4 - i3) * 10
        ElseIf N60 >= i4 And N60 < i5 Then
            Return 50 + (N60 - i4) / (i5 - i4) * 10
        ElseIf N60 >= i5 And N60 < i6 Then
            Return 60 + (N60 - i5) / (i6 - i5) * 10
        ElseIf N60 >= i6 And N60 < i7 Then
            Return 70 + (N60 - i6) / (i7 - i6) * 10
        ElseIf N60 >= i7 Then
            ' Beyond i8 the same slope continues, so the result can exceed 90.
            Return 80 + (N60 - i7) / (i8 - i7) * 10
        End If
    End Function

End Module
End Namespace
