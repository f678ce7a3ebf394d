' Holds one inferred correlation result as display text plus the soil type it applies to.
' stFooting.Calculate builds a list of these, one per bearing-capacity method.
Namespace CalmeLia
Friend Class clsInferredResult
    Public Scientist As String
    Public Value As String
    Public Remarks As String
    Public N_State As String
    Public Reference As String
    Public Flag As String
    Public ApplicableSoilType As enSoilType
    Public Equation As String

    ''' <summary>
    ''' Positional callers must follow this order: reference fourth, then N state, then flag.
    ''' Omitted text stays as "", and omitted soil type is the enum's zero value.
    ''' </summary>
    Public Sub New(scien As String, v As String, remk As String, Optional ref As String = "", Optional N_vaz As String = "", Optional _flag As String = "", Optional _SoilType As enSoilType = Nothing, Optional _eq As String = "")
        Scientist = scien
        Value = v
        Remarks = remk
        N_State = N_vaz
        Reference = ref
        Flag = _flag
        ApplicableSoilType = _SoilType
        Equation = _eq
    End Sub
End Class

Friend Enum enumItemFlag
    Recommended
    Autoselected
End Enum
End Namespace
