' Keeps an ordered list of soil layers, stacked from depth 0 downward by their thicknesses, plus a
' water table. Each query walks the list keeping L, the top of the current layer, and NewL, its
' bottom, so the order in which layers are added fixes their depths.
Namespace LayeredStress
Friend Class LayerStack

    Public Layers As List(Of Mua0Zwqbd4EUFW0TEk.SoilLayer)
    Public WaterTable As CalmeLia.WaterTable

    Sub New()
        Layers = New List(Of Mua0Zwqbd4EUFW0TEk.SoilLayer)
    End Sub

    Sub AddLayer(ByVal D As Single, ByVal KP As Single, ByVal Desc As String, ByVal MI As Single, ByVal IA As Single)
        ' A zero thickness is skipped so it cannot add an empty band to the stack.
        If D = 0 Then Return
        Layers.Add(New Mua0Zwqbd4EUFW0TEk.SoilLayer(D, KP, Desc, MI, IA))
    End Sub

    ''' <summary>
    ''' Example: layers 2 thick at 18 and 3 thick at 20 with By = 3 give 36 + 20 = 56; with water at
    ''' level 1 and DeductBuoyancy, 56 − 2 × 9.807 = 36.386. Depth below the last layer adds no
    ''' weight.
    ''' </summary>
    Public Function GetTotalWt(ByVal By As Single, Optional ByVal DeductBuoyancy As Boolean = False) As Single
        Dim L As Single, wt As Single

        For Each I As Mua0Zwqbd4EUFW0TEk.SoilLayer In Layers
            Dim NewL As Single = L + I.Thickness
            If By < L Then Exit For

            If By >= NewL Then
                wt = wt + I.Thickness * I.UnitWeight
            Else
                wt = wt + I.UnitWeight * (By - L)
            End If

            L = NewL
        Next

        If WaterTable.Exists = True And WaterTable.Level < By Then
            If DeductBuoyancy Then wt = wt - (By - WaterTable.Level) * 9.807
        End If
        Return wt
    End Function

    Public Function GetUnitWeightAt(ByVal H As Single, Optional ByVal DeductBuoyancy As Boolean = False) As Single
        Dim L As Single, wd As Single
        For Each I As Mua0Zwqbd4EUFW0TEk.SoilLayer In Layers
            Dim NewL As Single = L + I.Thickness
            ' Bands are half-open, so an H on a shared boundary takes the lower layer; an H at or
            ' below the bottom, or a negative H, returns 0.
            If H >= L And H < NewL Then
                If WaterTable.Exists Then
                    If DeductBuoyancy And WaterTable.Level < H Then
                        wd = I.UnitWeight - 9.807
                    Else
                        wd = I.UnitWeight
                    End If
                Else
                    wd = I.UnitWeight
                End If
                Exit For
            End If
            L = NewL
        Next
        Return wd
    End Function

    Public Function ComputeAverageUnitWeight(ByVal By As Single, Optional ByVal DeductBuoyancy As Boolean = False) As Single
        Dim Result As Single, Sum As Single, L As Single

        For Each I As Mua0Zwqbd4EUFW0TEk.SoilLayer In Layers
            Dim NewL As Single = L + I.Thickness

            If L >= By Then Exit For

            If By >= NewL Then
                Sum = Sum + I.Thickness * I.UnitWeight
            Else
                Sum = Sum + (By - L) * I.UnitWeight
                Exit For
            End If

            L = NewL
        Next
        ' Sum is divided by By even when By passes the last layer, so the uncovered depth lowers
        ' the average; By <= 0 returns Result, which is still 0.
        If By > 0 Then
            Return Sum / By
        Else
            Return Result
        End If
    End Function

End Class
End Namespace
