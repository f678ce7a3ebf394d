Imports CalmeLia
Imports CalmeLia.AllSPT_Corrections

''' <summary>
''' Tests of SptDocument and the correlation modules it uses: correction factors, CN methods, the
''' result text, saving and loading, and units. Settlement.SPTdata and mdlGeneral.UnitsSystem are
''' module state shared between tests, so each test sets what it relies on.
''' </summary>
Public Class SptDocumentTests

    <Fact>
    Public Sub CorrectionFactorsGiveN60()
        Dim d As New SptDocument
        With d.Corrections
            .ER = 72 : .RodLength = 5 : .SamplingMethod = 2 : .BoreholeDiameter = 2
            ' C is read only after CalculateAllFactors, which is called again once the inputs
            ' change.
            .CalculateAllFactors()
            ' 1.2 · 0.85 · 1.2 · 1.05
            Assert.Equal(1.2852, .C, 4)
            .RodLength = 2 : .SamplingMethod = 1 : .BoreholeDiameter = 3 : .ER = 60
            .CalculateAllFactors()
            Assert.Equal(0.8625, .C, 4)
        End With
        ' The expected 12 is 14 · 60 / 70.
        Assert.Equal(12.0, getN(14, 70), 4)
    End Sub

    ''' <summary>
    ''' At 50 kPa, Liao-Whitman gives sqrt(100/50) = 1.4142.
    ''' </summary>
    <Fact>
    Public Sub CN_ByMethod()
        ' sv = 50 kPa, N60 = 20
        Assert.Equal(1.4142, getCN(enSPT_CN.LiaoWhitman1986, 50, 20), 4)
        ' By default Skempton gives 3/(2 + 50/100) = 1.2; with the normally consolidated fine sand
        ' type, the expected 1.3333 is 2/(1 + 0.5).
        Assert.Equal(1.2, getCN(enSPT_CN.Skempton1986, 50, 20), 4)
        Assert.Equal(1.3333, getCN(enSPT_CN.Skempton1986, 50, 20, SptDocument.en_CN_SandType.MediumDenseFineSands_NormallyConsolidated), 4)
        ' The expected value matches 0.77 · log10(20 / (50/95.76)) = 0.77 · log10(38.3) = 1.2186,
        ' with the stress taken in tsf.
        Assert.Equal(1.2186, getCN(enSPT_CN.PeckHansonThornburn1974, 50, 20), 4)
        ' The expected value matches 1 − 1.25 · log10(50/100) = 1.3763.
        Assert.Equal(1.3763, getCN(enSPT_CN.SeedEtAl1975, 50, 20), 4)
        ' With 50 kPa = 1.044 ksf, 4/(1 + 2 · 1.044) = 1.2951. At 100 kPa = 2.089 ksf, the
        ' expected 0.9315 matches 4/(3.25 + 0.5 · 2.089).
        Assert.Equal(1.2951, getCN(enSPT_CN.Bazaraa1967, 50, 20), 4)
        Assert.Equal(0.9315, getCN(enSPT_CN.Bazaraa1967, 100, 20), 4)
        ' The expected value matches 2.2/(1.2 + 0.5) = 1.2941.
        Assert.Equal(1.2941, getCN(enSPT_CN.KayenEtAl1992, 50, 20), 4)
        ' limits: 350/120 is held at 2, Idriss-Boulanger at 1.7 at the surface and 1 at 100 kPa
        Assert.Equal(2.0, getCN(enSPT_CN.GibbsHoltz1957, 50, 20), 4)
        Assert.Equal(1.7, getCN(enSPT_CN.IdrissBoulanger2008, 0, 20), 4)
        Assert.Equal(1.0, getCN(enSPT_CN.IdrissBoulanger2008, 100, 20), 4)
    End Sub

    <Fact>
    Public Sub Calculate_FillsTextResultsInFillGridLayout()
        Dim d As New SptDocument
        d.Soil.AddLayer(10, 20, "Sand", 0.3, 1)
        d.Defaults.CN = enSPT_CN.LiaoWhitman1986
        d.N60 = 20
        d.SafetyFactor = 3
        d.Footing.Width = 1 : d.Footing.Length = 1 : d.Footing.FoundationDepth = 1 : d.Footing.Load = 100
        d.Footing.PileLength = 5 : d.Footing.PileDiameter = 0.3
        Settlement.SPTdata.Clear()
        ' SPTdata is shared, so it is cleared before the single point at 5 m is added. The depth
        ' given to Calculate matches that point, whose N60 and N1(60) are both 20.
        Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(20, 20, 5))
        d.Calculate(5)
        ' sv' = 100 kPa, CN = 1
        Assert.Equal(100.0, d.SigmaVeff, 3)
        Assert.Equal(20.0, d.N1_60, 3)
        For Each s As String In {d.TextResults.CN, d.TextResults.Corr, d.TextResults.Consistency, d.TextResults.Es, d.TextResults.Phi,
                                 d.TextResults.Dr, d.TextResults.Su, d.TextResults.Vs, d.TextResults.Gmax, d.TextResults.CSR,
                                 d.TextResults.PMT, d.TextResults.Pile, d.TextResults.qa, d.TextResults.Settlement, d.TextResults.Misc, d.TextResults.CBR}
            ' Every result group is rows joined by "|", and each row must hold exactly 8
            ' tab-separated fields.
            Assert.All(s.Split("|"c), Sub(r) Assert.Equal(8, r.Split(vbTab).Length))
        Next
        Dim phi() As String = d.TextResults.Phi.Split("|"c)
        ' one row per method, in enum order; Hatanaka-Uchida: 3.5·sqrt(20) + 22.3 = 37.95, rounded to 38.0
        Assert.Equal([Enum].GetValues(GetType(FrictionAngle.FrictionAngleMethod)).Length, phi.Length)
        ' This row holds the name, the value, two blanks, the input used ("N60"), a region tag, a
        ' 5 and a last blank.
        Assert.Equal({"Hatanaka Uchida 1996", "38", "", "", "N60", "japan", "5", ""}, phi(0).Split(vbTab))
        ' Japan Road Association is out of range below N60 = 5: the -99999 passes through
        d.N60 = 4
        d.Calculate(5)
        ' Rows follow the enum, and Hatanaka sits at index 0, so a member's row index is its value
        ' minus 1.
        Dim jra As String = d.TextResults.Phi.Split("|"c)(FrictionAngle.FrictionAngleMethod.JapanRoadAssociation1990 - 1)
        Assert.StartsWith("Japan Road Association 1990" & vbTab & "-99999" & vbTab, jra)
        ' N60 = 4 also changes the consistency row to "Soft".
        Assert.Contains(vbTab & "Soft" & vbTab, d.TextResults.Consistency)
    End Sub

    <Fact>
    Public Sub SaveThenLoad_RoundTrip()
        Dim f As String = IO.Path.GetTempFileName()
        Dim d As New SptDocument
        d.FileName = f
        ' With US units, the metre and kPa values set below are expected back in feet and ksf:
        ' 0.6096 m = 2 ft, 0.9144 m = 3 ft, and 4788.03 kPa = 100 ksf at 47.8803 kPa per ksf.
        d.sptUnitsSystem = mdlGeneral.enUnitsSystem.US_Customary
        d.Project.JobTitle = "Job 1"
        d.Corrections.ER = 72.5 : d.Corrections.SamplingMethod = 2 : d.Corrections.BoreholeDiameter = 3
        d.Defaults.CN = 3 : d.Defaults.ShowApplicableCorrelationsOnly = True
        d.ApplyWaterCorrection = True : d.SafetyFactor = 2.5
        d.Soil.GroundwaterTable.Exists = True : d.Soil.GroundwaterTable.Level = 0.6096
        d.Footing.Width = 0.9144 : d.Footing.Load = 4788.03
        d.DepthCorrelationOptions = "3|1,4"
        d.Soil_StringData = "2,18,Clay,0.01,2|4,19,Sand,0.3,1"
        d.SPT_StringData = "1.5,12,9,1.7,0.75,15|3,20,16,1.4,0.8,22"
        ' Load returns the integer Save was given (1 here). Example.spt gives 4, and any
        ' unreadable file gives −1.
        Assert.True(d.Save(1))

        Dim e As New SptDocument
        Assert.Equal(1, e.Load(f))
        Assert.Equal(mdlGeneral.enUnitsSystem.US_Customary, e.sptUnitsSystem)
        Assert.Equal("Job 1", e.Project.JobTitle)
        Assert.Equal(72.5, e.Corrections.ER, 3)
        Assert.Equal(3, e.Corrections.BoreholeDiameter)
        Assert.Equal(3, e.Defaults.CN)
        Assert.True(e.Defaults.ShowApplicableCorrelationsOnly And e.ApplyWaterCorrection And e.Soil.GroundwaterTable.Exists)
        ' metres and kPa come back in the feet and ksf the user typed
        Assert.Equal(2.0, e.Soil.GroundwaterTable.Level, 3)
        Assert.Equal(3.0, e.Footing.Width, 3)
        Assert.Equal(100.0, e.Footing.Load, 3)
        Assert.Equal("3|1,4", e.DepthCorrelationOptions)
        ' The soil and SPT strings, with "|" between rows and "," between fields, are expected to
        ' come back unchanged.
        Assert.Equal(d.Soil_StringData, e.Soil_StringData)
        Assert.Equal(d.SPT_StringData, e.SPT_StringData)
        Assert.Equal(f, e.FileName)
        IO.File.Delete(f)
    End Sub

    <Fact>
    Public Sub Load_ExampleFile_AndMissingOrGarbledFile_ReturnsMinusOne()
        Dim d As New SptDocument
        Assert.Equal(4, d.Load(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Sample Data", "Example.spt")))
        Assert.Equal(3, d.Soil_StringData.Split("|"c).Length)
        Dim f As String = IO.Path.GetTempFileName()
        ' A missing file, text with no [SPT] section and a non-numeric ActiveRow each give −1
        ' rather than an exception.
        Assert.Equal(-1, New SptDocument().Load(f & ".none"))
        IO.File.WriteAllText(f, "not an spt file")
        Assert.Equal(-1, New SptDocument().Load(f))
        IO.File.WriteAllText(f, "[SPT]" & vbCrLf & "ActiveRow=x")
        Assert.Equal(-1, New SptDocument().Load(f))
        IO.File.Delete(f)
    End Sub

    <Fact>
    Public Sub SingleValueResults_KeepTheirFractionUnderACommaCulture()
        ' The methods hold the number as text and read it back before the unit change and rounding.
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric
        ' de-DE uses a comma as the decimal separator, and CDbl parses the returned text with that
        ' culture, so 17.5 must come back rather than 175.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            ' 500·(20 + 15)/1000 = 17.5 MPa, 2.5·7 = 17.5 kPa, 20/34·95.76 = 56.3 kPa
            Assert.Equal(17.5, CDbl(ElasticModulus.getEs_Sand(ElasticModulus.ModulusMethod.Bowls_Table5_6__Sand_NormallyConsolidated1, 20, 1, 20, 20)), 3)
            Assert.Equal(17.5, CDbl(Su.getSu(Su.enSPT_Su.Bowles1988, 7, 7)), 3)
            Assert.Equal(56.3, CDbl(Pile.getPileBearing(Pile.enSPT_Pile.fus_ReeseWright1977, 20, 20, New stFooting)), 3)
            ' 95.64·20^0.301 = 235.6 m/s, rounded to 236
            Assert.Equal(236.0, CDbl(ShearWaveVelocity.getVs(ShearWaveVelocity.SptVelocityMethod.Maheswari_Boominathan_Dodagoudar, 20)), 3)
        Finally
            ' The culture is per thread and the next tests run on it, so it is restored even when
            ' an assertion fails.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub Calculate_PileShaftFrictionAveragesNAlongTheShaft()
        ' UnitsSystem is shared, so it is set to Metric explicitly before Calculate.
        mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric
        Dim d As New SptDocument
        d.Soil.AddLayer(20, 20, "Sand", 0.3, 1)
        d.N60 = 40
        d.Footing.Width = 1 : d.Footing.Length = 1 : d.Footing.Load = 100
        ' a 10 m pile, 0.5 m wide: N60 = 10 at 2 and 5 m along the shaft, 40 at 9 m near the tip
        d.Footing.PileLength = 10 : d.Footing.PileDiameter = 0.5
        Settlement.SPTdata.Clear()
        Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(10, 10, 2))
        Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(10, 10, 5))
        Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(40, 40, 9))
        ' The depth passed equals the pile length, so all three points lie along the shaft.
        d.Calculate(10)
        Dim rows() As String = d.TextResults.Pile.Split("|"c)
        ' the shaft average is (10 + 10 + 40)/3 = 20: Meyerhof fs = 20 and 2·20 kPa, Quiros-Reese 2.49·20
        Assert.Equal(20.0, CDbl(rows(Pile.enSPT_Pile.fus_Meyerhof_small - 1).Split(vbTab)(1)), 3)
        ' Meyerhof for large piles is expected at twice the small value, 2 · 20 = 40, and
        ' Quiros-Reese at 2.49 · 20 = 49.8.
        Assert.Equal(40.0, CDbl(rows(Pile.enSPT_Pile.fus_Meyerhof_large - 1).Split(vbTab)(1)), 3)
        Assert.Equal(49.8, CDbl(rows(Pile.enSPT_Pile.fus_QuirosReese1977 - 1).Split(vbTab)(1)), 3)
    End Sub

    <Fact>
    Public Sub Calculate_SettlementOfA2mFooting()
        mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric
        Dim d As New SptDocument
        d.Soil.AddLayer(20, 20, "Sand", 0.3, 1)
        d.N60 = 20
        d.Footing.Width = 2 : d.Footing.Length = 2 : d.Footing.Load = 200
        Settlement.SPTdata.Clear()
        Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(20, 20, 2))
        ' The settlement rows are indexed by the method's enum value minus 1, and field 1 holds
        ' the value.
        d.Calculate(1)
        Dim s() As String = d.TextResults.Settlement.Split("|"c)
        ' net pressure 200 - 20 = 180 kPa; N60 = 20 from D to D + B
        ' Peck, Hanson and Thornburn: sv' = 60 kPa at D + B, above 0.25 tsf, so CN = 0.77·log10(20/pp)
        Dim pp As Double = 60 / 95.67
        ' pp is 60 kPa in tsf at 95.67 kPa per tsf. The formula gives inches, and the expected
        ' value is multiplied by 2.54.
        Assert.Equal(180 / 95.67 / (0.11 * 0.77 * Math.Log10(20 / pp) * 20) * 2.54,
                     CDbl(s(Settlement.SettlementMethod.PeckHansonThornburn1974 - 1).Split(vbTab)(1)), 3)
        ' Burland and Burbidge, normally consolidated: (B/0.3048 m)^0.7, influence depth 1.4·B^0.75 < 2B
        Assert.Equal(0.14 * 1.71 / 20 ^ 1.4 * (2 / 0.3048) ^ 0.7 * 180 / 95.67 * 30.48,
                     CDbl(s(Settlement.SettlementMethod.BurlandBurbidge1985_NormallyCons - 1).Split(vbTab)(1)), 3)
    End Sub

    <Fact>
    Public Sub Calculate_StressFromTheDocumentIsInKPa()
        ' sv' = 100 kPa at 5 m, N60 = N1(60) = 20
        Dim d As New SptDocument
        d.Soil.AddLayer(10, 20, "Sand", 0.3, 1)
        d.Footing.Width = 1 : d.Footing.Length = 1 : d.Footing.Load = 100
        Settlement.SPTdata.Clear()
        Settlement.SPTdata.Add(New mdlGeneral.SPT_PointF(20, 20, 5))
        ' Positions come from the enum's value list, so they hold whatever the first value is. The
        ' Vs and Misc rows are looked up at these positions.
        Dim vs As Integer = Array.IndexOf([Enum].GetValues(GetType(ShearWaveVelocity.SptVelocityMethod)), ShearWaveVelocity.SptVelocityMethod.DeJong_Sand)
        Dim g0 As Integer = Array.IndexOf([Enum].GetValues(GetType(Misc.enSPT_Misc)), Misc.enSPT_Misc.G0_Seed1986)
        Try
            ' SigmaVeff is 100 under both systems, so the stress stays in kPa whatever the display
            ' units, and only the reported values change.
            For Each u In {mdlGeneral.enUnitsSystem.Metric, mdlGeneral.enUnitsSystem.US_Customary}
                mdlGeneral.UnitsSystem = u
                d.N60 = 20
                d.Calculate(5)
                Assert.Equal(100.0, d.SigmaVeff, 3)
                ' DeJong sands: 30·N60^0.23·sv'^0.23 m/s with sv' in kPa, in ft/s with US units
                Dim v As Double = 30 * 20 ^ 0.23 * 100 ^ 0.23 * IIf(u = mdlGeneral.enUnitsSystem.Metric, 1, 1000 / 304.8)
                ' The reported Vs is a whole number, so v is rounded before comparing.
                Assert.Equal(Math.Round(v), CDbl(d.TextResults.Vs.Split("|"c)(vs).Split(vbTab)(1)))
                ' Seed 1986: 20000·N1(60)^0.333·sqrt(sv' in psf) psf, in MPa or ksf
                Dim g As Double = 20 * 20 ^ 0.333 * Math.Sqrt(100 / 0.04788) * IIf(u = mdlGeneral.enUnitsSystem.Metric, 0.04788, 1)
                ' sv' enters as 100/0.04788 ≈ 2088.6 psf, and 20000 psf is written as 20 ksf;
                ' multiplying by 0.04788 gives MPa. The comparison is to one decimal.
                Assert.Equal(g, CDbl(d.TextResults.Misc.Split("|"c)(g0).Split(vbTab)(1)), 1)
            Next
        Finally
            ' Metric is put back so later tests see the shared units they expect.
            mdlGeneral.UnitsSystem = mdlGeneral.enUnitsSystem.Metric
        End Try
    End Sub
End Class
