' Returns an allowable bearing pressure for a footing of width B at depth D. It applies the chosen
' method's formula to SPT counts that getAverageSPT averages over that method's own depth window,
' reading the module-level SPTdata list. The result is rounded to whole units, or converted and
' rounded to two decimals for US customary units.
Namespace CalmeLia
Module BearingCapacity
    Public Enum BearingCapacityMethod

        BurlandBurbidge1985 = 1
        Terzaghi
        Meyerhof
        Parry
        Peck1974

    End Enum
    Function getQa(ref As BearingCapacityMethod, B As Single, D As Single) As Single
        Dim qall As Single
        Dim N As Single
        Select Case ref
            Case BearingCapacityMethod.BurlandBurbidge1985
                N = getAverageSPT(D, D + B, False)
                qall = 2540 * N ^ 1.4 / (B ^ 0.75 * 169.82436524617444)

            Case BearingCapacityMethod.Terzaghi


            Case BearingCapacityMethod.Meyerhof
                N = getAverageSPT(D - 0.5 * B, D + 2 * B, False)
                Dim Cd As Single = Math.Min(1 + 0.33 * D / B, 1.33)
                If B <= 1.2 Then
                    '(Kpa)
                    qall = 19.24 * N * Cd

                Else
                    qall = 12.45 * N * Cd * ((B + 0.3) / B) ^ 2
                End If

            Case BearingCapacityMethod.Parry
                N = getAverageSPT(D, D + 0.75 * B, False)
                If D <= B Then
                    ' The lesser of two limits; the second is 83.33·N/B, so it governs only for B
                    ' above about 2.78, e.g. B = 3 gives 27.8·N.
                    qall = Math.Min(30 * N, 1000 * N / (15 * B) * 25 / 20)

                Else
                    Return -99999

                End If
            Case BearingCapacityMethod.Peck1974
                N = getAverageSPT(D, D + B, True)
                qall = 10.6 * N

        End Select

        If qall <> -99999 Then
            If UnitsSystem = enUnitsSystem.US_Customary Then
                qall *= 0.020885416340332037
                qall = Math.Round(qall, 2)
            Else
                qall = Math.Round(qall, 0)
            End If
        End If
        Return qall
    End Function

End Module
End Namespace
