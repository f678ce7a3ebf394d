' Estimates soil shear-wave velocity from SPT blow counts, using an empirical correlation picked
' from SptVelocityMethod, and returns the result as text. getVs first prepares its inputs: it gets
' an N value from AllSPT_Corrections.getN, falls back to N60 for N1_60, and converts SvEff to kPa.
' A single Select Case then evaluates one formula whose base output is in metres per second. Any
' numeric result is then scaled to the active UnitsSystem and rounded to a whole number. The
' UnitsSystem setting is read on every call and drives both the stress conversion and the output
' scaling.
Imports JaldetiaTools.GeneralTools
Imports JaldetiaTools.plotting
Imports JaldetiaTools.depthDataRecord
Imports JaldetiaTools.math
Imports JaldetiaTools.mathPlot

Namespace CalmeLia
''' <summary>
''' Holds the correlation choices and the single function that evaluates them; it keeps no state of
''' its own beyond reading UnitsSystem.
''' </summary>
Module ShearWaveVelocity

    ''' <summary>
    ''' Explicit values 1 to 79 with no gaps, and each of the 79 members has its own Case in getVs.
    ''' An integer cast to this type outside that range matches no Case and yields an empty string.
    ''' </summary>
    Public Enum SptVelocityMethod
        ImaiYoshimura1970 = 1
        ImaiYoshimura1975 = 2
        ImaiTonouchi1982 = 3
        Shibata1970 = 4
        JapaneseHighwayBridgeDesignCode_Sands = 5
        JapaneseHighwayBridgeDesignCode_Clays = 6
        Iyisan = 7
        Inazaki = 8

        Baziar = 9

        OhbaToriumi1970 = 10
        Imai1977_AllSoils = 11
        Imai1977_Sands = 12
        Imai1977_Clays = 13
        Jinan = 14
        Okamoto1989 = 15

        TamuraYamazaki2002 = 16
        UlegergerliUyanik2004 = 17
        JafariShafieeRazmkhah2002_Clayey = 18
        JafariShafieeRazmkhah2002_Silty = 19
        JafariShafieeRazmkhah2002_Fine = 20
        Jafari1997 = 21
        Yokota1991 = 22
        Lee1990_Sands = 23
        Lee1990_Clays = 24
        Lee1990_Silts = 25
        SykoraStokoe1983 = 26
        Seed1983 = 27
        ImaiTonouchi1982_AllSoils = 28
        SeedIdriss1981 = 29
        Imai1975 = 30
        Ohta1972_Sands = 31
        Kanai1966 = 32
        OhsakiIwazaki1973_All = 33
        OhsakiIwazaki1973_Coarse = 34
        OhtaGoto1978_H_C = 35
        OhtaGoto1978_H_S = 36
        OhtaGoto1978_H_SG = 37
        OhtaGoto1978_H_G = 38
        OhtaGoto1978_P_C = 39
        OhtaGoto1978_P_S = 40
        OhtaGoto1978_P_SG = 41
        OhtaGoto1978_P_G = 42
        Anbazhagan_Sitharam2008 = 43
        AlfaroCastillo2007_1 = 44
        AlfaroCastillo2007_2 = 45
        Taiwan = 46
        Dikmen2008_AllSoils = 47
        Dikmen2008_Sands = 48
        Dikmen2008_Silts = 49
        Dikmen2008_Clays = 50
        Fujiwara1972 = 51
        Athanasopoulos1995_AllSoils = 52
        Athanasopoulos1995_Clays = 53
        Sisman1995 = 54
        Kiku2001 = 55
        HasancebiUlusay2006_AllSoils = 56
        HasancebiUlusay2006_Sands = 57
        HasancebiUlusay2006_Clays = 58
        Schmertmann1978a = 59
        Pitilakis1999_SiltSand = 60
        Pitilakis1999_Clay = 61
        Lee1992_Silts = 62
        Lee1992_Clays = 63

        Bellana_AllSoils = 64
        Bellana_Sands = 65
        Bellana_Silts = 66
        Bellana_Clays = 67

        Akin_AllSoils = 68
        Akin_AlluvialSands = 69
        Akin_AlluvialClays = 70
        Akin_AllPliocene = 71
        Akin_PlioceneSand = 72
        Akin_PlioceneClay = 73

        Maheswari_Boominathan_Dodagoudar = 74

        DeJong_AllSoils = 75
        DeJong_ClaySilt = 76
        DeJong_Sand = 77
        DeJong_GravelHolocene = 78
        DeJong_GravelPliestocne = 79


    End Enum


    ''' <summary>
    ''' Returns the velocity as a rounded number in text form, or "~ low to high" for the range
    ''' correlation, or "" when ref matches no Case. Z is used as passed; only SvEff gets a unit
    ''' conversion. N1_60 feeds the Baziar, Tamura, Anbazhagan, AlfaroCastillo, Taiwan, Dikmen,
    ''' Fujiwara, Athanasopoulos, Sisman, Kiku and Hasancebi cases. Z feeds OhtaGoto, Baziar,
    ''' Tamura, AlfaroCastillo2007_2, Taiwan and Akin, and SvEff feeds only the DeJong cases.
    ''' </summary>
    Public Function getVs(ByVal ref As SptVelocityMethod, ByVal N60 As Single,
                          Optional ByVal N1_60 As Single = 0,
                          Optional ByVal Z As Single = 1.0F,
                          Optional ByVal SvEff As Single = 0.0F) As String

        ' A String so that one variable can carry both numeric results and the textual range. The
        ' numeric assignments below are implicitly converted to text and converted back before
        ' scaling.
        Dim res = ""
        Dim N = AllSPT_Corrections.getN(N60, 67.0F)
        ' 1000 / 304.8 is about 3.2808 feet per metre, so results come out in ft/s under
        ' US_Customary and unchanged in m/s otherwise.
        Dim usCoeff As Single = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 1000 / 304.8)

        ' A zero N1_60 is treated as "not supplied", so the N1_60-based formulas fall back to N60.
        ' A caller who truly passes 0 therefore also gets N60.
        If N1_60 = 0 Then N1_60 = N60

        ' The DeJong formulas expect stress in kPa, so a US_Customary SvEff is rescaled here
        ' before dispatch.
        If UnitsSystem = enUnitsSystem.US_Customary Then
            SvEff = SvEff * 0.04788 'konvertuj u kPa
        End If

        Select Case ref
            'Defaut conditions:
            '   Metric
            '   Vs = m/s
            '   OCR = 1 unless otherwise stated
            '   Sv = effective!
            '   Pa = Atmospheric Pressure = 1 (kPa or atm), unless noted otherwise
            '   Depth (m) unless otherwise stated
            '   Dr (relative density) unless otherwise noted - determined directly from Dr-N or Dr-N1 correlations
            '   Results <0 or N/A are reported as empty strings....


            Case SptVelocityMethod.ImaiYoshimura1970 '1
                ' Worked example: N60 = 10 gives 10^0.33 ≈ 2.138, times 76 ≈ 162.5. That is
                ' rounded to 162 m/s in metric, or 162.5 × 3.2808 ≈ 533 ft/s in US units.
                res = 76.0 * (N60 ^ 0.33)
            Case SptVelocityMethod.ImaiYoshimura1975 '2
                res = 92.1 * (N60 ^ 0.329)
            Case SptVelocityMethod.Imai1975 '30
                res = 89.9 * (N60 ^ 0.341)
            Case SptVelocityMethod.Imai1977_AllSoils '11
                res = 91.0 * (N60 ^ 0.337)
            Case SptVelocityMethod.Imai1977_Clays '13
                res = 80.2 * (N60 ^ 0.292)
            Case SptVelocityMethod.Imai1977_Sands '12
                res = 80.6 * (N60 ^ 0.331)
            Case SptVelocityMethod.ImaiTonouchi1982 '3
                ' These two Imai–Tonouchi cases use the value returned by
                ' AllSPT_Corrections.getN(N60, 67) rather than N60 itself.
                res = 75.4 * (N ^ 0.351)
            Case SptVelocityMethod.ImaiTonouchi1982_AllSoils '28
                res = 97 * (N ^ 0.314)
            Case SptVelocityMethod.Ohta1972_Sands '31
                res = 87.2 * (N60 ^ 0.36)
            Case SptVelocityMethod.Jinan '14
                res = 116.1 * ((N60 + 0.3185) ^ 0.202)
            ' All eight OhtaGoto cases share one base term and differ only in two trailing
            ' multipliers. The first is 1 for H and 1.3 for P; the second is 1 for C, 1.07 for S,
            ' 1.15 for SG and 1.45 for G. With N60 = 10 and Z = 5, the base is 53.5 × 1.479 ×
            ' 1.364 ≈ 108, so H_C gives 108 and P_G gives 108 × 1.885 ≈ 204.
            Case SptVelocityMethod.OhtaGoto1978_H_C '35 ?
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1! * 1!
            Case SptVelocityMethod.OhtaGoto1978_H_G '38 ? 
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1! * 1.45
            Case SptVelocityMethod.OhtaGoto1978_H_S '36 ?
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1! * 1.07
            Case SptVelocityMethod.OhtaGoto1978_H_SG '37 ?
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1! * 1.15
            Case SptVelocityMethod.OhtaGoto1978_P_C '39 ?
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1.3 * 1!
            Case SptVelocityMethod.OhtaGoto1978_P_G '42 ?
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1.3 * 1.45
            Case SptVelocityMethod.OhtaGoto1978_P_S '40 ?
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1.3 * 1.07
            Case SptVelocityMethod.OhtaGoto1978_P_SG '41 ?
                res = 53.5 * (N60 ^ 0.17) * (Z ^ 0.193) * 1.3 * 1.15
            Case SptVelocityMethod.JapaneseHighwayBridgeDesignCode_Clays '6
                res = 100.0 * (N60 ^ 0.3333)
            Case SptVelocityMethod.JapaneseHighwayBridgeDesignCode_Sands '5
                res = 80.0 * (N60 ^ 0.3333)
            Case SptVelocityMethod.Iyisan '7
                res = 51.5 * (N60 ^ 0.516)
            Case SptVelocityMethod.Inazaki '8
                ' Written as an inverse power law rather than a coefficient times N60. For N60 =
                ' 10 it gives (6.25e6)^(1/2.9) ≈ 220.5, which rounds to 220.
                res = ((N60 / 0.0000016) ^ (1.0 / 2.9))
            Case SptVelocityMethod.Baziar '9
                res = 134 * (N1_60 ^ 0.2) * (Z ^ 0.3)
            Case SptVelocityMethod.OhbaToriumi1970 '10
                res = 84.0 * (N60 ^ 0.31)
            Case SptVelocityMethod.Okamoto1989 '15
                res = 125.0 * (N60 ^ 0.3)
            Case SptVelocityMethod.TamuraYamazaki2002 '16
                res = 105.8 * (N1_60 ^ 0.187) * (Z ^ 0.179) 'm/s
            Case SptVelocityMethod.UlegergerliUyanik2004 '17
                ' Builds a textual range, so usCoeff is applied inside each bound here; the
                ' IsNumeric step below skips it. For N60 = 10 in metric, the low bound is 53 ×
                ' e^0.11 ≈ 59 and the high bound is 23.291 × ln 10 + 405.61 ≈ 459, giving "~ 59 to
                ' 459".
                res = "~ " & Math.Round(53 * Math.Exp(0.011 * N60) * usCoeff) & " to " & Math.Round((23.291 * Math.Log(N60) + 405.61) * usCoeff)
            Case SptVelocityMethod.JafariShafieeRazmkhah2002_Clayey
                res = 27 * (N60 ^ 0.73) 'm/s
            Case SptVelocityMethod.JafariShafieeRazmkhah2002_Silty
                res = 22 * (N60 ^ 0.77) 'm/s
            Case SptVelocityMethod.JafariShafieeRazmkhah2002_Fine
                res = 19 * (N60 ^ 0.85) 'm/s
            Case SptVelocityMethod.Jafari1997
                res = 22 * (N60 ^ 0.85) 'm/s
            Case SptVelocityMethod.Yokota1991
                res = 121.0 * (N60 ^ 0.27)
            Case SptVelocityMethod.Lee1990_Clays
                res = 144.43 * (N60 ^ 0.31)
            Case SptVelocityMethod.Lee1990_Silts
                res = 105.64 * (N60 ^ 0.32)
            Case SptVelocityMethod.Lee1990_Sands
                res = 57.4 * (N60 ^ 0.49)
            Case SptVelocityMethod.SykoraStokoe1983
                res = 100.5 * (N60 ^ 0.29) 'm/s
            Case SptVelocityMethod.Seed1983
                res = 56 * (N60 ^ 0.5) 'm/s
            Case SptVelocityMethod.SeedIdriss1981 '29
                res = 61.4 * (N60 ^ 0.5) 'm/s
            Case SptVelocityMethod.Shibata1970 '4
                res = 31.7 * (N60 ^ 0.54)
            Case SptVelocityMethod.Kanai1966 '32
                res = 19 * (N60 ^ 0.6)
            Case SptVelocityMethod.OhsakiIwazaki1973_All '33
                res = 81.4 * (N60 ^ 0.39)
            Case SptVelocityMethod.OhsakiIwazaki1973_Coarse '34
                res = 59 * (N60 ^ 0.47)
            Case SptVelocityMethod.Anbazhagan_Sitharam2008
                res = 78 * (N1_60 ^ 0.4) 'm/s
            Case SptVelocityMethod.AlfaroCastillo2007_1
                res = 99.783 * (N1_60 ^ 0.383) 'm/s
            Case SptVelocityMethod.AlfaroCastillo2007_2
                res = 91.44 * (Z ^ 0.291) * ((N1_60) ^ 0.298)
            Case SptVelocityMethod.Taiwan
                ' Linear rather than power-law in depth and N1_60. Z = 5 and N1_60 = 10 give 139.1
                ' + 20.45 + 20.415 ≈ 180.
                res = 139.1 + 4.09 * Z + 2.0415 * N1_60  'm/s
            Case SptVelocityMethod.Dikmen2008_AllSoils
                res = 58 * ((N1_60) ^ 0.39) 'm/s
            Case SptVelocityMethod.Dikmen2008_Sands
                res = 73 * ((N1_60) ^ 0.33) 'm/s
            Case SptVelocityMethod.Dikmen2008_Silts
                res = 60 * ((N1_60) ^ 0.36) 'm/s
            Case SptVelocityMethod.Dikmen2008_Clays
                res = 44 * ((N1_60) ^ 0.48) 'm/s
            Case SptVelocityMethod.Fujiwara1972 '51
                res = 92.1 * ((N1_60) ^ 0.337) 'm/s
            Case SptVelocityMethod.Athanasopoulos1995_AllSoils
                res = 107.6 * (N1_60 ^ 0.36) 'm/s
            Case SptVelocityMethod.Athanasopoulos1995_Clays
                res = 76.55 * (N1_60 ^ 0.445)
            Case SptVelocityMethod.Sisman1995
                res = 32.8 * (N1_60 ^ 0.51) 'm/s
            Case SptVelocityMethod.Kiku2001
                res = 63.8 * (N1_60 ^ 0.292) 'm/s
            Case SptVelocityMethod.HasancebiUlusay2006_AllSoils
                res = 90.0 * ((N1_60) ^ 0.309)
            Case SptVelocityMethod.HasancebiUlusay2006_Sands
                res = 90.82 * (N1_60 ^ 0.319)
            Case SptVelocityMethod.HasancebiUlusay2006_Clays
                res = 97.89 * ((N1_60) ^ 0.269)
            Case SptVelocityMethod.Schmertmann1978a
                ' Simple proportional relation, so N60 = 0 returns 0.
                res = 15 * N60
            Case SptVelocityMethod.Pitilakis1999_SiltSand
                res = 145.0 * N60 ^ 0.178  'm/s
            Case SptVelocityMethod.Pitilakis1999_Clay
                res = 132 * N60 ^ 0.271  'm/s
            Case SptVelocityMethod.Lee1992_Silts
                ' The +1 offset keeps the base positive at N60 = 0, where this case returns
                ' 103.99, rounded to 104.
                res = 103.99 * ((N60 + 1.0F) ^ 0.334) 'm/s
            Case SptVelocityMethod.Lee1992_Clays
                res = 138.36 * ((N60 + 1.0F) ^ 0.242) 'm/s

            Case SptVelocityMethod.Bellana_AllSoils
                res = 126.395 * N60 ^ 0.223
            Case SptVelocityMethod.Bellana_Clays
                res = 122.945 * N60 ^ 0.26
            Case SptVelocityMethod.Bellana_Sands
                res = 124.051 * N60 ^ 0.216
            Case SptVelocityMethod.Bellana_Silts
                res = 102.758 * N60 ^ 0.301

            Case SptVelocityMethod.Akin_AllSoils
                ' The Akin cases combine N60 and Z as two power terms. Exponentiation binds
                ' tighter than multiplication, so each exponent applies only to its own variable.
                res = 59.44 * N60 ^ 0.109 * Z ^ 0.426
            Case SptVelocityMethod.Akin_AlluvialClays
                res = 78.1 * N60 ^ 0.116 * Z ^ 0.35
            Case SptVelocityMethod.Akin_AlluvialSands
                res = 38.55 * N60 ^ 0.176 * Z ^ 0.481
            Case SptVelocityMethod.Akin_AllPliocene
                res = 121.75 * N60 ^ 0.101 * Z ^ 0.216
            Case SptVelocityMethod.Akin_PlioceneClay
                res = 140.61 * N60 ^ 0.049 * Z ^ 0.232
            Case SptVelocityMethod.Akin_PlioceneSand
                res = 52.04 * N60 ^ 0.359 * Z ^ 0.177

            Case SptVelocityMethod.Maheswari_Boominathan_Dodagoudar
                res = 95.64 * N60 ^ 0.301

            Case SptVelocityMethod.DeJong_AllSoils  '17 All soils (Vs in m/s, Sv in kPa) Eq
                ' The DeJong cases depend on SvEff. With the default SvEff of 0, the stress term
                ' is 0 and these cases return 0.
                res = 30.0 * (N60 ^ 0.215) * (SvEff ^ 0.275)
            Case SptVelocityMethod.DeJong_ClaySilt  '18 Clay and Silt (Vs in m/s, Sv in kPa) Eq
                res = 26 * (N60 ^ 0.17) * (SvEff ^ 0.32)
            Case SptVelocityMethod.DeJong_Sand  '19 Sands (Vs in m/s, Sv in kPa) Eq
                res = 30 * (N60 ^ 0.23) * (SvEff ^ 0.23)
            Case SptVelocityMethod.DeJong_GravelHolocene  '20 Holocene gravel (Vs in m/s, Sv in kPa) Eq
                res = 53 * (N60 ^ 0.19) * (SvEff ^ 0.18)
            Case SptVelocityMethod.DeJong_GravelPliestocne  '21 Pliestocene gravel (Vs in m/s, Sv in kPa) Eq
                res = 115 * (N60 ^ 0.17) * (SvEff ^ 0.12)
        End Select

        ' Only a single numeric value is scaled and rounded here; an unmatched ref ("") and the
        ' range text pass through unchanged. Math.Round uses banker's rounding on an exact .5.
        If IsNumeric(res) Then
            'POMNOZI sa konverzionim faktorom, da bi se dobili rezultati za m/s ILI feet/s zavisno od UnitsSystem flaga
            res = Math.Round(CDbl(res) * usCoeff)
        End If
        ' The return is always text, whether the result is a number, a range or an empty string.
        Return res
    End Function

End Module
End Namespace
