' Maps an SPT blow count N60 to a descriptive term: stiffness words (Very Soft to Hard) for
' fine-grained soil and density words (Very Loose to Very Dense) otherwise. Is_AASHTO picks one of
' two threshold tables. Each table is an ascending chain of upper bounds, and the first bound that
' is not exceeded wins, so a value exactly on a bound takes the softer or looser term.
Namespace CalmeLia
Friend Module Consistency
    Public Function getConsistency(IsFineGrained As Boolean, N60 As Single, Is_AASHTO As Boolean) As String
        If IsFineGrained Then
            If Is_AASHTO Then
                ' Zero or negative N60 lands in the first band. N60 = 1 gives Very Soft but 1.5
                ' gives Soft, and only this table has a Very Hard band above 60.
                If N60 <= 1 Then
                    Return "Very Soft"
                ElseIf N60 <= 4 Then
                    Return "Soft"
                ElseIf N60 <= 8 Then
                    Return "Medium"
                ElseIf N60 <= 15 Then
                    Return "Stiff"
                ElseIf N60 <= 30 Then
                    Return "Very Stiff"
                ElseIf N60 <= 60 Then
                    Return "Hard"
                Else
                    Return "Very Hard"
                End If
            Else '(Terzaghi, Peck and Mesri,1996)
                ' Very Soft reaches up to 2 here, and anything above 30 is Hard.
                If N60 <= 2 Then
                    Return "Very Soft"
                ElseIf N60 <= 4 Then
                    Return "Soft"
                ElseIf N60 <= 8 Then
                    Return "Medium"
                ElseIf N60 <= 15 Then
                    Return "Stiff"
                ElseIf N60 <= 30 Then
                    Return "Very Stiff"
                Else
                    Return "Hard"
                End If
            End If
        Else
            If Is_AASHTO Then
                ' The two granular tables differ only in the Medium Dense bound: N60 = 27 is Dense
                ' here (above 24) but Medium Dense in the other table (at most 30).
                If N60 <= 4 Then
                    Return "Very Loose"
                ElseIf N60 <= 10 Then
                    Return "Loose"
                ElseIf N60 <= 24 Then
                    Return "Medium Dense (Compact)"
                ElseIf N60 <= 50 Then
                    Return "Dense"
                Else
                    Return "Very Dense"
                End If
            Else '(Terzaghi, Peck and Mesri,1996)
                If N60 <= 4 Then
                    Return "Very Loose"
                ElseIf N60 <= 10 Then
                    Return "Loose"
                ElseIf N60 <= 30 Then
                    Return "Medium Dense (Compact)"
                ElseIf N60 <= 50 Then
                    Return "Dense"
                Else
                    Return "Very Dense"
                End If
            End If
        End If
    End Function

End Module
End Namespace
