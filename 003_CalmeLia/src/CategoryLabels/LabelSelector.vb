' Looks up one label from the localized string table by numeric id. The id is chosen first by
' IsCohesive, then by UseAlternate, then by the first ascending upper bound on d that d does not
' exceed. Each bound is inclusive, so a d equal to a bound takes the lower band. A d below every
' bound, including zero or a negative value, takes its branch's first label. A NaN d fails every
' comparison and takes the final Else label.
Namespace CategoryLabels
Module LabelSelector


    Function GetCategoryLabel(ByVal IsCohesive As Boolean, ByVal d As Single, ByVal UseAlternate As Boolean) As String
        If IsCohesive = True Then

            ' With UseAlternate the cohesive bands start at 1 and add an extra band above 60;
            ' without it they start at 2 and end above 30.
            If UseAlternate Then
                If d <= 1 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81324)
                ElseIf d <= 4 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81346)
                ElseIf d <= 8 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81358)
                ElseIf d <= 15 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81374)
                ElseIf d <= 30 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81388)
                ElseIf d <= 60 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81412)
                Else
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81424)
                End If
            Else
                ' For example, d = 3 fails d <= 2 and passes d <= 4, so id 81468 is returned.
                If d <= 2 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81446)
                ElseIf d <= 4 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81468)
                ElseIf d <= 8 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81480)
                ElseIf d <= 15 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81496)
                ElseIf d <= 30 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81510)
                Else
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81534)
                End If
            End If
        Else
            ' Both non-cohesive settings use the bounds 4, 10 and 50 and differ only in the third
            ' bound, 24 here against 30 below.
            If UseAlternate Then
                If d <= 4 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81546)
                ElseIf d <= 10 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81570)
                ElseIf d <= 24 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81584)
                ElseIf d <= 50 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81632)
                Else
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81646)
                End If
            Else
                If d <= 4 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81670)
                ElseIf d <= 10 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81694)
                ElseIf d <= 30 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81708)
                ElseIf d <= 50 Then
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81756)
                Else
                    Return uhtTjVEkr62LwUfMPLb.LocalizedStrings.GetString(81770)
                End If
            End If
        End If
    End Function

End Module

End Namespace
