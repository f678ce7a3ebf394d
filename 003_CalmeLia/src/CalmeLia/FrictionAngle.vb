' Estimates a soil friction angle in degrees from SPT counts and, for some correlations, relative
' density or effective vertical stress. getPhi applies one formula per FrictionAngleMethod value
' and marks inputs outside a formula's range with the sentinel -99999, then rounds to one decimal.
' When mdlGeneral.blnOpt_AutoFi is set, it also turns non-positive angles into the sentinel and
' caps the result at 45.
Namespace CalmeLia
Friend Module FrictionAngle


    Enum FrictionAngleMethod
        HatanakaUchida1996 = 1
        Ohsaki1959 = 2
        JapanRoadAssociation1990 = 3
        Dunham1954_Angular_well = 4
        Dunham1954_Round_well__Angular_uniform = 5
        Dunham1954_Round_uniform = 6
        ShioiFunkui1982_0 = 7
        ShioiFunkui1982_1 = 8
        ShioiFunkui1982_2 = 9
        Meyerhof1959 = 10
        PeckHansonThornburn = 11
        Bowles2002 = 12
        HatanakaUchida1996_2 = 13
        Kampengsen_N60 = 14
        Kampengsen_N160 = 15
        Chonburi_N60 = 16
        Chonburi_N160 = 17
        Ayuthaya_N60 = 18
        Ayuthaya_N160 = 19
        TerzaghiPeckMesri_CoarseSand = 20
        TerzaghiPeckMesri_FineSand = 21
        Wolff1989 = 22
        KulhawyMayne1990 = 23
        MohChinLinWoo1989 = 24
        HatanakaUchida1996_1 = 25
        Peck1953 = 26
        Duncan2004_Gravel = 27
        Duncan2004_Sand_Cu_geaterThan6 = 28
        Duncan2004_Sand_Cu_lessThan6 = 29
        Schmertmann1975 = 30
        Wolff1989_2 = 31
        HettiarachchiBrown2009_LooseSand = 32
        HettiarachchiBrown2009_DenseSand = 33

    End Enum

    ''' <summary>
    ''' N1_60, Dr and SvEff default to 0. Dr is treated as a percentage, and the stress-based
    ''' formulas divide SvEff by 100.
    ''' </summary>
    Public Function getPhi(ref As FrictionAngleMethod, N60 As Single, Optional ByVal N1_60 As Single = 0, Optional ByVal Dr As Single = 0, Optional ByVal SvEff As Single = 0) As Single

        ' A missing or zero N1_60 falls back to N60, so the N1_60 cases still receive a count.
        If N1_60 = 0 Then N1_60 = N60

        Dim myPhi As Single

        Select Case ref

            ' HatanakaUchida1996_1 and HatanakaUchida1996_2 differ only in the added constant, 17
            ' versus 20.
            Case FrictionAngleMethod.HatanakaUchida1996_1
                myPhi = Math.Sqrt(20 * N1_60) + 17

            Case FrictionAngleMethod.HatanakaUchida1996
                myPhi = (3.5 * Math.Sqrt(N1_60)) + 22.3
            Case FrictionAngleMethod.HatanakaUchida1996_2
                myPhi = Math.Sqrt(20 * N1_60) + 20
            Case FrictionAngleMethod.Ohsaki1959
                myPhi = 15 + (Math.Sqrt(20 * N60))
            Case FrictionAngleMethod.JapanRoadAssociation1990
                ' Counts below 5 are out of range. N60 = 15 gives 15 + √225 = 30.
                If N60 < 5 Then
                    myPhi = -99999
                Else
                    myPhi = 15 + Math.Sqrt(15 * N60)
                End If


            Case FrictionAngleMethod.Dunham1954_Angular_well
                myPhi = 25 + Math.Sqrt(12 * N60)
            Case FrictionAngleMethod.Dunham1954_Round_well__Angular_uniform
                myPhi = 20 + Math.Sqrt(12 * N60)
            Case FrictionAngleMethod.Dunham1954_Round_uniform
                myPhi = 15 + Math.Sqrt(12 * N60)

            Case FrictionAngleMethod.ShioiFunkui1982_0
                ' ShioiFunkui1982 and Bowles2002 use the value returned by
                ' AllSPT_Corrections.getN(N60, 70) rather than N60 itself.
                myPhi = 20 + (0.45 * AllSPT_Corrections.getN(N60, 70))
            Case FrictionAngleMethod.ShioiFunkui1982_1
                myPhi = 15 + (Math.Sqrt(18 * AllSPT_Corrections.getN(N60, 70)))
            Case FrictionAngleMethod.ShioiFunkui1982_2
                myPhi = 27 + (0.36 * AllSPT_Corrections.getN(N60, 70))

            Case FrictionAngleMethod.Meyerhof1959
                ' Dr must lie strictly between 0 and 100. Dr = 60 gives 28 + 9 = 37.
                If Dr >= 100 Or Dr <= 0 Then
                    myPhi = -99999
                Else
                    myPhi = (28 + (0.15 * (Dr)))
                End If

            Case FrictionAngleMethod.PeckHansonThornburn
                ' Rises toward 53.881 as N1_60 grows. N1_60 = 0 gives 53.881 − 27.603 ≈ 26.3.
                myPhi = 53.881 - (27.6034 * Math.Exp(-0.0147 * (N1_60)))
            Case FrictionAngleMethod.Bowles2002

                myPhi = (4.5 * (AllSPT_Corrections.getN(N60, 70))) + 20

            Case FrictionAngleMethod.Kampengsen_N60
                myPhi = Math.Sqrt(12 * N60) + 23.3
            Case FrictionAngleMethod.Kampengsen_N160
                myPhi = Math.Sqrt(12 * N1_60) + 26

            Case FrictionAngleMethod.Chonburi_N60
                myPhi = Math.Sqrt(12 * N60) + 22
            Case FrictionAngleMethod.Chonburi_N160
                myPhi = Math.Sqrt(12 * N1_60) + 23.4

            Case FrictionAngleMethod.Ayuthaya_N60
                myPhi = Math.Sqrt(12 * N60) + 22.8
            Case FrictionAngleMethod.Ayuthaya_N160
                myPhi = Math.Sqrt(12 * N1_60) + 22.4

            Case FrictionAngleMethod.TerzaghiPeckMesri_FineSand
                myPhi = (30 + (N60 / 3))
            Case FrictionAngleMethod.TerzaghiPeckMesri_CoarseSand
                myPhi = (28 + (N60 / 4))

            Case FrictionAngleMethod.Wolff1989
                myPhi = 27.1 + (0.3 * N1_60) - (0.00054 * N1_60 ^ 2)

            Case FrictionAngleMethod.KulhawyMayne1990
                ' KulhawyMayne1990 and Schmertmann1975 share this formula. For N60 = 20 and SvEff
                ' = 100: 20 / 32.5 ≈ 0.615, raised to 0.34 ≈ 0.848, whose arctangent is ≈ 40.3
                ' degrees.
                myPhi = Math.Atan((N60 / (12.2 + 20.3 * SvEff / 100)) ^ 0.34) * 180 / Math.PI

            Case FrictionAngleMethod.MohChinLinWoo1989
                ' On Error Resume Next stays active for the rest of this call, including the final
                ' rounding. Example: N60 = 20 and SvEff = 100 give √(0.77 × log10 19.12 × 20) ≈
                ' 4.44, so the angle is 28 + 5.78 ≈ 33.8.
                On Error Resume Next
                ' For SvEff above 1912.365 the log turns negative and Math.Sqrt returns NaN, and at
                ' 0 the log is infinite: both are out of range.
                If SvEff <= 0 Or SvEff > 1912.365 Then
                    myPhi = -99999
                Else
                    myPhi = 28 + (1.3 * Math.Sqrt((0.77 * Math.Log10((1912.365 / (SvEff)))) * N60))
                End If

            Case FrictionAngleMethod.Peck1953
                myPhi = 27 + Math.Sqrt(0.3 * N60)

            Case FrictionAngleMethod.Duncan2004_Gravel
                ' At SvEff = 100 the log term is zero, so for gravel Dr = 50 gives 44 + 5 = 49.
                myPhi = 44 + (10 * Dr / 100) - (7 + (2 * Dr / 100)) * Math.Log10(SvEff / 100)
            Case FrictionAngleMethod.Duncan2004_Sand_Cu_geaterThan6
                myPhi = 39 + (10 * Dr / 100) - (3 + (2 * Dr / 100)) * Math.Log10(SvEff / 100)
            Case FrictionAngleMethod.Duncan2004_Sand_Cu_lessThan6
                myPhi = 34 + (10 * Dr / 100) - (3 + (2 * Dr / 100)) * Math.Log10(SvEff / 100)

            Case FrictionAngleMethod.Schmertmann1975
                myPhi = Math.Atan((N60 / (12.2 + 20.3 * SvEff / 100)) ^ 0.34) * 180 / Math.PI

            Case FrictionAngleMethod.Wolff1989_2
                myPhi = 27.1 + (0.3 * N60) - (0.00054 * N60 ^ 2)

            Case FrictionAngleMethod.HettiarachchiBrown2009_DenseSand
                If SvEff = 0 Then
                    myPhi = -99999
                Else
                    ' The 0.383 factor scales the arctangent in radians before the conversion to
                    ' degrees. N60 = 20 and SvEff = 100 give atan(7.83) ≈ 1.444, and × 0.383 that
                    ' is ≈ 31.7 degrees.
                    myPhi = (0.383 * Math.Atan(((0.2 * N60) / (0.5 * SvEff / 100)) - 0.17)) * 180 / Math.PI
                End If

            Case FrictionAngleMethod.HettiarachchiBrown2009_LooseSand
                If SvEff = 0 Then
                    myPhi = -99999
                Else
                    myPhi = (0.383 * Math.Atan(((0.2 * N60) / (1 * SvEff / 100)) - 0.68)) * 180 / Math.PI
                End If


        End Select


        ' The sentinel survives the 45 cap because Math.Min keeps −99999. Without the option,
        ' negative angles are returned as computed.
        If mdlGeneral.blnOpt_AutoFi Then
            If myPhi <= 0 Then myPhi = -99999
            getPhi = Math.Min(45, Math.Round(myPhi, 1))
        Else
            getPhi = Math.Round(myPhi, 1)
        End If

    End Function



End Module
End Namespace
