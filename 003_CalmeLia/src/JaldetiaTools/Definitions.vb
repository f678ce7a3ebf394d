' JaldetiaTools: the maker's own helper library that CalmeLia calls, rewritten from its callers
' (not a stand-in: it is the project's missing logic). This file holds the shared definitions
' and the small modules the program imports.

Namespace JaldetiaTools

    ''' <summary>Definitions the program uses unqualified (SptForm.FilesAndDepthCorrelation.vb imports this class).</summary>
    Public Class GeneralDefinitions_Jaldetia

        ''' <summary>Tab of the options dialog to open at (frmOptions: 0 ranges, 1 units).</summary>
        Public Enum MessageAt As Byte
            Units = 1
        End Enum

        ''' <summary>Kind of field test read by Project.ImportFromExcel.</summary>
        Public Enum enTestType
            sptTest = 1
        End Enum

        ''' <summary>One reading: depth and the test value at that depth (e.g. SPT blows).</summary>
        Public Structure stTestData
            Public Depth As Single
            Public TestValue As Single
        End Structure

    End Class

    ''' <summary>
    ''' Files that import JaldetiaTools call Math.Round/Math.Abs, which binds to this class, so it
    ''' gives the same results as System.Math (halves round to even).
    ''' </summary>
    Public Class math
        Public Shared Function Round(value As Double, Optional digits As Integer = 0) As Double
            Return System.Math.Round(value, digits)
        End Function

        Public Shared Function Abs(value As Double) As Double
            Return System.Math.Abs(value)
        End Function
    End Class

    ' Imported by the program, no member of them is used.
    Public Class General
    End Class

    Public Class GeneralTools
    End Class

    Public Class plotting
    End Class

    Public Class mathPlot
    End Class

    Public Class depthDataRecord
    End Class

End Namespace
