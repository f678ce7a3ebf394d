' Estimates footing settlement in cm from SPT blow counts by one of several empirical methods, and
' averages SPT readings over a depth range. getSettlement works from net pressure qn, picks the
' method's averaging window and correction factors, and converts to inches for US customary units.
' getAverageSPT reads the shared SPTdata list, which getQa also uses, so the list must be filled
' before either is called. Some methods return "-" instead of a number when the footing is too
' narrow.
Namespace CalmeLia
Module Settlement
    Public SPTdata As New List(Of SPT_PointF)

    Public Enum SettlementMethod

        DuncanBuchignani1976 = 1
        ModifiedMeyerhof1965
        BurlandBurbidge1985_NormallyCons
        BurlandBurbidge1985_OverCons
        Alpan1964
        Anagnostropoulos1991
        ModifiedMeyerhof_Terzaghi
        PeckBazaraa1969
        PeckHansonThornburn1974
        TerzaghiPeck1967

    End Enum

    Function getSettlement(ref As SettlementMethod, f As stFooting, soil As clsSoilMedia, Optional N1_60 As Single = Nothing) As String
        Dim S1 As String = Nothing
        ' Net pressure is the load minus the overburden at footing depth, from the average unit
        ' weight above it, floored at 0.
        Dim qn As Single = Math.Max(f.Load - (f.Depth * soil.getUnitWeight_AverageAbove(f.Depth, False)), 0)  '(kPa)
        Select Case ref
            Case SettlementMethod.DuncanBuchignani1976

                ' Cf = 1.1 − B/12, clamped to [0.8, 1]; e.g. B = 3 gives 0.85 and B = 1 gives 1.
                Dim Cf As Single = 1.1 - 0.08333333 * f.Width
                Cf = Math.Min(Cf, 1)
                Cf = Math.Max(Cf, 0.8)
                Dim Cd As Single = 1.2
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + f.Width, False)
                S1 = 5 * (qn / (95.67)) * Cd / ((N - 1.5) * Cf) * 2.54 '(cm)

            Case SettlementMethod.PeckBazaraa1969
                Dim Cn As Single = 1 - 0.4 * Math.Sqrt(soil.getSigmaV(f.Depth, False) / f.Load)
                ' Ratio of the two getSigmaV variants at mid-depth of the width below the base.
                Dim Cv As Single = soil.getSigmaV(f.Depth + f.Width / 2, False) / soil.getSigmaV(f.Depth + f.Width / 2, True)
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + f.Width, False), Nc As Single
                ' The threshold is 1.5 × 47.88, where both denominators equal 4, so Nc is
                ' continuous across the branch.
                If soil.getSigmaV(f.Depth + f.Width / 2, True) < 71.820312499995 Then
                    Nc = 4 * N / (1 + 2 * soil.getSigmaV(f.Depth + f.Width / 2, True) / 47.88)
                Else
                    Nc = 4 * N / (3.25 + 0.5 * soil.getSigmaV(f.Depth + f.Width / 2, True) / 47.88)
                End If

                S1 = Cn * Cv * (2 * (qn / (95.67)) / Nc) * (2 * f.Width / (f.Width + 0.3048)) ^ 2 * 2.54
                '(cm)

            Case SettlementMethod.PeckHansonThornburn1974
                Dim Ncorr As Single
                ' Footings narrower than 0.91 m give "-" and skip the unit conversion.
                If f.Width < 0.91 Then Return "-"
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + f.Width, False)
                Dim pp As Single = soil.getSigmaV(f.Depth + f.Width, True) / 95.67
                Dim Cw As Single
                ' Water deeper than D + B gives no reduction; otherwise Cw falls linearly to 0.5
                ' with water at the surface, e.g. a level at half of D + B gives 0.75.
                If soil.GroundwaterTable.Exists Then
                    If soil.GroundwaterTable.Level > f.Depth + f.Width Then
                        Cw = 1
                    Else
                        Cw = 0.5 + 0.5 * soil.GroundwaterTable.Level / (f.Depth + f.Width)
                    End If
                Else
                    Cw = 1
                End If
                ' The corrected N: from 0.25 tsf up CN = 0.77·log10(20/pp), below it CN falls
                ' linearly from 2 at pp = 0 (2 - 2.16·0.25 meets the log at about 1.46).
                If pp = 0 Then
                    Ncorr = 2 * N
                ElseIf pp < 0.25 Then
                    Ncorr = (2 - 2.16 * pp) * N
                Else
                    Ncorr = 0.77 * Math.Log10(20 / pp) * N
                End If

                S1 = (qn / 95.67 / (0.11 * Cw * Ncorr)) * 2.54  '(cm)

            Case SettlementMethod.TerzaghiPeck1967
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + f.Width, False)
                Dim Cn As Single = 1 - 0.4 * Math.Sqrt(soil.getSigmaV(f.Depth, False) / f.Load)
                Dim Cw As Single
                ' Here Cw grows from 1 with water at depth D + 2B to 2 with water at the surface,
                ' e.g. a level at half that depth gives 1.5.
                If soil.GroundwaterTable.Exists Then
                    If soil.GroundwaterTable.Level > f.Depth + 2 * f.Width Then
                        Cw = 1
                    Else
                        Cw = 2 - (soil.GroundwaterTable.Level / (f.Depth + 2 * f.Width))
                    End If
                Else
                    Cw = 1
                End If

                S1 = (Cn * Cw) * (3 * qn / (95.67) / N) * (2 * f.Width / (f.Width + 0.3048)) ^ 2 * 2.54

            Case SettlementMethod.ModifiedMeyerhof1965
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + 2 * f.Width, False)
                Dim Cd As Single = Math.Min(1 + 0.33 * f.Depth / f.Width, 1.33)
                ' 4 × 0.3048 is four feet; narrower footings use the 0.44 coefficient without the
                ' width term.
                If f.Width < 4 * 0.3048 Then
                    S1 = 0.44 * qn * 0.3048 / (N * 100 * Cd) * 100
                Else
                    S1 = 0.68 * qn * 0.3048 / (N * 100 * Cd) * (f.Width / (f.Width + 0.3048)) ^ 2 * 100
                End If
            Case SettlementMethod.ModifiedMeyerhof_Terzaghi
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + 2 * f.Width, False)
                Dim Cd As Single = Math.Min(1 + 0.33 * f.Depth / f.Width, 1.33)
                If f.Width < 4 * 0.3048 Then
                    Return "-"
                Else
                    ' Adds a factor 2/3·(1 − D/4B) to the wide-footing formula above, e.g. D = B
                    ' gives 0.5 of that value.
                    S1 = 2 / 3 * (1 - f.Depth / 4 / f.Width) * 0.68 * qn * 0.3048 / (N * 100 * Cd) * (f.Width / (f.Width + 0.3048)) ^ 2 * 100
                End If
            Case SettlementMethod.BurlandBurbidge1985_NormallyCons, SettlementMethod.BurlandBurbidge1985_OverCons
                Dim Lc As Single = 1.4 * f.Width ^ 0.75 '(m)
                Dim z As Single = Math.Min(Lc, 2 * f.Width)    '(m)
                ' lz is 1 when z = Lc and drops below 1 only when 2B < Lc, which happens for B
                ' under about 0.24.
                Dim lz As Single = z / Lc * (2 - z / Lc)
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + Lc, False)
                ' Counts below 15 are raised by a quarter before use.
                If N < 15 Then N *= 1.25
                If ref = SettlementMethod.BurlandBurbidge1985_NormallyCons Then
                    S1 = 0.14 * (1.71 / (N ^ 1.4)) * lz * (f.Width / 0.3048) ^ 0.7 * (qn / (95.67)) '(cm)
                Else
                    S1 = 0.047 * (0.57 / (N ^ 1.4)) * lz * (f.Width / 0.3048) ^ 0.7 * (qn / (95.67)) '(cm)
                End If
                ' Shape factor: L = B gives 1, and it tends to 1.5625 as L/B grows.
                S1 *= (1.25 * f.Length / f.Width / (0.25 + f.Length / f.Width)) ^ 2 * 30.48 '(cm)

            Case SettlementMethod.Alpan1964
                Dim Bft As Single = f.Width / 0.3048 '(Ft)
                Dim F2 As Single
                ' N1_60 comes only from the optional argument, which defaults to 0, so callers of
                ' this method must pass it; the two polynomials split at 20.
                If N1_60 <= 20 Then
                    F2 = 3.1952714240894498 - 0.9657119155783848 * N1_60 +
                         0.1301643378145709 * N1_60 ^ 2 -
                         0.008676039102702381 * N1_60 ^ 3 +
                         0.00028003678419965037 * N1_60 ^ 4 -
                         3.4919874586789585E-06 * N1_60 ^ 5
                Else
                    F2 = 0.44488097690476652 - 0.022691200792131701 * N1_60 + 0.00064166680772586922 * N1_60 ^ 2 - 0.000011616164360954062 * N1_60 ^ 3 + 9.0909110271600893E-08 * N1_60 ^ 4
                End If
                S1 = (f.Length / f.Width) ^ 0.39 * ((2 * Bft) / (1 + Bft)) ^ 2 * F2 / 12 * (qn / (95.67)) * 30.48 '(cm)
            Case SettlementMethod.Anagnostropoulos1991
                Dim N As Single = getAverageSPT(f.Depth, f.Depth + f.Width, False)     '(Blows/Ft)
                S1 = 2.37 * qn ^ 0.87 * f.Width ^ 0.7 / (N ^ 1.2) / 10 '(cm)


        End Select
        ' Numeric results that reach here are converted from cm by 1/2.54 for US customary units.
        If UnitsSystem = enUnitsSystem.US_Customary Then
            S1 *= 0.39370078740157477
        End If
        Return S1
    End Function
    Function getAverageSPT(Z1 As Single, Z2 As Single, IsN1 As Boolean) As Single
        ' Negative start depths, such as Meyerhof's window above the base can give, are clamped to
        ' 0.
        If Z1 < 0 Then Z1 = 0

        ' A single reading is used whatever its depth.
        If SPTdata.Count = 1 Then
            If IsN1 Then
                Return SPTdata(0).N1_60
            Else
                Return SPTdata(0).N60
            End If
        End If
        Dim sum As Single
        Dim z2AvgSPT As Single
        Dim Count As Integer
        For Each P In SPTdata
            ' Readings within [Z1, Z2] inclusive are averaged; readings above Z1 are ignored.
            If P.Depth >= Z1 And P.Depth <= Z2 Then
                Count += 1
                If IsN1 Then
                    sum += P.N1_60
                Else
                    sum += P.N60
                End If
            ElseIf P.Depth > Z2 And z2AvgSPT = 0 Then
                If IsN1 Then
                    z2AvgSPT = P.N1_60
                Else
                    z2AvgSPT = P.N60
                End If

            End If
        Next
        If Count > 0 Then            'The value from the middle
            Return sum / Count
        Else
            ' With no reading inside or below the window, or with an empty list, this returns 0.
            Return z2AvgSPT
        End If
    End Function
End Module
End Namespace
