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
    ''' The result is 10^(a − b·log10(Lg)), rounded to a whole number. For Class1 with Lg = 10, Re =
    ''' 1.40 and the result is 25. An Lg of 0 or less makes the logarithm infinite or NaN.
    ''' </summary>
    Function ComputeLogCorrelation(ByVal ST As StabilityClass, ByVal Vnd As Single) As Single
        Dim Lg As Single : Lg = ComputePrimaryCorrelation(Vnd)
        Dim Re As Single
        Select Case ST
            Case StabilityClass.Class1
                Re = 2.56 - 1.16 * Math.Log10(Lg)
            Case StabilityClass.Class8
                Re = 2.53 - 1.14 * Math.Log10(Lg)
            Case StabilityClass.Class6
                Re = 2.44 - 1.07 * Math.Log10(Lg)
            Case StabilityClass.Class2
                Re = 2.55 - 1.14 * Math.Log10(Lg)
            Case StabilityClass.Class5
                Re = 2.62 - 1.27 * Math.Log10(Lg)
            Case StabilityClass.Class3
                Re = 2.45 - 1.12 * Math.Log10(Lg)
            Case StabilityClass.Class7
                Re = 2.6 - 1.07 * Math.Log10(Lg)
            Case StabilityClass.Class4
                Re = 2.46 - 1.12 * Math.Log10(Lg)
        End Select

        Return Math.Round(Math.Pow(10, Re), 0)
    End Function


    ''' <summary>
    ''' This is a fifth-degree polynomial rounded half-to-even to a whole number. Dz = 0 gives 116.
    ''' </summary>
    Function ComputePrimaryCorrelation(ByVal Dz As Single) As Single
        Return Math.Round(116.4362917127 - 14.9409712426 * Dz + 0.8595978919614 * Dz ^ 2 - 0.02504685913802 * Dz ^ 3 _
        + 0.0003621110522769 * Dz ^ 4 - 0.000002066351573004 * Dz ^ 5)
    End Function

    ''' <summary>
    ''' Same form as above. D50 = 0 gives 55.
    ''' </summary>
    Function ComputeSecondaryCorrelation(ByVal D50 As Single) As Single
        Return Math.Round(55.3744883126 + 10.52550822997 * D50 - 3.96941494004 * D50 ^ 2 + 0.415689886122 * D50 ^ 3 _
        - 0.01845037784832 * D50 ^ 4 + 0.0003007891970904 * D50 ^ 5)
    End Function

End Module
End Namespace
