' Turns an SPT blow count into an elastic modulus, using the correlation chosen by a ModulusMethod
' value, and returns it as text. getEs_Sand applies one formula per method. Most formulas produce
' one number, which is parsed back from the string, scaled by a fixed factor when
' mdlGeneral.UnitsSystem is US_Customary, and rounded to one decimal. Stroud1988_WeakRock,
' Clayton_1980 and Trofimenkov_1974 instead return a "~ low to high" range string straight away,
' with the unit factor applied inside the case. The result therefore depends on the shared
' mdlGeneral.UnitsSystem setting at the time of the call.
Namespace CalmeLia
Friend Module ElasticModulus

    ''' <summary>
    ''' Members are numbered 1 to 43 with no gaps, and getEs_Sand has a case for every one of them.
    ''' </summary>
    Enum ModulusMethod
        Bowls_Table5_6__Sand_NormallyConsolidated1 = 1
        Bowls_Table5_6__Sand_NormallyConsolidated2 = 2
        Bowls_Table5_6__Sand_NormallyConsolidated3 = 3
        Bowls_Table5_6__Sand_NormallyConsolidated4 = 4
        Bowls_Table5_6__Sand_Saturated = 5
        Bowls_Table5_6__Sands_AllNormallyConsolidated = 6
        Bowls_Table5_6__Sand_OverConsolidated = 7
        Bowls_Table5_6__GravellySand1 = 8
        Bowls_Table5_6__GravellySand2 = 9
        Bowls_Table5_6__ClayeySand = 10
        Bowls_Table5_6__Silt_SandySilt_ClayeySilt = 11


        GhahramaniBehpoor = 12
        Skempton1986 = 13
        Papadopoulos1992 = 14
        Mezenbach1961_FineSand_AboveGWT = 15
        Mezenbach1961_FineSand_BelowGWT = 16
        Mezenbach1961_Sand = 17
        Mezenbach1961_CoarseSand = 18
        Mezenbach1961_SandGravel = 19
        Mezenbach1961_SiltySand = 20
        Mezenbach1961_Silt = 21
        KulhawyMayne1990_SandsFines = 22
        KulhawyMayne1990_SandsNC = 23
        KulhawyMayne1990_SandsOC = 24
        DAppolonia = 25
        SchultzMuhs = 26
        Stroud1988_WeakRock = 27
        AASHTO_1996_silts = 28
        AASHTO_1996_clean = 29
        AASHTO_1996_coarse = 30
        AASHTO_1996_sandy = 31
        DAppolonia_USArmy_NormallyConsolidated = 32
        DAppolonia_USArmy_OverConsolidated = 33
        Webb_1969_sand = 34
        Webb_1969_clayeySand = 35
        Webb_1969_All = 36
        Farrent_1963_Sand = 37
        Begemann_1974_SiltSand = 38
        Begemann_1974_GravelSand = 39
        Trofimenkov_1974 = 40
        Chaplin_1963 = 41
        Denver_1982 = 42
        Clayton_1980 = 43
    End Enum

    ''' <summary>
    ''' Most cases use N60. Only DAppolonia, SchultzMuhs and the four AASHTO cases use N1_60, only
    ''' the two DAppolonia_USArmy cases use N_ave, and only Sand_OverConsolidated uses OCR. Unlike
    ''' getPhi, this function does not replace a zero N1_60 with N60, so omitting N1_60 makes
    ''' AASHTO_1996_clean return 0.
    ''' </summary>
    Public Function getEs_Sand(ref As ModulusMethod, N60 As Single, Optional OCR As Single = 1, Optional ByVal N1_60 As Single = 0, Optional ByVal N_ave As Single = 0) As String

        Dim myEs As String
        ' fct is 1 in Metric and 0.0208854... otherwise. The range cases use it so their US
        ' figures scale the same way as the single-value path: Stroud drops the /1000 and
        ' multiplies by fct, which equals dividing by 1000 and then multiplying by the 20.885...
        ' factor applied at the end.
        Dim fct As Single = IIf(mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric, 1, 0.020885416340332037)

        Select Case ref
            Case ModulusMethod.Bowls_Table5_6__Sand_NormallyConsolidated1
                ' Numeric results are implicitly converted to text when stored in myEs. Example:
                ' N60 = 20 gives 500 × 35 / 1000 = 17.5, returned as 17.5 in Metric and as 17.5 ×
                ' 20.885 ≈ 365.5 in US_Customary.
                myEs = 500 * (N60 + 15) / 1000
            Case ModulusMethod.Bowls_Table5_6__Sand_NormallyConsolidated2
                myEs = 7000 * Math.Sqrt(N60) / 1000
            Case ModulusMethod.Bowls_Table5_6__Sand_NormallyConsolidated3
                myEs = 6000 * (N60) / 1000
            Case ModulusMethod.Bowls_Table5_6__Sand_NormallyConsolidated4
                myEs = 18500 * Math.Log(N60) / 1000
            Case ModulusMethod.Bowls_Table5_6__Sand_Saturated
                myEs = 250 * (N60 + 15) / 1000
            Case ModulusMethod.Bowls_Table5_6__Sands_AllNormallyConsolidated
                myEs = 2750 * (N60) / 1000
            Case ModulusMethod.Bowls_Table5_6__Sand_OverConsolidated
                myEs = (40000 + 1050 * (N60)) * Math.Sqrt(OCR) / 1000
            Case ModulusMethod.Bowls_Table5_6__GravellySand1
                myEs = 1200 * (N60 + 6) / 1000
            Case ModulusMethod.Bowls_Table5_6__GravellySand2
                ' The added 2000 creates a step at the boundary: N60 = 15 gives 12.6, while N60 =
                ' 16 gives (13200 + 2000) / 1000 = 15.2.
                If N60 <= 15 Then
                    myEs = 600 * (N60 + 6) / 1000
                Else
                    myEs = (600 * (N60 + 6) + 2000) / 1000
                End If
            Case ModulusMethod.Bowls_Table5_6__ClayeySand
                myEs = 320 * (N60 + 15) / 1000
            Case ModulusMethod.Bowls_Table5_6__Silt_SandySilt_ClayeySilt
                myEs = 300 * (N60 + 6) / 1000

            Case ModulusMethod.GhahramaniBehpoor
                ' N60 is capped at 25, so any higher count gives the same 25 × 170 / 1000 = 4.25
                ' before rounding.
                myEs = Math.Min(N60, 25) * 170 / 1000
            Case ModulusMethod.Skempton1986
                ' Skempton1986 and Denver_1982 have no /1000 step. For example, N60 = 10 here
                ' gives 4.8 + 12.5 = 17.3.
                myEs = 4.8 + 1.25 * N60
            Case ModulusMethod.Papadopoulos1992
                myEs = (75 + 8 * N60) * 100 / 1000
            Case ModulusMethod.Mezenbach1961_FineSand_AboveGWT
                myEs = 100 * (52 + 3.3 * N60) / 1000
            Case ModulusMethod.Mezenbach1961_FineSand_BelowGWT
                myEs = 100 * (71 + 4.9 * N60) / 1000
            Case ModulusMethod.Mezenbach1961_Sand
                myEs = 100 * (39 + 4.5 * N60) / 1000
            Case ModulusMethod.Mezenbach1961_CoarseSand
                myEs = 100 * (38 + 10.5 * N60) / 1000
            Case ModulusMethod.Mezenbach1961_SandGravel
                myEs = 100 * (43 + 11.8 * N60) / 1000
            Case ModulusMethod.Mezenbach1961_SiltySand
                myEs = 100 * (24 + 5.3 * N60) / 1000
            Case ModulusMethod.Mezenbach1961_Silt
                myEs = 100 * (12 + 5.8 * N60) / 1000
            Case ModulusMethod.KulhawyMayne1990_SandsFines
                myEs = 5 * N60 * 100 / 1000
            Case ModulusMethod.KulhawyMayne1990_SandsNC
                myEs = 10 * N60 * 100 / 1000
            Case ModulusMethod.KulhawyMayne1990_SandsOC
                myEs = 15 * N60 * 100 / 1000
            Case ModulusMethod.DAppolonia
                ' N1_60 defaults to 0, in which case this gives 220 × 95.76 / 1000 ≈ 21.1.
                myEs = (220 + 11 * N1_60) * 95.76 / 1000
            Case ModulusMethod.DAppolonia_USArmy_NormallyConsolidated
                myEs = (194 + 8 * N_ave) * 0.8775000000000001 * 95.76 / 1000
            Case ModulusMethod.DAppolonia_USArmy_OverConsolidated
                myEs = (420 + 10 * N_ave) * 0.8775000000000001 * 95.76 / 1000
            Case ModulusMethod.SchultzMuhs
                ' Cubic in N1_60. For N1_60 = 10: 2.318 − 48.924 + 346.19 + 2.789 ≈ 302.37, then ×
                ' 100 and / 1000 gives ≈ 30.2.
                myEs = (0.00231839 * (N1_60 ^ 3) - 0.489236 * (N1_60 ^ 2) + 34.619 * N1_60 + 2.78904) * 100

                myEs = myEs / 1000
            Case ModulusMethod.Stroud1988_WeakRock
                ' Returns a range string at once, skipping the parse and unit step at the end. N60
                ' = 10 in Metric gives "~ 5 to 20".
                If mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric Then
                    myEs = "~ " & Math.Round(500 * N60 * fct / 1000, 1) & " to " & Math.Round(2000 * N60 * fct / 1000, 1)
                Else
                    myEs = "~ " & Math.Round(500 * N60 * fct, 1) & " to " & Math.Round(2000 * N60 * fct, 1)
                End If

                Return myEs

            Case ModulusMethod.AASHTO_1996_clean
                myEs = 700 * N1_60 / 1000
            Case ModulusMethod.AASHTO_1996_coarse
                myEs = 1000 * N1_60 / 1000
            Case ModulusMethod.AASHTO_1996_sandy
                myEs = 1200 * N1_60 / 1000
            Case ModulusMethod.AASHTO_1996_silts
                myEs = 400 * N1_60 / 1000
            Case ModulusMethod.Webb_1969_clayeySand
                myEs = 3.33 * (N60 + 5) * 95.76 / 1000
            Case ModulusMethod.Webb_1969_sand
                myEs = 5 * (N60 + 15) * 95.76 / 1000
            Case ModulusMethod.Webb_1969_All
                myEs = 4 * (N60 + 12) * 95.76 / 1000
            Case ModulusMethod.Denver_1982
                myEs = 7 * Math.Sqrt(N60)
            Case ModulusMethod.Clayton_1980

                ' The Metric values here have no /1000, while the US branch multiplies by 1000 ×
                ' fct, i.e. by 20.885.... N60 = 10 in Metric gives "~ 35 to 400".
                If mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric Then
                    myEs = "~ " & Math.Round(3.5 * N60 * fct, 1) & " to " & Math.Round(40 * N60 * fct, 1)
                Else
                    myEs = "~ " & Math.Round(3.5 * N60 * 1000 * fct, 1) & " to " & Math.Round(40 * N60 * 1000 * fct, 1)
                End If

                Return myEs

            Case ModulusMethod.Farrent_1963_Sand
                myEs = (200 / 30) * N60 * 95.76 / 1000
            Case ModulusMethod.Chaplin_1963
                myEs = ((44 * N60) ^ 0.75) * 95.76 / 1000
            Case ModulusMethod.Begemann_1974_SiltSand
                ' The formula switches at N60 = 15: 14 gives 3 × 20 × 98.067 / 1000 ≈ 5.9, and 15
                ' gives (40 + 27) × 98.067 / 1000 ≈ 6.6.
                If N60 < 15 Then
                    myEs = 3 * (N60 + 6) * 98.067 / 1000
                Else
                    myEs = (40 + 3 * (N60 - 6)) * 98.067 / 1000
                End If
            Case ModulusMethod.Begemann_1974_GravelSand
                If N60 < 15 Then
                    myEs = 12 * (N60 + 6) * 98.067 / 1000
                Else
                    myEs = (40 + 12 * (N60 - 6)) * 98.067 / 1000
                End If

            Case ModulusMethod.Trofimenkov_1974
                ' Uses the base-10 log, whereas Sand_NormallyConsolidated4 uses the natural log.
                ' N60 = 10 makes the log 1, so Metric shows "~ 34.3 to 49".
                If mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric Then
                    myEs = "~ " & Math.Round((350 * Math.Log10(N60)) * 98.067 * fct / 1000, 1) & " to " & Math.Round((500 * Math.Log10(N60)) * 98.067 * fct / 1000, 1)
                Else
                    myEs = "~ " & Math.Round((350 * Math.Log10(N60)) * 98.067 * fct, 1) & " to " & Math.Round((500 * Math.Log10(N60)) * 98.067 * fct, 1)
                End If


                Return myEs

        End Select

        ' Only single-value results reach this point; CDbl turns the text back into a number for
        ' the unit change.
        myEs = CDbl(myEs)

        If mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.US_Customary Then myEs = myEs * 20.885416340332036


        ' Rounding to one decimal comes after the unit change, so US results are rounded in US
        ' units. The rounded Double is stored back into the String that is returned.
        myEs = Math.Round(CDbl(myEs), 1)

        Return myEs

    End Function


End Module
End Namespace
