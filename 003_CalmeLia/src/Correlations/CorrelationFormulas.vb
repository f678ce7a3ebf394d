Namespace Correlations
Module CorrelationFormulas

    Enum StabilityClass
        None
        Class1
        Class2
        Class3
        Class4
        Class5
        Class6
        Class7
        Class8
        Class9
    End Enum

    ''' <summary>
    ''' The result is 10^(a − b·log10(DCPI)), rounded to a whole number. For Class1 with DCPI = 10,
    ''' logResult = 1.40 and the result is 25. A DCPI of 0 or less makes the logarithm infinite
    ''' or NaN.
    ''' </summary>
    Function ComputeLogCorrelation(ByVal ST As StabilityClass, ByVal N60 As Single) As Single
        Dim DCPI As Single = ComputePrimaryCorrelation(N60)
        Dim logResult As Single
        Select Case ST
            Case StabilityClass.Class1
                logResult = 2.56 - 1.16 * Math.Log10(DCPI)
            Case StabilityClass.Class8
                logResult = 2.53 - 1.14 * Math.Log10(DCPI)
            Case StabilityClass.Class6
                logResult = 2.44 - 1.07 * Math.Log10(DCPI)
            Case StabilityClass.Class2
                logResult = 2.55 - 1.14 * Math.Log10(DCPI)
            Case StabilityClass.Class5
                logResult = 2.62 - 1.27 * Math.Log10(DCPI)
            Case StabilityClass.Class3
                logResult = 2.45 - 1.12 * Math.Log10(DCPI)
            Case StabilityClass.Class7
                logResult = 2.6 - 1.07 * Math.Log10(DCPI)
            Case StabilityClass.Class4
                logResult = 2.46 - 1.12 * Math.Log10(DCPI)
        End Select

        Return Math.Round(Math.Pow(10, logResult), 0)
    End Function


    ''' <summary>
    ''' This is a fifth-degree polynomial rounded half-to-even to a whole number. N60 = 0 gives 116.
    ''' </summary>
    Function ComputePrimaryCorrelation(ByVal N60 As Single) As Single
        Return Math.Round(116.4362917127 - 14.9409712426 * N60 + 0.8595978919614 * N60 ^ 2 - 0.02504685913802 * N60 ^ 3 _
        + 0.0003621110522769 * N60 ^ 4 - 0.000002066351573004 * N60 ^ 5)
    End Function

    ''' <summary>
    ''' Same form as above. DCPI = 0 gives 55.
    ''' </summary>
    Function ComputeSecondaryCorrelation(ByVal DCPI As Single) As Single
        Return Math.Round(55.3744883126 + 10.52550822997 * DCPI - 3.96941494004 * DCPI ^ 2 + 0.415689886122 * DCPI ^ 3 _
        - 0.01845037784832 * DCPI ^ 4 + 0.0003007891970904 * DCPI ^ 5)
    End Function

End Module
End Namespace
