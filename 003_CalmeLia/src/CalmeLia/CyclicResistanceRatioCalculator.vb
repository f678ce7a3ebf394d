' Converts a corrected SPT blow count N160 into a cyclic resistance ratio using one of seven
' empirical curves chosen by the CyclicResistanceRatioMethod value. getCRR evaluates the selected
' curve, then clamps the result to 0.05–0.8 when the shared flag blnOpt_AutoCSR is on.
Namespace CalmeLia
Module CyclicResistanceRatioCalculator

    Public Function getCRR(N60 As Single, N160 As Single, ref As CyclicResistanceRatioMethod) As Single
        Select Case ref
            Case CyclicResistanceRatioMethod.UC_Davis
                ' The exponent is built up in getCRR first and exponentiated on the next line; for
                ' N160 = 10 the exponent is about −2.137, giving a CRR near 0.118.
                getCRR = (N160 / 14.1) + (N160 / 126) ^ 2 - (N160 / 23.6) ^ 3 + (N160 / 25.4) ^ 4 - 2.8
                getCRR = Math.Exp(getCRR)
            Case CyclicResistanceRatioMethod.ChineseCode
                getCRR = 0.00000009619303493 * N160 ^ 6 - 0.000008218286939 * N160 ^ 5 + 0.0002826988176 * N160 ^ 4 - 0.004984351311 * N160 ^ 3 + 0.04759895118 * N160 ^ 2 - 0.2161392891 * N160 + 0.4378914058
            Case CyclicResistanceRatioMethod.Seed
                getCRR = 0.000002507977382 * N160 ^ 4 - 0.0001398707579 * N160 ^ 3 + 0.003271542546 * N160 ^ 2 - 0.01976976001 * N160 + 0.1829599321
            Case CyclicResistanceRatioMethod.Shibata
                getCRR = 0.0000002792987455 * N160 ^ 5 - 0.00001622501162 * N160 ^ 4 + 0.0003384352106 * N160 ^ 3 - 0.002604726029 * N160 ^ 2 + 0.008420603458 * N160 + 0.1999123982
            Case CyclicResistanceRatioMethod.Tokimatsu
                getCRR = 0.00000002463202262 * N160 ^ 6 - 0.000001608804766 * N160 ^ 5 + 0.00003875002332 * N160 ^ 4 - 0.0004189434883 * N160 ^ 3 + 0.00227919749 * N160 ^ 2 + 0.001891501386 * N160 + 0.1111806644
            Case CyclicResistanceRatioMethod.Kokusho
                getCRR = 0.00000004124187273 * N160 ^ 5 - 0.000003225232773 * N160 ^ 4 + 0.00008392175229 * N160 ^ 3 - 0.000562495648 * N160 ^ 2 + 0.006994559463 * N160 + 0.1304873048
            Case CyclicResistanceRatioMethod.NCEER1997
                ' The cutoff at 34 keeps 1/(34 − N160) from dividing by zero or turning negative;
                ' for N160 = 10 the formula gives about 0.113.
                If N160 >= 34 Then
                    getCRR = 0.8
                Else
                    getCRR = 1 / (34 - N160) + N160 / 135 + 50 / (10 * N160 + 45) ^ 2 - 1 / 200
                End If

        End Select

        ' A ref outside the enum matches no case and leaves the result at 0, which this clamp then
        ' raises to 0.05.
        If blnOpt_AutoCSR Then getCRR = Math.Max(getCRR, 0.05)
        If blnOpt_AutoCSR Then getCRR = Math.Min(getCRR, 0.8)

    End Function

    Public Enum CyclicResistanceRatioMethod
        UC_Davis = 1
        ChineseCode
        Seed
        Tokimatsu
        Shibata
        Kokusho
        NCEER1997
    End Enum

End Module
End Namespace
