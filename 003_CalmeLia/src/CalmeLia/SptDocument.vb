Imports System.IO
Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace CalmeLia
''' <summary>
''' One SPT analysis: the inputs of SptForm, the corrections, the soil and footing, and the text
''' results that FillGrid shows. Saved as a plain text .spt file ("[SPT]" then key=value lines).
''' </summary>
Friend Class SptDocument

    ''' <summary>
    ''' These are the sand types read by the Skempton1986 case of getCN. Values 1 and 3 have their
    ''' own formulas, and any other value, 2 included, takes the Case Else.
    ''' </summary>
    Public Enum en_CN_SandType
        MediumDenseFineSands_NormallyConsolidated = 1
        DenseCoarseSands_NormallyConsolidated = 2
        FineSands_OverConsolidated = 3
    End Enum

    ''' <summary>
    ''' Field corrections of the measured blow count: N60 = N·C with C = CE·CR·CS·CB.
    ''' SamplingMethod and BoreholeDiameter are the 1-based items of SamplerCombo and BoreholeCombo.
    ''' </summary>
    Friend Class clsCorrections
        ''' <summary>
        ''' ER is the hammer energy ratio in percent, so the default of 60 gives CE = 1.
        ''' </summary>
        Public ER As Single = 60
        Public RodLength As Single
        Public SamplingMethod As Integer = 1
        Public BoreholeDiameter As Integer = 1
        Public CE As Single = 1, CR As Single = 1, CS As Single = 1, CB As Single = 1, C As Single = 1

        ''' <summary>
        ''' C is stored, not worked out when read, so this must run after ER, RodLength,
        ''' SamplingMethod and BoreholeDiameter are set. Until it runs C keeps its initial 1; once
        ''' it runs with RodLength still 0, CR is 0.75.
        ''' </summary>
        Public Sub CalculateAllFactors()
            CE = ER / 60
            ' Rod length in m: below 3, 3-4, 4-6, 6-10 and from 10 m.
            Select Case RodLength
                ' The cases are tried in order and each length takes the first bound it is under:
                ' 3.5 gives 0.8, exactly 10 gives 1, and 0 or a negative length gives 0.75.
                Case Is < 3 : CR = 0.75
                Case Is < 4 : CR = 0.8
                Case Is < 6 : CR = 0.85
                Case Is < 10 : CR = 0.95
                Case Else : CR = 1
            End Select
            ' 1 standard sampler, 2 sampler without liners.
            CS = IIf(SamplingMethod = 2, 1.2, 1)
            ' 1 diameter 65-115 mm, 2 150 mm, 3 200 mm.
            CB = IIf(BoreholeDiameter = 3, 1.15, IIf(BoreholeDiameter = 2, 1.05, 1))
            ' Example: ER 72, rod length 5 m, sampler item 2 and diameter item 3 give 1.2 × 0.85 ×
            ' 1.2 × 1.15 = 1.4076. A measured 10 then becomes about 14.1.
            C = CE * CR * CS * CB
        End Sub
    End Class

    Friend Class clsDefaults
        ''' <summary>
        ''' CN is held as an Integer and handed to getCN as an enSPT_CN member. The default is the
        ''' only method that iterates on N1(60).
        ''' </summary>
        Public CN As Integer = AllSPT_Corrections.enSPT_CN.IdrissBoulanger2008
        Public CN_SandType As en_CN_SandType = en_CN_SandType.DenseCoarseSands_NormallyConsolidated
        Public ShowApplicableCorrelationsOnly As Boolean
    End Class

    ''' <summary>
    ''' Rows joined by "|", fields by tabs, as FillGrid splits them.
    ''' </summary>
    Friend Class clsTextResults
        ''' <summary>
        ''' Calculate builds these tables. Each row holds the eight tab-separated fields of Row.
        ''' </summary>
        Public CN, Corr, Consistency, Es, Phi, Dr, Su, Vs, Gmax, CSR, BPT, PMT, Pile, qa, Settlement, Misc, CBR As String
    End Class

    ''' <summary>
    ''' N60 is an input to Calculate, which may lower it below the water table and then derives CN
    ''' and N1_60 from it.
    ''' </summary>
    Public N60 As Single
    Public N1_60 As Single
    Public CN As Single
    Public SigmaVeff As Single
    ''' <summary>
    ''' Save uses this to write lengths in feet and the load in ksf for US units, or as they are
    ''' otherwise.
    ''' </summary>
    Public sptUnitsSystem As enUnitsSystem
    Public ApplyWaterCorrection As Boolean
    Public SafetyFactor As Single = 3
    Public Defaults As New clsDefaults
    Public Corrections As New clsCorrections
    Public Soil As New clsSoilMedia
    Public Footing As stFooting
    Public TextResults As New clsTextResults
    Public Project As New JaldetiaTools.Project(False)
    Public FileName As String = ""
    ''' <summary>
    ''' These strings are written last by Save and read back unchanged by Load.
    ''' </summary>
    Public DepthCorrelationOptions As String = ""
    Public Soil_StringData As String = ""
    Public SPT_StringData As String = ""

    ''' <summary>
    ''' Results at depth Z (m) for the corrected N60 already set. Footing (with Load, Width,
    ''' PileLength...) and Settlement.SPTdata are read as set by the caller; the footing is placed
    ''' at Z.
    ''' </summary>
    Public Sub Calculate(Z As Single)
        ' SigmaVeff comes first because the CN, Dr, Vs, Gmax, pile and misc results below all read
        ' it.
        SigmaVeff = Soil.getSigmaV(Z, True)
        ' Below the water table, counts above 15 keep half the excess.
        If ApplyWaterCorrection And Soil.GroundwaterTable.Exists And Z >= Soil.GroundwaterTable.Level And N60 > 15 Then N60 = 15 + 0.5 * (N60 - 15)
        ' The method and sand type come from Defaults; an unknown method gives CN = 1.
        CN = AllSPT_Corrections.getCN(Defaults.CN, SigmaVeff, N60, Defaults.CN_SandType)
        ' Example: CN 1.2 and N60 20 give N1_60 = 24.
        N1_60 = CN * N60

        Dim D50 As Single = 1, OCR As Single = 1, ztop As Single
        ' ztop is each layer's top, summed from the thicknesses in layer order. Every layer whose
        ' top is at or above Z may override D50 and OCR, so the deepest such layer with a positive
        ' value wins. With thicknesses 2 and 3 and Z = 2.5, the second layer's values are used
        ' when they are set.
        For Each L As clsSoilLayer In Soil.Layers
            If Z >= ztop Then
                If L.D50 > 0 Then D50 = L.D50
                If L.OCR > 0 Then OCR = L.OCR
            End If
            ztop += L.Thickness
        Next
        ' This single Dr uses the stored N1_60 and D50. The Dr table below recomputes it for each
        ' method.
        Dim Dr As Single = RelativeDensity.getDr(SigmaVeff, N60, Duncan_DrMethod, N1_60, D50)
        ' The friction angle is set before Footing.Calculate runs, so that call sees this angle
        ' rather than an earlier one.
        Footing.FrictionAngle = FrictionAngle.getPhi(FrictionAngle.FrictionAngleMethod.HatanakaUchida1996, N60, N1_60)
        ' AllowableBearingResults, which the qa table reads below, is only used after this call.
        Footing.Calculate(Soil, Z, Footing.FoundationDepth, SafetyFactor)

        With TextResults
            ' CN is listed for every overburden method, the selected one included, at the same
            ' stress and N60, with sand as the soil type.
            .CN = Rows(GetType(AllSPT_Corrections.enSPT_CN), enSoilType.Sand, Function(m) AllSPT_Corrections.getCN(m, SigmaVeff, N60, Defaults.CN_SandType))
            ' Seven fixed rows: the four field factors, their product C, the chosen CN with its
            ' method name and the stress rounded to 0.1 kPa, and N1(60).
            .Corr = String.Join("|", Row(New clsInferredResult("Energy ratio CE = ER/60", Corrections.CE, "ER=" & Corrections.ER & "%", "", "N")),
                                     Row(New clsInferredResult("Rod length CR", Corrections.CR, "L=" & Corrections.RodLength & " m", "", "N")),
                                     Row(New clsInferredResult("Sampler CS", Corrections.CS, "", "", "N")),
                                     Row(New clsInferredResult("Borehole diameter CB", Corrections.CB, "", "", "N")),
                                     Row(New clsInferredResult("Combined C = CE.CR.CS.CB", Corrections.C, "N60 = C.N", "", "N")),
                                     Row(New clsInferredResult("Overburden CN", CN, CType(Defaults.CN, AllSPT_Corrections.enSPT_CN).ToString & ", σ'v=" & Math.Round(SigmaVeff, 1) & " kPa", "", "N60")),
                                     Row(New clsInferredResult("N1(60) = CN.N60", N1_60, "", "", "N60")))
            ' The fine and coarse grained rows pass the product of two soil types, the same
            ' encoding that Rows builds from the soil words in a name.
            .Consistency = String.Join("|", Row(New clsInferredResult("Terzaghi, Peck and Mesri, 1996", Consistency.getConsistency(True, N60, False), "fine grained", "", "N60", , enSoilType.Clay * enSoilType.Silt)),
                                            Row(New clsInferredResult("AASHTO", Consistency.getConsistency(True, N60, True), "fine grained", "", "N60", , enSoilType.Clay * enSoilType.Silt)),
                                            Row(New clsInferredResult("Terzaghi, Peck and Mesri, 1996", Consistency.getConsistency(False, N60, False), "coarse grained", "", "N60", , enSoilType.Sand * enSoilType.Gravel)),
                                            Row(New clsInferredResult("AASHTO", Consistency.getConsistency(False, N60, True), "coarse grained", "", "N60", , enSoilType.Sand * enSoilType.Gravel)))
            ' getAverageSPT reads the SPT data between Z and Z + Footing.Width.
            .Es = Rows(GetType(ElasticModulus.ModulusMethod), enSoilType.Sand, Function(m) ElasticModulus.getEs_Sand(m, N60, OCR, N1_60, Settlement.getAverageSPT(Z, Z + Footing.Width, False)))
            .Phi = Rows(GetType(FrictionAngle.FrictionAngleMethod), enSoilType.Sand, Function(m) FrictionAngle.getPhi(m, N60, N1_60, Dr, SigmaVeff))
            .Dr = Rows(GetType(RelativeDensity.RelativeDensityMethod), enSoilType.Sand, Function(m) RelativeDensity.getDr(SigmaVeff, N60, m, N1_60, D50))
            .Su = Rows(GetType(Su.enSPT_Su), enSoilType.Clay * enSoilType.Silt, Function(m) Su.getSu(m, N60, N1_60))
            ' getVs takes the stress in psf with US units (kPa / 0.04788).
            .Vs = Rows(GetType(ShearWaveVelocity.SptVelocityMethod), enSoilType.All, Function(m) ShearWaveVelocity.getVs(m, N60, N1_60, Z, SigmaVeff / IIf(UnitsSystem = enUnitsSystem.US_Customary, 0.04788, 1)))
            .Gmax = Rows(GetType(Gmax.enSPT_Gmax), enSoilType.All, Function(m) Gmax.getGmax(m, N60, N1_60, SigmaVeff))
            .CSR = Rows(GetType(CyclicResistanceRatioCalculator.CyclicResistanceRatioMethod), enSoilType.Sand, Function(m) CyclicResistanceRatioCalculator.getCRR(N60, N1_60, m))
            ' The last argument is True only for members whose name starts with PMT.
            .PMT = Rows(GetType(PMT.enSPT_PMT), enSoilType.All, Function(m) PMT.getPMT(m, N60, N1_60, m.ToString.StartsWith("PMT")))
            .Pile = Rows(GetType(Pile.enSPT_Pile), enSoilType.All, Function(m) Pile.getPileBearing(m, N60, N1_60, Footing, SigmaVeff))
            ' The bearing table comes from the footing's own results, one Row each, and not from a
            ' method enum.
            .qa = String.Join("|", Footing.AllowableBearingResults.Select(AddressOf Row))
            .Settlement = Rows(GetType(Settlement.SettlementMethod), enSoilType.Sand, Function(m) Settlement.getSettlement(m, Footing, Soil, N1_60))
            .Misc = Rows(GetType(Misc.enSPT_Misc), Nothing, Function(m) Misc.getMisc(m, N60, N1_60, Footing, Z, SigmaVeff))
            .CBR = Rows(GetType(CBR.enSPT_CBR), enSoilType.All, Function(m) CBR.getCBR(m, N60))
        End With
    End Sub

    Private Shared Function Row(r As clsInferredResult) As String
        ' The fields are caption, value, remarks, reference, N state, flag, soil type as an
        ' integer, and equation, always in this order.
        Return String.Join(vbTab, r.Scientist, r.Value, r.Remarks, r.Reference, r.N_State, r.Flag, CInt(r.ApplicableSoilType), r.Equation)
    End Function

    ''' <summary>
    ''' One row per member of a method enum: the caption comes from the member name, the soil type
    ''' from the soil words in it (else soilType), the flag from the authors' country.
    ''' </summary>
    Private Shared Function Rows(methods As Type, soilType As enSoilType, value As Func(Of Object, Object)) As String
        ' Enum.GetValues returns the members in order of their values, so the rows follow the
        ' enum.
        Dim r As New List(Of String)
        For Each m In [Enum].GetValues(methods)
            Dim name As String = m.ToString, soilTypes As Integer = 1
            ' Underscores become spaces, a space goes between a lower-case letter and a following
            ' capital or digit, and runs of spaces shrink to one. Sands_N160 gives Sands N160,
            ' since N is not lower-case.
            Dim caption As String = Regex.Replace(Regex.Replace(name.Replace("_", " "), "(?<=[a-z])(?=[A-Z0-9])", " "), " +", " ")
            ' Soil words are matched as whole words, with an optional s, y, ey or ly ending, and
            ' without regard to case because of ToLower. Distinct counts each word once, so Sand
            ' and Sands in one name add Sand once.
            For Each w In Regex.Matches(caption.ToLower, "\b(clay|silt|sand|gravel)(s|y|ey|ly)?\b").Cast(Of Match).Select(Function(x) x.Groups(1).Value).Distinct
                ' soilTypes is the product of the soil types found. It stays 1 when none is found,
                ' and then the caller's soilType is used.
                soilTypes *= {enSoilType.Clay, enSoilType.Silt, enSoilType.Sand, enSoilType.Gravel}(Array.IndexOf({"clay", "silt", "sand", "gravel"}, w))
            Next
            Dim flag As String = ""
            For Each f As String In Flags
                ' Each Flags entry is country:words, and the name is searched for each word with
                ' case-sensitive Contains. A later matching entry replaces an earlier one, so the
                ' last match in Flags wins.
                If f.Split(":"c)(1).Split(","c).Any(Function(k) name.Contains(k)) Then flag = f.Split(":"c)(0)
            Next
            ' value receives the member boxed as Object, and its result is turned into text. Names
            ' containing N160 are marked N1(60); all others are marked N60.
            r.Add(Row(New clsInferredResult(caption, CStr(value(m)), "", "", IIf(name.Contains("N160"), "N1(60)", "N60"), flag, IIf(soilTypes = 1, soilType, soilTypes))))
        Next
        Return String.Join("|", r)
    End Function

    ' worldflags picture : words of the method names from that country
    Private Shared ReadOnly Flags As String() = {
        "japan:Imai,Ohsaki,Ohta,Hatanaka,Shioi,Tokimatsu,Shibata,Kokusho,Japan,Yoshida,Hara,Kanai,Ohba,Okamoto,Tamura,Yokota,Fujiwara,Inazaki,Ohya,Kiku",
        "thailand:Kampengsen,Chonburi,Ayuthaya", "turkey:Iyisan,Dikmen,Hasancebi,Ulugergerli,Ulegergerli,Sisman,Akin,Yagiz,Bozby",
        "greece:Athanasopoulos,Pitilakis,Papadopoulos,Anagnostropoulos", "iran:Ghahramani,Jafari,Hatef,Baziar", "india:Anbazhagan,Maheswari",
        "china:Chinese,Jinan", "taiwan:Taiwan,ChiangHo", "singapore:Singapore", "nigeria:Nigeria", "brazil:Brazil"}

    ''' <summary>
    ''' Writes the document to FileName, asking for a name when it is empty; False when cancelled.
    ''' Lengths, stresses and the load are written in the units the user typed them in.
    ''' </summary>
    Public Function Save(activeRow As Integer) As Boolean
        ' An empty FileName means the document has never been saved. Cancelling the dialog returns
        ' False and writes nothing.
        If FileName = "" Then
            Using dlg As New SaveFileDialog With {.Filter = "SPT files (*.spt)|*.spt|All files|*.*", .DefaultExt = "spt"}
                If dlg.ShowDialog <> DialogResult.OK Then Return False
                FileName = dlg.FileName
            End Using
        End If
        ' Lengths are held in metres and written in feet for US units, e.g. 3.048 m / 0.3048 = 10
        ' ft. For other units both factors are 1.
        Dim lf As Single = IIf(sptUnitsSystem = enUnitsSystem.US_Customary, 0.3048, 1)
        ' For US units the load is divided by 47.8803, the kPa in one ksf, so 478.803 is written
        ' as 10.
        Dim pf As Single = IIf(sptUnitsSystem = enUnitsSystem.US_Customary, 47.8803, 1)
        ' After the header, keys and values alternate, so every key needs exactly one value for
        ' the pairing below to hold.
        Dim v As New List(Of Object) From {"[SPT]", "ActiveRow", activeRow, "Units", CInt(sptUnitsSystem),
            "JobTitle", Project.JobTitle, "Testhole", Project.Testhole, "JobCode", Project.JobCode, "Client", Project.Client,
            "Address", Project.Address, "CalculatedBy", Project.CalculatedBy,
            "ER", Corrections.ER, "SamplingMethod", Corrections.SamplingMethod, "BoreholeDiameter", Corrections.BoreholeDiameter,
            "CN", Defaults.CN, "CN_SandType", CInt(Defaults.CN_SandType), "ShowApplicableCorrelationsOnly", Defaults.ShowApplicableCorrelationsOnly,
            "ApplyWaterCorrection", ApplyWaterCorrection, "SafetyFactor", SafetyFactor,
            "GWT_Exists", Soil.GroundwaterTable.Exists, "GWT_Level", Soil.GroundwaterTable.Level / lf,
            "Width", Footing.Width / lf, "Length", Footing.Length / lf, "FoundationDepth", Footing.FoundationDepth / lf,
            "Load", Footing.Load / pf, "PileDiameter", Footing.PileDiameter / lf,
            "DepthCorrelationOptions", DepthCorrelationOptions, "Soil", Soil_StringData, "SPT", SPT_StringData}
        Dim lines As New List(Of String) From {v(0)}
        For i As Integer = 1 To v.Count - 1 Step 2
            ' InvariantCulture writes . as the decimal point in any culture, which matches the
            ' invariant parse in Load. Booleans become True or False, which Boolean.Parse accepts.
            lines.Add(v(i) & "=" & Convert.ToString(v(i + 1), CultureInfo.InvariantCulture))
        Next
        File.WriteAllLines(FileName, lines)
        Return True
    End Function

    ''' <summary>
    ''' Reads a file written by Save (asking for one when path is empty) and returns its active SPT
    ''' row; -1 when cancelled, missing or not a complete .spt file.
    ''' </summary>
    Public Function Load(path As String) As Integer
        ' Cancelling the dialog returns -1 without touching the document.
        If path = "" Then
            Using dlg As New OpenFileDialog With {.Filter = "SPT files (*.spt)|*.spt|All files|*.*"}
                If dlg.ShowDialog <> DialogResult.OK Then Return -1
                path = dlg.FileName
            End Using
        End If
        Try
            Dim lines() As String = File.ReadAllLines(path)
            ' Only the trimmed first line is checked for the header.
            If lines.Length = 0 OrElse lines(0).Trim <> "[SPT]" Then Return -1
            Dim d As New Dictionary(Of String, String)
            For Each s As String In lines
                ' The key is the text before the first = and the value is everything after it, so
                ' a value may itself contain =. A repeated key keeps its last value, and lines
                ' without = are skipped.
                If s.Contains("=") Then d(s.Substring(0, s.IndexOf("="))) = s.Substring(s.IndexOf("=") + 1)
            Next
            ' A missing key or a number that will not parse throws here, and the Catch turns that
            ' into -1.
            Dim g = Function(k As String) Single.Parse(d(k), CultureInfo.InvariantCulture)
            Dim activeRow As Integer = g("ActiveRow")
            ' Units, like ActiveRow and the integer settings, is parsed as Single and then
            ' converted to the field's type.
            sptUnitsSystem = g("Units")
            Project = New JaldetiaTools.Project(False)
            Project.JobTitle = d("JobTitle") : Project.Testhole = d("Testhole") : Project.JobCode = d("JobCode")
            Project.Client = d("Client") : Project.Address = d("Address") : Project.CalculatedBy = d("CalculatedBy")
            Corrections.ER = g("ER") : Corrections.SamplingMethod = g("SamplingMethod") : Corrections.BoreholeDiameter = g("BoreholeDiameter")
            Defaults.CN = g("CN") : Defaults.CN_SandType = g("CN_SandType")
            Defaults.ShowApplicableCorrelationsOnly = Boolean.Parse(d("ShowApplicableCorrelationsOnly"))
            ApplyWaterCorrection = Boolean.Parse(d("ApplyWaterCorrection"))
            SafetyFactor = g("SafetyFactor")
            Soil.GroundwaterTable.Exists = Boolean.Parse(d("GWT_Exists")) : Soil.GroundwaterTable.Level = g("GWT_Level")
            Footing.Width = g("Width") : Footing.Length = g("Length") : Footing.FoundationDepth = g("FoundationDepth")
            Footing.Load = g("Load") : Footing.PileDiameter = g("PileDiameter")
            DepthCorrelationOptions = d("DepthCorrelationOptions") : Soil_StringData = d("Soil") : SPT_StringData = d("SPT")
            ' FileName is set only after every key has been read, so a later Save writes back to
            ' this file.
            FileName = path
            Return activeRow
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
End Namespace
