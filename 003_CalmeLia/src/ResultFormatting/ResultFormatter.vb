' Turns one computed value into display text chosen by ResultKind. Some kinds return at once after
' scaling by Ak. The rest store their number in VC, which is a String, and reach the shared end,
' where VC is scaled only under Imperial units, converted with CDbl and rounded to one decimal.
' Nshaft is averaged on every call, though only the Average kinds read it.
Namespace ResultFormatting
Module ResultFormatter

    Enum ResultKind
        None
        Factor104
        DoubleAverage
        Average
        Factor190
        Tip190
        Tip115
        TipLimited400
        TipLimited120
        TipLimited4300
        HorizontalVertical
        AverageLimited
        Piecewise53
        BetaDepth
        BetaDepthReduced
        TwoThirdsLimited
    End Enum

    Function FormatResult(ByVal Eq As ResultKind, ByVal V As Single, ByVal An As Single, ByVal Str As IQMU8g58NHtnaUhbbg.SoilParameters, Optional ByVal Sf As Single = 0.0) As String

        Dim Nshaft As Single

        ' Averages along the shaft, from the surface down to the depth, for the shaft friction.
        Nshaft = hVrkpHEYUEjrdE8kecu.ValueRange.GetAverage(0, Str.Depth)
        ' Ak is 1 under Metric, so the early returns are unscaled there.
        Dim Ak As Single : Ak = IIf(AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Metric, 1, 0.020885416340332037)
        Dim VC As String

        Select Case Eq
            Case ResultKind.Factor104
                Return Math.Round(1.04 * V * Ak, 1)
            Case ResultKind.Average
                Return Math.Round(Nshaft * Ak, 1)
            Case ResultKind.DoubleAverage
                Return Math.Round(2 * Nshaft * Ak, 1)
            Case ResultKind.TipLimited400
                ' Both TipLimited cases reach their cap at Depth/Diameter = 10; deeper ratios give
                ' 400 × An or 120 × An.
                VC = Math.Min(40 * An * Str.Depth / Str.Diameter, 400 * An)
            Case ResultKind.TipLimited120
                VC = Math.Min(12 * An * Str.Depth / Str.Diameter, 120 * An)
            Case ResultKind.TipLimited4300
                ' The cap applies from V of about 71.67 upward.
                VC = Math.Min(60 * V, 4300)
            Case ResultKind.Factor190
                Return Math.Round(1.9 * V * Ak, 1)
            Case ResultKind.Tip115
                VC = 115 * An
            Case ResultKind.Tip190
                VC = 190 * An
            Case ResultKind.HorizontalVertical
                Dim Qh As Single : Qh = 1.75 * V * 100
                Dim Qv As Single : Qv = 5.833333333333333 * V * 100
                ' Qv is 3.33 times Qh; the text joins two looked-up labels with the two values,
                ' each rounded to one decimal.
                Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(83452) & Math.Round(Qh * Ak, 1) & uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(83460) & Math.Round(Qv * Ak, 1)
            Case ResultKind.AverageLimited
                ' The 191.52 cap binds once Nshaft exceeds about 76.9.
                Return Math.Round(Math.Min(2.49 * Nshaft, 191.52) * Ak, 1)
            Case ResultKind.Piecewise53
                ' V = 34 gives 95.76; above 53, V is capped at 100, so V = 100 gives (1.6 +
                ' 47/450) × 95.76 ≈ 163.2.
                If V <= 53 Then
                    VC = V / 34 * 191.52 / 2
                Else
                    V = Math.Min(100, V)
                    VC = (1.6 + (V - 53) / 450) * 191.52 / 2
                End If
            Case ResultKind.BetaDepth
                Dim n As Single
                ' Depth is divided by 0.3048 before the root, so Depth = 3.048 gives n ≈ 1.5 −
                ' 0.427 = 1.073, while Depth 0 gives 1.5, which is cut to 1.2 below.
                n = 1.5 - 0.135 * (Str.Depth / 0.3048) ^ 0.5
                n = Math.Min(n, 1.2)
                n = Math.Max(n, 0.25)

                VC = Math.Min(n * Sf * 95.76, 191.52)

            Case ResultKind.BetaDepthReduced
                Dim n As Single
                ' Above 15, V leaves n as in BetaDepth; at or below 15, n is scaled by V/15 before
                ' the clamps, so V = 7.5 halves it, but n still cannot fall under 0.25.
                If V > 15 Then
                    n = 1.5 - 0.135 * (Str.Depth / 0.3048) ^ 0.5
                Else
                    n = V / 15 * (1.5 - 0.135 * (Str.Depth / 0.3048) ^ 0.5)
                End If
                n = Math.Min(n, 1.2)
                n = Math.Max(n, 0.25)
                VC = Math.Min(n * Sf * 95.76, 191.52)

            Case ResultKind.TwoThirdsLimited
                ' V = 60 hits the 40 cap, giving 40 × 95.76 = 3830.4.
                VC = Math.Min(2 / 3 * V, 40) * 191.52 / 2
        End Select

        ' Kinds that return early never reach this line, so this is the only unit scaling for VC.
        If AppConfig.AppOptions.Unit = AppConfig.AppOptions.UnitSystem.Imperial Then VC = VC * Ak

        Return Math.Round(CDbl(VC), 1)


    End Function

End Module
End Namespace
