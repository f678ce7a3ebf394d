Namespace CalmeLia
Module Su

    Enum enSPT_Su      '
        'Undrained Shear Strength
        Peck1974 = 1          '0.1 of SPT given in t/ft2.
        GhahramaniBehpoor = 2
        TerzaghiPeck1967 = 3         '0.63 of SPT given in t/ft2

        Stroud1989_PI15 = 4
        Stroud1989_PI50 = 5

        Stroud1989_WeakRock = 6
        'Sowers 1979 Shear strenth from SPT - value in tons / sq ft
        Sowers1979_CH = 7
        Sowers1979_CL = 8
        Sowers1979_SCML = 9

        StroudButler1975 = 10
        JapaneseRoadAssociation1980 = 11

        Meyerhof1956 = 12
        ReeseToumaONeill1976 = 13
        KulhawyMayne1990 = 14
        Hara1974 = 15
        AjayiBalogun1988 = 16
        HatefKeshavarz2004 = 17
        Tavers1988 = 18

        Stroud1974_Clays = 19       'Stroud 1974 for clays N < 25, is not given in Terzaghi Peck Mesri 1996.
        Decourt1989 = 20
        Bowles1988 = 21  'Also the same formula is referred after Peck, Hanson, Thornburn 1974 and elsewhere to Sowers 1979 for cohesive values.
        HettiarachchiBrown = 22

        Sanglerat_Clay = 23
        Sanglerat_SiltyClay = 24
        Nixon1982 = 25

    End Enum

    ''' <summary>
    ''' Single-value cases are computed in kPa, then converted and rounded after the Select. Range
    ''' cases and the "-" and -99999 markers return early with their own handling, so they skip that
    ''' final step.
    ''' </summary>
    Function getSu(ref As enSPT_Su, N60 As Single, N1_60 As Single) As String

        'https://www.geoengineer.org/education/geotechnical-engineering-properties/in-situ-tests/empirical-correlations-for-soil-properties/empirical-correlation-for-shear-strength-of-clays

        'A note, see below:-
        'Stroud (1998) Looks at various Su - SPT correlations in summarizing.
        'assumed Ivalue = 1 for cohesive soils and for specifically Ip 15 to 25, results, good enough for us.
        'Applying the Ignore lowest and highest for revision - but Hara results were including 0.72 applied in correlation equation.
        'Hence, the Hara results are marginally higher than the given range.
        'Also, Stroud report that Terzaghi is 6.3 N disturbed - marked as 6.25N and so incorporate here.
        'assumed local terminology ok for Ghahramani which was marked as Ghahramani & Bopper.
        'Omitted Meyerhof 1956 as does not appear in Terzaghi, Mesri & Peck 1996, appears in Stroud 1989.
        'Omitted Kishida since not sufficient data or reference other than appears in Sivdas?

        Dim s As String
        Dim x1, x2 As Single
        ' 1 kPa = 0.0208854 kip/ft2, so 100 kPa becomes about 2.09.
        Dim k As Single = IIf(UnitsSystem = enUnitsSystem.Metric, 1, 0.020885416340332037)

        'Multiplication factor to be applied to a Metric value to give US_Customary.
        If N1_60 = 0 Then N1_60 = N60

        Select Case ref
            Case enSPT_Su.Nixon1982     'Sivakugan 2011 - Chand et al 1995, Osman 1955, Sivakugan 1993
                '12 N valid for 0 to 70
                're-read Nixon where given kPa detail. BH data N60 electronic/ auto trip is max = 50, Hence
                s = 12 * N60    'kPa

            Case enSPT_Su.Sanglerat_Clay      'Sivakugan 2011, Sanglerat 1972, for a cohesive material.
                s = 12.5 * N60    'kPa

            Case enSPT_Su.Sanglerat_SiltyClay 'Sivakugan 2011, Sanglerat 1972, for silty clay
                s = 10 * N60 'kPa

            Case enSPT_Su.TerzaghiPeck1967
                '6.3 N Valid for 110 to 1300 kPa

                'as given in terzagi peck 67.
                s = 6.3 * N60   'kPa

            ' This is the only case that reads N1_60, and it falls back to N60 when N1_60 is 0.
            Case enSPT_Su.Peck1974
                '6 N Valid for 20 to 350 kPa
                s = 6 * N1_60 'kPa,  Chand et al 1995, Possible use following N60 rather than N1_60

            Case enSPT_Su.GhahramaniBehpoor   'Sivakugan 2011, Ghahramani and Bopper (2004).
                '7.5 <= N <= 25 Valid for 80 to 200 kPa
                x1 = Math.Min(N60, 25) 'N beyond 25, us at 25.
                ' N60 is clamped to 25, so this never exceeds 187.5 kPa; N60 = 40 gives the same
                ' result as 25.
                s = 7.5 * x1 'kPa

            Case enSPT_Su.Stroud1989_PI15      'Sivakugan '11  Stroud (1989).
                '4.5 N Valid for 20 to 450 kPa
                s = 4.5 * N60 'kPa

            Case enSPT_Su.Stroud1989_PI50     'Sivakugan '11  Stroud (1989).
                '5.5 N Valid for 20 to 400 kPa
                s = 5.5 * N60 'kPa

            Case enSPT_Su.Stroud1989_WeakRock     'Sivakugan 2011, Stroud (1989).
                '5 N Valid for 180 to 420 kPa
                s = 5 * N60 'kPa

            Case enSPT_Su.Sowers1979_SCML     '11  Sowers (1979).
                '2.5 to 4.5833333 N Valid for 85 to 200 kPa
                x1 = 2.5 * N60
                x2 = 4.583333333333333 * N60 'kPa
                ' This returns here so the final conversion is not applied twice, since k is
                ' already in the text. Example: N60 = 12 gives "~ 30 to 55" metric.
                s = "~ " & Math.Round(x1 * k, 2) & " to " & Math.Round(x2 * k, 2)
                Return s

            Case enSPT_Su.Sowers1979_CL     'Sowers (1979).
                '4.5833333 to 10 N Valid for 85 to 200 kPa
                x1 = 4.583333333333333 * N60
                x2 = 10 * N60 'kPa
                s = "~ " & Math.Round(x1 * k, 2) & " to " & Math.Round(x2 * k, 2)
                Return s

            Case enSPT_Su.Sowers1979_CH     'Sowers (1979).
                '10 to 17.241 N Valid for 85 to 200 kPa
                x1 = 10 * N60
                ' Example: N60 = 10 gives "~ 100 to 172.41" metric.
                x2 = 17.24137931034483 * N60 'kPa
                s = "~ " & Math.Round(x1 * k, 2) & " to " & Math.Round(x2 * k, 2)
                Return s

            Case enSPT_Su.StroudButler1975      'Valid for 50 to 200 Kpa
                x1 = 4 * N60
                x2 = 6 * N60
                ' Below 5 the case shows "-", and the computed bounds go unused. Example: N60 = 10
                ' gives "~ 40 to 60".
                If (N60 >= 5) Then '5 N valid for 50 to 200 kPa
                    s = "~ " & Math.Round(x1 * k, 2) & " to " & Math.Round(x2 * k, 2)
                Else
                    s = "-"
                End If
                Return s

            Case enSPT_Su.JapaneseRoadAssociation1980 ' (1980) Sand - Note; not Sowers, which does not appear to exist?
                'Sivakugan 2011 - N <= 5 ~5-10 Valid for 50 to 200.

                If N60 <= 5 Then
                    ' This applies only for N60 up to 5, peaking at 42.5 kPa. Higher counts return
                    ' "-" without conversion.
                    s = 5 + 7.5 * N60
                Else
                    s = "-"
                    Return s
                End If

            Case enSPT_Su.Meyerhof1956     'Devoid of citation
                '20 N = 400 kips/sq ft
                s = 20 * N60  'kPa

            Case enSPT_Su.ReeseToumaONeill1976     'Devoid of citation
                ' 7N Valid for 350 to 1500 kPa
                s = 7 * N60  'kPa

            Case enSPT_Su.KulhawyMayne1990
                '6 N index value or 0.73 Kulhawy & Meyne 1990  SPT to cu conversion with recomendation on citations and range Valid for 30 to 150 kPa
                s = 6.0 * N60 'kPa

            Case enSPT_Su.Hara1974
                '29 N ^ 0.72 Valid for 30 to 460 kPa
                s = 0.29 * 100 * N60 ^ 0.72  'kPa

            Case enSPT_Su.AjayiBalogun1988
                '1.39N + 74.2 Valid for 70 to 450 kPa; Lagos clay Stroud (1989)
                'as originally given in Lagos Clay Pl36% Ajayi 1988
                s = 1.39 * N60 + 74.2                               'kPa Lagos Clay

            Case enSPT_Su.HatefKeshavarz2004
                '4.1N + 42.09 Valid for 0 to 450 kPa
                s = 4.1 * N60 + 42.09

            Case enSPT_Su.Tavers1988
                ' Bands are upper-inclusive and the coefficient drops at each boundary, so N60 =
                ' 10 gives 80 kPa but N60 = 11 gives 77. Above 40, the -99999 marker returns
                ' before unit conversion and is never scaled.
                If N60 <= 10 Then
                    s = 8 * N60
                ElseIf N60 <= 20 Then
                    s = 7 * N60
                ElseIf N60 <= 30 Then
                    s = 6 * N60
                ElseIf N60 <= 40 Then
                    s = 5 * N60
                Else
                    s = -99999
                    Return s
                End If

            Case enSPT_Su.Stroud1974_Clays     'Sivakugan 2011 - Stroud (1974) Quoted soley in Verughese.

                s = 4.5 * N60     'as given in Vreughese.

            Case enSPT_Su.Decourt1989   'Su Index Sivakugan 2011, DeCourt (1989).
                '10.5 N Valid for 50 to 250 kPa
                s = 10.5 * N60 'kPa

            Case enSPT_Su.Bowles1988    'Sivakugan 2011 - Bowles (1988) - Sowers only gives up to 84 kPa Valid for to 84 kPa
                '2.5 N
                s = 2.5 * N60 'kPa

            Case enSPT_Su.HettiarachchiBrown    'Sivakugan 2011 - ^4
                s = 4.1 * N60

        End Select

        ' Only single-value cases reach this point, and s still holds kPa text here.
        If UnitsSystem = enUnitsSystem.US_Customary Then s = CDbl(s) * k

        ' CDbl parses the text back to a number. Metric keeps 1 decimal and US keeps 2, because US
        ' values are about 48 times smaller. Example: 90 kPa becomes 1.88.
        s = Math.Round(CDbl(s), IIf(UnitsSystem = enUnitsSystem.Metric, 1, 2))
        Return s

    End Function

End Module
End Namespace
