' Estimates pressuremeter parameters from SPT counts, using one empirical formula per enum member,
' with the result rounded to two decimals. The shared UnitsSystem setting picks the output scale.
' The numeric result is returned through the String return type by implicit conversion.
Namespace CalmeLia
Friend Module PMT
    ''' <summary>
    ''' Numbering starts at 1, so an unset value of 0 matches no Case and getPMT returns Nothing.
    ''' Members pair a PMT_ entry and a Pl_ entry per source.
    ''' </summary>
    Enum enSPT_PMT
        PMT_OhyaClay_1982 = 1   'Ohya (1982)
        PMT_OhyaSand_1982       'Ohya (1982)
        PMT_Yagiz2008           'Yagiz (2008)
        Pl_Yagiz2008            'Yagiz (2008)
        PMT_BozbyTogrol2009_sands
        Pl_BozbyTogrol2009_sands
        PMT_BozbyTogrol2009_clays
        Pl_BozbyTogrol2009_clays
        PMT_ChiangHo_1980
        Pl_ChiangHo_1980
    End Enum

    ''' <summary>
    ''' N1_60 feeds only the two Yagiz cases, and every other case uses N60. A negative N60 raised
    ''' to a fractional power yields NaN.
    ''' </summary>
    Public Function getPMT(ref As enSPT_PMT, N60 As Single, N1_60 As Single, IsEm As Boolean) As String
        ' A zero N1_60 is treated as "not supplied" and replaced by N60. With N60 = 12 and N1_60 =
        ' 0, Pl_Yagiz2008 gives (29.45*12 + 219.7)/1000 = 0.5731, which rounds to 0.57.
        If N1_60 = 0.0F Then N1_60 = N60

        Select Case ref
            Case enSPT_PMT.PMT_OhyaClay_1982 'Ohya (1982)
                'This equation is reported lacking better specification by (Duzgun et al., 2013)    
                If UnitsSystem = enUnitsSystem.Metric Then
                    ' With N60 = 10: 10^0.63 ≈ 4.2658, and multiplied by 1.93 this is ≈ 8.233,
                    ' which rounds to 8.23.
                    getPMT = Math.Round(1.93 * N60 ^ 0.63, 2)
                Else
                    getPMT = Math.Round(1.93 * N60 ^ 0.63 * 1000 * 0.020885547, 2)
                End If
            Case enSPT_PMT.PMT_OhyaSand_1982 'Ohya (1982)
                'This equation is reported lacking better specification by (Duzgun et al., 2013)    
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round(0.908 * N60 ^ 0.66, 2)
                Else
                    getPMT = Math.Round(0.908 * N60 ^ 0.66 * 1000 * 0.020885547, 2)
                End If
            Case enSPT_PMT.PMT_Yagiz2008
                If UnitsSystem = enUnitsSystem.Metric Then
                    ' The linear Yagiz results are divided by 1000 for metric. With N1_60 = 10:
                    ' 8440.7/1000 gives 8.44.
                    getPMT = Math.Round((388.67 * N1_60 + 4554) / 1000, 2)
                Else
                    ' The US branch multiplies the raw linear value by the factor without dividing
                    ' by 1000. Every US result is therefore the metric result ×1000 ×0.020885547,
                    ' for example 8440.7 × 0.020885547 ≈ 176.29.
                    getPMT = Math.Round((388.67 * N1_60 + 4554) * 0.020885547, 2)
                End If
            Case enSPT_PMT.Pl_Yagiz2008
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round((29.45 * N1_60 + 219.7) / 1000, 2)
                Else
                    getPMT = Math.Round((29.45 * N1_60 + 219.7) * 0.020885547, 2)
                End If
            Case enSPT_PMT.PMT_BozbyTogrol2009_sands
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round(1.33 * N60 ^ 0.77, 2)
                Else
                    getPMT = Math.Round(1.33 * N60 ^ 0.77 * 1000 * 0.020885547, 2)
                End If
            Case enSPT_PMT.Pl_BozbyTogrol2009_sands
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round(0.33 * N60 ^ 0.51, 2)
                Else
                    getPMT = Math.Round(0.33 * N60 ^ 0.51 * 1000 * 0.020885547, 2)
                End If
            Case enSPT_PMT.PMT_BozbyTogrol2009_clays
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round(1.61 * N60 ^ 0.71, 2)
                Else
                    getPMT = Math.Round(1.61 * N60 ^ 0.71 * 1000 * 0.020885547, 2)
                End If
            Case enSPT_PMT.Pl_BozbyTogrol2009_clays
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round(0.26 * N60 ^ 0.57, 2)
                Else
                    getPMT = Math.Round(0.26 * N60 ^ 0.57 * 1000 * 0.020885547, 2)
                End If
            Case enSPT_PMT.Pl_ChiangHo_1980
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round(0.17 * N60 ^ 0.734, 2)
                Else
                    getPMT = Math.Round(0.17 * N60 ^ 0.734 * 1000 * 0.020885547, 2)
                End If
            Case enSPT_PMT.PMT_ChiangHo_1980
                If UnitsSystem = enUnitsSystem.Metric Then
                    getPMT = Math.Round(0.6 * N60 ^ 0.96, 2)
                Else
                    getPMT = Math.Round(0.6 * N60 ^ 0.96 * 1000 * 0.020885547, 2)
                End If

        End Select

    End Function


End Module
End Namespace
