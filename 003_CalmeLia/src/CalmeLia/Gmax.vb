' Turns blow counts into a single value through one of 25 empirical power-law or linear formulas,
' chosen by the enSPT_Gmax member passed to getGmax. Most formulas use N60, some use N1_60, and
' the two Seed1986 variants with exponents also need SigVeff. The raw result is then scaled by a
' factor picked from the shared UnitsSystem setting and rounded to a whole number.
Imports System.Math

Namespace CalmeLia
Module Gmax

    Public Enum enSPT_Gmax
        ImaiTonouchi1982_all = 1
        AnbazhaganSitharamDiryac2007 = 3
        AnbazhaganSitharamDiryac2007_2 = 4
        Anbazhagan2010 = 5
        Anbazhagan2010_2 = 6
        Wroth1979 = 7
        OhsakiIwasaki1973_all1 = 9
        Randolph1981 = 14
        Seed1986 = 8
        SeedIdrissArango1983 = 2
        Seed1986_2 = 15
        Seed1986_3 = 23
        ImaiYoshimura = 16
        OhbaToriumi = 17
        OhsakiIwasaki1973_all2 = 10
        OhsakiIwasaki1973_Sand = 11
        OhsakiIwasaki1973_Intermediate = 12
        OhsakiIwasaki1973_ClaySilt = 13
        Hara = 18
        ImaiTonouchi1982_AlluvialClay = 19
        ImaiTonouchi1982_AlluvialSand = 20
        ImaiTonouchi1982_DiluvialClay = 21
        ImaiTonouchi1982_DiluvialSand = 22
        Kramer = 24
        Anbazhagan2012 = 25
    End Enum

    Public Function getGmax(ByVal ref As enSPT_Gmax,
                            ByVal N60 As Single,
                            Optional ByVal N1_60 As Single = 0,
                            Optional ByVal SigVeff As Single = 0) As Single


        ' A zero N1_60, which is the default, is replaced by N60, so the N1_60 formulas still give
        ' a result when only N60 is known.
        If N1_60 = 0 Then N1_60 = N60

        ' A value with no Case leaves the result at 0. Example: ImaiYoshimura with N60 = 10 gives
        ' 9810 × 10^0.78 ≈ 9810 × 6.026 ≈ 59111 before scaling.
        Select Case ref
            Case enSPT_Gmax.ImaiYoshimura : getGmax = 9810 * (N60 ^ 0.78)
            Case enSPT_Gmax.OhbaToriumi : getGmax = 11960 * (N60 ^ 0.62)

            Case enSPT_Gmax.ImaiTonouchi1982_all : getGmax = 14120 * (N60 ^ 0.68)
            Case enSPT_Gmax.ImaiTonouchi1982_AlluvialClay : getGmax = 17260 * (N60 ^ 0.607)
            Case enSPT_Gmax.ImaiTonouchi1982_AlluvialSand : getGmax = 12260 * (N60 ^ 0.611)
            Case enSPT_Gmax.ImaiTonouchi1982_DiluvialClay : getGmax = 24610 * (N60 ^ 0.555)
            Case enSPT_Gmax.ImaiTonouchi1982_DiluvialSand : getGmax = 17360 * (N60 ^ 0.631)

            Case enSPT_Gmax.AnbazhaganSitharamDiryac2007 : getGmax = 11800 * (N1_60 ^ 0.68)
            Case enSPT_Gmax.AnbazhaganSitharamDiryac2007_2 : getGmax = 13860 * (N1_60 ^ 0.68)
            Case enSPT_Gmax.Anbazhagan2012 : getGmax = 15090 * (N1_60 ^ 0.74)

            Case enSPT_Gmax.Wroth1979 : getGmax = 12000 * (N60 ^ 0.8)

            ' With SigVeff left at its default of 0, both this formula and Seed1986_2 return 0,
            ' because Sqrt(0) and 0^0.4 are both 0.
            Case enSPT_Gmax.Seed1986 : getGmax = 957.6 * (N1_60 ^ 0.3333) * Sqrt(SigVeff * 20.88546)
            Case enSPT_Gmax.Seed1986_2 : getGmax = 1675.8 * (N60 ^ 0.34) * ((SigVeff * 20.88546) ^ 0.4)
            Case enSPT_Gmax.Seed1986_3 : getGmax = 6220 * N60
            Case enSPT_Gmax.SeedIdrissArango1983 : getGmax = 6500 * N60

            Case enSPT_Gmax.OhsakiIwasaki1973_all1 : getGmax = 11940 * (N60 ^ 0.78)
            Case enSPT_Gmax.OhsakiIwasaki1973_all2 : getGmax = 11770 * (N60 ^ 0.8)
            Case enSPT_Gmax.OhsakiIwasaki1973_ClaySilt : getGmax = 13730 * (N60 ^ 0.71)
            Case enSPT_Gmax.OhsakiIwasaki1973_Intermediate : getGmax = 11590 * (N60 ^ 0.76)
            Case enSPT_Gmax.OhsakiIwasaki1973_Sand : getGmax = 6370 * (N60 ^ 0.94)

            Case enSPT_Gmax.Randolph1981 : getGmax = 1000 * (N60)

            Case enSPT_Gmax.Anbazhagan2010 : getGmax = 24280 * (N60 ^ 0.55)
            Case enSPT_Gmax.Anbazhagan2010_2 : getGmax = 29170 * (N1_60 ^ 0.57)

            Case enSPT_Gmax.Hara : getGmax = 15490 * (N60 ^ 0.668)
            Case enSPT_Gmax.Kramer : getGmax = 15560 * (N60 ^ 0.68)

        End Select

        ' UnitsSystem is the module-wide setting that LoadPreferences fills. The metric branch
        ' turns the example's 59111 into 59.11.
        If UnitsSystem = enUnitsSystem.US_Customary Then
            getGmax = getGmax * 0.020885416340332037
        Else
            getGmax = getGmax * 0.001
        End If


        ' Math.Round sends halves to the even neighbour, so 58.5 becomes 58 and 59.5 becomes 60.
        ' The 59.11 example returns 59.
        getGmax = Round(getGmax)

    End Function


End Module
End Namespace
