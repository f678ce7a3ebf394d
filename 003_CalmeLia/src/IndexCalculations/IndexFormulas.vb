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
    ''' The result is clamped to 0..100 and rounded to one decimal. A NaN from a negative root
    ''' argument passes the clamp unchanged.
    ''' </summary>
    Function ComputeRating(ByVal V As Single, ByVal Y As Single, ByVal S As RatingMethod, _
    Optional ByVal sU As Single = 0.0, Optional ByVal Sg As Single = 1.0) As Single

        Dim ac As Single

        Select Case S
            Case RatingMethod.VelocityDepth
                '[USBR3]

                ac = 100 * (Y / (12 * V / 47.88 + 17)) ^ 0.5

            Case RatingMethod.VelocityDepthRoot
                ac = 20.41 * Math.Sqrt(Y / (V / 98 + 0.708))

            Case RatingMethod.PowerLaw 'HEC-21

                ' The -99999 is returned before the clamp, so callers receive it as is. Otherwise
                ' V = 0 would be raised to a negative power.
                If V <= 0 Then Return -99999
                ac = 25 * V ^ -0.12 * Y ^ 0.46

            Case RatingMethod.RootRatio46
                ' Each RootRatio case reaches 100 when sU equals its divisor.
                ac = Math.Sqrt(sU / 46) * 100

            Case RatingMethod.DepthRoot1348
                ac = 13.48 * Math.Sqrt(Y)
            Case RatingMethod.DepthRoot124
                ac = 12.4 * Math.Sqrt(Y)

            Case RatingMethod.RootRatio39
                ac = 100 * Math.Sqrt(sU / 39)
            Case RatingMethod.RootRatio51
                ac = 100 * Math.Sqrt(sU / 51)
            Case RatingMethod.RootRatio26
                ac = 100 * Math.Sqrt(sU / 26)

            Case RatingMethod.Combined
                ac = 100 * Math.Sqrt(Y * (0.23 + 0.06 / Sg) ^ 1.7 / 9 * (100 / V))

        End Select

        ac = Math.Max(0, ac)
        ac = Math.Min(100, ac)
        Return Math.Round(ac, 1)

    End Function

    ''' <summary>
    ''' Each breakpoint i1..i8 is linear in Lk, and each interval between breakpoints adds 10 to the
    ''' index. At Lk = 100, i1 = 1 and i2 ≈ 2.33, so V = 1.5 gives 23.75.
    ''' </summary>
    Private Function InterpolateIndex(ByVal Lk As Single, ByVal V As Single) As Single

        Dim i1, i2, i3, i4, i5, i6, i7 As Single

        If Lk <= 250 Then
            i1 = Lk / 100
        Else
            i1 = (Lk - 125) / 50
        End If

        If Lk <= 300 Then
            i2 = Lk / 42.86
        Else
            i2 = (Lk + 50) / 50
        End If

        If Lk <= 345 Then
            i3 = (Lk + 47.05) / 31.36
        Else
            i3 = (Lk - 86.67) / 20.67
        End If

        If Lk <= 300 Then
            i4 = (Lk + 51.37) / 20.55
        Else
            i4 = (Lk + 45.45) / 20.2
        End If

        If Lk <= 338 Then
            i5 = (Lk + 59.65) / 13.25
        Else
            i5 = (Lk + 35.85) / 12.46
        End If

        If Lk <= 388 Then
            i6 = (Lk + 73.9) / 9.24
        Else
            i6 = (Lk + 42.77) / 8.615
        End If

        If Lk <= 211 Then
            i7 = (Lk + 70.33) / 7.033
        Else
            i7 = (Lk + 37) / 6.2
        End If

        Dim i8 As Single
        If Lk <= 140 Then
            i8 = (Lk + 84) / 5.6
        ElseIf Lk <= 244 Then
            i8 = (Lk + 68) / 5.2
        Else
            i8 = (Lk + 36) / 4.667
        End If

        ' There is no clamp, so a V below i1 gives less than 20. A NaN V matches no branch and
        ' returns 0.
        If V < i2 Then
            Return 20 + (V - i1) / (i2 - i1) * 10
        ElseIf V >= i2 And V < i3 Then
            Return 30 + (V - i2) / (i3 - i2) * 10
        ElseIf V >= i3 And V < i4 Then
            Return 40 + (V - i3) / (i4 - i3) * 10
        ElseIf V >= i4 And V < i5 Then
            Return 50 + (V - i4) / (i5 - i4) * 10
        ElseIf V >= i5 And V < i6 Then
            Return 60 + (V - i5) / (i6 - i5) * 10
        ElseIf V >= i6 And V < i7 Then
            Return 70 + (V - i6) / (i7 - i6) * 10
        ElseIf V >= i7 Then
            Return 80 + (V - i7) / (i8 - i7) * 10
        End If
    End Function

End Module
End Namespace
