Namespace CalmeLia
Module Misc

    Enum enSPT_Misc
        mv_Stroud1989_PI15 = 1              '50-100 (E-6)
        mv_Stroud1989_PI50 = 2              '50-100 (E-6)

        Unitweight_KulhawyMayne1990_Sands = 3
        Unitweight_KulhawyMayne1990_Clays = 4
        UnitWeight_UlugergerliUyanik2004 = 5

        N_WildcatDynamicPenetrometer = 6    'After Poncharoen et al 2011

        'https://www.geoengineer.org/education/geotechnical-engineering-properties/in-situ-tests/empirical-correlations-for-soil-properties/empirical-correlation-for-coefficient-of-static-friction
        Ks_Zhang = 7
        OCR_MayneKemper1984 = 8
        D10_MuayedIsmail2008 = 9

        'https://www.geoengineer.org/education/geotechnical-engineering-properties/in-situ-tests/empirical-correlations-in-situ-tests

        'in Cemented Soils (Saprolite and Residual Soils)
        '1 G0 = 450 to 1200
        G0_Schnaid2004_Cemented = 10

        'in Uncemented Soils (Silty and Sandy Soils)
        '1 Schnaid 2004 G0 = 200 to 450
        G0_Schnaid2004_UnCemented = 11

        G0_Seed1986 = 12
        G0_Circular5 = 13

        'E Sandroni 1991 - Cemented granular soils (2003)
        'Value given as N1, getN2 used with m=72
        '2 in cemented granular soils historically referred as rock, E estimation is based on correlation with N'
        E_Sandroni1991_Cemented = 14

        'v1 Roy, Hughes, Campanella - Fine Sands
        '1 for uncemented granulars, but the Q of t he function
        '1 is getting scattered at the end of the range. Ok slope'
        v1_RoyHughesCampanella = 15

        '' qc cone resistance. With N60 rather than N1_60
        qc_Meyerhof1965 = 16
        qc_Nigeria_aboveGWL = 17
        qc_Nigeria_belowGWL = 18
        qc_Singapore_Jurong = 19
        qc_Singapore_Bukit = 20
        qc_Brazil = 21      'After Seth & Viana da Fonseca (2018)

        DCPI = 22
    End Enum

    ''' <summary>
    ''' Every branch writes its result into the string s, whether a plain number or a "~ a to b"
    ''' range. Results are metric unless UnitsSystem is US_Customary, and each branch applies its
    ''' own unit factor.
    ''' </summary>
    Function getMisc(ref As enSPT_Misc, N60 As Single, N1_60 As Single, f As stFooting, Optional Z As Single = 0, Optional SigvEff As Single = 0) As String

        ' A zero N1_60 counts as not supplied, so the cases that read N1_60 (mv, Ks, Seed G0 and
        ' v1) fall back to N60.
        If N1_60 = 0 Then N1_60 = N60
        'Marked as N/A in Ref - G0 = Schnaid et al. (2004)
        Dim s As String

        ' This is computed for every ref but only the two Schnaid G0 cases read it. Example: N60 =
        ' 20 and SigvEff = 100 give (2E7)^0.3333 ≈ 271.3, so G0Factor ≈ 0.2714. If SigvEff is left
        ' at 0, the factor and both Schnaid ranges are 0.
        Dim G0Factor As Single = Math.Pow(N60 * SigvEff * 10000.0, 0.3333) / 1000

        Select Case ref
            ' The qc cases are not rounded, so the text keeps full floating point digits.
            ' 20.885547201 converts MPa to kip/ft2.
            Case enSPT_Misc.qc_Meyerhof1965
                If UnitsSystem = enUnitsSystem.Metric Then
                    s = 0.4 * N60 'MPa (one of three relationships for sand)
                Else
                    s = 0.4 * N60 * 20.885547201
                End If
            Case enSPT_Misc.qc_Nigeria_aboveGWL
                If UnitsSystem = enUnitsSystem.Metric Then
                    ' This goes negative for N60 below about 3.24 (1.59 / 0.49), and nothing
                    ' clamps it.
                    s = 0.49 * N60 - 1.59 'MPa (one of three relationships for sand)
                Else
                    s = (0.49 * N60 - 1.59) * 20.885547201
                End If
            Case enSPT_Misc.qc_Nigeria_belowGWL
                If UnitsSystem = enUnitsSystem.Metric Then
                    s = 0.19 * N60 + 5.26 'MPa (one of three relationships for sand)
                Else
                    s = (0.19 * N60 + 5.26) * 20.885547201
                End If
            Case enSPT_Misc.qc_Singapore_Jurong
                If UnitsSystem = enUnitsSystem.Metric Then
                    s = 0.23 * N60 '(MPa)
                Else
                    s = 0.23 * N60 * 20.885547201
                End If
            Case enSPT_Misc.qc_Singapore_Bukit
                If UnitsSystem = enUnitsSystem.Metric Then
                    s = 0.18 * N60 '(MPa)
                Else
                    s = 0.18 * N60 * 20.885547201
                End If
            Case enSPT_Misc.qc_Brazil
                If UnitsSystem = enUnitsSystem.Metric Then
                    s = 0.4 * N60 'MPa
                Else
                    s = 0.4 * N60 * 20.885547201
                End If
            Case enSPT_Misc.mv_Stroud1989_PI15      'Stroud 1989.
                'mv constrained modulus coefficient of volume change

                If UnitsSystem = enUnitsSystem.Metric Then
                    ' Example: N1_60 = 10 gives 1/10/600 = 1.667E-4, shown as "~ 166.67 E-6". The
                    ' US branch gives "~ 79.8 E-4".
                    s = "~ " & Math.Round(1 / N1_60 / 600 * 1000000, 2) & " E-6"      'm2/MN to E-6 m2/MN.
                Else
                    s = "~ " & Math.Round(1 / N1_60 / 600 * 10000 * 47.88, 2) & " E-4"    'ft2/Ton to E-4 ft2/Ton.
                End If
            Case enSPT_Misc.mv_Stroud1989_PI50     'Stroud 1989.
                'mv constrained modulus coefficient of volume change

                If UnitsSystem = enUnitsSystem.Metric Then
                    ' This is the PI15 formula with 400 in place of 600, so N1_60 = 10 gives "~
                    ' 250 E-6".
                    s = "~ " & Math.Round(1 / N1_60 / 400 * 1000000, 2) & " E-6"      'm2/MN to E-6 m2/MN.
                Else
                    s = "~ " & Math.Round(1 / N1_60 / 400 * 10000 * 47.88, 2) & " E-4"      'ft2/Ton to E-4 ft2/Ton.
                End If

            Case enSPT_Misc.Unitweight_KulhawyMayne1990_Sands

                'Kulhawy and Mayne (1990).
                If N60 <= 2 Then
                    ' Bands are upper-inclusive, so a count on a boundary takes the lower band
                    ' (N60 = 10 gives 16.5). The first two bands both give 15.7, so every N60 up
                    ' to 4 returns 15.7. US values are the metric figure times 6.24.
                    s = Math.Round(15.7 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 4 Then
                    s = Math.Round(15.7 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 10 Then
                    s = Math.Round(16.5 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 20 Then
                    s = Math.Round(17.3 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 30 Then
                    s = Math.Round(18.1 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 40 Then
                    s = Math.Round(18.9 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                Else
                    s = Math.Round(19.6 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                End If

            Case enSPT_Misc.Unitweight_KulhawyMayne1990_Clays

                'Kulhawy and Mayne (1990).
                If N60 <= 2 Then
                    ' Clays use the same banding, and every N60 above 15 returns 19.6.
                    s = Math.Round(16.5 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 4 Then
                    s = Math.Round(17.3 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 8 Then
                    s = Math.Round(18.1 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 15 Then
                    s = Math.Round(18.9 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                ElseIf N60 <= 30 Then
                    s = Math.Round(19.6 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                Else
                    s = Math.Round(19.6 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.24), 1)
                End If

            Case enSPT_Misc.N_WildcatDynamicPenetrometer
                'Z is depth.
                If Z <= 1 Then
                    ' Z defaults to 0, which falls in the first band. The divisor shrinks with
                    ' depth, so the same N60 gives a larger result deeper. Example: N60 = 10 at Z
                    ' = 2.5 gives 10 * 3.615 / 3.42 = 10.57, rounded to 11. Math.Round rounds
                    ' halves to even.
                    s = Math.Round(N60 * 3.615 / 4.44)
                ElseIf Z <= 2 Then
                    s = Math.Round(N60 * 3.615 / 3.86)
                ElseIf Z <= 3 Then
                    s = Math.Round(N60 * 3.615 / 3.42)
                ElseIf Z <= 4 Then
                    s = Math.Round(N60 * 3.615 / 3.06)
                ElseIf Z <= 5 Then
                    s = Math.Round(N60 * 3.615 / 2.77)
                ElseIf Z <= 6 Then
                    s = Math.Round(N60 * 3.615 / 2.54)
                ElseIf Z <= 7 Then
                    s = Math.Round(N60 * 3.615 / 2.33)
                ElseIf Z <= 8 Then
                    s = Math.Round(N60 * 3.615 / 2.16)
                ElseIf Z <= 9 Then
                    s = Math.Round(N60 * 3.615 / 2.01)
                Else
                    s = Math.Round(N60 * 3.615 / 1.89)
                End If

            Case enSPT_Misc.Ks_Zhang
                'Not clear..., says use N60 but invalid also use N1_60.
                '3.143*N1v60^(0.4892)).
                s = Math.Round(3.143 * N1_60 ^ 0.4892 * 9.807 * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.365881965500928), 1)      'KN/m3 to Pounds / ft3.

            Case enSPT_Misc.UnitWeight_UlugergerliUyanik2004       'Ulugergerli and Uyanik (2004).

                ' Math.Log is the natural log, so N60 must be above 0. At 0 the second pass leaves
                ' the upper bound as NaN.
                Dim MinUW As Single = 53 * Math.Exp(0.011 * N60)
                Dim MaxUW As Single = 23.291 * Math.Log(N60) + 405.61
                ' The average must be taken before MinUW and MaxUW are overwritten, because the
                ' second pass reads only AvgValue. Example: N60 = 20 gives 66.05 and 475.4,
                ' averaging 270.7, which then gives "~ 16.6 to 19.4" metric.
                Dim AvgValue As Single = (MinUW + MaxUW) / 2
                MinUW = 15.7667139 * Math.Exp(0.0002 * AvgValue)
                MaxUW = 9.807 * (0.1055 * Math.Log(AvgValue) + 1.3871)

                s = "~ " & Math.Round(MinUW * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.3654), 1) & " to " & Math.Round(MaxUW * IIf(UnitsSystem = enUnitsSystem.Metric, 1, 6.3654), 1)
            Case enSPT_Misc.OCR_MayneKemper1984
                'https://www.jstor.org/stable/pdf/30207111.pdf
                'http://osugis.okstate.edu/content/geotech/sub/In%20Situ%20Testing.pdf
                'Only if with saturated granules.
                If SigvEff > 0 Then
                    ' The same formula applies in both unit systems. Example: N60 = 15 and SigvEff
                    ' = 87 give 0.58 * 15 * 100 / 87 = 10.0.
                    s = Math.Round(0.58 * N60 * 100 / (SigvEff), 1) 'No conversion even if Metric.
                Else
                    ' -99999 marks a missing SigvEff and comes back as the text "-99999".
                    s = -99999
                End If
            Case enSPT_Misc.D10_MuayedIsmail2008

                ' Rounding to 4 decimals keeps only about two significant digits. Example: N60 =
                ' 20 gives 0.001 * 1.293 = 0.0013.
                s = Math.Round(0.001 * N60 ^ 0.0858, 4)
            Case enSPT_Misc.G0_Schnaid2004_Cemented

                If UnitsSystem = enUnitsSystem.Metric Then
                    ' Example: G0Factor ≈ 0.2714 gives about "~ 122.1 to 325.7". The US branch
                    ' multiplies by 1000 / 47.88 ≈ 20.89.
                    s = "~ " & Math.Round(450 * G0Factor, 1) & " to " & Math.Round(1200 * G0Factor, 1)    'MN to 1000 kN
                Else    'UnitsSystem = enUnitsSystem.US_Customary
                    s = "~ " & Math.Round(450 * G0Factor * 1000 / 47.88, 1) & " to " & Math.Round(1200 * G0Factor * 1000 / 47.88, 1)    '1 MN = 1000 / 47.88
                End If

            Case enSPT_Misc.G0_Schnaid2004_UnCemented

                If UnitsSystem = enUnitsSystem.Metric Then
                    s = "~ " & Math.Round(200 * G0Factor, 1) & " to " & Math.Round(450 * G0Factor, 1)
                Else    'UnitsSystem = enUnitsSystem.US_Customary
                    s = "~ " & Math.Round(200 * G0Factor * 1000 / 47.88, 1) & " to " & Math.Round(450 * G0Factor * 1000 / 47.88, 1)    '1 MN = 1000 / 47.88
                End If
            Case enSPT_Misc.E_Sandroni1991_Cemented
                'E Sandroni 1991 - Cemented granular soils (2003)
                'Value given as N1, getN2 used with m=72
                'In cemented granular soils historically referred as rock, E estimation is based on correlation with N
                'Note, originally we would not have allowed this function as E is time dependent and this function also includes other functions, but given
                'Only limited info available, it is hopefully useful.
                If UnitsSystem = enUnitsSystem.Metric Then
                    ' Example: if getN returns 20, E = 0.6 * 20^1.4 ≈ 0.6 * 66.3 = 39.8.
                    s = Math.Round(0.6 * AllSPT_Corrections.getN(N60, 72) ^ 1.4, 1)
                Else    'UnitsSystem = enUnitsSystem.US_Customary
                    s = Math.Round(0.6 * AllSPT_Corrections.getN(N60, 72) ^ 1.4 * 1000 / 47.88, 1)    '1 MN = 1000 / 47.88
                End If

            Case enSPT_Misc.G0_Circular5

                If UnitsSystem = enUnitsSystem.Metric Then
                    ' Example: N60 = 20 gives 15.56 * 7.67 ≈ 119.3.
                    s = Math.Round(15.56 * N60 ^ 0.68, 1)
                Else    'UnitsSystem = enUnitsSystem.US_Customary
                    s = Math.Round(15.56 * N60 ^ 0.68 * 1000 / 47.88, 1)    '1 MN = 1000 / 47.88
                End If
            Case enSPT_Misc.G0_Seed1986

                If UnitsSystem = enUnitsSystem.Metric Then
                    ' SigvEff comes in kPa and enters both branches in psf (kPa / 0.04788), and the
                    ' metric result is the US result times 0.04788 (20000 * 0.04788 / 1000 =
                    ' 0.9576). If SigvEff is left at 0, the result is 0.
                    s = Math.Round(20000 * N1_60 ^ 0.333 * Math.Sqrt(SigvEff / 0.04788) * 0.04788 / 1000, 1)
                Else    'UnitsSystem = enUnitsSystem.US_Customary
                    s = Math.Round(20 * N1_60 ^ 0.333 * Math.Sqrt(SigvEff / 0.04788), 1)
                End If

            Case enSPT_Misc.v1_RoyHughesCampanella

                'for uncemented granulars, but the Q of t he function
                'is getting scattered at the end of the range. Ok slope'

                s = Math.Round(10 ^ (0.25) * (N1_60 ^ 0.57), 1)

            Case enSPT_Misc.DCPI
                s = CBR.getDCPI_from_N60(N60)

        End Select

        ' Every enum member has a case, so only a value outside the enum leaves s as Nothing.
        Return s

    End Function

End Module
End Namespace
