' Maps V to Qu with a piecewise linear function chosen by CurveKind, then rounds Qu only when
' AppOptions.RoundValues is set. Each multi-segment curve's neighbouring pieces give the same
' value at each breakpoint, so Qu is continuous in V. None leaves Qu at 0.
Namespace PiecewiseCurves
Module CurveFormulas


    Enum CurveKind
        None
        Curve1
        Curve2
        Curve3
        Curve4
        Curve5
        Curve6
        Curve7
        Curve8
        Curve9
        Curve10
    End Enum

    Function ComputeCurveValue(ByVal V As Single, ByVal S As CurveKind) As Single

        Dim Qu As Single
        Select Case S

            Case CurveKind.Curve1
                '0- 20 in/hr: Rating Curve
                '20 - 60 in/hr: Ry = 0.675Rx + 6.5
                '60+ in/hr: Ry = 0.575Rx+ 12.5
                If V <= 20 Then
                    ' At V = 20 and V = 60 the neighbouring pieces agree, giving 20 and 47.
                    Qu = V
                ElseIf V <= 60 Then
                    Qu = 0.675 * V + 6.5
                Else
                    Qu = 0.575 * V + 12.5
                End If

            Case CurveKind.Curve2
                ' A single line through the origin, with no breakpoints.
                Qu = 2.424242 * V

            Case CurveKind.Curve3
                ' The pieces meet at V = 10 (12) and V = 15 (20); a negative V uses the first
                ' piece.
                If V <= 10 Then
                    Qu = 1.2 * V
                ElseIf V <= 15 Then
                    Qu = -4 + 1.6 * V
                Else
                    Qu = -13.3333 + 2.22222 * V
                End If

            Case CurveKind.Curve4
                ' The pieces meet at V = 12 (about 8) and V = 20 (18).
                If V <= 12 Then
                    Qu = 0.66666 * V
                ElseIf V <= 20 Then
                    Qu = -7 + 1.25 * V
                Else
                    Qu = -22 + 2 * V
                End If

            Case CurveKind.Curve5
                If V <= 12 Then
                    Qu = 0.3333 * V
                ElseIf V <= 20 Then
                    ' VB's / always divides in floating point, so 5 / 8 is 0.625; the pieces meet
                    ' at 12 (about 4), 20 (9) and 28 (20).
                    Qu = -7 / 2 + 5 / 8 * V
                ElseIf V <= 28 Then
                    Qu = -37 / 2 + 11 / 8 * V
                Else
                    Qu = -65 / 2 + 15 / 8 * V
                End If
            Case CurveKind.Curve6
                ' The pieces meet at 20 (5) and 34 (16).
                If V <= 20 Then
                    Qu = 5 / 20 * V
                ElseIf V <= 34 Then
                    Qu = -10.71428571 + 0.785714286 * V
                Else
                    Qu = -37.07317073 + 1.56097561 * V
                End If
            Case CurveKind.Curve7
                ' The pieces meet at 20 (3), 34 (8) and 47 (20); -160 / 4 is -40.
                If V <= 20 Then
                    Qu = 3 / 20 * V
                ElseIf V <= 34 Then
                    Qu = -4.142857143 + 0.357142857 * V
                ElseIf V <= 47 Then
                    Qu = -23.38461538 + 0.923076923 * V
                Else
                    Qu = -160 / 4 + 1.276595745 * V
                End If

            Case CurveKind.Curve8
                ' The pieces meet at 20 (2), 40 (7) and 46 (10).
                If V <= 20 Then
                    Qu = 2 / 20 * V
                ElseIf V <= 40 Then
                    Qu = -3 + (10 / 40) * V
                ElseIf V <= 46 Then
                    Qu = -13 + (20 / 40) * V
                Else
                    Qu = -30.58823529 + 0.882352941 * V
                End If
            Case CurveKind.Curve9

                ' The pieces meet at 30 (2) and 46 (6).
                If V <= 30 Then
                    Qu = 0.0666667 * V
                ElseIf V <= 46 Then
                    Qu = -5.5 + (10 / 40) * V
                Else
                    Qu = -19.55555556 + 0.555555556 * V
                End If
            Case CurveKind.Curve10

                ' The pieces meet at 30 (2) and 54 (6).
                If V <= 30 Then
                    Qu = 0.066667 * V
                ElseIf V <= 54 Then
                    Qu = -3 + 0.166667 * V
                Else
                    Qu = -13.95652174 + 0.369565217 * V
                End If
        End Select

        ' IIf evaluates both Math.Round(Qu) and Qu and returns Object, which is converted back to
        ' Single on return; Math.Round rounds halves to even, so 2.5 gives 2.
        Return IIf(AppConfig.AppOptions.RoundValues, Math.Round(Qu), Qu)

    End Function

End Module
End Namespace
