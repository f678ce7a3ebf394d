' Models a soil column as layers stacked from depth 0 downward in insertion order, plus a
' groundwater table. Every depth query walks Layers and accumulates ztop and zbottom, so layers
' must be added top to bottom through AddLayer. Each clsSoilLayer turns its free-text description
' into a soil type.
Namespace CalmeLia
Friend Class clsSoilMedia

    Public Layers As New List(Of clsSoilLayer)
    Public GroundwaterTable As GroundwaterTable

    ''' <summary>
    ''' Zero-thickness layers are dropped so they never form an empty depth interval.
    ''' </summary>
    Public Sub AddLayer(thickness As Single, unitWeight As Single, descr As String, D50 As Single, OCR As Single)
        If thickness = 0 Then Exit Sub
        Layers.Add(New clsSoilLayer(thickness, unitWeight, descr, D50, OCR))
    End Sub

    ''' <summary>
    ''' Sums unit weight × thickness over the part of each layer lying between 0 and z. Example:
    ''' layers of 2 at 18 and 3 at 20 give, at z = 4, 36 + 40 = 76. With the water level at 1 and
    ''' IsEffective set, this becomes 76 - 3*9.807 = 46.579.
    ''' </summary>
    Public Function getSigmaV(z As Single, Optional IsEffective As Boolean = False) As Single
        Dim sig As Single
        Dim zbottom As Single
        Dim ztop As Single
        ' With no layers yet (SPT rows typed first) there is no soil weight, nor stress, above z.
        If Layers.Count = 0 Then Return 0
        For Each L As clsSoilLayer In Layers
            zbottom = ztop + L.Thickness
            ' Layers starting below z contribute nothing, so the walk stops at the first one.
            If z < ztop Then Exit For
            If z >= zbottom Then
                sig += L.UnitWeight * L.Thickness
            Else
                sig += L.UnitWeight * (z - ztop)
            End If
            ztop = zbottom
        Next
        ' Past the last layer, ztop equals the total thickness, and the bottom layer's unit weight
        ' is extended downward. With a total of 5, z = 7 and a last unit weight of 20, this adds
        ' 40.
        If z > zbottom Then sig += Layers(Layers.Count - 1).UnitWeight * (z - ztop)

        ' The reduction applies only when effective stress is requested and the water level lies
        ' above z. The amount is 9.807 per unit of depth below the water level.
        If GroundwaterTable.Exists And GroundwaterTable.Level < z Then
            If IsEffective Then
                sig -= (z - GroundwaterTable.Level) * 9.807
            End If
        End If

        Return sig
    End Function

    ''' <summary>
    ''' Get the unit weigth of the layer at the depth z, the unit could be either total or buoyant unit weight depending on the location of the GWT
    ''' </summary>
    Public Function getUnitWeight_At(z As Single, Optional IsEffective As Boolean = False) As Single
        ' Finds the layer whose top is at or above z and whose bottom is below z. The reduction by
        ' 9.807 depends only on the water level being above z. A z at or below the total
        ' thickness, or a negative z, matches no layer and returns 0.
        Dim zbottom As Single
        Dim ztop As Single
        For Each L As clsSoilLayer In Layers
            zbottom = ztop + L.Thickness
            If z >= ztop And z < zbottom Then
                If GroundwaterTable.Exists Then
                    If GroundwaterTable.Level < z Then
                        getUnitWeight_At = L.UnitWeight - 9.807
                    Else
                        getUnitWeight_At = L.UnitWeight
                    End If
                Else
                    getUnitWeight_At = L.UnitWeight
                End If
                Exit For
            End If
            ztop = zbottom
        Next
    End Function

    ''' <summary>
    ''' Get the average unit weigth of all layers above the specified depth 'z'
    ''' </summary>
    Public Function getUnitWeight_AverageAbove(z As Single, Optional IsEffective As Boolean = False) As Single
        ' Computes the thickness-weighted mean unit weight over 0..z. With the earlier layers and
        ' z = 4, this is 76/4 = 19.
        Dim ztop As Single
        Dim zbottom As Single
        Dim s As Single
        For Each L As clsSoilLayer In Layers
            zbottom = ztop + L.Thickness

            If ztop >= z Then
                Exit For
            ElseIf z >= zbottom Then
                s += L.Thickness * L.UnitWeight
            Else
                s += (z - ztop) * L.UnitWeight
                Exit For
            End If
            ztop = zbottom
        Next

        ' A z of 0 or less leaves the result at 0 instead of dividing by zero.
        If z > 0 Then getUnitWeight_AverageAbove = s / z

    End Function
End Class

Friend Class clsSoilLayer
    Public Thickness As Single
    Public UnitWeight As Single
    Public Description As String
    Public SoilType As enSoilType
    Public D50 As Single
    Public OCR As Single

    ''' <summary>
    ''' A Nothing description becomes "sand". Matching ignores case and surrounding spaces, but
    ''' Description keeps the text as given.
    ''' </summary>
    Public Sub New(_thickness As Single, _unitWeight As Single, Descr As String, _D50 As Single, _OCR As Single)

        If Descr Is Nothing Then Descr = "sand"
        Thickness = _thickness
        UnitWeight = _unitWeight
        D50 = _D50
        OCR = _OCR
        Description = Descr
        Select Case Descr.Trim.ToLower
            Case "clay" : SoilType = enSoilType.Clay
            Case "silt" : SoilType = enSoilType.Silt
            Case "sand" : SoilType = enSoilType.Sand
            Case "gravel" : SoilType = enSoilType.Gravel
            Case Else
                ' An unrecognised description opens a modal message box, so building a layer can
                ' block on the UI; the layer then falls back to Sand.
                MsgBox("Please specify appropriate soil type for layer: '" & Descr & "' and avoid detailed description." & vbCrLf & _
                       "Soil types may be Clay / Silt / Sand / Gravel; this allows CalmeLia to filter applicable correlations to each soil type." & vbCrLf & vbCrLf & _
                       "Unknown soil types will be assumed as Sand.", vbInformation)
                SoilType = enSoilType.Sand
        End Select
    End Sub
End Class

End Namespace
