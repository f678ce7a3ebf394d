' Estimates CBR from an SPT N60 count: a fifth-degree polynomial turns N60 into a rounded DCPI,
' then the selected correlation applies a log-linear formula whose result is a power of ten.
' getN60_from_DCPI runs the reverse direction and is not called here.
Namespace CalmeLia
Module CBR
    Enum enSPT_CBR
        Livneh_1987 = 1
        Harison_1987 = 2
        Livneh_etal_1992 = 3
        Webster_1992 = 4
        Kleyn_1975 = 5
        Ese_1995 = 6
        NCDOT_1998 = 7
        Coonse_1999 = 8
    End Enum
    Function getCBR(ByVal ref As enSPT_CBR, ByVal N60 As Single) As Single
        Dim CBR As Single
        Dim DCPI As Single = getDCPI_from_N60(N60)
        ' An enum value with no matching Case leaves CBR at 0, so the function returns 10^0 = 1.
        Select Case ref
            Case enSPT_CBR.Livneh_1987
                CBR = 2.56 - 1.16 * Math.Log10(DCPI)
            Case enSPT_CBR.Coonse_1999
                CBR = 2.53 - 1.14 * Math.Log10(DCPI)
            Case enSPT_CBR.Ese_1995
                CBR = 2.44 - 1.07 * Math.Log10(DCPI)
            Case enSPT_CBR.Harison_1987
                CBR = 2.55 - 1.14 * Math.Log10(DCPI)
            Case enSPT_CBR.Kleyn_1975
                CBR = 2.62 - 1.27 * Math.Log10(DCPI)
            Case enSPT_CBR.Livneh_etal_1992
                CBR = 2.45 - 1.12 * Math.Log10(DCPI)
            Case enSPT_CBR.NCDOT_1998
                CBR = 2.6 - 1.07 * Math.Log10(DCPI)
            Case enSPT_CBR.Webster_1992
                CBR = 2.46 - 1.12 * Math.Log10(DCPI)
        End Select
        ' For example, N60 = 0 gives DCPI 116; Livneh_1987 then gives about 0.165, and 10^0.165
        ' rounds to 1.
        CBR = Math.Round(10 ^ CBR)
        Return CBR
    End Function
    Function getDCPI_from_N60(ByVal N60 As Single) As Single
        ' The DCPI is rounded to a whole number, so a result of zero sends Log10 in getCBR to
        ' negative infinity.
        getDCPI_from_N60 = Math.Round(116.4362917127 - 14.9409712426 * N60 + 0.8595978919614 * N60 ^ 2 - 0.02504685913802 * N60 ^ 3 + 0.0003621110522769 * N60 ^ 4 - 0.000002066351573004 * N60 ^ 5)
    End Function
    Function getN60_from_DCPI(ByVal DCPI As Single) As Single
        getN60_from_DCPI = Math.Round(55.3744883126 + 10.52550822997 * DCPI - 3.96941494004 * DCPI ^ 2 + 0.415689886122 * DCPI ^ 3 - 0.01845037784832 * DCPI ^ 4 + 0.0003007891970904 * DCPI ^ 5)
    End Function
End Module
End Namespace
