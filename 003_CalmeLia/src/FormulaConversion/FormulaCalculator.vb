' Turns a formula kind and length inputs into a two-decimal result returned as text, scaled for
' metric or imperial output. The unit is read from the shared AppConfig.AppOptions.Unit option on
' every call, so identical inputs give different text once that option changes.
Namespace FormulaConversion
Module FormulaCalculator
    ''' <summary>
    ''' ComputeFormulaText matches kinds by numeric value, so listing ARD00D9 before ARD00D8 changes
    ''' nothing. Any value outside 1 to 9 falls through the Select, and the function then returns
    ''' Nothing.
    ''' </summary>
    Public Enum FormulaKind
        ARD00A4 = 1
        ARD00B5 = 2
        ARD00B2 = 3
        ARD00D4 = 4
        ARD00D5 = 5
        ARD00D6 = 6
        ARD00D7 = 7
        ARD00D9 = 9
        ARD00D8 = 8
    End Enum
    Function ComputeFormulaText(ByVal kind As FormulaKind, ByVal fLen As Single, ByVal fDiffLen As Single, ByVal bArea As Boolean) As String
        ' Zero means no separate difference length was given, so the linear kinds ARD00B5 and
        ' ARD00B2 fall back to fLen. The power kinds read only fLen. For example, ARD00B5 in
        ' metric with fLen 10 and fDiffLen 0 gives (388.67 × 10 + 4554) / 1000 = 8.4407, rounded
        ' to 8.44.
        If fDiffLen = 0 Then fDiffLen = fLen
        ' In every branch the imperial result equals the metric one times 1000 × 0.020885547
        ' before rounding. Math.Round to two places uses banker's rounding, and the Double is
        ' converted implicitly to the String return.
        Select Case kind
            Case FormulaKind.ARD00A4
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round((19.3 * (fLen ^ 0.63)) / 10, 2)
                Else
                    Return Math.Round((19.3 * (fLen ^ 0.63)) * 100 * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00B5
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round((388.67 * fDiffLen + 4554) / 1000, 2)
                Else
                    Return Math.Round((388.67 * fDiffLen + 4554) * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00B2
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round((29.45 * fDiffLen + 219.7) / 1000, 2)
                Else
                    Return Math.Round((29.45 * fDiffLen + 219.7) * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00D4
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round(1.33 * (fLen ^ 0.77), 2)
                Else
                    Return Math.Round(1.33 * (fLen ^ 0.77) * 1000 * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00D5
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round(0.33 * (fLen ^ 0.51), 2)
                Else
                    Return Math.Round(0.33 * (fLen ^ 0.51) * 1000 * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00D6
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round(1.61 * (fLen ^ 0.71), 2)
                Else
                    Return Math.Round(1.61 * (fLen ^ 0.71) * 1000 * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00D7
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round(0.26 * (fLen ^ 0.57), 2)
                Else
                    Return Math.Round(0.26 * (fLen ^ 0.57) * 1000 * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00D9
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round(0.17 * (fLen ^ 0.734), 2)
                Else
                    Return Math.Round(0.17 * (fLen ^ 0.734) * 1000 * 0.020885547, 2)
                End If

            Case FormulaKind.ARD00D8
                If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric Then
                    Return Math.Round(0.6 * (fLen ^ 0.96), 2)
                Else
                    Return Math.Round(0.6 * (fLen ^ 0.96) * 1000 * 0.020885547, 2)
                End If


        End Select

    End Function
End Module
End Namespace
