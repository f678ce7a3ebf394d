' Estimates pile unit shaft friction (fus_ members) or tip bearing (qup_ members) from SPT blow
' counts, using the method chosen by enSPT_Pile, and returns the value as text. Some branches
' convert units, round and exit at once. The rest leave a raw metric number that the end of
' getPileBearing converts with f_conv under US customary units and rounds to one decimal. Only
' qup_Detta returns a range string, and two friction methods depend on the optional effective
' stress SigEff.
Namespace CalmeLia
Module Pile

    Function getPileBearing(ref As enSPT_Pile, N60 As Single, N1_60 As Single, f As stFooting, Optional SigEff As Single = 0) As String
        ' Averages N along the shaft, from the surface down to the pile tip, for the shaft friction.
        Dim Nshaft = Settlement.getAverageSPT(0, f.PileLength, False)

        'f_conv: Unit conversion for pile bearing
        Dim f_conv As Single = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.020885416340332037)


        Select Case ref
            Case enSPT_Pile.fus_GEO1996Yau2000
                getPileBearing = Math.Round(1.04 * N60 * f_conv, 1)
                Exit Function
            Case enSPT_Pile.fus_Meyerhof_small
                getPileBearing = Math.Round(Nshaft * f_conv, 1)
                Exit Function
            Case enSPT_Pile.fus_Meyerhof_large
                getPileBearing = Math.Round(2 * Nshaft * f_conv, 1)
                Exit Function
            Case enSPT_Pile.qup_Meyerhof_large
                ' The depth-ratio term governs until PileLength/PileDiameter reaches 10, after
                ' which the 400·N1_60 cap applies; for example L/D = 5 with N1_60 = 20 gives 4000
                ' against a cap of 8000.
                getPileBearing = Math.Min(40 * N1_60 * f.PileLength / f.PileDiameter, 400 * N1_60)
            Case enSPT_Pile.qup_Meyerhof_small
                getPileBearing = Math.Min(12 * N1_60 * f.PileLength / f.PileDiameter, 120 * N1_60)
            Case enSPT_Pile.qup_ReeseONeill1988
                getPileBearing = Math.Min(60 * N60, 4300)
            Case enSPT_Pile.fus_YvesRobert
                getPileBearing = Math.Round(1.9 * N60 * f_conv, 1)
                Exit Function
            Case enSPT_Pile.qup_YvesRobert_small
                getPileBearing = 115 * N1_60
            Case enSPT_Pile.qup_YvesRobert_large
                getPileBearing = 190 * N1_60
            Case enSPT_Pile.qup_Detta
                Dim qup_low As Single = 1.75 * N60 * 95.76
                Dim qup_high As Single = (35 / 6) * N60 * 95.76
                ' Only this branch returns a range as text. It must exit here, because the CDbl
                ' call at the end cannot read a range.
                getPileBearing = "~ " & Math.Round(qup_low * f_conv, 1) & " to " & Math.Round(qup_high * f_conv, 1)
                Exit Function
            Case enSPT_Pile.fus_QuirosReese1977
                getPileBearing = Math.Round(Math.Min(2.49 * Nshaft, 191.52) * f_conv, 1)
                Exit Function
            Case enSPT_Pile.fus_ReeseWright1977
                If N60 <= 53 Then
                    getPileBearing = (N60 / 34) * 95.76
                Else
                    ' N60 is passed by value, so this cap at 100 changes only the local copy; N60
                    ' = 80 gives about 159, and any N60 above 100 is held at about 163.
                    N60 = Math.Min(100, N60)
                    getPileBearing = ((N60 - 53) / 450 + 1.6) * 95.76
                End If
            Case enSPT_Pile.fus_ReeseONeill1988
                ' For a 10 m pile, 10/0.3048 ≈ 32.8 and its root ≈ 5.73, so phi ≈ 0.727, inside
                ' the 0.25–1.2 bounds. With SigEff left at its default of 0 this branch returns 0.
                Dim phi As Single = 1.5 - 0.135 * (f.PileLength / 0.3048) ^ 0.5
                phi = Math.Min(phi, 1.2)
                phi = Math.Max(phi, 0.25)

                getPileBearing = Math.Min(191.52, phi * SigEff * 95.76)

            Case enSPT_Pile.fus_ONeillHassan1994
                Dim phi As Single
                If N60 > 15 Then
                    phi = 1.5 - 0.135 * (f.PileLength / 0.3048) ^ 0.5
                Else
                    ' Below N60 = 15 phi is scaled down linearly before clamping, so the 0.25
                    ' floor still holds for very loose soil.
                    phi = (N60 / 15) * (1.5 - 0.135 * (f.PileLength / 0.3048) ^ 0.5)
                End If
                phi = Math.Min(phi, 1.2)
                phi = Math.Max(phi, 0.25)

                getPileBearing = Math.Min(191.52, phi * SigEff * 95.76)


            Case enSPT_Pile.qup_ReeseWright1977
                getPileBearing = Math.Min(40 / 60 * N60, 40) * 95.76
            Case enSPT_Pile.fus_Decourt_disp
                getPileBearing = 0.55 * (2.8 * N60 + 10)
            Case enSPT_Pile.fus_Decourt_nondisp
                getPileBearing = 1.0 * (2.8 * N60 + 10)
            Case enSPT_Pile.qup_Decourt_disp_sand
                getPileBearing = 325 * N60
            Case enSPT_Pile.qup_Decourt_disp_sandySilt
                getPileBearing = 205 * N60
            Case enSPT_Pile.qup_Decourt_disp_clayeySilt
                getPileBearing = 165 * N60
            Case enSPT_Pile.qup_Decourt_disp_clay
                getPileBearing = 100 * N60
            Case enSPT_Pile.qup_Decourt_nondisp_sand
                getPileBearing = 165 * N60
            Case enSPT_Pile.qup_Decourt_nondisp_sandySilt
                getPileBearing = 115 * N60
            Case enSPT_Pile.qup_Decourt_nondisp_clayeySilt
                getPileBearing = 100 * N60
            Case enSPT_Pile.qup_Decourt_nondisp_clay
                getPileBearing = 80 * N60
        End Select

        If UnitsSystem = enUnitsSystem.US_Customary Then
            ' Values from the branches that did not exit earlier are still strings of metric
            ' numbers here; CDbl parses them back before conversion and rounding.
            getPileBearing = CDbl(getPileBearing) * f_conv
        End If

        getPileBearing = Math.Round(CDbl(getPileBearing), 1)


    End Function

    Public Enum enSPT_Pile
        fus_GEO1996Yau2000 = 1
        fus_Meyerhof_large
        fus_Meyerhof_small
        fus_YvesRobert
        qup_YvesRobert_large
        qup_YvesRobert_small
        qup_Meyerhof_large
        qup_Meyerhof_small
        qup_ReeseONeill1988
        qup_Detta
        fus_QuirosReese1977
        fus_ReeseWright1977
        fus_ReeseONeill1988
        fus_ONeillHassan1994
        qup_ReeseWright1977
        fus_Decourt_disp
        fus_Decourt_nondisp
        qup_Decourt_disp_sand
        qup_Decourt_disp_sandySilt
        qup_Decourt_disp_clayeySilt
        qup_Decourt_disp_clay
        qup_Decourt_nondisp_sand
        qup_Decourt_nondisp_sandySilt
        qup_Decourt_nondisp_clayeySilt
        qup_Decourt_nondisp_clay

    End Enum
End Module
End Namespace
