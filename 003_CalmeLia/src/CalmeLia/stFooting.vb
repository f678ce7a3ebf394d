' Holds footing geometry and derived bearing values. Calculate turns FrictionAngle, which must be
' set beforehand in degrees, into bearing factors and an ultimate capacity. It then collects
' allowable pressures from several methods into AllowableBearingResults. As a structure, calling
' Calculate on a copy, for example a list element read out, leaves the stored value unchanged.
Namespace CalmeLia
Friend Structure stFooting
    Public Width As Single
    Public Length As Single
    Public Depth As Single
    Public FoundationDepth As Single
    Public PileLength As Single
    Public PileDiameter As Single
    Public Load As Single
    Public BearingFactorQ As Single
    Public N_gamma As Single
    Public FrictionAngle As Single
    Public N60AtFoundationDepth As Single

    Public AllowableBearingResults As List(Of clsInferredResult)

    ''' <summary>
    ''' Depth (FootingDepth) drives the unit-weight lookup and the getQa calls, while
    ''' FoundationDepth (FootingDf) drives only the surcharge term.
    ''' </summary>
    Public Sub Calculate(Soil As clsSoilMedia, FootingDepth As Single, FootingDf As Single, FS As Single)
        Depth = FootingDepth
        FoundationDepth = FootingDf
        ' For φ = 30°, e^(π·0.57735) ≈ 6.134 and tan²(60°) = 3, giving BearingFactorQ ≈ 18.40.
        ' N_gamma is then 1.5·17.40·0.57735 ≈ 15.07.
        BearingFactorQ = Math.Exp(Math.PI * Math.Tan(FrictionAngle * Math.PI / 180)) * Math.Tan(Math.PI / 4 + FrictionAngle * Math.PI / 180 / 2) ^ 2
        N_gamma = 1.5 * (BearingFactorQ - 1) * Math.Tan(FrictionAngle * Math.PI / 180)
        ' The surcharge term uses the constant 20 rather than a value from Soil. The width term
        ' takes the unit weight at FootingDepth, which is 0 outside the layers. Example: Df = 1, B
        ' = 2, γ = 18 gives 368.0 + 271.3 ≈ 639.3.
        Dim q0 As Single = 20 * FoundationDepth * BearingFactorQ + 0.5 * Soil.getUnitWeight_At(FootingDepth) * Width * N_gamma 'this is ultimate bearing capacity
        ' Only q0 is rescaled here, and the getQa values are used as returned.
        If UnitsSystem = enUnitsSystem.US_Customary Then q0 *= 0.020885416340332037

        ' The list is rebuilt on each call, so results never accumulate.
        AllowableBearingResults = New List(Of clsInferredResult)
        AllowableBearingResults.Add(New clsInferredResult("Burland and Burbidge, 1985", BearingCapacity.getQa(BearingCapacity.BearingCapacityMethod.BurlandBurbidge1985, Width, Depth), "T=2.23, for 25mm settlement", enumItemFlag.Recommended, "N60(ave)", , enSoilType.Sand))
        ' q0/FS is rounded to a whole number, so 639.3/3 gives 213, and an FS of 0 gives Infinity.
        AllowableBearingResults.Add(New clsInferredResult("Terzaghi", Math.Round(q0 / FS), "Ng from Brinch and Hansen 1970, Nq from Bowles 1996, Phi from Hatanaka and Uchida, 1996", , "N60", , enSoilType.Sand))
        AllowableBearingResults.Add(New clsInferredResult("Bowles (after Meyerhof), 1976", BearingCapacity.getQa(BearingCapacity.BearingCapacityMethod.Meyerhof, Width, Depth), "for 25mm settlement", enumItemFlag.Autoselected, "N60"))
        AllowableBearingResults.Add(New clsInferredResult("Parry, 1977", BearingCapacity.getQa(BearingCapacity.BearingCapacityMethod.Parry, Width, Depth), "in cohesionless soils (valid for Df<B) for 25mm settlement", enumItemFlag.Autoselected, "N60(ave)", , enSoilType.Sand))
        AllowableBearingResults.Add(New clsInferredResult("Peck et al., 1974", BearingCapacity.getQa(BearingCapacity.BearingCapacityMethod.Peck1974, Width, Depth), "in cohesionless soils (valid for B<1 m)", , "N1(60)", , enSoilType.Sand))
    End Sub

End Structure
End Namespace
