Namespace CalmeLia
''' <summary>
''' Overburden (CN) and energy-ratio conversions of SPT blow counts. Stresses are effective vertical
''' stresses in kPa; 100 kPa is taken as one atmosphere.
''' </summary>
Module AllSPT_Corrections

    ''' <summary>
    ''' The order is the order of the overburden combo items (OverburdenCombo, cmbCn), whose index + 1
    ''' is passed as the method.
    ''' </summary>
    Enum enSPT_CN
        LiaoWhitman1986 = 1
        Skempton1986 = 2
        PeckHansonThornburn1974 = 3
        SeedEtAl1975 = 4
        TokimatsuYoshimi1983 = 5
        IdrissBoulanger2008 = 6
        Bazaraa1967 = 7
        KayenEtAl1992 = 8
        GibbsHoltz1957 = 9
    End Enum

    ''' <summary>
    ''' CN from the effective vertical stress sv (kPa); only Idriss and Boulanger also reads N60,
    ''' iterating on N1(60). CN is limited to 2 (1.7 for Idriss and Boulanger), which also covers the
    ''' surface where sv = 0. An unknown method gives 1 (no correction).
    ''' </summary>
    Function getCN(method As enSPT_CN, sv As Single, N60 As Single, Optional sandType As SptDocument.en_CN_SandType = SptDocument.en_CN_SandType.DenseCoarseSands_NormallyConsolidated) As Single
        Dim cn As Double
        Select Case method
            Case enSPT_CN.LiaoWhitman1986
                cn = Math.Sqrt(100 / sv)
            Case enSPT_CN.Skempton1986
                Select Case sandType
                    Case SptDocument.en_CN_SandType.MediumDenseFineSands_NormallyConsolidated
                        cn = 2 / (1 + sv / 100)
                    Case SptDocument.en_CN_SandType.FineSands_OverConsolidated
                        cn = 1.7 / (0.7 + sv / 100)
                    Case Else
                        cn = 3 / (2 + sv / 100)
                End Select
            Case enSPT_CN.PeckHansonThornburn1974
                ' 0.77·log10(20/sv) with sv in tsf; 20 tsf = 1912.365 kPa.
                cn = 0.77 * Math.Log10(1912.365 / sv)
            Case enSPT_CN.SeedEtAl1975
                cn = 1 - 1.25 * Math.Log10(sv / 100)
            Case enSPT_CN.TokimatsuYoshimi1983
                cn = 1.7 / (0.7 + sv / 100)
            Case enSPT_CN.IdrissBoulanger2008
                ' CN = (Pa/sv)^m with m = 0.784 - 0.0768·sqrt(N1(60)), N1(60) limited to 46.
                Dim N1 As Double = N60
                For i As Integer = 1 To 10
                    cn = Math.Min((100 / sv) ^ (0.784 - 0.0768 * Math.Sqrt(Math.Min(Math.Max(N1, 0), 46))), 1.7)
                    N1 = cn * N60
                Next
                Return cn
            Case enSPT_CN.Bazaraa1967
                ' Stress in ksf (47.88 kPa); the break is at 1.5 ksf.
                If sv <= 71.82 Then
                    cn = 4 / (1 + 2 * sv / 47.88)
                Else
                    cn = 4 / (3.25 + 0.5 * sv / 47.88)
                End If
            Case enSPT_CN.KayenEtAl1992
                cn = 2.2 / (1.2 + sv / 100)
            Case enSPT_CN.GibbsHoltz1957
                cn = 350 / (sv + 70)
            Case Else
                Return 1
        End Select
        Return Math.Min(cn, 2)
    End Function

    ''' <summary>
    ''' Converts N60 to the blow count at another energy ratio (in percent), e.g. N60 = 14 gives 12 at
    ''' 70%.
    ''' </summary>
    Function getN(N60 As Single, energyRatio As Single) As Single
        Return N60 * 60 / energyRatio
    End Function

End Module
End Namespace
